Partial Class SSDRlib
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.pnlVersion = New System.Windows.Forms.Panel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lstRadios = New System.Windows.Forms.ListBox()
        Me.pnlConnect = New System.Windows.Forms.Panel()
        Me.pnlNoRadios = New System.Windows.Forms.Panel()
        Me.btnRetry = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlNoRadiosMessage = New System.Windows.Forms.Panel()
        Me.lblNoRadiosText2 = New System.Windows.Forms.Label()
        Me.lblNoRadiosText1 = New System.Windows.Forms.Label()
        Me.lblNoRadiosTitle = New System.Windows.Forms.Label()
        Me.pnlVersion.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConnect.SuspendLayout()
        Me.pnlNoRadios.SuspendLayout()
        Me.pnlNoRadiosMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlVersion
        '
        Me.pnlVersion.BackColor = System.Drawing.Color.Khaki
        Me.pnlVersion.Controls.Add(Me.lblVersion)
        Me.pnlVersion.Location = New System.Drawing.Point(122, 80)
        Me.pnlVersion.Name = "pnlVersion"
        Me.pnlVersion.Size = New System.Drawing.Size(384, 36)
        Me.pnlVersion.TabIndex = 20
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(6, 6)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(372, 24)
        Me.lblVersion.TabIndex = 0
        Me.lblVersion.Text = "Version #.#.#"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Location = New System.Drawing.Point(122, 16)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(384, 56)
        Me.pnlTitle.TabIndex = 19
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(6, 6)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(372, 44)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "<program name>"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(16, 16)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(100, 100)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 18
        Me.picLogo.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(320, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 30)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(416, 270)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(90, 30)
        Me.btnConnect.TabIndex = 16
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lstRadios
        '
        Me.lstRadios.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRadios.FormattingEnabled = True
        Me.lstRadios.ItemHeight = 19
        Me.lstRadios.Location = New System.Drawing.Point(16, 122)
        Me.lstRadios.Name = "lstRadios"
        Me.lstRadios.Size = New System.Drawing.Size(490, 137)
        Me.lstRadios.TabIndex = 15
        '
        'pnlConnect
        '
        Me.pnlConnect.Controls.Add(Me.picLogo)
        Me.pnlConnect.Controls.Add(Me.pnlVersion)
        Me.pnlConnect.Controls.Add(Me.lstRadios)
        Me.pnlConnect.Controls.Add(Me.pnlTitle)
        Me.pnlConnect.Controls.Add(Me.btnConnect)
        Me.pnlConnect.Controls.Add(Me.btnCancel)
        Me.pnlConnect.Location = New System.Drawing.Point(8, 8)
        Me.pnlConnect.Name = "pnlConnect"
        Me.pnlConnect.Size = New System.Drawing.Size(524, 312)
        Me.pnlConnect.TabIndex = 21
        '
        'pnlNoRadios
        '
        Me.pnlNoRadios.BackColor = System.Drawing.Color.Silver
        Me.pnlNoRadios.Controls.Add(Me.btnRetry)
        Me.pnlNoRadios.Controls.Add(Me.btnClose)
        Me.pnlNoRadios.Controls.Add(Me.pnlNoRadiosMessage)
        Me.pnlNoRadios.Location = New System.Drawing.Point(540, 8)
        Me.pnlNoRadios.Name = "pnlNoRadios"
        Me.pnlNoRadios.Size = New System.Drawing.Size(524, 312)
        Me.pnlNoRadios.TabIndex = 22
        '
        'btnRetry
        '
        Me.btnRetry.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetry.Location = New System.Drawing.Point(320, 270)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(90, 30)
        Me.btnRetry.TabIndex = 22
        Me.btnRetry.Text = "Retry"
        Me.btnRetry.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(416, 270)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 30)
        Me.btnClose.TabIndex = 20
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlNoRadiosMessage
        '
        Me.pnlNoRadiosMessage.BackColor = System.Drawing.Color.Yellow
        Me.pnlNoRadiosMessage.Controls.Add(Me.lblNoRadiosText2)
        Me.pnlNoRadiosMessage.Controls.Add(Me.lblNoRadiosText1)
        Me.pnlNoRadiosMessage.Controls.Add(Me.lblNoRadiosTitle)
        Me.pnlNoRadiosMessage.Location = New System.Drawing.Point(16, 16)
        Me.pnlNoRadiosMessage.Name = "pnlNoRadiosMessage"
        Me.pnlNoRadiosMessage.Size = New System.Drawing.Size(490, 243)
        Me.pnlNoRadiosMessage.TabIndex = 19
        '
        'lblNoRadiosText2
        '
        Me.lblNoRadiosText2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoRadiosText2.Location = New System.Drawing.Point(12, 105)
        Me.lblNoRadiosText2.Name = "lblNoRadiosText2"
        Me.lblNoRadiosText2.Size = New System.Drawing.Size(450, 132)
        Me.lblNoRadiosText2.TabIndex = 2
        Me.lblNoRadiosText2.Text = "Check your Windows Defender Firewall settings && make certain that <name> is allo" & _
    "wed through the firewall." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(See User Guide for more informtion.)"
        Me.lblNoRadiosText2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoRadiosText1
        '
        Me.lblNoRadiosText1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoRadiosText1.Location = New System.Drawing.Point(12, 49)
        Me.lblNoRadiosText1.Name = "lblNoRadiosText1"
        Me.lblNoRadiosText1.Size = New System.Drawing.Size(450, 56)
        Me.lblNoRadiosText1.TabIndex = 1
        Me.lblNoRadiosText1.Text = "Make certain that your radio is on && connected to your network."
        Me.lblNoRadiosText1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoRadiosTitle
        '
        Me.lblNoRadiosTitle.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoRadiosTitle.ForeColor = System.Drawing.Color.Red
        Me.lblNoRadiosTitle.Location = New System.Drawing.Point(12, 8)
        Me.lblNoRadiosTitle.Name = "lblNoRadiosTitle"
        Me.lblNoRadiosTitle.Size = New System.Drawing.Size(480, 29)
        Me.lblNoRadiosTitle.TabIndex = 0
        Me.lblNoRadiosTitle.Text = "No Radios Found!"
        Me.lblNoRadiosTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SSDRlib
        '
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1079, 334)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlConnect)
        Me.Controls.Add(Me.pnlNoRadios)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "SSDRlib"
        Me.pnlVersion.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConnect.ResumeLayout(False)
        Me.pnlNoRadios.ResumeLayout(False)
        Me.pnlNoRadiosMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnRetry As System.Windows.Forms.Button
    Public WithEvents pnlVersion As System.Windows.Forms.Panel
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents pnlTitle As System.Windows.Forms.Panel
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents picLogo As System.Windows.Forms.PictureBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnConnect As System.Windows.Forms.Button
    Public WithEvents lstRadios As System.Windows.Forms.ListBox
    Friend WithEvents pnlConnect As System.Windows.Forms.Panel
    Friend WithEvents pnlNoRadios As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents pnlNoRadiosMessage As System.Windows.Forms.Panel
    Public WithEvents lblNoRadiosText2 As System.Windows.Forms.Label
    Public WithEvents lblNoRadiosText1 As System.Windows.Forms.Label
    Public WithEvents lblNoRadiosTitle As System.Windows.Forms.Label

End Class
