<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectionSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnectionSettings))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.chkProxyEnabled = New System.Windows.Forms.CheckBox()
        Me.lblProxyServer = New System.Windows.Forms.Label()
        Me.txtProxyAddress = New System.Windows.Forms.TextBox()
        Me.txtProxyUserName = New System.Windows.Forms.TextBox()
        Me.lblProxyUserName = New System.Windows.Forms.Label()
        Me.txtProxyPassword = New System.Windows.Forms.TextBox()
        Me.lblProxyPassword = New System.Windows.Forms.Label()
        Me.txtProxyDomain = New System.Windows.Forms.TextBox()
        Me.lblProxyDomain = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(311, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 31)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.BackColor = System.Drawing.Color.Lime
        Me.btnSaveSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.ForeColor = System.Drawing.Color.Black
        Me.btnSaveSettings.Location = New System.Drawing.Point(12, 168)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(105, 31)
        Me.btnSaveSettings.TabIndex = 14
        Me.btnSaveSettings.Text = "Save"
        Me.btnSaveSettings.UseVisualStyleBackColor = False
        '
        'chkProxyEnabled
        '
        Me.chkProxyEnabled.AutoSize = True
        Me.chkProxyEnabled.Location = New System.Drawing.Point(6, 19)
        Me.chkProxyEnabled.Name = "chkProxyEnabled"
        Me.chkProxyEnabled.Size = New System.Drawing.Size(247, 17)
        Me.chkProxyEnabled.TabIndex = 15
        Me.chkProxyEnabled.Text = "I connect to the internet through a proxy server"
        Me.chkProxyEnabled.UseVisualStyleBackColor = True
        '
        'lblProxyServer
        '
        Me.lblProxyServer.AutoSize = True
        Me.lblProxyServer.Enabled = False
        Me.lblProxyServer.Location = New System.Drawing.Point(6, 48)
        Me.lblProxyServer.Name = "lblProxyServer"
        Me.lblProxyServer.Size = New System.Drawing.Size(185, 13)
        Me.lblProxyServer.TabIndex = 16
        Me.lblProxyServer.Text = "Proxy Server HostName / IP Address:"
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Enabled = False
        Me.txtProxyAddress.Location = New System.Drawing.Point(197, 45)
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(193, 20)
        Me.txtProxyAddress.TabIndex = 17
        '
        'txtProxyUserName
        '
        Me.txtProxyUserName.Enabled = False
        Me.txtProxyUserName.Location = New System.Drawing.Point(197, 71)
        Me.txtProxyUserName.Name = "txtProxyUserName"
        Me.txtProxyUserName.Size = New System.Drawing.Size(193, 20)
        Me.txtProxyUserName.TabIndex = 19
        '
        'lblProxyUserName
        '
        Me.lblProxyUserName.AutoSize = True
        Me.lblProxyUserName.Enabled = False
        Me.lblProxyUserName.Location = New System.Drawing.Point(6, 74)
        Me.lblProxyUserName.Name = "lblProxyUserName"
        Me.lblProxyUserName.Size = New System.Drawing.Size(121, 13)
        Me.lblProxyUserName.TabIndex = 18
        Me.lblProxyUserName.Text = "Proxy Server Username:"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Enabled = False
        Me.txtProxyPassword.Location = New System.Drawing.Point(197, 97)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(193, 20)
        Me.txtProxyPassword.TabIndex = 21
        Me.txtProxyPassword.UseSystemPasswordChar = True
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.AutoSize = True
        Me.lblProxyPassword.Enabled = False
        Me.lblProxyPassword.Location = New System.Drawing.Point(6, 100)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(119, 13)
        Me.lblProxyPassword.TabIndex = 20
        Me.lblProxyPassword.Text = "Proxy Server Password:"
        '
        'txtProxyDomain
        '
        Me.txtProxyDomain.Enabled = False
        Me.txtProxyDomain.Location = New System.Drawing.Point(197, 123)
        Me.txtProxyDomain.Name = "txtProxyDomain"
        Me.txtProxyDomain.Size = New System.Drawing.Size(193, 20)
        Me.txtProxyDomain.TabIndex = 23
        '
        'lblProxyDomain
        '
        Me.lblProxyDomain.AutoSize = True
        Me.lblProxyDomain.Enabled = False
        Me.lblProxyDomain.Location = New System.Drawing.Point(6, 126)
        Me.lblProxyDomain.Name = "lblProxyDomain"
        Me.lblProxyDomain.Size = New System.Drawing.Size(109, 13)
        Me.lblProxyDomain.TabIndex = 22
        Me.lblProxyDomain.Text = "Proxy Server Domain:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtProxyDomain)
        Me.GroupBox1.Controls.Add(Me.lblProxyDomain)
        Me.GroupBox1.Controls.Add(Me.txtProxyPassword)
        Me.GroupBox1.Controls.Add(Me.lblProxyPassword)
        Me.GroupBox1.Controls.Add(Me.txtProxyUserName)
        Me.GroupBox1.Controls.Add(Me.lblProxyUserName)
        Me.GroupBox1.Controls.Add(Me.txtProxyAddress)
        Me.GroupBox1.Controls.Add(Me.lblProxyServer)
        Me.GroupBox1.Controls.Add(Me.chkProxyEnabled)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(404, 153)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Proxy Settings"
        '
        'frmConnectionSettings
        '
        Me.AcceptButton = Me.btnSaveSettings
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(428, 205)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConnectionSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connection Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSaveSettings As Button
    Friend WithEvents chkProxyEnabled As CheckBox
    Friend WithEvents lblProxyServer As Label
    Friend WithEvents txtProxyAddress As TextBox
    Friend WithEvents txtProxyUserName As TextBox
    Friend WithEvents lblProxyUserName As Label
    Friend WithEvents txtProxyPassword As TextBox
    Friend WithEvents lblProxyPassword As Label
    Friend WithEvents txtProxyDomain As TextBox
    Friend WithEvents lblProxyDomain As Label
    Friend WithEvents GroupBox1 As GroupBox
End Class
