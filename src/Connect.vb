' Adds a popup menu to the host's "Menu Bar" command bar when the add-in connects, places one
' button in it, and opens a login form when that button is clicked. OnConnection stores the host
' and add-in objects in fields, then InitMenuBarItems builds the popup, and CreateButton adds the
' button into it. Errors in these steps are shown in a message box instead of being thrown.
Option Strict Off
Option Explicit On

Imports Extensibility
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports proj = Microsoft.Office.Interop.MSProject
Imports VB = Microsoft.VisualBasic


<GuidAttribute("8DAAA839-7601-43ec-A5AE-B2837DF77C83"), ProgIdAttribute("GfMSPrjAddin.Connect")> Public Class Connect
	Implements Extensibility.IDTExtensibility2
	
	Dim applicationObject As Object
	Dim addInInstance As Object
	
	Dim MainMenuBar As CommandBar
	Dim MenuBarItem As CommandBarControl
	
	''' <summary>
	''' Kept as a WithEvents field so the Handles clause on MenuItem_Click receives this button's
	''' Click events.
	''' </summary>
	Dim WithEvents MenuItem As Microsoft.Office.Core.CommandBarButton
	
	Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
	End Sub
	
	Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
	End Sub
	
	Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
	End Sub
	
	Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
	End Sub
	
	Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
		
		Try
			applicationObject = application
			addInInstance = addInInst
			
			
			Call InitMenuBarItems("&Gforge PlugIn")
			
			' Relies on InitMenuBarItems having set MenuBarItem. If that failed, the popup is
			' Nothing, CreateButton reports the error, and MenuItem stays Nothing.
			MenuItem = CreateButton(CType(MenuBarItem, CommandBarPopup), "Task Sychornize")
			
		Catch exc As Exception
			MessageBox.Show(exc.Message, exc.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	
	Private Sub InitMenuBarItems(ByVal Caption As String)
		Try
			MainMenuBar = applicationObject.CommandBars("Menu Bar")
			' The final True adds the popup as a temporary control.
			MenuBarItem = MainMenuBar.Controls.Add(MsoControlType.msoControlPopup, , , , True)
			MenuBarItem.Caption = Caption
		Catch exc As Exception
			MessageBox.Show(exc.Message, exc.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub
	
	Private Function CreateButton(ByVal Parent As CommandBarPopup, ByVal Caption As String) As CommandBarButton
		Try
			Dim newControl As CommandBarControl = Parent.Controls.Add(MsoControlType.msoControlButton, , , , True)
			newControl.Caption = Caption
			newControl.Visible = True
			' On any failure above, the function falls through and returns Nothing.
			CreateButton = CType(newControl, CommandBarButton)
		Catch exc As Exception
			MessageBox.Show(exc.Message, exc.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Function
	
	Private Sub MenuItem_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles MenuItem.Click
		
		Dim loginForm As FrmLogin = New FrmLogin
		
		' The cast assumes the host passed to OnConnection is a Project application.
		loginForm.applicationObject = CType(applicationObject, proj.Application)
		loginForm.addInInstance = addInInstance
		
		loginForm.Show()
		
	End Sub
End Class
