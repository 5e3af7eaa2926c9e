' Stand-in for Microsoft Project itself: loads the COM add-ins of the DLL named on its command line
' as Project does, and shows one window with the "Menu Bar" command bar as its menu and the active
' project's tasks in an editable grid, the project's resources beside them.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Extensibility
Imports Microsoft.Office.Core
Imports proj = Microsoft.Office.Interop.MSProject

Public Module Host

    ' Registers, creates and connects each add-in class of the DLL at Path, as Project does.
    Public Function LoadAddins(ByVal App As proj.Application, ByVal Path As String) As List(Of IDTExtensibility2)
        Dim Addins As New List(Of IDTExtensibility2)
        For Each AddinType As Type In Reflection.Assembly.LoadFrom(Path).GetTypes()
            Dim ProgId = CType(Attribute.GetCustomAttribute(AddinType, GetType(ProgIdAttribute)), ProgIdAttribute)
            If ProgId IsNot Nothing AndAlso GetType(IDTExtensibility2).IsAssignableFrom(AddinType) Then
                Registry.LocalMachine.CreateSubKey("Software\Microsoft\Office\MS Project\Addins\" & ProgId.Value).Close()
                Dim Addin = CType(Activator.CreateInstance(AddinType), IDTExtensibility2)
                Addin.OnConnection(App, ext_ConnectMode.ext_cm_Startup, Nothing, New Object() {})
                Addin.OnStartupComplete(New Object() {})
                Addins.Add(Addin)
            End If
        Next
        Return Addins
    End Function

    <STAThread()>
    Sub Main(ByVal Args() As String)
        Dim App As New proj.Application
        Dim Addins = LoadAddins(App, IO.Path.GetFullPath(Args(0)))
        System.Windows.Forms.Application.Run(New MainForm(App))
        For Each Addin In Addins
            Addin.OnBeginShutdown(New Object() {})
            Addin.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, New Object() {})
        Next
    End Sub

End Module

Public Class MainForm
    Inherits Form

    Shared ReadOnly Fields() As String = {"Name", "Start", "Finish", "Duration", "PercentComplete", "Priority", "ResourceNames", "Notes", "Number1", "Number2", "Text10", "Date1"}
    ReadOnly App As proj.Application
    WithEvents Grid As New DataGridView With {.Dock = DockStyle.Fill}
    ReadOnly ResourceList As New ListBox With {.Dock = DockStyle.Right}

    Public Sub New(ByVal App As proj.Application)
        Me.App = App
        Text = "Microsoft Project (stand-in)"
        Size = New Drawing.Size(1100, 500)
        For Each Field In Fields
            Grid.Columns.Add(Field, Field)
        Next
        Grid.Columns("Duration").ReadOnly = True
        Dim Menu As New MenuStrip
        AddMenuItems(Menu.Items, App.CommandBars("Menu Bar").Controls)
        Controls.AddRange(New Control() {Grid, ResourceList, Menu})
        MainMenuStrip = Menu
    End Sub

    Private Sub AddMenuItems(ByVal Items As ToolStripItemCollection, ByVal BarControls As CommandBarControls)
        For Each BarControl As CommandBarControl In BarControls
            Dim MenuItem As New ToolStripMenuItem(BarControl.Caption) With {.Visible = BarControl.Visible}
            If TypeOf BarControl Is CommandBarPopup Then
                AddMenuItems(MenuItem.DropDownItems, CType(BarControl, CommandBarPopup).Controls)
            Else
                AddHandler MenuItem.Click, Sub() CType(BarControl, CommandBarButton).Execute()
            End If
            Items.Add(MenuItem)
        Next
    End Sub

    ' Coming back to the window shows the project as it is now, with what an add-in changed.
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        Grid.Rows.Clear()
        For Each ProjectTask As proj.Task In App.ActiveProject.Tasks
            Dim Row = Grid.Rows(Grid.Rows.Add())
            Row.Tag = ProjectTask
            ShowTask(Row)
        Next
        ResourceList.Items.Clear()
        For Each ProjectResource As proj.Resource In App.ActiveProject.Resources
            ResourceList.Items.Add(ProjectResource.Name)
        Next
    End Sub

    Private Sub ShowTask(ByVal Row As DataGridViewRow)
        For Index = 0 To Fields.Length - 1
            Row.Cells(Index).Value = CallByName(Row.Tag, Fields(Index), CallType.Get)
        Next
    End Sub

    ' Typing in the blank row adds a task, as in Project; a changed cell sets that field of the task.
    ' Mono's grid holds the first value typed in the blank row only after this event: hence BeginInvoke.
    Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Grid.CellEndEdit
        BeginInvoke(New Action(Sub() SetField(Grid.Rows(e.RowIndex), e.ColumnIndex)))
    End Sub

    Private Sub SetField(ByVal Row As DataGridViewRow, ByVal Column As Integer)
        If Row.IsNewRow Then Return
        If Row.Tag Is Nothing Then Row.Tag = App.ActiveProject.Tasks.Add("")
        Try
            CallByName(Row.Tag, Fields(Column), CallType.Let, Row.Cells(Column).Value)
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, Text)
        End Try
        ShowTask(Row)
    End Sub

End Class
