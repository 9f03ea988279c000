Public Class frmMain
    Private _YUser As YCC_YMSG_Functions.modUser
    'collection of IM Forms with key of username
    Private _cIM As New Collection
    'debug form
    Private debug As New frmDebug
    Private Shared ascii As System.Text.Encoding = System.Text.Encoding.ASCII

#Region "Marshaling Declares"
#Region "Delegate Declarations"
    Delegate Sub dtvBuddyList_addGroups(ByVal strGroup As String)
    Delegate Sub dtvBuddyList_addUser(ByVal strUsername As String, ByVal strGroup As String, ByVal uStyle As tvFontStyle)
    Delegate Sub dtvBuddyList_ExpandAll()
    Delegate Sub dtvBuddyList_RemoveAll()
    Delegate Sub dssMain_text(ByVal strText As String)
    Delegate Sub dfrmIM_MessageRecieve(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
    Delegate Sub dfrmIM_NotifyRecieve(ByVal message As YCC_YMSG_Functions.modUser.uNotifyMessage)
#End Region
#Region "Delegate Pointers"
    Private tvBuddyList_addGroupsMarshaler As New dtvBuddyList_addGroups(AddressOf settvBuddyList_addGroups)
    Private tvBuddyList_addUserMarshaler As New dtvBuddyList_addUser(AddressOf settvBuddyList_addUser)
    Private tvBuddyList_ExpandAllMarshaler As New dtvBuddyList_ExpandAll(AddressOf settvBuddyList_ExpandAll)
    Private tvBuddyList_RemoveAllMarshaler As New dtvBuddyList_RemoveAll(AddressOf settvBuddyList_RemoveAll)
    ''' <summary>
    ''' These delegates call the setters directly on the calling thread; each setter checks
    ''' InvokeRequired itself and marshals when needed.
    ''' </summary>
    Private ssMain_textMarshaler As New dssMain_text(AddressOf setssMain_text)
    Private frmIM_MessageRecieveMarshaler As New dfrmIM_MessageRecieve(AddressOf yUser_MessageRecieve_Callback)
    Private frmIM_NotifyRecieveMarshaler As New dfrmIM_NotifyRecieve(AddressOf yUser_NotifyRecieve_Callback)
#End Region
#End Region

    Public Sub New()
        InitializeComponent()
        AddHandler btnLogin.Click, AddressOf btnLogin_Click
    End Sub

#Region "Control Property Setters"
    Private Sub settvBuddyList_addGroups(ByVal strGroup As String)
        If Me.tvBuddyList.InvokeRequired Then
            Dim d As New dtvBuddyList_addGroups(AddressOf settvBuddyList_addGroups)
            Me.Invoke(d, New Object() {strGroup})
        Else
            Me.tvBuddyList.Nodes.Add(strGroup)
        End If
    End Sub
    Private Sub settvBuddyList_addUser(ByVal strUsername As String, ByVal strGroup As String, ByVal uStyle As tvFontStyle)
        If Me.tvBuddyList.InvokeRequired Then
            Dim d As New dtvBuddyList_addUser(AddressOf settvBuddyList_addUser)
            Me.Invoke(d, New Object() {strUsername, strGroup, uStyle})
        Else
            Dim tvNode As New System.Windows.Forms.TreeNode
            tvNode.Text = strUsername
            tvNode.NodeFont = tvFont(uStyle)
            Me.tvBuddyList.Nodes(groupIndex(strGroup)).Nodes.Add(tvNode)
        End If
    End Sub
    Private Sub settvBuddyList_ExpandAll()
        If Me.tvBuddyList.InvokeRequired Then
            Dim d As New dtvBuddyList_ExpandAll(AddressOf settvBuddyList_ExpandAll)
            Me.Invoke(d)
        Else
            Me.tvBuddyList.ExpandAll()
        End If
    End Sub
    ''' <summary>
    ''' Invoke is synchronous, so callers can rely on the tree being cleared before they add groups.
    ''' </summary>
    Private Sub settvBuddyList_RemoveAll()
        If Me.tvBuddyList.InvokeRequired Then
            Dim d As New dtvBuddyList_RemoveAll(AddressOf settvBuddyList_RemoveAll)
            Me.Invoke(d)
        Else
            ' The count is read once at loop start and Nodes(0) is removed each pass, because each
            ' removal shifts the remaining nodes down.
            For i As Integer = 0 To Me.tvBuddyList.Nodes.Count - 1
                Me.tvBuddyList.Nodes(0).Remove()
            Next
        End If
    End Sub
    Private Sub setssMain_text(ByVal strText As String)
        If Me.ssMain.InvokeRequired Then
            Dim d As New dssMain_text(AddressOf setssMain_text)
            Me.Invoke(d, New Object() {strText})
        Else
            Me.tsslStatus.Text = strText
        End If
    End Sub
#End Region

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same debug instance is reused by btnDebug, so it is created only once.
        Me.debug.Show()
        Me.ssMain_textMarshaler.Invoke("YCC Trainer Ready")
    End Sub
    Private Sub btnDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisconnect.Click
        If Me._YUser Is Nothing Then Exit Sub
        Me._YUser.Disconnect()
        Me.tvBuddyList_RemoveAllMarshaler.Invoke()
    End Sub
    ''' <summary>
    ''' Checks only for empty fields, stopping at the first one missing.
    ''' </summary>
    Private Function validateFields() As Boolean
        If Me.txtUsername.Text = "" Then
            MessageBox.Show("Missing Username")
            Return False
        End If
        If Me.txtPassword.Text = "" Then
            MessageBox.Show("Missing Password")
            Return False
        End If
        If Me.txtYServer.Text = "" Then
            MessageBox.Show("Missing Server")
            Return False
        End If
        If Me.txtYServerPort.Text = "" Then
            MessageBox.Show("Missing Port")
            Return False
        End If
        Return True
    End Function
    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not validateFields() Then Exit Sub
        Me._YUser = New YCC_YMSG_Functions.modUser
        AddHandler Me._YUser.ErrorMessage, AddressOf yUser_ErrorMessage
        AddHandler Me._YUser.StatusMessage, AddressOf yUser_StatusMessage
        AddHandler Me._YUser.LoginFail, AddressOf yUser_LoginFail
        AddHandler Me._YUser.NewMail, AddressOf yUser_NewMail
        AddHandler Me._YUser.MessageRecieve, AddressOf yUser_MessageRecieve
        AddHandler Me._YUser.NotifyRecieve, AddressOf yUser_NotifyRecieve
        AddHandler Me._YUser.BuddyListUpdate, AddressOf yUser_BuddyListUpdate
        AddHandler Me._YUser.PacketRecieved, AddressOf Me.debug.modUser_PacketRecieved
        AddHandler Me._YUser.PacketSent, AddressOf Me.debug.modUser_PacketSent
        Me._YUser.Login(Me.txtYServer.Text, Me.txtYServerPort.Text, Me.txtUsername.Text, Me.txtPassword.Text, Me.cbProtocolVersion.Text, Me.cbLoginInvisible.Checked)
    End Sub
#Region "Ymsg Events"
    Private Sub yUser_ErrorMessage(ByVal strError As String)
        MessageBox.Show(strError)
    End Sub
    Private Sub yUser_StatusMessage(ByVal strStatus As String)
        Me.ssMain_textMarshaler.Invoke(strStatus)
    End Sub
    Private Sub yUser_LoginFail()
        Me.ssMain_textMarshaler.Invoke("Login Failed")
        MessageBox.Show("Login Failed")
    End Sub
    Private Sub yUser_NewMail()
        Me.ssMain_textMarshaler.Invoke("New Mail")
        MessageBox.Show("New Mail")
    End Sub
    Private Sub yUser_MessageRecieve(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
        ' BeginInvoke posts the message to the UI thread without blocking the caller, so the IM
        ' window is created and updated on the thread that owns the forms.
        Me.BeginInvoke(Me.frmIM_MessageRecieveMarshaler, New Object() {message})
    End Sub
    Private Sub yUser_MessageRecieve_Callback(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
        Dim IMForm As frmIM = Me.createIMWindow(message.strFrom)
        IMForm.recieveMessage(message)
    End Sub
    Public Sub IM_SendMessage(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
        Me._YUser.ySendMessage(message)
    End Sub
    ''' <summary>
    ''' Returns the open window for this user, or creates, wires and shows a new one. Collection.Add
    ''' throws on a duplicate key, so the existence check must come first.
    ''' </summary>
    Public Function createIMWindow(ByVal strUser As String) As frmIM
        'check if form already exists
        If userIMExists(strUser) Then
            Return Me._cIM.Item(strUser)
        Else 'create new form
            Dim IMForm As New frmIM(strUser, Me._YUser._CurrentUserData.strUsername)
            AddHandler IMForm.SendMessage, AddressOf IM_SendMessage
            AddHandler IMForm.SendNotify, AddressOf IM_SendNotify
            AddHandler IMForm.FormClosed, AddressOf closedIMForm
            Me._cIM.Add(IMForm, strUser)
            IMForm.Show()
            Return IMForm
        End If
    End Function
    Private Function userIMExists(ByVal strKey As String) As Boolean
        For Each IMForm As frmIM In Me._cIM
            If String.Compare(IMForm.strUsername, strKey, True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub closedIMForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        'remove from collection
        For i As Integer = Me._cIM.Count To 1 Step -1
            If Me._cIM.Item(i) Is sender Then
                Me._cIM.Remove(i)
            End If
        Next
    End Sub
    Private Sub yUser_NotifyRecieve(ByVal notify As YCC_YMSG_Functions.modUser.uNotifyMessage)
        Me.BeginInvoke(Me.frmIM_NotifyRecieveMarshaler, New Object() {notify})
    End Sub
    ''' <summary>
    ''' Notices for a contact with no open window are dropped; no window is created for them.
    ''' </summary>
    Private Sub yUser_NotifyRecieve_Callback(ByVal notify As YCC_YMSG_Functions.modUser.uNotifyMessage)
        If userIMExists(notify.strFrom) Then
            Dim IMForm As frmIM = Me._cIM.Item(notify.strFrom)
            IMForm.recieveNotify(notify)
        End If
    End Sub
    Public Sub IM_SendNotify(ByVal notify As YCC_YMSG_Functions.modUser.uNotifyMessage)
        Me._YUser.ySendNotify(notify)
    End Sub
#End Region
    Public Sub yUser_BuddyListUpdate()
        Dim uStyle As New tvFontStyle
        Try
            ' A Nothing list leaves the tree as it is; otherwise it is cleared and rebuilt from
            ' scratch on every update.
            If Not (Me._YUser._CurrentUserData.uBuddyList Is Nothing) Then
                Me.tvBuddyList_RemoveAllMarshaler.Invoke()
                ' A group node must exist before its users are added, because groupIndex returns
                ' -1 for a missing group.
                For i As Integer = 0 To Me._YUser._CurrentUserData.uBuddyList.Length - 1

                    'check if group is already created and add it if it's not
                    If Not (groupExists(Me._YUser._CurrentUserData.uBuddyList(i).strGroup)) Then
                        Me.tvBuddyList_addGroupsMarshaler.Invoke(Me._YUser._CurrentUserData.uBuddyList(i).strGroup)
                    End If
                    'set font style for online/offline
                    If Me._YUser._CurrentUserData.uBuddyList(i).bOnline Then
                        uStyle.bBold = True
                    Else
                        uStyle.bBold = False
                    End If
                    ' uStyle is a Structure, so each call receives its own copy and reusing the
                    ' variable across iterations is harmless. bItalic is never set here and stays
                    ' False.
                    Me.tvBuddyList_addUserMarshaler.Invoke(Me._YUser._CurrentUserData.uBuddyList(i).strUsername, Me._YUser._CurrentUserData.uBuddyList(i).strGroup, uStyle)

                Next
                Me.tvBuddyList_ExpandAllMarshaler.Invoke()
            End If
        Catch ex As Exception
            MessageBox.Show("yUser_BuddyListUpdate: " & ex.Message)
        End Try
    End Sub
    Private Function groupExists(ByVal strGroup As String) As Boolean
        Try
            For i As Integer = 0 To Me.tvBuddyList.Nodes.Count - 1
                If Me.tvBuddyList.Nodes(i).Text = strGroup Then
                    Return True
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("groupExists")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Returns the index of the first top-level node whose text matches, or -1.
    ''' </summary>
    Private Function groupIndex(ByVal strGroup As String) As Integer
        Try
            For i As Integer = 0 To Me.tvBuddyList.Nodes.Count - 1
                If Me.tvBuddyList.Nodes(i).Text = strGroup Then
                    Return i
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("groupIndex")
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Gives bold only when bBold is set and bItalic is not; every other combination gives regular
    ''' Arial 8.5. A new Font is created on each call.
    ''' </summary>
    Private Function tvFont(ByVal uStyle As tvFontStyle) As Font
        If uStyle.bBold Then
            If uStyle.bItalic Then
                Return New Font("Arial", 8.5, FontStyle.Regular)
            Else
                Return New Font("Arial", 8.5, FontStyle.Bold)
            End If
        End If
        Return New Font("Arial", 8.5, FontStyle.Regular)
    End Function
    Public Structure tvFontStyle
        Dim bBold As Boolean
        Dim bItalic As Boolean
    End Structure
    Private Sub tvBuddyList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvBuddyList.DoubleClick
        Dim node As System.Windows.Forms.TreeNode = tvBuddyList.SelectedNode()
        ' Group nodes are top-level; only a buddy under a group opens a window.
        If node Is Nothing OrElse node.Parent Is Nothing Then Exit Sub
        ' TreeNode.ToString gives "TreeNode: " plus the text, so "TreeNode: alice" splits into
        ' {"TreeNode:", "alice"} and index 1 is the name. Text containing spaces yields only its
        ' first word.
        Dim strNode As String = node.ToString()
        Dim strSpaces() As String = strNode.Split(" ")
        'open IM window if user is selected
        createIMWindow(strSpaces(1))
    End Sub
    Private Sub btnDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebug.Click
        Me.debug.Show()
    End Sub
    Private Sub btnIM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIM.Click
        If Me.txtIMUsername.Text <> "" Then
            If Me._YUser Is Nothing Then Exit Sub
            createIMWindow(Me.txtIMUsername.Text)
        Else
            MessageBox.Show("You must enter a username")
        End If
    End Sub

    Private Sub btnBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowser.Click
        If Me.txtBrowserUsername.Text <> "" Then
            If Me._YUser Is Nothing Then Exit Sub
            Me._YUser.openBrowserMessage(Me.txtBrowserUsername.Text)
        Else
            MessageBox.Show("You must enter a username")
        End If
    End Sub

    Private Sub btnMessage12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessage12.Click
        If Me.txtMessage12.Text <> "" Then
            If Me._YUser Is Nothing Then Exit Sub
            ' Sends the fixed text "Hello" through the alternate send path.
            Dim message As New YCC_YMSG_Functions.modUser.uMessage
            message.strTo = Me.txtMessage12.Text
            message.strMessage = "Hello"
            Me._YUser.ySendMessageDiffProtocol(message)
        Else
            MessageBox.Show("You must enter a username")
        End If
    End Sub

End Class
