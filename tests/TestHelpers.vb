Imports System.Reflection
Imports System.Windows.Forms
Imports YCC_Trainer.YCC_YMSG_Functions

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the trainer's main form in tests against a local YMSG server, with the assembly attribute
''' forcing tests to run one at a time. StartServer runs the server on a background thread. Login
''' fills in the form's connection fields, clicks login, and uses WaitFor to pump messages until the
''' buddy list fills. The other helpers read private fields by reflection to inspect the debug
''' window, open IM windows and the current user. Shutdown disconnects the forms, drains their
''' events, disposes every window and then stops the server.
''' </summary>
Public Module TestHelpers
	Public Function StartServer() As YmsgServer.YmsgServer
		Dim server As New YmsgServer.YmsgServer(0, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt"))
		' The background flag keeps this thread from holding the test process open.
		Dim t As New Threading.Thread(AddressOf server.Run)
		t.IsBackground = True
		t.Start()
		Return server
	End Function

	''' <summary>Pumps the forms' messages until the condition holds; fails after five seconds.</summary>
	Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String)
		Dim until As Date = Date.Now.AddSeconds(5)
		Do Until condition()
			If Date.Now > until Then Throw New TimeoutException("waited for " & what)
			' The condition is only re-checked after DoEvents lets the forms handle queued
			' messages; the 10 ms sleep keeps the loop from spinning.
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

	Public Function Login(ByVal port As Integer, ByVal user As String, Optional ByVal version As String = "15", Optional ByVal invisible As Boolean = False) As YCC_Trainer.frmMain
		Dim form As New YCC_Trainer.frmMain
		form.Show()
		form.txtYServer.Text = "localhost"
		form.txtYServerPort.Text = port.ToString()
		form.txtUsername.Text = user
		' The password comes from the user name, so "alice" logs in with "alicepw".
		form.txtPassword.Text = user & "pw"
		form.cbProtocolVersion.Text = version
		form.cbLoginInvisible.Checked = invisible
		form.btnLogin.PerformClick()
		' Login returns only once a buddy-list node exists, and otherwise throws TimeoutException
		' after five seconds.
		WaitFor(Function() form.tvBuddyList.Nodes.Count > 0, user & "'s buddy list")
		Return form
	End Function

	Public Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
		' If the runtime type has no private instance field of this name, GetField returns Nothing
		' and GetValue throws NullReferenceException.
		Return CType(owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
	End Function

	Public Function DebugOf(ByVal form As YCC_Trainer.frmMain) As YCC_Trainer.frmDebug
		Return Field(Of YCC_Trainer.frmDebug)(form, "debug")
	End Function

	''' <summary>The open IM window for this contact, or Nothing.</summary>
	Public Function IMWindow(ByVal form As YCC_Trainer.frmMain, ByVal contact As String) As YCC_Trainer.frmIM
		For Each im As YCC_Trainer.frmIM In Field(Of Microsoft.VisualBasic.Collection)(form, "_cIM")
			' The match is exact and case-sensitive, and the first matching window wins.
			If im.strUsername = contact Then Return im
		Next
		Return Nothing
	End Function

	Public Function BuddyNode(ByVal form As YCC_Trainer.frmMain, ByVal group As String, ByVal buddy As String) As TreeNode
		' Only top-level nodes are searched for the group, and First throws
		' InvalidOperationException when either the group or the buddy is absent.
		Return form.tvBuddyList.Nodes.Cast(Of TreeNode).First(Function(g) g.Text = group).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = buddy)
	End Function

	Public Function IsBold(ByVal node As TreeNode) As Boolean
		Return node.NodeFont.Bold
	End Function

	''' <summary>Items of the Debug window's Outgoing or Incoming list as the program filled them.</summary>
	Public Function Listed(ByVal list As ListBox) As String()
		Return list.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
	End Function
End Module

Public Module Cleanup
	''' <summary>Disconnects the logged-in forms, lets their last events through, then closes every window.</summary>
	Public Sub Shutdown(ByVal server As YmsgServer.YmsgServer, ByVal ParamArray forms As YCC_Trainer.frmMain())
		forms = forms.Where(Function(f) f IsNot Nothing).ToArray()
		For Each form As YCC_Trainer.frmMain In forms
			' Only forms that still hold a user are disconnected.
			If Field(Of YCC_Trainer.YCC_YMSG_Functions.modUser)(form, "_YUser") IsNot Nothing Then form.btnDisconnect.PerformClick()
		Next
		' This fixed 300 ms message pump lets disconnect events arrive before the windows are
		' disposed.
		Dim until As Date = Date.Now.AddMilliseconds(300)
		Do While Date.Now < until
			Application.DoEvents()
		Loop
		For Each form As YCC_Trainer.frmMain In forms
			' ToArray copies the windows first, so disposing them doesn't happen while the
			' collection is being enumerated.
			For Each im As Form In Field(Of Microsoft.VisualBasic.Collection)(form, "_cIM").Cast(Of Form).ToArray()
				im.Dispose()
			Next
			DebugOf(form).Dispose()
			form.Dispose()
		Next
		' The server is stopped last, after every form has disconnected.
		server.Stop()
	End Sub
End Module
