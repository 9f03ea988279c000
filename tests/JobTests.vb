Imports System.Windows.Forms
Imports Xunit
Imports YCC_Trainer.YCC_YMSG_Functions

''' <summary>The jobs of the program, driven through its forms against the stand-in server.</summary>
Public Class JobTests
	<Fact>
	Public Sub Start_OpensMainAndDebugWindowsReady_AndButtonsBeforeLoginDoNothing()
		Dim server = StartServer()
		Dim form As New YCC_Trainer.frmMain
		form.Show()
		Try
			Assert.Equal("YCC Trainer", form.Text)
			Assert.True(DebugOf(form).Visible)
			Assert.Equal("Debuging", DebugOf(form).Text)
			Assert.Equal("YCC Trainer Ready", form.tsslStatus.Text)
			' Before any login these buttons do nothing.
			form.txtIMUsername.Text = "bob"
			form.txtBrowserUsername.Text = "bob"
			form.txtMessage12.Text = "bob"
			For Each button As Button In {form.btnDisconnect, form.btnIM, form.btnBrowser, form.btnMessage12}
				button.PerformClick()
			Next
			' The IM button was clicked with a username, yet no IM window was recorded in the
			' private _cIM collection.
			Assert.Equal(0, Field(Of Microsoft.VisualBasic.Collection)(form, "_cIM").Count)
		Finally
			Shutdown(server, form)
		End Try
	End Sub

	<Fact>
	Public Sub Login_SendsChosenVersionAndInvisibleStatus_AndBuddyListFollowsLogonAndLogoff()
		Dim server = StartServer()
		Dim alice = Login(server.Port, "alice", "13")
		Dim bob As YCC_Trainer.frmMain = Nothing
		Try
			Dim sent = DebugOf(alice).lvSent
			' AUTHRESP is the second packet modUser sends, after AUTH.
			WaitFor(Function() Listed(sent).Any(Function(s) s.EndsWith(" AUTHRESP")), "alice's AUTHRESP")
			Assert.Equal("13", DebugOf(alice).txtHeaderVersion.Text)
			Assert.Equal({"Friends", "Work"}, alice.tvBuddyList.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
			' bob has not logged in yet, so his node is not bold.
			Assert.False(IsBold(BuddyNode(alice, "Friends", "bob")))
			Assert.True(alice.tvBuddyList.Nodes(0).IsExpanded)
			WaitFor(Function() alice.tsslStatus.Text.StartsWith("Logged in"), "logged-in status")

			bob = Login(server.Port, "bob")
			' Both directions are checked: the server relays bob's LOGON to alice, and bob's own
			' LOGON reply lists alice as online.
			WaitFor(Function() IsBold(BuddyNode(alice, "Friends", "bob")), "bob shown online to alice")
			WaitFor(Function() IsBold(BuddyNode(bob, "Friends", "alice")), "alice listed online to bob")

			bob.btnDisconnect.PerformClick()
			' Disconnect empties bob's tree at once, without waiting for the server.
			Assert.Equal(0, bob.tvBuddyList.Nodes.Count)
			' alice sees bob go offline once the server relays LOGOFF after bob's connection
			' closes.
			WaitFor(Function() Not IsBold(BuddyNode(alice, "Friends", "bob")), "bob shown offline to alice")
		Finally
			Shutdown(server, alice, bob)
		End Try
	End Sub

	<Fact>
	Public Sub InvisibleLogin_IsNotShownOnlineToOthers()
		Dim server = StartServer()
		Dim alice = Login(server.Port, "alice")
		Dim carol = Login(server.Port, "carol", invisible:=True)
		Dim bob As YCC_Trainer.frmMain = Nothing
		Try
			Dim sent = DebugOf(carol).lvSent
			' carol sends exactly two packets, AUTH then AUTHRESP; entry 1 is AUTHRESP, whose
			' status must be 12, the invisible status.
			WaitFor(Function() Listed(sent).Length = 2, "carol's AUTHRESP")
			sent.SelectedIndex = 1
			Assert.Equal("12", DebugOf(carol).txtHeaderStatus.Text)
			bob = Login(server.Port, "bob")
			WaitFor(Function() IsBold(BuddyNode(alice, "Friends", "bob")), "bob's logon")
			' Neither alice, online before carol, nor bob, logging on after her, shows carol
			' online.
			Assert.False(IsBold(BuddyNode(alice, "Friends", "carol")))
			Assert.False(IsBold(BuddyNode(bob, "Friends", "carol")))
		Finally
			Shutdown(server, alice, carol, bob)
		End Try
	End Sub

	<Fact>
	Public Sub Messages_OpenWindows_TypingNoticesShownAndCleared()
		Dim server = StartServer()
		Dim alice = Login(server.Port, "alice")
		Dim bob = Login(server.Port, "bob")
		Try
			alice.txtIMUsername.Text = "bob"
			alice.btnIM.PerformClick()
			Dim toBob = IMWindow(alice, "bob")
			Assert.Equal("bob", toBob.Text)
			alice.btnIM.PerformClick()
			' Looking up "Bob" returns the window made for "bob", so the lookup ignores case, and
			' the second click added no window.
			Assert.Same(toBob, alice.createIMWindow("Bob"))
			Assert.Equal(1, Field(Of Microsoft.VisualBasic.Collection)(alice, "_cIM").Count)

			' bob has no window yet: the typing notice reaches him and is dropped.
			toBob.rtSend.Text = "hi bob"
			' Waiting until the notice reaches bob makes the following check for no window
			' meaningful.
			WaitFor(Function() Listed(DebugOf(bob).lvRecieved).Any(Function(s) s.EndsWith(" NOTIFY")), "notice at bob")
			Assert.Null(IMWindow(bob, "alice"))

			toBob.btnSend.PerformClick()
			' Sending clears the input box.
			Assert.Equal("", toBob.rtSend.Text)
			WaitFor(Function() IMWindow(bob, "alice") IsNot Nothing, "bob's window for alice")
			Dim toAlice = IMWindow(bob, "alice")
			Assert.Equal("alice", toAlice.Text)

			toAlice.rtSend.Text = "h"
			' alice's window for bob reports bob typing as soon as bob's box becomes non-empty.
			WaitFor(Function() toBob.tsStatus.Text = "bob is typing a message", "typing shown to alice")
			toAlice.rtSend.Text = ""
			' Emptying the box sends a not-typing notice that clears the status.
			WaitFor(Function() toBob.tsStatus.Text = "", "typing cleared at alice")
			toAlice.rtSend.Text = "hello alice"
			WaitFor(Function() toBob.tsStatus.Text <> "", "typing shown again")
			toAlice.btnSend.PerformClick()
			WaitFor(Function() Listed(DebugOf(alice).lvRecieved).Any(Function(s) s.EndsWith(" MESSAGE")), "bob's reply")
			' A received message clears a typing status left by its sender.
			WaitFor(Function() toBob.tsStatus.Text = "", "typing cleared by the message")
		Finally
			Shutdown(server, alice, bob)
		End Try
	End Sub

	<Fact>
	Public Sub DoubleClickOnBuddy_OpensItsWindowOnce_AndOnAGroupOrNothingOpensNone()
		Dim server = StartServer()
		Dim alice = Login(server.Port, "alice")
		Try
			' Double clicks on no node, on the Work group and twice on dave: only the buddy node
			' opens a window, and the second click reuses it.
			For Each node As TreeNode In {Nothing, alice.tvBuddyList.Nodes(1), BuddyNode(alice, "Work", "dave"), BuddyNode(alice, "Work", "dave")}
				alice.tvBuddyList.SelectedNode = node
				' OnDoubleClick is protected on Control, so reflection invokes it to raise
				' DoubleClick without a mouse.
				GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(alice.tvBuddyList, {EventArgs.Empty})
			Next
			Assert.Equal("dave", IMWindow(alice, "dave").Text)
			Assert.Equal(1, Field(Of Microsoft.VisualBasic.Collection)(alice, "_cIM").Count)
		Finally
			Shutdown(server, alice)
		End Try
	End Sub

	<Fact>
	Public Sub ExperimentalButtons_SendBrowserPacketAndVersion12Message()
		Dim server = StartServer()
		Dim alice = Login(server.Port, "alice")
		Dim bob = Login(server.Port, "bob")
		Try
			alice.txtBrowserUsername.Text = "bob"
			alice.btnBrowser.PerformClick()
			' The server relays the packet on field 5, so it shows in bob's received list.
			WaitFor(Function() Listed(DebugOf(bob).lvRecieved).Any(Function(s) s.EndsWith(" BROWSER")), "browser packet at bob")

			alice.txtMessage12.Text = "bob"
			alice.btnMessage12.PerformClick()
			WaitFor(Function() IMWindow(bob, "alice") IsNot Nothing, "bob's window for alice")
			Dim received = DebugOf(bob).lvRecieved
			' Selects the first received MESSAGE; version 12 is expected whatever version alice
			' logged in with.
			received.SelectedIndex = Listed(received).ToList().FindIndex(Function(s) s.EndsWith(" MESSAGE"))
			Assert.Equal("12", DebugOf(bob).txtHeaderVersion.Text)
			' Spaces are removed because the ASCII dump puts one after every character.
			Assert.Contains("Hello", DebugOf(bob).txtRawASCIIData.Text.Replace(" ", ""))
		Finally
			Shutdown(server, alice, bob)
		End Try
	End Sub
End Class
