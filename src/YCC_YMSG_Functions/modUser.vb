Namespace YCC_YMSG_Functions
''' <summary>
''' Holds one login session to a YMSG server. Login opens the socket on a background thread and
''' sends AUTH. readPackets then cuts the incoming bytes into packets, and handlePacket answers each
''' one or turns it into events. Incoming events are raised on that reading thread, so handlers run
''' off the UI thread. The public send methods write through sendPacket on whatever thread calls
''' them.
''' </summary>
Public Class modUser
	Public Structure uMessage
		Dim strFrom As String
		Dim strTo As String
		Dim strMessage As String
	End Structure

	Public Structure uNotifyMessage
		Dim strFrom As String
		Dim strTo As String
		Dim strMessage As String
		Dim bTyping As Boolean
	End Structure

	''' <summary>
	''' bOnline starts False when the list is built and is changed only by setOnline, on LOGON and
	''' LOGOFF packets.
	''' </summary>
	Public Structure uBuddy
		Dim strUsername As String
		Dim strGroup As String
		Dim bOnline As Boolean
	End Structure

	Public Structure uUserData
		Dim strUsername As String
		''' <summary>
		''' Nothing until the first LIST packet arrives; each LIST replaces the whole array.
		''' </summary>
		Dim uBuddyList As uBuddy()
	End Structure

	''' <summary>
	''' The header status sent in AUTHRESP for an invisible login; a visible login sends 0.
	''' </summary>
	Public Const STATUS_INVISIBLE As Integer = 12

	Public _CurrentUserData As uUserData

	Public Event ErrorMessage(ByVal strError As String)
	Public Event StatusMessage(ByVal strStatus As String)
	Public Event LoginFail()
	Public Event NewMail()
	Public Event MessageRecieve(ByVal message As uMessage)
	Public Event NotifyRecieve(ByVal notify As uNotifyMessage)
	Public Event BuddyListUpdate()
	''' <summary>
	''' Carries the decoded packet and the exact bytes it was cut from, raised before handlePacket
	''' acts on it.
	''' </summary>
	Public Event PacketRecieved(ByVal packet As modYFunctions.uPacket, ByVal receiveData() As Byte)
	Public Event PacketSent(ByVal packet As modYFunctions.uPacket, ByVal sendData() As Byte)

	Private _client As System.Net.Sockets.TcpClient
	Private _stream As System.Net.Sockets.NetworkStream
	''' <summary>
	''' Session bytes from the most recent received packet, echoed in every later send; while
	''' Nothing, packetToBytes writes four zero bytes.
	''' </summary>
	Private _bSessionID As Byte()
	Private _iVersion As Integer
	Private _strPassword As String
	Private _bInvisible As Boolean
	''' <summary>
	''' Set by Disconnect or by a refused login, and never cleared here; once set, it silences the
	''' error and status that the closing socket would raise, and Disconnect returns at once.
	''' </summary>
	Private _bDisconnecting As Boolean

	''' <summary>
	''' Starts the login on a background thread, so the caller never waits on the server.
	''' </summary>
	Public Sub Login(ByVal strServer As String, ByVal iPort As Integer, ByVal strUsername As String, ByVal strPassword As String, ByVal iVersion As Integer, ByVal bInvisible As Boolean)
		' The credentials are kept in fields because the AUTHRESP reply is built later, on the
		' reading thread.
		_CurrentUserData.strUsername = strUsername
		_strPassword = strPassword
		_iVersion = iVersion
		_bInvisible = bInvisible
		Dim thread As New System.Threading.Thread(Sub() connectAndRead(strServer, iPort))
		' A background thread does not keep the process alive on exit.
		thread.IsBackground = True
		thread.Start()
	End Sub

	Private Sub connectAndRead(ByVal strServer As String, ByVal iPort As Integer)
		Try
			RaiseEvent StatusMessage("Connecting to " & strServer & ":" & iPort)
			' Connects synchronously; a refused or unreachable port throws here and ends in the
			' Catch as ErrorMessage.
			_client = New System.Net.Sockets.TcpClient(strServer, iPort)
			_stream = _client.GetStream()
			RaiseEvent StatusMessage("Authenticating")
			' Sends only field 1, the username, with no session ID; handlePacket expects the AUTH
			' reply to hold the challenge in field 94.
			sendPacket(modYFunctions.makePacket(_iVersion, modYFunctions.yServices.AUTH, 0, Nothing, "1", _CurrentUserData.strUsername))
			readPackets()
		Catch ex As Exception
			' An abort comes from the program ending, not from the connection.
			If Not _bDisconnecting AndAlso (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) = 0 Then RaiseEvent ErrorMessage(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Collects bytes until whole packets stand in the buffer: a packet may be split over reads,
	''' and one read may hold several packets.
	''' </summary>
	Private Sub readPackets()
		Dim buffer As New List(Of Byte)
		Dim bRead(4095) As Byte
		Do
			Dim iRead As Integer = _stream.Read(bRead, 0, bRead.Length)
			' Read returns 0 only when the peer closed the connection.
			If iRead = 0 Then Exit Do
			buffer.AddRange(bRead.Take(iRead))
			' Gives 0 until 20 header bytes are present, then 20 plus the length in bytes 8 and 9.
			' For example, 00 2A there gives 62, so the loop waits until 62 bytes are buffered.
			Dim iSize As Integer = modYFunctions.packetSize(buffer)
			' Loops so that one read holding several packets dispatches all of them.
			While iSize > 0 AndAlso buffer.Count >= iSize
				Dim data As Byte() = buffer.GetRange(0, iSize).ToArray()
				' Removing the consumed bytes keeps the next packet at index 0, where packetSize
				' reads its header.
				buffer.RemoveRange(0, iSize)
				Dim packet As modYFunctions.uPacket = modYFunctions.bytesToPacket(data)
				RaiseEvent PacketRecieved(packet, data)
				handlePacket(packet)
				iSize = modYFunctions.packetSize(buffer)
			End While
		Loop
		If Not _bDisconnecting Then RaiseEvent StatusMessage("Disconnected")
	End Sub

	Private Sub handlePacket(ByVal packet As modYFunctions.uPacket)
		' Every received packet overwrites the session ID, so later sends echo whatever the server
		' last used.
		_bSessionID = packet.bSessionID
		Select Case packet.yService
			Case modYFunctions.yServices.AUTH
				' The response is the lowercase hex MD5 of the password followed by the challenge.
				Dim strResponse As String = md5Hex(_strPassword & modYFunctions.fieldData(packet, "94"))
				sendPacket(modYFunctions.makePacket(_iVersion, modYFunctions.yServices.AUTHRESP, If(_bInvisible, STATUS_INVISIBLE, 0), _bSessionID, "0", _CurrentUserData.strUsername, "6", strResponse, "1", _CurrentUserData.strUsername))
			' Any AUTHRESP received is taken as a refusal; a login that succeeds shows up as LIST
			' and LOGON packets instead.
			Case modYFunctions.yServices.AUTHRESP
				' The server closes after a refusal; that close is expected.
				_bDisconnecting = True
				RaiseEvent LoginFail()
			Case modYFunctions.yServices.LIST
				Dim buddies As New List(Of uBuddy)
				' Field 87 holds one group per line, shaped group:name,name. For example,
				' "Friends:bob,carol" and "Work:dave" give three buddies, all offline.
				For Each strLine As String In modYFunctions.fieldData(packet, "87").Split(New Char() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
					Dim strGroup() As String = strLine.Split(":"c)
					' A group with no members adds no entries, so it is absent from uBuddyList.
					For Each strBuddy As String In strGroup(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
						Dim buddy As New uBuddy
						buddy.strGroup = strGroup(0)
						buddy.strUsername = strBuddy
						buddies.Add(buddy)
					Next
				Next
				_CurrentUserData.uBuddyList = buddies.ToArray()
				RaiseEvent BuddyListUpdate()
			Case modYFunctions.yServices.LOGON, modYFunctions.yServices.LOGOFF
				' Only a LOGON holding field 0 raises the logged-in status; both services go on to
				' update presence.
				If packet.yService = modYFunctions.yServices.LOGON AndAlso modYFunctions.fieldData(packet, "0") IsNot Nothing Then
					RaiseEvent StatusMessage("Logged in as " & _CurrentUserData.strUsername)
				End If
				' Each field 7 names one buddy, and keys may repeat. A LOGON with 7=carol sets
				' carol online; a LOGOFF sets her offline.
				For Each field As modYFunctions.uField In packet.uPayLoad
					If field.strHeader = "7" Then setOnline(field.strData, packet.yService = modYFunctions.yServices.LOGON)
				Next
				RaiseEvent BuddyListUpdate()
			Case modYFunctions.yServices.NEWMAIL
				RaiseEvent NewMail()
			Case modYFunctions.yServices.MESSAGE
				Dim message As New uMessage
				message.strFrom = modYFunctions.fieldData(packet, "1")
				message.strTo = modYFunctions.fieldData(packet, "5")
				message.strMessage = modYFunctions.fieldData(packet, "14")
				RaiseEvent MessageRecieve(message)
			Case modYFunctions.yServices.NOTIFY
				Dim notify As New uNotifyMessage
				' Notices take the sender from field 4, where messages use field 1; typing is
				' field 13 equal to "1".
				notify.strFrom = modYFunctions.fieldData(packet, "4")
				notify.strTo = modYFunctions.fieldData(packet, "5")
				notify.strMessage = modYFunctions.fieldData(packet, "49")
				notify.bTyping = modYFunctions.fieldData(packet, "13") = "1"
				RaiseEvent NotifyRecieve(notify)
		End Select
	End Sub

	Private Sub setOnline(ByVal strUsername As String, ByVal bOnline As Boolean)
		' Presence packets that arrive before the first LIST have nothing to update and are
		' dropped.
		If _CurrentUserData.uBuddyList Is Nothing Then Exit Sub
		For i As Integer = 0 To _CurrentUserData.uBuddyList.Length - 1
			' Checks every entry, so a name listed in two groups is updated in both.
			If _CurrentUserData.uBuddyList(i).strUsername = strUsername Then _CurrentUserData.uBuddyList(i).bOnline = bOnline
		Next
	End Sub

	''' <summary>
	''' A send with no open connection (before it opens, after Disconnect or a drop) raises
	''' ErrorMessage instead of throwing into the window that sent it.
	''' </summary>
	Private Sub sendPacket(ByVal packet As modYFunctions.uPacket)
		' packetToBytes takes the packet ByRef and sets yLength, so PacketSent sees the real
		' length.
		Dim data As Byte() = modYFunctions.packetToBytes(packet)
		Try
			' Keeps writes from the UI thread and from the reading thread from interleaving their
			' bytes.
			SyncLock Me
				_stream.Write(data, 0, data.Length)
			End SyncLock
		Catch ex As Exception
			RaiseEvent ErrorMessage(ex.Message)
			Exit Sub
		End Try
		RaiseEvent PacketSent(packet, data)
	End Sub

	Private Shared Function md5Hex(ByVal strText As String) As String
		Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
			' Hashes the ASCII bytes, then writes each byte of the hash as two lowercase hex
			' digits, giving 32 characters.
			Return String.Concat(md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(strText)).Select(Function(b) b.ToString("x2")))
		End Using
	End Function

	''' <summary>
	''' Logs off and closes the connection; the reading thread ends on the closed stream.
	''' </summary>
	Public Sub Disconnect()
		If _stream Is Nothing OrElse _bDisconnecting Then Exit Sub
		' Set before closing so that the reading thread's exception and its own "Disconnected" are
		' suppressed.
		_bDisconnecting = True
		Try
			sendPacket(modYFunctions.makePacket(_iVersion, modYFunctions.yServices.LOGOFF, 0, _bSessionID))
		Finally
			' Closing makes the blocked Read in readPackets throw, which ends that thread.
			_client.Close()
			RaiseEvent StatusMessage("Disconnected")
		End Try
	End Sub

	Public Sub ySendMessage(ByVal message As uMessage)
		sendMessage(message, _iVersion)
	End Sub

	''' <summary>
	''' Sends the message as a protocol version 12 packet, whatever version the login used.
	''' </summary>
	Public Sub ySendMessageDiffProtocol(ByVal message As uMessage)
		sendMessage(message, 12)
	End Sub

	Private Sub sendMessage(ByVal message As uMessage, ByVal iVersion As Integer)
		' Fields 1, 5 and 14 are sender, recipient and text, the same keys handlePacket reads from
		' incoming messages.
		sendPacket(modYFunctions.makePacket(iVersion, modYFunctions.yServices.MESSAGE, 0, _bSessionID, "1", _CurrentUserData.strUsername, "5", message.strTo, "14", message.strMessage))
	End Sub

	Public Sub ySendNotify(ByVal notify As uNotifyMessage)
		' Field 14 goes out as a single space, beside the notice text in 49 and the typing flag in
		' 13.
		sendPacket(modYFunctions.makePacket(_iVersion, modYFunctions.yServices.NOTIFY, 0, _bSessionID, "4", _CurrentUserData.strUsername, "5", notify.strTo, "49", notify.strMessage, "13", If(notify.bTyping, "1", "0"), "14", " "))
	End Sub

	''' <summary>
	''' Sends the user the packet that asks their client to open a browser.
	''' </summary>
	Public Sub openBrowserMessage(ByVal strUsername As String)
		sendPacket(modYFunctions.makePacket(_iVersion, modYFunctions.yServices.BROWSER, 0, _bSessionID, "1", _CurrentUserData.strUsername, "5", strUsername))
	End Sub
End Class
End Namespace
