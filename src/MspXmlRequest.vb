Imports System.Net
Imports System.IO
Imports System.Text

Public Class MspXmlRequest
  'Take a string and return byte array for Writing to the webServer in the given encoding
  Shared Function StrToByteArray( _
    ByVal str As String, ByVal encoding As Encoding) As Byte()
    Return encoding.GetBytes(str)
  End Function

  Public Function GetResponseStream( _
    ByVal strURL As String, _
    ByVal xmlRequestDocument As String, _
    ByVal postingContentType As String, _
    ByVal encoding As Encoding) As Stream


    ' Create a new WebRequest/ Response Object
    Dim webRequest As WebRequest = WebRequest.Create(strURL)

    ' Timeout is in milliseconds, so 100000 gives the 100-second wait.
    webRequest.Timeout = 100000

    'Initialize a WebResponse Object
    Dim webResponse As WebResponse

    'Declare a Streams for use
    Dim resultsStream As Stream

    'Post the xml document if one is given
    If Not IsNothing(xmlRequestDocument) Then
      ' Convert the string into a byte array.
      Dim byteArray() As Byte = StrToByteArray(xmlRequestDocument, encoding)
      ' Set the Method property of the WebRequest.
      webRequest.Method = "POST"
      ' Set the ContentType property of the WebRequest.
      webRequest.ContentType = postingContentType
      ' Set the ContentLength property of the WebRequest.
      webRequest.ContentLength = byteArray.Length

      ' Write the request stream	out
      resultsStream = webRequest.GetRequestStream()
      resultsStream.Write(byteArray, 0, byteArray.Length)
      ' The body stream is closed before GetResponse so the upload is complete.
      resultsStream.Close()
    End If
    ' Without a document the request keeps its default method, GET for HTTP.
    webResponse = webRequest.GetResponse()

    webRequest = Nothing

    ' The caller owns this stream and closes it to free the connection.
    Return webResponse.GetResponseStream

  End Function

End Class
