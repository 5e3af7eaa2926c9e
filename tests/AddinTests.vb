Imports System.Net
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports Xunit
Imports proj = Microsoft.Office.Interop.MSProject

' Each test loads the add-in into a new stand-in Project, as the host does, beside a new
' stand-in server on a free loopback port.
Public Class AddinTests
    ReadOnly App As New proj.Application
    ReadOnly Server As String
    ReadOnly Base As String = IO.Path.GetDirectoryName(GetType(AddinTests).Assembly.Location)

    Public Sub New()
        Dim Probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Server = "127.0.0.1:" & CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        Call New TaskServer(Server, IO.Path.Combine(Base, "data.xml")).Start()
        Host.LoadAddins(App, IO.Path.Combine(Base, "GfMSPrjAddin.dll"))
    End Sub

    Private Shared Function AddinKey() As RegistryKey
        Return Registry.LocalMachine.OpenSubKey("Software\Microsoft\Office\MS Project\Addins\GfMSPrjAddin.Connect", True)
    End Function

    ' Clicks the add-in's button in the Menu Bar, as a user does, and returns the window it opens.
    Private Function OpenLogin() As FrmLogin
        Dim Popup = App.CommandBars("Menu Bar").Controls.OfType(Of CommandBarPopup)().Single()
        Dim Button = Popup.Controls.OfType(Of CommandBarButton)().Single()
        Assert.Equal("Task Sychornize", Button.Caption)
        Button.Execute()
        Return System.Windows.Forms.Application.OpenForms.OfType(Of FrmLogin)().Last()
    End Function

    Private Shared Function Field(ByVal Form As Form, ByVal Name As String) As Control
        Return Form.Controls.Find(Name, True).Single()
    End Function

    Private Function FetchProject(ByVal Password As String) As FrmLogin
        Dim Window = OpenLogin()
        Field(Window, "txtServer").Text = Server
        Field(Window, "txtUsername").Text = "alice"
        Field(Window, "txtPassword").Text = Password
        CType(Field(Window, "cmdLogin"), Button).PerformClick()
        Return Window
    End Function

    Private Shared Sub Click(ByVal Window As FrmLogin, ByVal Button As String, ByVal Subproject As Integer)
        CType(Field(Window, "cmbProject"), ComboBox).SelectedIndex = Subproject
        CType(Field(Window, Button), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub MenuButtonOpensLoginFilledFromTheAddinsKey()
        Using Key = AddinKey()
            Key.SetValue("ServerUrl", "saved:81")
            Key.SetValue("UserName", "saved-user")
            Key.SetValue("Password", "saved-password")
        End Using
        Dim Window = OpenLogin()
        Assert.Same(App, Window.applicationObject)
        Assert.True(Window.Visible)
        Assert.Equal("saved:81", Field(Window, "txtServer").Text)
        Assert.Equal("saved-user", Field(Window, "txtUsername").Text)
        Assert.Equal("saved-password", Field(Window, "txtPassword").Text)
        Window.Close()
    End Sub

    <Fact>
    Public Sub FetchProjectListsSubprojectsAndSavesTheLogin()
        Dim Window = FetchProject("wrong")
        Assert.Contains("Error Description :Wrong user name or password", Field(Window, "txtlog").Text)
        Window.Close()

        Window = FetchProject("alice1")
        Assert.Equal({"1-Website", "2-Mobile app"}, CType(Field(Window, "cmbProject"), ComboBox).Items.Cast(Of String)())
        Using Key = AddinKey()
            Assert.Equal(Server, Key.GetValue("ServerUrl"))
            Assert.Equal("alice", Key.GetValue("UserName"))
            Assert.Equal("alice1", Key.GetValue("Password"))
        End Using
        Window.Close()
    End Sub

    <Fact>
    Public Sub DownloadReplacesTrackedTasksAndResourcesKeepingLocalTasks()
        Dim Project = App.ActiveProject
        Project.Tasks.Add("tracked").Number1 = 2
        Project.Tasks.Add("uploaded").Text10 = "Uploaded"
        Project.Tasks.Add("local")
        Project.Resources.Add("old")
        Dim Window = FetchProject("alice1")
        Click(Window, "cmdDownload", 0)

        Assert.Equal({"local", "Design pages", "Build pages"}, Project.Tasks.Cast(Of proj.Task).Select(Function(T) T.Name))
        Assert.Equal({"alice", "bob"}, Project.Resources.Cast(Of proj.Resource).Select(Function(R) R.Name))
        Dim Design = Project.Tasks.Cast(Of proj.Task)().ElementAt(1)
        Assert.Equal({1.0, 1.0, 100, 500}, {Design.Number1, Design.Number2, Design.PercentComplete, Design.Priority})
        Assert.Equal({#1/4/2027#, #1/8/2027#}, {Design.Start, Design.Finish})
        Assert.Equal("alice,bob", Design.ResourceNames)
        Window.Close()
    End Sub

    <Fact>
    Public Sub UploadStoresNewTasksOrListsValidResourceNames()
        Dim Project = App.ActiveProject
        Dim Window = FetchProject("alice1")
        Dim Unknown = Project.Tasks.Add("Ask carol")
        Unknown.ResourceNames = "carol"
        Click(Window, "cmdUpload", 1)
        Assert.Contains("Valid Resource Name: alice", Field(Window, "txtlog").Text)
        Assert.Equal("", Unknown.Text10)

        Unknown.Delete()
        Dim NewTask = Project.Tasks.Add("Write docs")
        NewTask.ResourceNames = "alice"
        Click(Window, "cmdUpload", 1)
        Assert.Equal("Uploaded", NewTask.Text10)
        Click(Window, "cmdDownload", 1)
        Dim Downloaded = Project.Tasks.Cast(Of proj.Task)().Single(Function(T) T.Name = "Write docs")
        Assert.Equal(4.0, Downloaded.Number1)
        Window.Close()
    End Sub
End Class
