Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports YCC_Trainer.YCC_YMSG_Functions

''' <summary>The packet codec and the rules of modUser that the jobs rest on.</summary>
Public Class ProtocolTests
	<Fact>
	Public Sub Packet_RoundTripKeepsHeaderAndRepeatedFields()
		' Status -1 tests the signed four-byte status. Two key-7 fields test that repeated keys
		' keep their order, "søren" tests UTF-8, and key 14 carries an empty value.
		Dim packet = modYFunctions.makePacket(13, modYFunctions.yServices.LOGON, -1, New Byte() {0, 0, &H12, &H34}, "0", "alice", "7", "bob", "7", "søren", "14", "")
		Dim data = modYFunctions.packetToBytes(packet)
		' Only byte 9 carries the length because the payload is under 256 bytes: here 35, from
		' 0/alice at 10 bytes, 7/bob at 8, 7/søren at 11 (ø takes two bytes) and 14 with an empty
		' value at 6.
		Assert.Equal({&H59, &H4D, &H53, &H47, 0, 13, 0, 0, 0, data.Length - 20, 0, 1, &HFF, &HFF, &HFF, &HFF, 0, 0, &H12, &H34}, data.Take(20).Select(Function(b) CInt(b)))
		Dim back = modYFunctions.bytesToPacket(data)
		Assert.Equal(13, back.yVersion)
		Assert.Equal(data.Length - 20, back.yLength)
		Assert.Equal(modYFunctions.yServices.LOGON, back.yService)
		' readNumber turns FF FF FF FF back into -1 by subtracting 2^32 from values above
		' Integer.MaxValue.
		Assert.Equal(-1, back.yStatus)
		' The empty value comes back as an empty string, not Nothing.
		Assert.Equal({"0=alice", "7=bob", "7=søren", "14="}, back.uPayLoad.Select(Function(f) f.strHeader & "=" & f.strData))
	End Sub

	<Fact>
	Public Sub RefusedLogin_RaisesLoginFailAndNoError()
		Dim server = StartServer()
		Try
			Dim user As New modUser
			Dim failed As Boolean, errors As New List(Of String)
			AddHandler user.LoginFail, Sub() failed = True
			AddHandler user.ErrorMessage, Sub(e) errors.Add(e)
			user.Login("localhost", server.Port, "alice", "wrong", 15, False)
			WaitFor(Function() failed, "LoginFail")
			' The pause gives any ErrorMessage from the closing connection time to arrive; none
			' may.
			Threading.Thread.Sleep(200)
			Assert.Empty(errors)
		Finally
			server.Stop()
		End Try
	End Sub

	<Fact>
	Public Sub UnreachableServer_RaisesErrorMessage()
		' Port 0 takes a free port, and stopping the listener leaves nobody listening there, so
		' the connect fails.
		Dim listener As New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
		listener.Stop()
		Dim user As New modUser
		Dim errorText As String = Nothing
		AddHandler user.ErrorMessage, Sub(e) errorText = e
		user.Login("127.0.0.1", port, "alice", "alicepw", 15, False)
		' The failed connect in connectAndRead raises ErrorMessage on the background thread.
		WaitFor(Function() errorText IsNot Nothing, "ErrorMessage")
	End Sub

	<Fact>
	Public Sub NewMailWaiting_RaisesNewMailAfterLogin()
		Dim server = StartServer()
		Try
			Dim user As New modUser
			Dim mail As Boolean
			AddHandler user.NewMail, Sub() mail = True
			user.Login("localhost", server.Port, "dave", "davepw", 15, False)
			WaitFor(Function() mail, "NewMail")
			user.Disconnect()
		Finally
			server.Stop()
		End Try
	End Sub

	<Fact>
	Public Sub SendAfterDisconnect_RaisesErrorMessageInsteadOfThrowing()
		Dim server = StartServer()
		Try
			Dim user As New modUser
			Dim errorText As String = Nothing
			AddHandler user.ErrorMessage, Sub(e) errorText = e
			user.Login("localhost", server.Port, "bob", "bobpw", 15, False)
			' Waiting for the LIST packet ensures the connection is open before disconnecting.
			WaitFor(Function() user._CurrentUserData.uBuddyList IsNot Nothing, "bob's list")
			user.Disconnect()
			' The write throws inside sendPacket, which turns it into ErrorMessage synchronously,
			' so no wait is needed.
			user.ySendMessage(New modUser.uMessage With {.strTo = "alice", .strMessage = "hi"})
			Assert.NotNull(errorText)
		Finally
			server.Stop()
		End Try
	End Sub

	''' <summary>A packet split over two reads, then two packets in one read, from a raw socket.</summary>
	<Fact>
	Public Sub Reader_JoinsSplitPacketAndSeparatesJoinedOnes()
		' The test plays the server itself, so it controls how the bytes are cut up.
		Dim listener As New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		Dim user As New modUser
		Dim received As New List(Of String)
		Dim updates As Integer
		AddHandler user.PacketRecieved, Sub(p, raw) received.Add(p.yService.ToString() & ":" & raw.Length)
		AddHandler user.BuddyListUpdate, Sub() updates += 1
		' Login sends AUTH, which this test never reads or answers.
		user.Login("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, "alice", "alicepw", 15, False)
		Using client = listener.AcceptTcpClient(), stream = client.GetStream()
			Dim list = modYFunctions.packetToBytes(modYFunctions.makePacket(15, modYFunctions.yServices.LIST, 0, Nothing, "87", "Friends:bob,carol" & vbLf & "Work:dave"))
			' Seven bytes are less than the 20-byte header, so packetSize gives 0 and readPackets
			' must keep reading.
			stream.Write(list, 0, 7)
			stream.Flush()
			' The pause makes it likely that the two halves arrive in separate reads.
			Threading.Thread.Sleep(100)
			stream.Write(list, 7, list.Length - 7)
			Dim logon = modYFunctions.packetToBytes(modYFunctions.makePacket(15, modYFunctions.yServices.LOGON, 0, Nothing, "0", "alice", "7", "carol", "10", "0"))
			Dim logoff = modYFunctions.packetToBytes(modYFunctions.makePacket(15, modYFunctions.yServices.LOGOFF, 0, Nothing, "7", "dave"))
			Dim both = logon.Concat(logoff).ToArray()
			' Both packets go out in one write, so one read may hold both and each must be
			' dispatched.
			stream.Write(both, 0, both.Length)
			' One update for LIST and one each for LOGON and LOGOFF.
			WaitFor(Function() updates = 3, "three buddy list updates")
			Assert.Equal({"LIST:" & list.Length, "LOGON:" & logon.Length, "LOGOFF:" & logoff.Length}, received)
			' carol is online from the LOGON, dave stays offline after his LOGOFF, and bob was
			' never named in a presence packet.
			Assert.Equal({"bob:Friends:False", "carol:Friends:True", "dave:Work:False"}, user._CurrentUserData.uBuddyList.Select(Function(b) b.strUsername & ":" & b.strGroup & ":" & b.bOnline))
		End Using
		listener.Stop()
	End Sub

	<Fact>
	Public Sub IMWindow_SendsTypingOnFirstKeystrokeAndStopWhenEmptiedOrSent()
		Dim im As New YCC_Trainer.frmIM("bob", "alice")
		Dim notices As New List(Of String)
		Dim messages As New List(Of String)
		AddHandler im.SendNotify, Sub(n) notices.Add(n.strTo & ":" & n.strMessage & ":" & n.bTyping)
		AddHandler im.SendMessage, Sub(m) messages.Add(m.strTo & ":" & m.strMessage)
		im.Show()
		Try
			im.rtSend.Text = "h"
			im.rtSend.Text = "hi"
			' Only the first keystroke sends a typing notice, with text TYPING; the second change
			' sends nothing.
			Assert.Equal({"bob:TYPING:True"}, notices)
			im.rtSend.Text = ""
			Assert.Equal("bob:TYPING:False", notices.Last())
			im.rtSend.Text = "hello"
			im.btnSend.PerformClick()
			Assert.Equal({"bob:hello"}, messages)
			' Sending also emits a not-typing notice, so the notices alternate True and False.
			Assert.Equal({"bob:TYPING:True", "bob:TYPING:False", "bob:TYPING:True", "bob:TYPING:False"}, notices)

			im.recieveNotify(New modUser.uNotifyMessage With {.strFrom = "bob", .bTyping = True})
			Assert.Equal("bob is typing a message", im.tsStatus.Text)
			im.recieveMessage(New modUser.uMessage With {.strFrom = "bob", .strMessage = "yo"})
			' A received message clears the typing status.
			Assert.Equal("", im.tsStatus.Text)
		Finally
			im.Dispose()
		End Try
	End Sub
End Class
