<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebug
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
        Me.txtRawByteData = New System.Windows.Forms.TextBox()
        Me.lvSent = New System.Windows.Forms.ListBox()
        Me.lvRecieved = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tcDebug = New System.Windows.Forms.TabControl()
        Me.tpDisplayData = New System.Windows.Forms.TabPage()
        Me.gbDetail = New System.Windows.Forms.GroupBox()
        Me.txtRawASCIIData = New System.Windows.Forms.TextBox()
        Me.lvFieldData = New System.Windows.Forms.ListView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtHeaderSessionID = New System.Windows.Forms.TextBox()
        Me.txtHeaderStatus = New System.Windows.Forms.TextBox()
        Me.txtHeaderService = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHeaderVersion = New System.Windows.Forms.TextBox()
        Me.txtHeaderLength = New System.Windows.Forms.TextBox()
        Me.tpPacketMaker = New System.Windows.Forms.TabPage()
        Me.tcDebug.SuspendLayout()
        Me.tpDisplayData.SuspendLayout()
        Me.gbDetail.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtRawByteData
        '
        Me.txtRawByteData.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRawByteData.Location = New System.Drawing.Point(0, 202)
        Me.txtRawByteData.Multiline = True
        Me.txtRawByteData.Name = "txtRawByteData"
        Me.txtRawByteData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRawByteData.Size = New System.Drawing.Size(294, 97)
        Me.txtRawByteData.TabIndex = 0
        '
        'lvSent
        '
        Me.lvSent.FormattingEnabled = True
        Me.lvSent.Location = New System.Drawing.Point(11, 19)
        Me.lvSent.Name = "lvSent"
        Me.lvSent.Size = New System.Drawing.Size(262, 121)
        Me.lvSent.TabIndex = 1
        '
        'lvRecieved
        '
        Me.lvRecieved.FormattingEnabled = True
        Me.lvRecieved.Location = New System.Drawing.Point(290, 19)
        Me.lvRecieved.Name = "lvRecieved"
        Me.lvRecieved.Size = New System.Drawing.Size(262, 121)
        Me.lvRecieved.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Outgoing"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(287, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Incoming"
        '
        'tcDebug
        '
        Me.tcDebug.Controls.Add(Me.tpDisplayData)
        Me.tcDebug.Controls.Add(Me.tpPacketMaker)
        Me.tcDebug.Location = New System.Drawing.Point(12, 12)
        Me.tcDebug.Name = "tcDebug"
        Me.tcDebug.SelectedIndex = 0
        Me.tcDebug.Size = New System.Drawing.Size(627, 498)
        Me.tcDebug.TabIndex = 5
        '
        'tpDisplayData
        '
        Me.tpDisplayData.Controls.Add(Me.gbDetail)
        Me.tpDisplayData.Controls.Add(Me.Label1)
        Me.tpDisplayData.Controls.Add(Me.lvRecieved)
        Me.tpDisplayData.Controls.Add(Me.Label2)
        Me.tpDisplayData.Controls.Add(Me.lvSent)
        Me.tpDisplayData.Location = New System.Drawing.Point(4, 22)
        Me.tpDisplayData.Name = "tpDisplayData"
        Me.tpDisplayData.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDisplayData.Size = New System.Drawing.Size(619, 472)
        Me.tpDisplayData.TabIndex = 0
        Me.tpDisplayData.Text = "Display Data"
        Me.tpDisplayData.UseVisualStyleBackColor = True
        '
        'gbDetail
        '
        Me.gbDetail.Controls.Add(Me.txtRawASCIIData)
        Me.gbDetail.Controls.Add(Me.lvFieldData)
        Me.gbDetail.Controls.Add(Me.txtRawByteData)
        Me.gbDetail.Controls.Add(Me.Label4)
        Me.gbDetail.Controls.Add(Me.Label3)
        Me.gbDetail.Controls.Add(Me.Panel1)
        Me.gbDetail.Location = New System.Drawing.Point(11, 146)
        Me.gbDetail.Name = "gbDetail"
        Me.gbDetail.Size = New System.Drawing.Size(574, 305)
        Me.gbDetail.TabIndex = 8
        Me.gbDetail.TabStop = False
        Me.gbDetail.Text = "PacketDetail"
        '
        'txtRawASCIIData
        '
        Me.txtRawASCIIData.Location = New System.Drawing.Point(300, 202)
        Me.txtRawASCIIData.Multiline = True
        Me.txtRawASCIIData.Name = "txtRawASCIIData"
        Me.txtRawASCIIData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRawASCIIData.Size = New System.Drawing.Size(176, 97)
        Me.txtRawASCIIData.TabIndex = 9
        '
        'lvFieldData
        '
        Me.lvFieldData.Location = New System.Drawing.Point(9, 84)
        Me.lvFieldData.Name = "lvFieldData"
        Me.lvFieldData.Size = New System.Drawing.Size(538, 99)
        Me.lvFieldData.TabIndex = 8
        Me.lvFieldData.UseCompatibleStateImageBehavior = False
        Me.lvFieldData.View = System.Windows.Forms.View.Details
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Header"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Raw Byte Data"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.txtHeaderSessionID)
        Me.Panel1.Controls.Add(Me.txtHeaderStatus)
        Me.Panel1.Controls.Add(Me.txtHeaderService)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtHeaderVersion)
        Me.Panel1.Controls.Add(Me.txtHeaderLength)
        Me.Panel1.Location = New System.Drawing.Point(6, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(541, 46)
        Me.Panel1.TabIndex = 6
        '
        'txtHeaderSessionID
        '
        Me.txtHeaderSessionID.Location = New System.Drawing.Point(331, 16)
        Me.txtHeaderSessionID.Name = "txtHeaderSessionID"
        Me.txtHeaderSessionID.Size = New System.Drawing.Size(102, 20)
        Me.txtHeaderSessionID.TabIndex = 9
        '
        'txtHeaderStatus
        '
        Me.txtHeaderStatus.Location = New System.Drawing.Point(211, 16)
        Me.txtHeaderStatus.Name = "txtHeaderStatus"
        Me.txtHeaderStatus.Size = New System.Drawing.Size(114, 20)
        Me.txtHeaderStatus.TabIndex = 8
        '
        'txtHeaderService
        '
        Me.txtHeaderService.Location = New System.Drawing.Point(103, 16)
        Me.txtHeaderService.Name = "txtHeaderService"
        Me.txtHeaderService.Size = New System.Drawing.Size(102, 20)
        Me.txtHeaderService.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(100, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Service"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(331, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Session ID"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(208, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Status"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(51, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Length"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Version"
        '
        'txtHeaderVersion
        '
        Me.txtHeaderVersion.Location = New System.Drawing.Point(3, 16)
        Me.txtHeaderVersion.Name = "txtHeaderVersion"
        Me.txtHeaderVersion.Size = New System.Drawing.Size(38, 20)
        Me.txtHeaderVersion.TabIndex = 1
        '
        'txtHeaderLength
        '
        Me.txtHeaderLength.Location = New System.Drawing.Point(47, 16)
        Me.txtHeaderLength.Name = "txtHeaderLength"
        Me.txtHeaderLength.Size = New System.Drawing.Size(50, 20)
        Me.txtHeaderLength.TabIndex = 0
        '
        'tpPacketMaker
        '
        Me.tpPacketMaker.Location = New System.Drawing.Point(4, 22)
        Me.tpPacketMaker.Name = "tpPacketMaker"
        Me.tpPacketMaker.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPacketMaker.Size = New System.Drawing.Size(619, 472)
        Me.tpPacketMaker.TabIndex = 1
        Me.tpPacketMaker.Text = "Packet Maker"
        Me.tpPacketMaker.UseVisualStyleBackColor = True
        '
        'frmDebug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 521)
        Me.Controls.Add(Me.tcDebug)
        Me.Name = "frmDebug"
        Me.Text = "Debuging"
        Me.tcDebug.ResumeLayout(False)
        Me.tpDisplayData.ResumeLayout(False)
        Me.tpDisplayData.PerformLayout()
        Me.gbDetail.ResumeLayout(False)
        Me.gbDetail.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtRawByteData As System.Windows.Forms.TextBox
    Friend WithEvents lvSent As System.Windows.Forms.ListBox
    Friend WithEvents lvRecieved As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tcDebug As System.Windows.Forms.TabControl
    Friend WithEvents tpDisplayData As System.Windows.Forms.TabPage
    Friend WithEvents tpPacketMaker As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderSessionID As System.Windows.Forms.TextBox
    Friend WithEvents txtHeaderStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtHeaderService As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderVersion As System.Windows.Forms.TextBox
    Friend WithEvents txtHeaderLength As System.Windows.Forms.TextBox
    Friend WithEvents gbDetail As System.Windows.Forms.GroupBox
    Friend WithEvents lvFieldData As System.Windows.Forms.ListView
    Friend WithEvents txtRawASCIIData As System.Windows.Forms.TextBox
End Class
