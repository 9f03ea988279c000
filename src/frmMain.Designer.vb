<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtYServer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtYServerPort = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnLogin = New System.Windows.Forms.Button
        Me.tvBuddyList = New System.Windows.Forms.TreeView
        Me.btnDisconnect = New System.Windows.Forms.Button
        Me.ssMain = New System.Windows.Forms.StatusStrip
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnDebug = New System.Windows.Forms.Button
        Me.cbProtocolVersion = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbLoginInvisible = New System.Windows.Forms.CheckBox
        Me.btnIM = New System.Windows.Forms.Button
        Me.msMain = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtIMUsername = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnBrowser = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtBrowserUsername = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnMessage12 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMessage12 = New System.Windows.Forms.TextBox
        Me.ssMain.SuspendLayout()
        Me.msMain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtYServer
        '
        Me.txtYServer.Location = New System.Drawing.Point(7, 49)
        Me.txtYServer.Name = "txtYServer"
        Me.txtYServer.Size = New System.Drawing.Size(111, 20)
        Me.txtYServer.TabIndex = 1
        Me.txtYServer.Text = "scs.msg.yahoo.com"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Yahoo! Server"
        '
        'txtYServerPort
        '
        Me.txtYServerPort.Location = New System.Drawing.Point(124, 49)
        Me.txtYServerPort.Name = "txtYServerPort"
        Me.txtYServerPort.Size = New System.Drawing.Size(43, 20)
        Me.txtYServerPort.TabIndex = 3
        Me.txtYServerPort.Text = "5050"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(121, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Server Port"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(7, 93)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(111, 20)
        Me.txtUsername.TabIndex = 5
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(137, 93)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(111, 20)
        Me.txtPassword.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Username"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(139, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Password"
        '
        'btnLogin
        '
        Me.btnLogin.Location = New System.Drawing.Point(10, 375)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.TabIndex = 9
        Me.btnLogin.Text = "Login"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'tvBuddyList
        '
        Me.tvBuddyList.Location = New System.Drawing.Point(13, 144)
        Me.tvBuddyList.Name = "tvBuddyList"
        Me.tvBuddyList.Size = New System.Drawing.Size(238, 225)
        Me.tvBuddyList.TabIndex = 10
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(176, 375)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(75, 23)
        Me.btnDisconnect.TabIndex = 11
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'ssMain
        '
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus, Me.tsStatus})
        Me.ssMain.Location = New System.Drawing.Point(0, 434)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(473, 22)
        Me.ssMain.TabIndex = 13
        Me.ssMain.Text = "StatusStrip1"
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        '
        'tsStatus
        '
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(0, 17)
        '
        'btnDebug
        '
        Me.btnDebug.Location = New System.Drawing.Point(386, 34)
        Me.btnDebug.Name = "btnDebug"
        Me.btnDebug.Size = New System.Drawing.Size(75, 23)
        Me.btnDebug.TabIndex = 14
        Me.btnDebug.Text = "Debug"
        Me.btnDebug.UseVisualStyleBackColor = True
        '
        'cbProtocolVersion
        '
        Me.cbProtocolVersion.FormattingEnabled = True
        Me.cbProtocolVersion.Items.AddRange(New Object() {"12", "13", "14", "15"})
        Me.cbProtocolVersion.Location = New System.Drawing.Point(192, 49)
        Me.cbProtocolVersion.Name = "cbProtocolVersion"
        Me.cbProtocolVersion.Size = New System.Drawing.Size(47, 21)
        Me.cbProtocolVersion.TabIndex = 15
        Me.cbProtocolVersion.Text = "15"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(192, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Protocol Version"
        '
        'cbLoginInvisible
        '
        Me.cbLoginInvisible.AutoSize = True
        Me.cbLoginInvisible.Location = New System.Drawing.Point(10, 119)
        Me.cbLoginInvisible.Name = "cbLoginInvisible"
        Me.cbLoginInvisible.Size = New System.Drawing.Size(107, 17)
        Me.cbLoginInvisible.TabIndex = 17
        Me.cbLoginInvisible.Text = "Login as Invisible"
        Me.cbLoginInvisible.UseVisualStyleBackColor = True
        '
        'btnIM
        '
        Me.btnIM.Location = New System.Drawing.Point(257, 144)
        Me.btnIM.Name = "btnIM"
        Me.btnIM.Size = New System.Drawing.Size(75, 23)
        Me.btnIM.TabIndex = 18
        Me.btnIM.Text = "IM"
        Me.btnIM.UseVisualStyleBackColor = True
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Size = New System.Drawing.Size(473, 24)
        Me.msMain.TabIndex = 19
        Me.msMain.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'txtIMUsername
        '
        Me.txtIMUsername.Location = New System.Drawing.Point(338, 146)
        Me.txtIMUsername.Name = "txtIMUsername"
        Me.txtIMUsername.Size = New System.Drawing.Size(113, 20)
        Me.txtIMUsername.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(338, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Username"
        '
        'btnBrowser
        '
        Me.btnBrowser.Location = New System.Drawing.Point(6, 19)
        Me.btnBrowser.Name = "btnBrowser"
        Me.btnBrowser.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowser.TabIndex = 22
        Me.btnBrowser.Text = "Browser"
        Me.btnBrowser.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(90, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Username"
        '
        'txtBrowserUsername
        '
        Me.txtBrowserUsername.Location = New System.Drawing.Point(90, 22)
        Me.txtBrowserUsername.Name = "txtBrowserUsername"
        Me.txtBrowserUsername.Size = New System.Drawing.Size(104, 20)
        Me.txtBrowserUsername.TabIndex = 23
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnMessage12)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtMessage12)
        Me.GroupBox1.Controls.Add(Me.btnBrowser)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtBrowserUsername)
        Me.GroupBox1.Location = New System.Drawing.Point(257, 199)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Experimental"
        '
        'btnMessage12
        '
        Me.btnMessage12.Location = New System.Drawing.Point(6, 57)
        Me.btnMessage12.Name = "btnMessage12"
        Me.btnMessage12.Size = New System.Drawing.Size(75, 23)
        Me.btnMessage12.TabIndex = 25
        Me.btnMessage12.Text = "Message 12"
        Me.btnMessage12.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(90, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Username"
        '
        'txtMessage12
        '
        Me.txtMessage12.Location = New System.Drawing.Point(90, 60)
        Me.txtMessage12.Name = "txtMessage12"
        Me.txtMessage12.Size = New System.Drawing.Size(104, 20)
        Me.txtMessage12.TabIndex = 26
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(473, 456)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtIMUsername)
        Me.Controls.Add(Me.btnIM)
        Me.Controls.Add(Me.cbLoginInvisible)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbProtocolVersion)
        Me.Controls.Add(Me.btnDebug)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.msMain)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.tvBuddyList)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtYServerPort)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtYServer)
        Me.MainMenuStrip = Me.msMain
        Me.Name = "frmMain"
        Me.Text = "YCC Trainer"
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtYServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtYServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents tvBuddyList As System.Windows.Forms.TreeView
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnDebug As System.Windows.Forms.Button
    Friend WithEvents cbProtocolVersion As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cbLoginInvisible As System.Windows.Forms.CheckBox
    Friend WithEvents btnIM As System.Windows.Forms.Button
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtIMUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnBrowser As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtBrowserUsername As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnMessage12 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMessage12 As System.Windows.Forms.TextBox

End Class
