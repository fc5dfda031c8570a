<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupport))
        Me.lblPhoneLabel = New System.Windows.Forms.Label
        Me.lnkEmail = New System.Windows.Forms.LinkLabel
        Me.lblPhone = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblWebSite = New System.Windows.Forms.Label
        Me.lnkWebSite = New System.Windows.Forms.LinkLabel
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblRemoteSupport = New System.Windows.Forms.Label
        Me.lnkRemoteSupport = New System.Windows.Forms.LinkLabel
        Me.lblLiveChat = New System.Windows.Forms.Label
        Me.lnkLiveChat = New System.Windows.Forms.LinkLabel
        Me.lnkSpecialtyRegistry = New System.Windows.Forms.LinkLabel
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPhoneLabel
        '
        Me.lblPhoneLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblPhoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhoneLabel.ForeColor = System.Drawing.Color.Black
        Me.lblPhoneLabel.Location = New System.Drawing.Point(41, 110)
        Me.lblPhoneLabel.Name = "lblPhoneLabel"
        Me.lblPhoneLabel.Size = New System.Drawing.Size(120, 16)
        Me.lblPhoneLabel.TabIndex = 0
        Me.lblPhoneLabel.Text = "Telephone Support:"
        '
        'lnkEmail
        '
        Me.lnkEmail.AutoSize = True
        Me.lnkEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lnkEmail.Location = New System.Drawing.Point(167, 150)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Size = New System.Drawing.Size(142, 13)
        Me.lnkEmail.TabIndex = 2
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Text = "support@vendor.example"
        '
        'lblPhone
        '
        Me.lblPhone.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.ForeColor = System.Drawing.Color.Blue
        Me.lblPhone.Location = New System.Drawing.Point(167, 110)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(279, 29)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "1 - 800 - 555 - 0100 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mon - Fri: 9 AM - 12 PM, 1 PM - 5 PM EST"
        '
        'lblEmail
        '
        Me.lblEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.ForeColor = System.Drawing.Color.Black
        Me.lblEmail.Location = New System.Drawing.Point(41, 150)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(120, 16)
        Me.lblEmail.TabIndex = 4
        Me.lblEmail.Text = "Email Support:"
        '
        'lblWebSite
        '
        Me.lblWebSite.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblWebSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebSite.ForeColor = System.Drawing.Color.Black
        Me.lblWebSite.Location = New System.Drawing.Point(41, 182)
        Me.lblWebSite.Name = "lblWebSite"
        Me.lblWebSite.Size = New System.Drawing.Size(120, 16)
        Me.lblWebSite.TabIndex = 6
        Me.lblWebSite.Text = "Web Site:"
        '
        'lnkWebSite
        '
        Me.lnkWebSite.AutoSize = True
        Me.lnkWebSite.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lnkWebSite.Location = New System.Drawing.Point(167, 182)
        Me.lnkWebSite.Name = "lnkWebSite"
        Me.lnkWebSite.Size = New System.Drawing.Size(167, 13)
        Me.lnkWebSite.TabIndex = 5
        Me.lnkWebSite.TabStop = True
        Me.lnkWebSite.Text = "http://www.claims-portal.example"
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLogo.Location = New System.Drawing.Point(12, 4)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(452, 93)
        Me.picLogo.TabIndex = 9
        Me.picLogo.TabStop = False
        '
        'lblRemoteSupport
        '
        Me.lblRemoteSupport.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblRemoteSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteSupport.ForeColor = System.Drawing.Color.Black
        Me.lblRemoteSupport.Location = New System.Drawing.Point(41, 224)
        Me.lblRemoteSupport.Name = "lblRemoteSupport"
        Me.lblRemoteSupport.Size = New System.Drawing.Size(120, 16)
        Me.lblRemoteSupport.TabIndex = 11
        Me.lblRemoteSupport.Text = "Remote Support:"
        '
        'lnkRemoteSupport
        '
        Me.lnkRemoteSupport.AutoSize = True
        Me.lnkRemoteSupport.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lnkRemoteSupport.Location = New System.Drawing.Point(167, 224)
        Me.lnkRemoteSupport.Name = "lnkRemoteSupport"
        Me.lnkRemoteSupport.Size = New System.Drawing.Size(140, 13)
        Me.lnkRemoteSupport.TabIndex = 10
        Me.lnkRemoteSupport.TabStop = True
        Me.lnkRemoteSupport.Text = "MedXpress Remote Support"
        '
        'lblLiveChat
        '
        Me.lblLiveChat.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblLiveChat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiveChat.ForeColor = System.Drawing.Color.Black
        Me.lblLiveChat.Location = New System.Drawing.Point(41, 256)
        Me.lblLiveChat.Name = "lblLiveChat"
        Me.lblLiveChat.Size = New System.Drawing.Size(120, 16)
        Me.lblLiveChat.TabIndex = 13
        Me.lblLiveChat.Text = "Live Chat:"
        '
        'lnkLiveChat
        '
        Me.lnkLiveChat.AutoSize = True
        Me.lnkLiveChat.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lnkLiveChat.Location = New System.Drawing.Point(167, 256)
        Me.lnkLiveChat.Name = "lnkLiveChat"
        Me.lnkLiveChat.Size = New System.Drawing.Size(264, 13)
        Me.lnkLiveChat.TabIndex = 12
        Me.lnkLiveChat.TabStop = True
        Me.lnkLiveChat.Text = "https://support.vendor.example/client/livechat.aspx"
        '
        'lnkSpecialtyRegistry
        '
        Me.lnkSpecialtyRegistry.AutoSize = True
        Me.lnkSpecialtyRegistry.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lnkSpecialtyRegistry.Location = New System.Drawing.Point(167, 199)
        Me.lnkSpecialtyRegistry.Name = "lnkSpecialtyRegistry"
        Me.lnkSpecialtyRegistry.Size = New System.Drawing.Size(162, 13)
        Me.lnkSpecialtyRegistry.TabIndex = 14
        Me.lnkSpecialtyRegistry.TabStop = True
        Me.lnkSpecialtyRegistry.Text = "http://www.partner-site.example"
        '
        'frmSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(476, 296)
        Me.Controls.Add(Me.lnkSpecialtyRegistry)
        Me.Controls.Add(Me.lblLiveChat)
        Me.Controls.Add(Me.lnkLiveChat)
        Me.Controls.Add(Me.lblRemoteSupport)
        Me.Controls.Add(Me.lnkRemoteSupport)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblWebSite)
        Me.Controls.Add(Me.lnkWebSite)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.lnkEmail)
        Me.Controls.Add(Me.lblPhoneLabel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSupport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MedXpress Support"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPhoneLabel As System.Windows.Forms.Label
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblWebSite As System.Windows.Forms.Label
    Friend WithEvents lnkWebSite As System.Windows.Forms.LinkLabel
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblRemoteSupport As System.Windows.Forms.Label
    Friend WithEvents lnkRemoteSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLiveChat As System.Windows.Forms.Label
    Friend WithEvents lnkLiveChat As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSpecialtyRegistry As System.Windows.Forms.LinkLabel
End Class
