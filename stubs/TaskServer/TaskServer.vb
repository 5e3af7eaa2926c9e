' Stand-in for the project server behind http://<server>/gf/xmlcompatibility/msproject: answers
' the add-in's XML documents on a loopback address from the users, subprojects and tasks of
' data.xml, and keeps what is uploaded in memory while it runs.
Imports System.Net

Public Class TaskServer
    ' What an upload stores of a task, beside its id and resources.
    Shared ReadOnly StoredFields() As String = {"name", "start_date", "end_date", "percent_complete", "notes", "priority", "lastmodified"}
    ReadOnly Data As XElement
    ReadOnly Sessions As New Dictionary(Of String, String)
    ReadOnly Listener As New HttpListener

    Public Sub New(ByVal Address As String, ByVal DataFile As String)
        Data = XElement.Load(DataFile)
        Listener.Prefixes.Add("http://" & Address & "/gf/xmlcompatibility/msproject/")
    End Sub

    Shared Sub Main(ByVal Args() As String)
        Dim Address = If(Args.Length > 0, Args(0), "127.0.0.1:8081")
        Call New TaskServer(Address, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.xml")).Start()
        Console.WriteLine("Project server stand-in: enter " & Address & " as the server")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start()
        Listener.Start()
        Call New Threading.Thread(AddressOf Serve) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim Context = Listener.GetContext()
            Dim Answer As XElement
            Try
                Answer = Respond(XElement.Load(Context.Request.InputStream).<request>.Single())
            Catch Ex As Exception
                Answer = Failure(Ex.Message)
            End Try
            Dim Bytes = Text.Encoding.UTF8.GetBytes(<document><%= Answer %></document>.ToString())
            Context.Response.ContentType = "text/xml; charset=utf-8"
            Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
            Context.Response.Close()
        Loop
    End Sub

    Private Shared Function Failure(ByVal Description As String) As XElement
        Return <response handle="error"><error><description><%= Description %></description></error></response>
    End Function

    Private Function Respond(ByVal Request As XElement) As XElement
        If Request.@HANDLE = "GetSubprojects" Then
            Dim User = Data.<user>.FirstOrDefault(Function(U) U.@name = Request.<loginid>.Value AndAlso U.@password = Request.<password>.Value)
            If User Is Nothing Then Return Failure("Wrong user name or password")
            Dim Session = Guid.NewGuid().ToString("N")
            Sessions(Session) = User.@name
            Return <response handle="GetSubprojects">
                       <session_id><%= Session %></session_id>
                       <%= From S In Data.<subproject> Where S.<member>.Any(Function(M) M.Value = User.@name)
                           Select <subproject id=<%= S.@id %>><%= S.@name %></subproject> %>
                   </response>
        End If

        Dim UserName As String = Nothing
        If Not Sessions.TryGetValue(If(Request.<session_id>.Value, ""), UserName) Then Return Failure("Unknown session, log in again")
        Dim Subproject = Data.<subproject>.FirstOrDefault(Function(S) S.@id = Request...<subproject>.@id AndAlso S.<member>.Any(Function(M) M.Value = UserName))
        If Subproject Is Nothing Then Return Failure("Unknown subproject")

        Select Case Request.@HANDLE & "/" & Request.@action
            Case "download/GetResources"
                Return <response handle="download"><%= From M In Subproject.<member> Select <resource><unixname><%= M.Value %></unixname></resource> %></response>
            Case "download/Checkout"
                Return <response handle="download"><tasks><%= Subproject.<task> %></tasks></response>
            Case "upload/Checkin"
                Return Checkin(Subproject, Request...<task>.ToList())
        End Select
        Return Failure("Unknown request")
    End Function

    ' Stores the uploaded tasks, or none of them if one is wrong: id 0 is a new task.
    Private Function Checkin(ByVal Subproject As XElement, ByVal Uploaded As List(Of XElement)) As XElement
        Dim Members = Subproject.<member>.Select(Function(M) M.Value).ToList()
        For Each Task In Uploaded
            If Not ResourceNames(Task).All(AddressOf Members.Contains) Then
                Return <response handle="mapuser"><%= From M In Members Select <user><%= M %></user> %></response>
            End If
            If Task.@id <> "0" AndAlso Not Subproject.<task>.Any(Function(T) T.@id = Task.@id) Then Return Failure("Unknown task " & Task.@id)
        Next

        For Each Task In Uploaded
            Dim Id = If(Task.@id <> "0", Task.@id, CStr(Data...<task>.Select(Function(T) CInt(T.@id)).DefaultIfEmpty().Max() + 1))
            Dim Stored = <task id=<%= Id %>>
                             <%= From Field In Task.Elements() Where StoredFields.Contains(Field.Name.LocalName) %>
                             <resources><%= From Name In ResourceNames(Task) Select <resourcename><%= Name %></resourcename> %></resources>
                         </task>
            Dim Old = Subproject.<task>.FirstOrDefault(Function(T) T.@id = Id)
            If Old Is Nothing Then Subproject.Add(Stored) Else Old.ReplaceWith(Stored)
        Next
        Return <response handle="upload"/>
    End Function

    ' Project's ResourceNames, which the add-in sends as one resourcename: names separated by commas.
    Private Shared Function ResourceNames(ByVal Task As XElement) As IEnumerable(Of String)
        Return From Name In If(Task.<resources>.<resourcename>.Value, "").Split(","c) Where Name.Trim() <> "" Select Name.Trim()
    End Function
End Class
