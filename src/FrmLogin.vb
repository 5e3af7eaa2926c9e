Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Extensibility
Imports System.Xml
Imports System.IO
Imports System.Text
Imports Microsoft.Office.Interop.MSProject
Public Class FrmLogin
    Public applicationObject As Microsoft.Office.Interop.MSProject.Application
    Public addInInstance As Object

    Dim objMspXmlRequest As MspXmlRequest
    Dim strsessionHash As String

    Dim gstrServerUrl As String
    Dim gpluginClientVersion As String
    Sub New()
        gpluginClientVersion = "1.21"

        InitializeComponent()
    End Sub
    Private Sub fnd_log(ByVal strMessage As String)
        txtlog.Text = txtlog.Text + strMessage + vbCrLf
        txtlog.Refresh()
    End Sub
    Private Function getSelectedProjectID(ByVal strProjectName As String) As Integer
        Return strProjectName.Substring(0, strProjectName.IndexOf("-"))
    End Function

    Private Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        Dim strxmlRequest As String
        fnd_log("login... Please wait")
        gstrServerUrl = "http://" & txtServer.Text & "/gf/xmlcompatibility/msproject"
        objMspXmlRequest = New MspXmlRequest


        strxmlRequest = "<document>" + _
                                     "<pluginversion VERSION = """ + gpluginClientVersion + """>" + gpluginClientVersion + "</pluginversion>" + _
                                          "<request HANDLE = ""GetSubprojects"">" + _
                                                     "<loginid>" + txtUsername.Text + "</loginid>" + _
                                                     "<password>" + txtPassword.Text + "</password>" + _
                                          "</request>" + _
                        "</document>"
        Dim connStream As Stream
        Try
            connStream = objMspXmlRequest.GetResponseStream(gstrServerUrl, strxmlRequest, "text/xml", New UTF8Encoding())

            Dim responseDOM As System.Xml.XmlDocument
            responseDOM = New XmlDocument()
            responseDOM.XmlResolver = Nothing
            responseDOM.Load(connStream)

            Dim objResponeNode As XmlNode
            Dim strHandel As String
            For Each objResponeNode In responseDOM.DocumentElement.SelectNodes("//response")

                strHandel = objResponeNode.Attributes("handle").InnerText

                If strHandel = "error" Then
                    fnd_log("login Failed!!!")
                    fnd_log("Error Description :" + objResponeNode.SelectSingleNode("error").SelectSingleNode("description").InnerText)
                    Exit Sub
                End If
            Next

            Dim objSessionNode As XmlNode
            For Each objSessionNode In responseDOM.DocumentElement.SelectNodes("//session_id")
                strsessionHash = objSessionNode.InnerText
                fnd_log(strsessionHash)
            Next


            Dim objSubprojectsNode As XmlNode
            cmbProject.Items.Clear()
            For Each objSubprojectsNode In responseDOM.DocumentElement.SelectNodes("//subproject")

                cmbProject.Items.Add(objSubprojectsNode.Attributes("id").InnerText + "-" + objSubprojectsNode.InnerText)

            Next
        Catch objExcep As Exception
            fnd_log(objExcep.Message)
            fnd_log("login... Failue!")
            Exit Sub
        End Try


        fnd_log("login... Completed")

        Dim regKey As RegistryKey
        regKey = Registry.LocalMachine
        regKey = regKey.OpenSubKey("Software\Microsoft\Office\MS Project\Addins\GfMSPrjAddin.Connect", True)
        regKey.SetValue("UserName", txtUsername.Text)
        regKey.SetValue("Password", txtPassword.Text)
        regKey.SetValue("ServerUrl", txtServer.Text)

    End Sub
    Private Sub MspDownload(ByVal intTrackerId As Integer)
        Dim objTask As Task
        Dim objResource As Resource



        Dim strxmlRequest As String
        Dim connStream As Stream
        Dim responseDOM As System.Xml.XmlDocument

        fnd_log("Overriding  local Task...")
        Dim objTempTask As Task
        For Each objTempTask In applicationObject.ActiveProject.Tasks
            If objTempTask.Number1 <> 0 Or (objTempTask.Number1 = 0 And objTempTask.Text10 = "Uploaded") Then
                objTempTask.Delete()
            End If
        Next

        fnd_log("Downloading Resources... Please wait")
        Dim objTempResouce As Resource
        For Each objTempResouce In applicationObject.ActiveProject.Resources
            objTempResouce.Delete()
        Next

        objMspXmlRequest = New MspXmlRequest

        strxmlRequest = "<document><request HANDLE = ""download"" action = ""GetResources""><session_id>" + strsessionHash + "</session_id><subprojects><subproject id = """ & intTrackerId & """> </subproject></subprojects></request></document>"

        Try
            connStream = objMspXmlRequest.GetResponseStream(gstrServerUrl, strxmlRequest, "text/xml", New UTF8Encoding())

            responseDOM = New XmlDocument()
            responseDOM.XmlResolver = Nothing
            responseDOM.Load(connStream)

            Dim objResponeNode As XmlNode
            Dim strHandel As String
            For Each objResponeNode In responseDOM.DocumentElement.SelectNodes("//response")

                strHandel = objResponeNode.Attributes("handle").InnerText

                If strHandel = "error" Then
                    fnd_log("Get Resources Failed!!!")
                    fnd_log("Error Description :" + objResponeNode.SelectSingleNode("error").SelectSingleNode("description").InnerText)
                End If
            Next

            Dim objResourceNode As XmlNode
            For Each objResourceNode In responseDOM.DocumentElement.SelectNodes("//resource")
                objResource = applicationObject.ActiveProject.Resources.Add(objResourceNode.SelectSingleNode("unixname").InnerText)

            Next
        Catch objEx As Exception
            fnd_log(objEx.Message)
            fnd_log("Download Resources failue !  ")
            fnd_log("server_version should be '1388' to support this function ")

        End Try


        fnd_log("Downloading Tasks...  Please wait")

        objMspXmlRequest = New MspXmlRequest
        strxmlRequest = "<document><request HANDLE = ""download"" action = ""Checkout""><session_id>" + strsessionHash + "</session_id><subprojects><subproject id = """ & intTrackerId & """> </subproject></subprojects></request></document>"


        Try
            connStream = objMspXmlRequest.GetResponseStream(gstrServerUrl, strxmlRequest, "text/xml", New UTF8Encoding())

            responseDOM = New XmlDocument()
            responseDOM.XmlResolver = Nothing
            responseDOM.Load(connStream)

            Dim objResponeNode As XmlNode
            Dim strHandel As String
            For Each objResponeNode In responseDOM.DocumentElement.SelectNodes("//response")

                strHandel = objResponeNode.Attributes("handle").InnerText

                If strHandel = "error" Then
                    fnd_log("Download Task Failed!!!")
                    fnd_log("Error Description :" + objResponeNode.SelectSingleNode("error").SelectSingleNode("description").InnerText)
                    Exit Sub
                End If
            Next
            Dim objTasksNode As XmlNode
            For Each objTasksNode In responseDOM.DocumentElement.SelectNodes("//task")
                objTask = applicationObject.ActiveProject.Tasks.Add(objTasksNode.SelectSingleNode("name").InnerText)
                objTask.Number1 = objTasksNode.Attributes("id").InnerText
                objTask.Number2 = intTrackerId
                objTask.Name = objTasksNode.SelectSingleNode("name").InnerText
                objTask.Start = objTasksNode.SelectSingleNode("start_date").InnerText
                objTask.Finish = IIf(objTasksNode.SelectSingleNode("end_date").InnerText Is Nothing, "", objTasksNode.SelectSingleNode("end_date").InnerText)
                objTask.PercentComplete = objTasksNode.SelectSingleNode("percent_complete").InnerText
                objTask.Notes = objTasksNode.SelectSingleNode("notes").InnerText
                objTask.Priority = objTasksNode.SelectSingleNode("priority").InnerText
                objTask.Date1 = objTasksNode.SelectSingleNode("lastmodified").InnerText

                Dim objResourceNode As XmlNode
                For Each objResourceNode In objTasksNode.SelectSingleNode("resources").SelectNodes("*")
                    objTask.ResourceNames = objTask.ResourceNames + IIf(objTask.ResourceNames = "", "", ",") + objResourceNode.InnerText
                Next
            Next
        Catch objEx As Exception
            fnd_log(objEx.Message)
            fnd_log("Downloading Tasks... failue")
        End Try

        fnd_log("Downloading Tasks... Completed")
    End Sub
    Private Sub MspUpload(ByVal intTrackerId As Integer)
        Dim strxmlRequest As String
        Dim connStream As Stream
        Dim responseDOM As System.Xml.XmlDocument

        Dim dtmUploadTime As DateTime = DateTime.Now

        fnd_log("Validating ...start")
        Dim objCurTask As Task
        For Each objCurTask In applicationObject.ActiveProject.Tasks
            If objCurTask.Number2 > 0 And objCurTask.Number2 <> intTrackerId Then
                fnd_log("Current Task does not match to Selected Subproject!!!, Upload Failed")
                MessageBox.Show("Current Task does not match to Selected Subproject!!!, Upload Failed")
                Exit Sub
            End If
        Next
        fnd_log("Validating ...Complete ")
        objMspXmlRequest = New MspXmlRequest
        strxmlRequest = "<document><request HANDLE = ""download"" action = ""Checkout""><session_id>" + strsessionHash + "</session_id><subprojects><subproject id = """ & intTrackerId & """> </subproject></subprojects></request></document>"
        strxmlRequest = "<document><request HANDLE = ""upload"" action = ""Checkin""><session_id>" + strsessionHash + "</session_id><subprojects><subproject id = """ & intTrackerId & """> <tasks>"

        For Each objCurTask In applicationObject.ActiveProject.Tasks
            If objCurTask.Number1 = 0 And objCurTask.Text10 = "Uploaded" Then
                ' nothing here
            Else
                strxmlRequest = strxmlRequest & "<task id = """ & objCurTask.Number1 & """" & " parent_task_id=""0"">" & _
                                "<projectid>" & "0" & "</projectid>" & _
                                "<id>" & objCurTask.Number1 & "</id>" & _
                                "<name>" & objCurTask.Name & "</name>" & _
                                "<start_date>" & objCurTask.Start & "</start_date>" & _
                                "<end_date>" & objCurTask.Finish & "</end_date>" & _
                                "<work> </work>" & _
                                "<duration>" & objCurTask.Duration & "</duration>" & _
                                "<percent_complete>" & objCurTask.PercentComplete & "</percent_complete>" & _
                                "<priority>" & objCurTask.Priority & "</priority>" & _
                                "<lastmodified>" & dtmUploadTime & "</lastmodified>" & _
                                "<resources>" & "<resourcename effort = ""100"" >" & objCurTask.ResourceNames & "</resourcename>" & _
                                "</resources>" & _
                                "<dependenton/>" & _
                                "<notes>" & objCurTask.Notes & "</notes>" & _
                            "</task>"
            End If
        Next

        strxmlRequest = strxmlRequest + "</tasks></subproject></subprojects></request></document>"

        fnd_log("Uploading ...start")
        Try
            connStream = objMspXmlRequest.GetResponseStream(gstrServerUrl, strxmlRequest, "text/xml", New UTF8Encoding())

            responseDOM = New XmlDocument()
            responseDOM.XmlResolver = Nothing
            responseDOM.Load(connStream)
            Dim objResponeNode As XmlNode

            Dim strHandel As String
            For Each objResponeNode In responseDOM.DocumentElement.SelectNodes("//response")

                strHandel = objResponeNode.Attributes("handle").InnerText

                If strHandel = "error" Then
                    fnd_log("Upload Failed!!!")
                    fnd_log("Error Description :" + objResponeNode.SelectSingleNode("error").SelectSingleNode("description").InnerText)
                    Exit Sub
                ElseIf strHandel = "mapuser" Then
                    fnd_log("Upload Failed!...Invalid Resource Name Founded")
                    fnd_log("Valid Resource Names are: ")
                    Dim resource_node As XmlNode
                    For Each resource_node In objResponeNode.SelectNodes("//user")
                        fnd_log("Valid Resource Name: " + resource_node.InnerText)
                    Next
                    fnd_log("You should only use Valid Resource Name")
                    Exit Sub
                End If
            Next
        Catch objExcept As Exception
            fnd_log(objExcept.Message)
        End Try
        fnd_log("Uploading ...Complete")

        Dim objTempTask As Task
        For Each objTempTask In applicationObject.ActiveProject.Tasks
            If objTempTask.Number1 = 0 Then
                objTempTask.Text10 = "Uploaded"
            End If
        Next
    End Sub

    Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        MspDownload(getSelectedProjectID(cmbProject.Text))
    End Sub

    Private Sub cmdUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        MspUpload(getSelectedProjectID(cmbProject.Text))
    End Sub

    Private Sub FrmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim regKey As RegistryKey
        regKey = Registry.LocalMachine
        regKey = regKey.OpenSubKey("Software\Microsoft\Office\MS Project\Addins\GfMSPrjAddin.Connect", True)
        txtUsername.Text = regKey.GetValue("UserName")
        txtPassword.Text = regKey.GetValue("Password")
        txtServer.Text = regKey.GetValue("ServerUrl")
    End Sub

End Class
