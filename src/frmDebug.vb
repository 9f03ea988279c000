''' <summary>
''' Debug window that logs every packet passed to modUser_PacketRecieved or modUser_PacketSent,
''' turning each into a display record (hex dump, printable-ASCII dump, one-line summary) and adding
''' it to a per-direction queue of _iQueueSize entries. Both queues are created in Load, so packets
''' must not arrive before the form has loaded. The queues' queueChanged handlers rebuild the
''' matching list through the marshaler delegates, then step its selection. Selecting a row loads
''' that entry's header, payload rows and raw dumps into the detail controls and clears the other
''' list's selection.
''' </summary>
Public Class frmDebug
    ''' <summary>
    ''' One captured packet: iTotalCount numbers it among all packets, iCount within its own
    ''' direction, strSummery is its list row text, and the two string fields hold the dumps built
    ''' by ConvertRawData.
    ''' </summary>
    Public Structure uDispalyData
        Dim iTotalCount As Int32
        Dim iCount As Int32
        Dim strSummery As String
        Dim tTime As DateTime
        Dim packet As YCC_YMSG_Functions.modYFunctions.uPacket
        Dim strByteData As String
        Dim strASCIIData As String
    End Structure

    ''' <summary>
    ''' Capacity given to both queues and the number of slots each list refresh reads.
    ''' </summary>
    Private _iQueueSize As Integer = 25
    ''' <summary>
    ''' Bytes per dump line; ConvertRawData checks it only at every eighth byte, so a width of 12
    ''' would break lines only at byte 24, 48 and so on.
    ''' </summary>
    Private _iRawDataDisplayWidth As Integer = 16

    ''' <summary>
    ''' Shared by both directions, so it orders sent and received packets together.
    ''' </summary>
    Private _iTotalCount As Integer
    Private _uRecievedQueue As DisplayDataQueue.modDisplayDataQueue
    Private _iRecievedCount As Integer
    Private _uSentQueue As DisplayDataQueue.modDisplayDataQueue
    Private _iSentCount As Integer

#Region "Multi-Threader Variables"
    Delegate Sub dtxtRawByteData_add(ByVal receiveData As Byte())
    ''' <summary>
    ''' Each marshaler targets a set method that re-calls itself through Me.Invoke when run off the
    ''' UI thread; Me.Invoke blocks the caller until the UI thread has done the update.
    ''' </summary>
    Private txtRawByteData_addMarshaler As dtxtRawByteData_add = AddressOf settxtRawByteData_add
    Delegate Sub dtxtRawByteData_addString(ByVal strData As String)
    Private txtRawByteData_addStringMarshaler As dtxtRawByteData_addString = AddressOf settxtRawByteData_addString
    Delegate Sub dlvRecieved_Update(ByVal uQueue As uDispalyData())
    Private lvRecieved_UpdateMarshaler As dlvRecieved_Update = AddressOf setlvRecieved_Update
    Delegate Sub dlvRecieved_increment()
    Private lvRecieved_incrementMarshaler As dlvRecieved_increment = AddressOf setlvRecieved_increment
    Delegate Sub dlvSent_Update(ByVal uQueue As uDispalyData())
    Private lvSent_UpdateMarshaler As dlvSent_Update = AddressOf setlvSent_Update
    Delegate Sub dlvSent_increment()
    Private lvSent_incrementMarshaler As dlvSent_increment = AddressOf setlvSent_increment
