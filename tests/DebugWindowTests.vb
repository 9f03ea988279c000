Imports System.Windows.Forms
Imports Xunit
Imports YCC_Trainer.YCC_YMSG_Functions

''' <summary>The Debug window fed as modUser feeds it at login.</summary>
Public Class DebugWindowTests
	''' <summary>
	''' Pushes a MESSAGE packet with the given version, session 00 00 12 34 and fields into the
	''' window's PacketSent handler, as modUser would, with no connection.
	''' </summary>
	Private Shared Sub Feed(ByVal debug As YCC_Trainer.frmDebug, ByVal version As Integer, ByVal ParamArray fields As String())
		Dim packet = modYFunctions.makePacket(version, modYFunctions.yServices.MESSAGE, 0, New Byte() {0, 0, &H12, &H34}, fields)
		debug.modUser_PacketSent(packet, modYFunctions.packetToBytes(packet))
	End Sub

	<Fact>
	Public Sub SelectingAnEntryAfterTheQueueWraps_ShowsThatPacket()
		Dim debug As New YCC_Trainer.frmDebug
		debug.Show()
		Try
			Dim listed As YCC_Trainer.frmDebug.uDispalyData() = Nothing
			' Hooks the private sent queue's queueChanged event so the test sees the list the view
			' is drawn from.
			AddHandler Field(Of YCC_Trainer.DisplayDataQueue.modDisplayDataQueue)(debug, "_uSentQueue").queueChanged, Sub(q) listed = q
			For i As Integer = 1 To 30
				Feed(debug, i, "14", "m" & i)
			Next
			' Thirty packets are fed and twenty-five are kept, so versions 1 to 5 are gone: entry
			' 0 is version 6 and entry 24 is version 30.
			Assert.Equal(25, debug.lvSent.Items.Count)
			Assert.Equal(25, listed.Length)
			Assert.Equal(30, listed(24).packet.yVersion)
			For Each index As Integer In {0, 10, 24}
				debug.lvSent.SelectedIndex = index
				' Row i shows version i + 6; row 10, for example, shows version 16 with field text
				' m16.
				Assert.Equal((index + 6).ToString(), debug.txtHeaderVersion.Text)
				Assert.Equal("m" & (index + 6), debug.lvFieldData.Items(0).SubItems(1).Text)
			Next
			Assert.Equal("00-00-12-34", debug.txtHeaderSessionID.Text)
		Finally
			debug.Dispose()
		End Try
	End Sub

	<Fact>
	Public Sub RawDump_GapsAfterEightBytesAndBreaksAfterSixteen()
		Dim debug As New YCC_Trainer.frmDebug
		debug.Show()
		Try
			Feed(debug, 15)
			Dim lines = debug.txtRawByteData.Text.Split({vbCrLf}, StringSplitOptions.None)
			' A version 15 MESSAGE with no fields: "YMSG", 00 0f, 00 00, length 00 00, service 00
			' 06, status 0, with the session bytes wrapping onto the second line.
			Assert.Equal("59 4d 53 47 00 0f 00 00     00 00 00 06 00 00 00 00 ", lines(0))
			Assert.Equal("00 00 12 34 ", lines(1))
			Assert.Equal("Y M S G . . . .     . . . . . . . . ", debug.txtRawASCIIData.Text.Split({vbCrLf}, StringSplitOptions.None)(0))
		Finally
			debug.Dispose()
		End Try
	End Sub

	<Fact>
	Public Sub ClosingWithX_HidesSoTheDebugButtonShowsItAgainWithItsLists()
		Dim server = StartServer()
		Dim form As New YCC_Trainer.frmMain
		form.Show()
		Try
			Dim debug = DebugOf(form)
			Feed(debug, 15)
			' Closing must hide the window, not dispose it, so a packet fed while it is hidden
			' still lands in its list.
			debug.Close()
			Assert.False(debug.IsDisposed)
			Assert.False(debug.Visible)
			Feed(debug, 15)
			form.btnDebug.PerformClick()
			Assert.True(debug.Visible)
			' Both packets are listed, including the one fed while the window was hidden.
			Assert.Equal(2, debug.lvSent.Items.Count)
		Finally
			Shutdown(server, form)
		End Try
	End Sub
End Class
