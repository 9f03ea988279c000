' STAND-IN: a small local replacement for the YMSG chat server, which can no longer be reached.
' It serves ../shared/ymsg.md's packets on loopback for the YCC Trainer and its tests; it is not
' the real server. Start: YmsgServer.exe PORT [users file]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Reads users from lines of the form name|password|mail|group:buddy,buddy;... and accepts loopback
''' connections, each served on its own thread that reads a 20-byte header and then the body length
''' held in bytes 8 and 9. AUTH gets a random challenge. AUTHRESP must carry the lowercase MD5 hex
''' of password plus challenge: otherwise the server answers field 66 (3 for an unknown name, 13 for
''' a wrong hash) and closes the connection. On success it sends the buddy list, the visible online
''' buddies and the mail count, and announces the user to buddies, staying invisible when the status
''' is 12. Any other packet is forwarded to the online user named in field 5, with the session bytes
''' rewritten. Locking on _online guards that map and the session counter, and locking on each
''' client keeps its writes from interleaving.
''' </summary>
Public Class YmsgServer
	Private Class User
		Public Name, Password As String
		Public Mail As Integer
		Public Groups As New List(Of KeyValuePair(Of String, String()))
	End Class

	Private Class Client
		Public Stream As NetworkStream
		Public Session As Integer
		Public Name, Challenge As String
		Public Invisible As Boolean
		Public Version As Integer
	End Class

	Private ReadOnly _users As New Dictionary(Of String, User)
	Private ReadOnly _online As New Dictionary(Of String, Client)
	Private ReadOnly _listener As TcpListener
	Private _nextSession As Integer = &H1234
	Private Shared ReadOnly Sep As Byte() = {&HC0, &H80}

	Public Shared Sub Main(ByVal args As String())
		Dim file As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt"))
		Dim server As New YmsgServer(CInt(args(0)), file)
		Console.WriteLine("Stand-in YMSG server listening on 127.0.0.1:" & server.Port)
		server.Run()
	End Sub

	Public Sub New(ByVal port As Integer, ByVal usersFile As String)
		For Each line As String In IO.File.ReadAllLines(usersFile)
			If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
			Dim parts As String() = line.Split("|"c)
			Dim u As New User With {.Name = parts(0), .Password = parts(1), .Mail = CInt(parts(2))}
			For Each group As String In parts(3).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
				Dim g As String() = group.Split(":"c)
				u.Groups.Add(New KeyValuePair(Of String, String())(g(0), g(1).Split(","c)))
			Next
			_users(u.Name) = u
		Next
		_listener = New TcpListener(IPAddress.Loopback, port)
		_listener.Start()
	End Sub

	Public ReadOnly Property Port As Integer
		Get
			Return CType(_listener.LocalEndpoint, IPEndPoint).Port
		End Get
	End Property

	''' <summary>Accepts clients until the listener is stopped; each gets a thread of its own.</summary>
	Public Sub Run()
		Try
			Do
				Dim tcp As TcpClient = _listener.AcceptTcpClient()
				Dim c As New Client With {.Stream = tcp.GetStream()}
				SyncLock _online
					c.Session = _nextSession
					_nextSession += 1
				End SyncLock
				Dim t As New Threading.Thread(Sub() Serve(c, tcp))
				t.IsBackground = True
				t.Start()
			Loop
		Catch ex As SocketException
		End Try
	End Sub

	Public Sub [Stop]()
		_listener.Stop()
	End Sub

	Private Sub Serve(ByVal c As Client, ByVal tcp As TcpClient)
		Try
			Dim header(19) As Byte
			Do While ReadAll(c.Stream, header)
				Dim body(header(8) * 256 + header(9) - 1) As Byte
				If Not ReadAll(c.Stream, body) Then Exit Do
				If Not Handle(c, header, body) Then Exit Do
			Loop
		Catch ex As IO.IOException
		Finally
			GoOffline(c)
			tcp.Close()
		End Try
	End Sub

	Private Shared Function ReadAll(ByVal s As NetworkStream, ByVal buf As Byte()) As Boolean
		Dim got As Integer = 0
		While got < buf.Length
			Dim n As Integer = s.Read(buf, got, buf.Length - got)
			If n = 0 Then Return False
			got += n
		End While
		Return True
	End Function

	''' <summary>Answers one packet; False closes the connection.</summary>
	Private Function Handle(ByVal c As Client, ByVal header As Byte(), ByVal body As Byte()) As Boolean
		Dim service As Integer = header(10) * 256 + header(11)
		Dim fields As List(Of KeyValuePair(Of String, String)) = Parse(body)
		c.Version = header(4) * 256 + header(5)
		Select Case service
			Case 87 ' AUTH
				c.Challenge = Guid.NewGuid().ToString("N")
				Send(c, 87, 0, "1", Field(fields, "1"), "94", c.Challenge)
			Case 84 ' AUTHRESP
				Dim name As String = Field(fields, "0")
				If Not _users.ContainsKey(name) Then
					Send(c, 84, 0, "66", "3")
					Return False
				End If
				Dim u As User = _users(name)
				If Field(fields, "6") <> Md5Hex(u.Password & c.Challenge) Then
					Send(c, 84, 0, "66", "13")
					Return False
				End If
				LogOn(c, u, BitConverter.ToInt32(header.Skip(12).Take(4).Reverse().ToArray(), 0) = 12)
			Case 2 ' LOGOFF
				Return False
			Case Else
				Dim target As Client = Nothing
				Dim toName As String = Field(fields, "5")
				SyncLock _online
					If toName Is Nothing OrElse Not _online.TryGetValue(toName, target) Then Return True
				End SyncLock
				Dim packet As Byte() = header.Concat(body).ToArray()
				Array.Copy(BigEndian(target.Session), 0, packet, 16, 4)
				Write(target, packet)
		End Select
		Return True
	End Function

	Private Sub LogOn(ByVal c As Client, ByVal u As User, ByVal invisible As Boolean)
		c.Name = u.Name
		c.Invisible = invisible
		Dim lines As New List(Of String)
		Dim logon As New List(Of String) From {"0", u.Name}
		SyncLock _online
			_online(u.Name) = c
			For Each g In u.Groups
				lines.Add(g.Key & ":" & String.Join(",", g.Value))
				For Each buddy As String In g.Value
					If _online.ContainsKey(buddy) AndAlso Not _online(buddy).Invisible Then logon.AddRange({"7", buddy, "10", "0"})
				Next
			Next
		End SyncLock
		Send(c, 85, 0, "87", String.Join(vbLf, lines))
		Send(c, 1, 0, logon.ToArray())
		If u.Mail > 0 Then Send(c, 11, 0, "9", u.Mail.ToString())
		If Not invisible Then Announce(u.Name, 1, "7", u.Name, "10", "0")
	End Sub

	Private Sub GoOffline(ByVal c As Client)
		If c.Name Is Nothing Then Return
		SyncLock _online
			If _online.ContainsKey(c.Name) AndAlso _online(c.Name) Is c Then _online.Remove(c.Name) Else Return
		End SyncLock
		If Not c.Invisible Then Announce(c.Name, 2, "7", c.Name)
	End Sub

	''' <summary>Sends the packet to every online user whose buddy list holds this name.</summary>
	Private Sub Announce(ByVal name As String, ByVal service As Integer, ByVal ParamArray kv As String())
		Dim targets As New List(Of Client)
		SyncLock _online
			For Each other As Client In _online.Values
				If _users(other.Name).Groups.Any(Function(g) g.Value.Contains(name)) Then targets.Add(other)
			Next
		End SyncLock
		For Each other As Client In targets
			Send(other, service, 0, kv)
		Next
	End Sub

	Private Sub Send(ByVal c As Client, ByVal service As Integer, ByVal status As Integer, ByVal ParamArray kv As String())
		Dim body As New List(Of Byte)
		For Each s As String In kv
			body.AddRange(Encoding.UTF8.GetBytes(s))
			body.AddRange(Sep)
		Next
		Dim packet As New List(Of Byte)(Encoding.ASCII.GetBytes("YMSG"))
		packet.AddRange({CByte(c.Version >> 8), CByte(c.Version And 255), 0, 0, CByte(body.Count >> 8), CByte(body.Count And 255), CByte(service >> 8), CByte(service And 255)})
		packet.AddRange(BigEndian(status))
		packet.AddRange(BigEndian(c.Session))
		packet.AddRange(body)
		Write(c, packet.ToArray())
	End Sub

	Private Shared Sub Write(ByVal c As Client, ByVal packet As Byte())
		Try
			SyncLock c
				c.Stream.Write(packet, 0, packet.Length)
			End SyncLock
		Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException
		End Try
	End Sub

	Private Shared Function BigEndian(ByVal n As Integer) As Byte()
		Return {CByte((n >> 24) And 255), CByte((n >> 16) And 255), CByte((n >> 8) And 255), CByte(n And 255)}
	End Function

	Private Shared Function Parse(ByVal body As Byte()) As List(Of KeyValuePair(Of String, String))
		Dim parts As New List(Of String)
		Dim start As Integer = 0
		For i As Integer = 0 To body.Length - 2
			If body(i) = Sep(0) AndAlso body(i + 1) = Sep(1) Then
				parts.Add(Encoding.UTF8.GetString(body, start, i - start))
				start = i + 2
			End If
		Next
		Dim result As New List(Of KeyValuePair(Of String, String))
		For i As Integer = 0 To parts.Count - 2 Step 2
			result.Add(New KeyValuePair(Of String, String)(parts(i), parts(i + 1)))
		Next
		Return result
	End Function

	Private Shared Function Field(ByVal fields As List(Of KeyValuePair(Of String, String)), ByVal key As String) As String
		For Each f In fields
			If f.Key = key Then Return f.Value
		Next
		Return Nothing
	End Function

	Private Shared Function Md5Hex(ByVal text As String) As String
		Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
			Return String.Concat(md5.ComputeHash(Encoding.ASCII.GetBytes(text)).Select(Function(b) b.ToString("x2")))
		End Using
	End Function
End Class