#End Region

    Shared ascii As System.Text.Encoding = System.Text.Encoding.ASCII
    Shared utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
    Private Sub settxtRawByteData_add(ByVal receiveData() As Byte)
        If txtRawByteData.InvokeRequired Then
            Dim d As New dtxtRawByteData_add(AddressOf settxtRawByteData_add)
            Me.Invoke(d, New Object() {receiveData})
            Exit Sub
        End If
        ' Bytes are written in decimal, so {1, 255} becomes "1 255 " and then a line break.
        For i As Integer = 0 To receiveData.Length - 1
            txtRawByteData.Text &= receiveData(i).ToString() & " "
        Next
        txtRawByteData.Text &= vbCrLf
    End Sub

    Private Sub settxtRawByteData_addString(ByVal strData As String)
        If txtRawByteData.InvokeRequired Then
            Dim d As New dtxtRawByteData_addString(AddressOf settxtRawByteData_addString)
            Me.Invoke(d, New Object() {strData})
            Exit Sub
        End If
        txtRawByteData.Text &= strData
    End Sub

    Private Sub setlvRecieved_Update(ByVal uQueue As uDispalyData())
        If lvRecieved.InvokeRequired Then
            Dim d As New dlvRecieved_Update(AddressOf setlvRecieved_Update)
            Me.Invoke(d, New Object() {uQueue})
            Exit Sub
        End If
        ' Empty queue slots have a Nothing summary and are skipped, so the list holds only filled
        ' entries.
        lvRecieved.Items.Clear()
        For i As Integer = 0 To _iQueueSize - 1
            If Not uQueue(i).strSummery Is Nothing Then
                lvRecieved.Items.Add(uQueue(i).strSummery)
            End If
        Next
    End Sub

    Private Sub setlvRecieved_increment()
        If lvRecieved.InvokeRequired Then
            Dim d As New dlvRecieved_increment(AddressOf setlvRecieved_increment)
            Me.Invoke(d, New Object() {})
            Exit Sub
        End If
        lvRecieved.SelectedIndex += 1
    End Sub

    Private Sub setlvSent_Update(ByVal uQueue As uDispalyData())
        If lvSent.InvokeRequired Then
            Dim d As New dlvSent_Update(AddressOf setlvSent_Update)
            Me.Invoke(d, New Object() {uQueue})
            Exit Sub
        End If
        lvSent.Items.Clear()
        For i As Integer = 0 To _iQueueSize - 1
            If Not uQueue(i).strSummery Is Nothing Then
                lvSent.Items.Add(uQueue(i).strSummery)
            End If
        Next
    End Sub

    Private Sub setlvSent_increment()
        If lvSent.InvokeRequired Then
            Dim d As New dlvSent_increment(AddressOf setlvSent_increment)
            Me.Invoke(d, New Object() {})
            Exit Sub
        End If
        lvSent.SelectedIndex += 1
    End Sub

    ''' <summary>
    ''' Closing with the X only hides the window, so the Debug button shows it again with its lists.
    ''' </summary>
    Private Sub frmDebug_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled; closes from Application.Exit, Windows shutdown and the
        ' like go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmDebug_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The packet methods use these queues, so they depend on this handler having run.
        _uRecievedQueue = New DisplayDataQueue.modDisplayDataQueue(_iQueueSize)
        AddHandler _uRecievedQueue.queueChanged, AddressOf _uRecievedQueue_queueChanged

        _uSentQueue = New DisplayDataQueue.modDisplayDataQueue(_iQueueSize)
        AddHandler _uSentQueue.queueChanged, AddressOf _uSentQueue_queueChanged

        lvFieldData.GridLines = True
        lvFieldData.FullRowSelect = True
        lvFieldData.Columns.Add("ID", 50, HorizontalAlignment.Left)
        ' Two columns to match the header text and single subitem that populateFormFields adds per
        ' payload field.
        lvFieldData.Columns.Add("Data", 475, HorizontalAlignment.Left)
    End Sub

    Public Sub modUser_PacketRecieved(ByVal packet As YCC_YMSG_Functions.modYFunctions.uPacket, ByVal receiveData() As Byte)
        Dim uTemp As New uDispalyData
        ' Total and direction counters both start at 0: received, received, sent gives totals 0,
        ' 1, 2, received counts 0, 1 and sent count 0.
        uTemp.iTotalCount = _iTotalCount
        _iTotalCount += 1
        uTemp.iCount = _iRecievedCount
        _iRecievedCount += 1
        uTemp.tTime = Date.Now
        uTemp.packet = packet
        ' The two dump fields start as Nothing, which VB's &= treats as empty, so they hold only
        ' this packet's bytes.
        ConvertRawData(receiveData, uTemp.strByteData, uTemp.strASCIIData)
        ' Runs after the counter, time and packet are set, since the summary reads all three.
        uTemp.strSummery = convertSummery(uTemp)
        _uRecievedQueue.add(uTemp)
    End Sub

    Public Sub modUser_PacketSent(ByVal packet As YCC_YMSG_Functions.modYFunctions.uPacket, ByVal receiveData() As Byte)
        Dim uTemp As New uDispalyData
        uTemp.iTotalCount = _iTotalCount
        _iTotalCount += 1
        uTemp.iCount = _iSentCount
        _iSentCount += 1
        uTemp.tTime = Date.Now
        uTemp.packet = packet
        ConvertRawData(receiveData, uTemp.strByteData, uTemp.strASCIIData)
        uTemp.strSummery = convertSummery(uTemp)
        _uSentQueue.add(uTemp)
    End Sub

    Private Sub _uRecievedQueue_queueChanged(ByVal uQueue() As frmDebug.uDispalyData)
        lvRecieved_UpdateMarshaler.Invoke(uQueue)
        ' Update must come first: its Clear leaves SelectedIndex at -1, so this step selects row
        ' 0, which raises SelectedIndexChanged and shows that entry in the detail fields.
        lvRecieved_incrementMarshaler.Invoke()
    End Sub

    Private Sub _uSentQueue_queueChanged(ByVal uQueue As frmDebug.uDispalyData())
        lvSent_UpdateMarshaler.Invoke(uQueue)
        lvSent_incrementMarshaler.Invoke()
    End Sub

    Private Sub lvRecieved_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvRecieved.SelectedIndexChanged
        If lvRecieved.SelectedIndex > -1 Then
            ' The list position is the entry's age order, which getElement takes.
            Dim data As uDispalyData = _uRecievedQueue.getElement(lvRecieved.SelectedIndex)
            populateFormFields(data)

            'unselect the other control
            lvSent.SelectedIndex = -1
        End If
    End Sub

    Private Sub lvSent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSent.SelectedIndexChanged
        If lvSent.SelectedIndex > -1 Then
            Dim data As uDispalyData = _uSentQueue.getElement(lvSent.SelectedIndex)
            populateFormFields(data)

            'unselect the other control
            lvRecieved.SelectedIndex = -1
        End If
    End Sub

    Public Sub populateFormFields(ByVal dispalyData As uDispalyData)
        txtHeaderVersion.Text = dispalyData.packet.yVersion.ToString()
        txtHeaderLength.Text = dispalyData.packet.yLength
        txtHeaderService.Text = dispalyData.packet.yService.ToString()
        txtHeaderStatus.Text = dispalyData.packet.yStatus.ToString()

        ' With no session ID the box keeps its earlier text; otherwise BitConverter gives
        ' hyphen-separated hex such as "0A-1B".
        If Not dispalyData.packet.bSessionID Is Nothing Then
            txtHeaderSessionID.Text = BitConverter.ToString(dispalyData.packet.bSessionID)
        End If

        'update the payload info
        For i As Integer = 0 To lvFieldData.Items.Count - 1
            ' The bound is read once, so removing item 0 Count times empties the list; 3 rows take
            ' 3 removals.
            lvFieldData.Items(0).Remove()
        Next
        If Not dispalyData.packet.uPayLoad Is Nothing Then
            For i As Integer = 0 To dispalyData.packet.uPayLoad.Length - 1
                lvFieldData.Items.Add(dispalyData.packet.uPayLoad(i).strHeader)
                ' The list was emptied first, so Items(i) is the row just added; its subitem fills
                ' the Data column.
                lvFieldData.Items(i).SubItems.Add(dispalyData.packet.uPayLoad(i).strData)
            Next
        End If

        'update the raw data info
        txtRawByteData.Text = dispalyData.strByteData
        ' Setting Text replaces anything settxtRawByteData_add appended earlier.
        txtRawASCIIData.Text = dispalyData.strASCIIData
    End Sub

    Public Sub ConvertRawData(ByVal data As Byte(), ByRef strByteData As String, ByRef strASCIIData As String)
        ' The output is appended to the ByRef strings rather than reset. With 20 bytes: eight hex
        ' pairs, a four-space gap, eight more, a line break, then the last four; empty input
        ' leaves both strings untouched.
        For i As Integer = 0 To (data.Length - 1)
            strByteData &= String.Format("{0:x2}", data(i)) & " "
            strASCIIData &= ByteToString(data(i)) & " "
            If (i + 1) Mod 8 = 0 Then
                If (i + 1) Mod _iRawDataDisplayWidth = 0 Then
                    strByteData &= vbCrLf
                    strASCIIData &= vbCrLf
                Else
                    strByteData &= "    "
                    strASCIIData &= "    "
                End If
            End If
        Next
    End Sub

    Public Function ByteToString(ByVal bByte As Byte) As String
        ' Control bytes 0–31 and bytes 127–255 become "."; 32–126 decode as one ASCII character,
        ' so 65 gives "A" and 10 gives ".".
        If (bByte <= 31) Or (bByte >= 127) Then
            Return "."
        Else
            Dim chars() As Byte = {bByte}
            Return New String(ascii.GetChars(chars))
        End If
    End Function
    Public Function convertSummery(ByVal displayData As uDispalyData) As String
        Dim strTemp As String = Nothing
        strTemp &= "(" & displayData.iTotalCount & ") "
        ' The "H:m:s" format gives a 24-hour time without padding, so total 3 at 14:05:07 starts
        ' "(3) 14:5:7 ".
        strTemp &= displayData.tTime.ToString("H:m:s") & " "
        strTemp &= displayData.packet.yService.ToString()
        Return strTemp
    End Function

End Class
