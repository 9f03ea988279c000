Public Class frmIM
    Private _strUsername As String
    ''' <summary>
    ''' Local user's name, used only to label this window's own outgoing lines; _strUsername is the
    ''' other party and becomes strTo.
    ''' </summary>
    Private _strYUserUsername As String
    ''' <summary>
    ''' True after a typing-started notify has been raised and until a stop notify is sent or a
    ''' message goes out, so each burst of typing produces just one start notify.
    ''' </summary>
    Private _bNotifyActive As Boolean

    Public Event SendMessage(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
    Public Event SendNotify(ByVal notify As YCC_YMSG_Functions.modUser.uNotifyMessage)
    Public Property strUsername() As String
        Get
            Return _strUsername
        End Get
        Set(ByVal value As String)
            _strUsername = value
        End Set
    End Property

    Public Sub New(ByVal strUsername As String, ByVal strYUserUsername As String)
        InitializeComponent()

        _strUsername = strUsername
        _strYUserUsername = strYUserUsername
        Me.Text = strUsername
    End Sub

    Public Sub recieveMessage(ByVal message As YCC_YMSG_Functions.modUser.uMessage)
        ' Sender and text are HTML-encoded before appending, so markup inside a message shows as
        ' plain text; incoming lines are blue.
        wbRecieve.DocumentText = wbRecieve.DocumentText & "<font color=" & """" & "#0000FF" & """" & ">" & System.Net.WebUtility.HtmlEncode(message.strFrom) & ": </font>" & System.Net.WebUtility.HtmlEncode(message.strMessage) & "<br>"

        tsStatus.Text = ""
    End Sub

    Public Sub recieveNotify(ByVal notify As YCC_YMSG_Functions.modUser.uNotifyMessage)
        If notify.bTyping = True Then
            tsStatus.Text = notify.strFrom & " is typing a message"
        Else
            tsStatus.Text = ""
        End If
    End Sub

    Sub processMessage()
        Dim message As New YCC_YMSG_Functions.modUser.uMessage
        message.strTo = _strUsername
        message.strMessage = rtSend.Text

        ' The owner sends the message; the echo below still reads rtSend.Text because the box is
        ' cleared only afterwards.
        RaiseEvent SendMessage(message)
        wbRecieve.DocumentText = wbRecieve.DocumentText & "<font color=" & """" & "#FF0000" & """" & ">" & System.Net.WebUtility.HtmlEncode(_strYUserUsername) & ": </font>" & System.Net.WebUtility.HtmlEncode(rtSend.Text) & "<br>"

        ' When the box held text, clearing it fires TextChanged while _bNotifyActive is still
        ' True, so a stop-typing notify is raised there.
        rtSend.Text = ""
        tsStatus.Text = ""
        _bNotifyActive = False
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        processMessage()
    End Sub

    Private Sub rtSend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtSend.TextChanged
        ' Typing "h" sends bTyping True, "hi" sends nothing, and deleting back to "" sends bTyping
        ' False and re-arms the flag.
        If Not _bNotifyActive Then
            Dim notify As New YCC_YMSG_Functions.modUser.uNotifyMessage
            notify.strTo = _strUsername
            notify.strMessage = "TYPING"
            notify.bTyping = True
            RaiseEvent SendNotify(notify)
            _bNotifyActive = True
        Else
            If rtSend.Text = "" Then
                Dim notify As New YCC_YMSG_Functions.modUser.uNotifyMessage
                notify.strTo = _strUsername
                notify.strMessage = "TYPING"
                notify.bTyping = False
                RaiseEvent SendNotify(notify)
                _bNotifyActive = False
            End If
        End If
    End Sub
End Class
