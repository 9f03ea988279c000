Namespace YCC_YMSG_Functions
Public Module modYFunctions
	Public Enum yServices
		LOGON = 1
		LOGOFF = 2
		MESSAGE = 6
		NEWMAIL = 11
		BROWSER = 23
		NOTIFY = 75
		AUTHRESP = 84
		LIST = 85
		AUTH = 87
	End Enum

	Public Structure uField
		Dim strHeader As String
		Dim strData As String
	End Structure

	Public Structure uPacket
		Dim yVersion As Integer
		Dim yLength As Integer
		Dim yService As yServices
		Dim yStatus As Integer
		Dim bSessionID As Byte()
		Dim uPayLoad As uField()
	End Structure

	Public Const HEADER_SIZE As Integer = 20
	Private ReadOnly _bSeparator As Byte() = {&HC0, &H80}
	Private ReadOnly utf8 As System.Text.Encoding = System.Text.Encoding.UTF8

	''' <summary>
	''' Builds a packet from key and value pairs given one after the other.
	''' </summary>
	Public Function makePacket(ByVal iVersion As Integer, ByVal yService As yServices, ByVal iStatus As Integer, ByVal bSessionID As Byte(), ByVal ParamArray strFields() As String) As uPacket
		Dim packet As New uPacket
		packet.yVersion = iVersion
		packet.yService = yService
		packet.yStatus = iStatus
		packet.bSessionID = bSessionID
		ReDim packet.uPayLoad(strFields.Length \ 2 - 1)
		For i As Integer = 0 To packet.uPayLoad.Length - 1
			packet.uPayLoad(i).strHeader = strFields(i * 2)
			packet.uPayLoad(i).strData = strFields(i * 2 + 1)
		Next
		Return packet
	End Function

	''' <summary>
	''' Turns a packet into the bytes sent on the wire; yLength is set from the payload.
	''' </summary>
	Public Function packetToBytes(ByRef packet As uPacket) As Byte()
		Dim payload As New List(Of Byte)
		If packet.uPayLoad IsNot Nothing Then
			For Each field As uField In packet.uPayLoad
				payload.AddRange(utf8.GetBytes(field.strHeader))
				payload.AddRange(_bSeparator)
				payload.AddRange(utf8.GetBytes(If(field.strData, "")))
				payload.AddRange(_bSeparator)
			Next
		End If
		packet.yLength = payload.Count
		Dim data As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("YMSG"))
		data.AddRange(bigEndian(packet.yVersion, 2))
		data.AddRange(bigEndian(0, 2))
		data.AddRange(bigEndian(packet.yLength, 2))
		data.AddRange(bigEndian(packet.yService, 2))
		data.AddRange(bigEndian(packet.yStatus, 4))
		data.AddRange(If(packet.bSessionID, New Byte(3) {}))
		data.AddRange(payload)
		Return data.ToArray()
	End Function

	''' <summary>
	''' Reads one whole packet (header and payload) back into a uPacket.
	''' </summary>
	Public Function bytesToPacket(ByVal data As Byte()) As uPacket
		Dim packet As New uPacket
		packet.yVersion = readNumber(data, 4, 2)
		packet.yLength = readNumber(data, 8, 2)
		packet.yService = readNumber(data, 10, 2)
		packet.yStatus = readNumber(data, 12, 4)
		packet.bSessionID = New Byte(3) {}
		Array.Copy(data, 16, packet.bSessionID, 0, 4)

		Dim strParts As New List(Of String)
		Dim iStart As Integer = HEADER_SIZE
		For i As Integer = HEADER_SIZE To HEADER_SIZE + packet.yLength - 2
			If data(i) = _bSeparator(0) AndAlso data(i + 1) = _bSeparator(1) Then
				strParts.Add(utf8.GetString(data, iStart, i - iStart))
				iStart = i + 2
				i += 1
			End If
		Next
		packet.uPayLoad = makePacket(0, 0, 0, Nothing, strParts.ToArray()).uPayLoad
		Return packet
	End Function

	''' <summary>
	''' Number of bytes the whole packet at the start of the buffer takes, or 0 while its header
	''' has not fully arrived.
	''' </summary>
	Public Function packetSize(ByVal data As List(Of Byte)) As Integer
		If data.Count < HEADER_SIZE Then Return 0
		Return HEADER_SIZE + data(8) * 256 + data(9)
	End Function

	''' <summary>
	''' Returns the data of the first field with this key, or Nothing.
	''' </summary>
	Public Function fieldData(ByVal packet As uPacket, ByVal strHeader As String) As String
		For Each field As uField In packet.uPayLoad
			If field.strHeader = strHeader Then Return field.strData
		Next
		Return Nothing
	End Function

	Private Function bigEndian(ByVal lValue As Long, ByVal iBytes As Integer) As Byte()
		Dim bytes(iBytes - 1) As Byte
		For i As Integer = iBytes - 1 To 0 Step -1
			bytes(i) = CByte(lValue And &HFF)
			lValue >>= 8
		Next
		Return bytes
	End Function

	Private Function readNumber(ByVal data As Byte(), ByVal iOffset As Integer, ByVal iBytes As Integer) As Integer
		Dim lValue As Long = 0
		For i As Integer = iOffset To iOffset + iBytes - 1
			lValue = (lValue << 8) Or data(i)
		Next
		Return CInt(If(lValue > Integer.MaxValue, lValue - 4294967296L, lValue))
	End Function
End Module
End Namespace
