<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetupWizard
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
        Me.lblRecover = New System.Windows.Forms.Label()
        Me.lblAuthorizationCode = New System.Windows.Forms.Label()
        Me.txtAuthorizationCode = New System.Windows.Forms.TextBox()
        Me.lblPhoneNumber = New System.Windows.Forms.Label()
        Me.txtPhoneNumber = New System.Windows.Forms.TextBox()
        Me.lblClaimsPath = New System.Windows.Forms.Label()
        Me.txtClaimsPath = New System.Windows.Forms.TextBox()
        Me.lblReportsPath = New System.Windows.Forms.Label()
        Me.txtReportsPath = New System.Windows.Forms.TextBox()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblRecover
        '
        Me.lblRecover.Name = "lblRecover"
        Me.lblRecover.Location = New System.Drawing.Point(12, 12)
        Me.lblRecover.Size = New System.Drawing.Size(400, 18)
        Me.lblRecover.TabIndex = 0
        Me.lblRecover.Text = "Recover your MedXPress account and choose its folders."
        '
        'lblAuthorizationCode
        '
        Me.lblAuthorizationCode.Name = "lblAuthorizationCode"
        Me.lblAuthorizationCode.Location = New System.Drawing.Point(12, 44)
        Me.lblAuthorizationCode.Size = New System.Drawing.Size(130, 18)
        Me.lblAuthorizationCode.TabIndex = 1
        Me.lblAuthorizationCode.Text = "Authorization Code:"
        '
        'txtAuthorizationCode
        '
        Me.txtAuthorizationCode.Name = "txtAuthorizationCode"
        Me.txtAuthorizationCode.Location = New System.Drawing.Point(150, 42)
        Me.txtAuthorizationCode.Size = New System.Drawing.Size(262, 20)
        Me.txtAuthorizationCode.TabIndex = 2
        Me.txtAuthorizationCode.MaxLength = 10
        '
        'lblPhoneNumber
        '
        Me.lblPhoneNumber.Name = "lblPhoneNumber"
        Me.lblPhoneNumber.Location = New System.Drawing.Point(12, 72)
        Me.lblPhoneNumber.Size = New System.Drawing.Size(130, 18)
        Me.lblPhoneNumber.TabIndex = 3
        Me.lblPhoneNumber.Text = "Telephone Number:"
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.Location = New System.Drawing.Point(150, 70)
        Me.txtPhoneNumber.Size = New System.Drawing.Size(262, 20)
        Me.txtPhoneNumber.TabIndex = 4
        Me.txtPhoneNumber.MaxLength = 10
        '
        'lblClaimsPath
        '
        Me.lblClaimsPath.Name = "lblClaimsPath"
        Me.lblClaimsPath.Location = New System.Drawing.Point(12, 100)
        Me.lblClaimsPath.Size = New System.Drawing.Size(130, 18)
        Me.lblClaimsPath.TabIndex = 5
        Me.lblClaimsPath.Text = "Claims Folder:"
        '
        'txtClaimsPath
        '
        Me.txtClaimsPath.Name = "txtClaimsPath"
        Me.txtClaimsPath.Location = New System.Drawing.Point(150, 98)
        Me.txtClaimsPath.Size = New System.Drawing.Size(262, 20)
        Me.txtClaimsPath.TabIndex = 6
        '
        'lblReportsPath
        '
        Me.lblReportsPath.Name = "lblReportsPath"
        Me.lblReportsPath.Location = New System.Drawing.Point(12, 128)
        Me.lblReportsPath.Size = New System.Drawing.Size(130, 18)
        Me.lblReportsPath.TabIndex = 7
        Me.lblReportsPath.Text = "Reports Folder:"
        '
        'txtReportsPath
        '
        Me.txtReportsPath.Name = "txtReportsPath"
        Me.txtReportsPath.Location = New System.Drawing.Point(150, 126)
        Me.txtReportsPath.Size = New System.Drawing.Size(262, 20)
        Me.txtReportsPath.TabIndex = 8
        '
        'btnFinish
        '
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Location = New System.Drawing.Point(234, 160)
        Me.btnFinish.Size = New System.Drawing.Size(86, 35)
        Me.btnFinish.TabIndex = 9
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Location = New System.Drawing.Point(326, 160)
        Me.btnCancel.Size = New System.Drawing.Size(86, 35)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmSetupWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.btnFinish
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(424, 207)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MedXPress Setup"
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.txtReportsPath)
        Me.Controls.Add(Me.lblReportsPath)
        Me.Controls.Add(Me.txtClaimsPath)
        Me.Controls.Add(Me.lblClaimsPath)
        Me.Controls.Add(Me.txtPhoneNumber)
        Me.Controls.Add(Me.lblPhoneNumber)
        Me.Controls.Add(Me.txtAuthorizationCode)
        Me.Controls.Add(Me.lblAuthorizationCode)
        Me.Controls.Add(Me.lblRecover)
        Me.Name = "frmSetupWizard"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRecover As Label
    Friend WithEvents lblAuthorizationCode As Label
    Friend WithEvents txtAuthorizationCode As TextBox
    Friend WithEvents lblPhoneNumber As Label
    Friend WithEvents txtPhoneNumber As TextBox
    Friend WithEvents lblClaimsPath As Label
    Friend WithEvents txtClaimsPath As TextBox
    Friend WithEvents lblReportsPath As Label
    Friend WithEvents txtReportsPath As TextBox
    Friend WithEvents btnFinish As Button
    Friend WithEvents btnCancel As Button
End Class
