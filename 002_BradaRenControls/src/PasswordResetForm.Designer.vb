<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordResetForm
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
        Me.ConfirmPasswordTextbox = New System.Windows.Forms.TextBox()
        Me.NewPasswordTextbox = New System.Windows.Forms.TextBox()
        Me.SubmitButton = New System.Windows.Forms.Button()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.SaveInstructionsLabel = New System.Windows.Forms.Label()
        Me.PasswordInstructionsLabel = New System.Windows.Forms.Label()
        Me.CarrierInstructionLabel = New System.Windows.Forms.Label()
        Me.SubmitterLabel = New System.Windows.Forms.Label()
        Me.CarrierLabel = New System.Windows.Forms.Label()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.ConfirmPasswordTitleLabel = New System.Windows.Forms.Label()
        Me.NewPasswordTitleLabel = New System.Windows.Forms.Label()
        Me.ContactTitleLabel = New System.Windows.Forms.Label()
        Me.UsernameTitleLabel = New System.Windows.Forms.Label()
        Me.CarrierTitleLabel = New System.Windows.Forms.Label()
        Me.SubmitterNumberTitleLabel = New System.Windows.Forms.Label()
        Me.OptionsLabel = New System.Windows.Forms.Label()
        Me.ContactLabel = New System.Windows.Forms.Label()
        Me.ContactInstructionsLabel = New System.Windows.Forms.Label()
        Me.CancelLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.Step1Label = New System.Windows.Forms.Label()
        Me.Step2Label = New System.Windows.Forms.Label()
        Me.Step3Label = New System.Windows.Forms.Label()
        Me.FromCarrierLabel = New System.Windows.Forms.Label()
        Me.OpenWebButton = New System.Windows.Forms.Button()
        Me.Step4Label = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfirmPasswordTextbox
        '
        Me.ConfirmPasswordTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfirmPasswordTextbox.Location = New System.Drawing.Point(252, 393)
        Me.ConfirmPasswordTextbox.Name = "ConfirmPasswordTextbox"
        Me.ConfirmPasswordTextbox.Size = New System.Drawing.Size(217, 29)
        Me.ConfirmPasswordTextbox.TabIndex = 1
        Me.ConfirmPasswordTextbox.UseSystemPasswordChar = True
        '
        'NewPasswordTextbox
        '
        Me.NewPasswordTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewPasswordTextbox.Location = New System.Drawing.Point(252, 338)
        Me.NewPasswordTextbox.Name = "NewPasswordTextbox"
        Me.NewPasswordTextbox.Size = New System.Drawing.Size(217, 29)
        Me.NewPasswordTextbox.TabIndex = 0
        Me.NewPasswordTextbox.UseSystemPasswordChar = True
        '
        'SubmitButton
        '
        Me.SubmitButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.SubmitButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.SubmitButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubmitButton.ForeColor = System.Drawing.Color.White
        Me.SubmitButton.Location = New System.Drawing.Point(252, 448)
        Me.SubmitButton.Name = "SubmitButton"
        Me.SubmitButton.Size = New System.Drawing.Size(152, 28)
        Me.SubmitButton.TabIndex = 2
        Me.SubmitButton.Text = "Submit"
        Me.SubmitButton.UseVisualStyleBackColor = False
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(23, 9)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(876, 48)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "We are unable to transfer one or more of your files due to a login problem using y" &
    "our credentials!  Please follow the instructions below to get a new password from" &
    " the insurance carrier:"
        '
        'SaveInstructionsLabel
        '
        Me.SaveInstructionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveInstructionsLabel.Location = New System.Drawing.Point(21, 542)
        Me.SaveInstructionsLabel.Name = "SaveInstructionsLabel"
        Me.SaveInstructionsLabel.Size = New System.Drawing.Size(206, 26)
        Me.SaveInstructionsLabel.TabIndex = 4
        Me.SaveInstructionsLabel.Text = "Save the Password!"
        '
        'PasswordInstructionsLabel
        '
        Me.PasswordInstructionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordInstructionsLabel.Location = New System.Drawing.Point(21, 423)
        Me.PasswordInstructionsLabel.Name = "PasswordInstructionsLabel"
        Me.PasswordInstructionsLabel.Size = New System.Drawing.Size(266, 66)
        Me.PasswordInstructionsLabel.TabIndex = 5
        Me.PasswordInstructionsLabel.Text = "Enter and confirm the password that you received from the insurance carrier."
        '
        'CarrierInstructionLabel
        '
        Me.CarrierInstructionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CarrierInstructionLabel.Location = New System.Drawing.Point(21, 98)
        Me.CarrierInstructionLabel.Name = "CarrierInstructionLabel"
        Me.CarrierInstructionLabel.Size = New System.Drawing.Size(266, 54)
        Me.CarrierInstructionLabel.TabIndex = 6
        Me.CarrierInstructionLabel.Text = "Review the submitter information that needs a new password:"
        '
        'SubmitterLabel
        '
        Me.SubmitterLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubmitterLabel.Location = New System.Drawing.Point(252, 13)
        Me.SubmitterLabel.Name = "SubmitterLabel"
        Me.SubmitterLabel.Size = New System.Drawing.Size(381, 26)
        Me.SubmitterLabel.TabIndex = 8
        Me.SubmitterLabel.Text = "Submitter Number"
        '
        'CarrierLabel
        '
        Me.CarrierLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CarrierLabel.Location = New System.Drawing.Point(252, 41)
        Me.CarrierLabel.Name = "CarrierLabel"
        Me.CarrierLabel.Size = New System.Drawing.Size(381, 26)
        Me.CarrierLabel.TabIndex = 9
        Me.CarrierLabel.Text = "Carrier Name"
        '
        'UsernameLabel
        '
        Me.UsernameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameLabel.Location = New System.Drawing.Point(252, 67)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(381, 26)
        Me.UsernameLabel.TabIndex = 10
        Me.UsernameLabel.Text = "Username"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.OpenWebButton)
        Me.Panel1.Controls.Add(Me.FromCarrierLabel)
        Me.Panel1.Controls.Add(Me.NoteLabel)
        Me.Panel1.Controls.Add(Me.ConfirmPasswordTitleLabel)
        Me.Panel1.Controls.Add(Me.NewPasswordTitleLabel)
        Me.Panel1.Controls.Add(Me.ContactTitleLabel)
        Me.Panel1.Controls.Add(Me.UsernameTitleLabel)
        Me.Panel1.Controls.Add(Me.CarrierTitleLabel)
        Me.Panel1.Controls.Add(Me.SubmitterNumberTitleLabel)
        Me.Panel1.Controls.Add(Me.OptionsLabel)
        Me.Panel1.Controls.Add(Me.ContactLabel)
        Me.Panel1.Controls.Add(Me.UsernameLabel)
        Me.Panel1.Controls.Add(Me.CarrierLabel)
        Me.Panel1.Controls.Add(Me.SubmitterLabel)
        Me.Panel1.Controls.Add(Me.SubmitButton)
        Me.Panel1.Controls.Add(Me.NewPasswordTextbox)
        Me.Panel1.Controls.Add(Me.ConfirmPasswordTextbox)
        Me.Panel1.Location = New System.Drawing.Point(293, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 513)
        Me.Panel1.TabIndex = 11
        '
        'NoteLabel
        '
        Me.NoteLabel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.NoteLabel.Location = New System.Drawing.Point(18, 306)
        Me.NoteLabel.Name = "NoteLabel"
        Me.NoteLabel.Size = New System.Drawing.Size(606, 18)
        Me.NoteLabel.TabIndex = 19
        Me.NoteLabel.Text = "Note:  You may be asked to provide the PTAN and/or NPI associated with this submi" &
    "tter."
        '
        'ConfirmPasswordTitleLabel
        '
        Me.ConfirmPasswordTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfirmPasswordTitleLabel.Location = New System.Drawing.Point(25, 396)
        Me.ConfirmPasswordTitleLabel.Name = "ConfirmPasswordTitleLabel"
        Me.ConfirmPasswordTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.ConfirmPasswordTitleLabel.TabIndex = 18
        Me.ConfirmPasswordTitleLabel.Text = "Confirm the Password:"
        '
        'NewPasswordTitleLabel
        '
        Me.NewPasswordTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewPasswordTitleLabel.Location = New System.Drawing.Point(25, 338)
        Me.NewPasswordTitleLabel.Name = "NewPasswordTitleLabel"
        Me.NewPasswordTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.NewPasswordTitleLabel.TabIndex = 17
        Me.NewPasswordTitleLabel.Text = "Enter New Password:"
        '
        'ContactTitleLabel
        '
        Me.ContactTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactTitleLabel.Location = New System.Drawing.Point(25, 115)
        Me.ContactTitleLabel.Name = "ContactTitleLabel"
        Me.ContactTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.ContactTitleLabel.TabIndex = 16
        Me.ContactTitleLabel.Text = "Contact Information:"
        '
        'UsernameTitleLabel
        '
        Me.UsernameTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameTitleLabel.Location = New System.Drawing.Point(25, 67)
        Me.UsernameTitleLabel.Name = "UsernameTitleLabel"
        Me.UsernameTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.UsernameTitleLabel.TabIndex = 15
        Me.UsernameTitleLabel.Text = "Username:"
        '
        'CarrierTitleLabel
        '
        Me.CarrierTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CarrierTitleLabel.Location = New System.Drawing.Point(25, 41)
        Me.CarrierTitleLabel.Name = "CarrierTitleLabel"
        Me.CarrierTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.CarrierTitleLabel.TabIndex = 14
        Me.CarrierTitleLabel.Text = "Carrier Name:"
        '
        'SubmitterNumberTitleLabel
        '
        Me.SubmitterNumberTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubmitterNumberTitleLabel.Location = New System.Drawing.Point(25, 13)
        Me.SubmitterNumberTitleLabel.Name = "SubmitterNumberTitleLabel"
        Me.SubmitterNumberTitleLabel.Size = New System.Drawing.Size(221, 26)
        Me.SubmitterNumberTitleLabel.TabIndex = 13
        Me.SubmitterNumberTitleLabel.Text = "Submitter Number:"
        '
        'OptionsLabel
        '
        Me.OptionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsLabel.Location = New System.Drawing.Point(252, 141)
        Me.OptionsLabel.Name = "OptionsLabel"
        Me.OptionsLabel.Size = New System.Drawing.Size(377, 117)
        Me.OptionsLabel.TabIndex = 12
        Me.OptionsLabel.Text = "Press Option 2 and then Option 1"
        '
        'ContactLabel
        '
        Me.ContactLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactLabel.Location = New System.Drawing.Point(252, 115)
        Me.ContactLabel.Name = "ContactLabel"
        Me.ContactLabel.Size = New System.Drawing.Size(381, 26)
        Me.ContactLabel.TabIndex = 11
        Me.ContactLabel.Text = "+1-800-555-0199"
        '
        'ContactInstructionsLabel
        '
        Me.ContactInstructionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactInstructionsLabel.Location = New System.Drawing.Point(21, 208)
        Me.ContactInstructionsLabel.Name = "ContactInstructionsLabel"
        Me.ContactInstructionsLabel.Size = New System.Drawing.Size(266, 66)
        Me.ContactInstructionsLabel.TabIndex = 12
        Me.ContactInstructionsLabel.Text = "Contact the EDI department for the carrier to get a new temporary password:"
        '
        'CancelLinkLabel
        '
        Me.CancelLinkLabel.AutoSize = True
        Me.CancelLinkLabel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CancelLinkLabel.Location = New System.Drawing.Point(24, 572)
        Me.CancelLinkLabel.Name = "CancelLinkLabel"
        Me.CancelLinkLabel.Size = New System.Drawing.Size(189, 13)
        Me.CancelLinkLabel.TabIndex = 13
        Me.CancelLinkLabel.TabStop = True
        Me.CancelLinkLabel.Text = "I'm not ready to enter a new password."
        '
        'Step1Label
        '
        Me.Step1Label.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Step1Label.ForeColor = System.Drawing.Color.Blue
        Me.Step1Label.Location = New System.Drawing.Point(21, 80)
        Me.Step1Label.Name = "Step1Label"
        Me.Step1Label.Size = New System.Drawing.Size(260, 17)
        Me.Step1Label.TabIndex = 14
        Me.Step1Label.Text = "Step 1:"
        '
        'Step2Label
        '
        Me.Step2Label.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Step2Label.ForeColor = System.Drawing.Color.Blue
        Me.Step2Label.Location = New System.Drawing.Point(21, 192)
        Me.Step2Label.Name = "Step2Label"
        Me.Step2Label.Size = New System.Drawing.Size(260, 17)
        Me.Step2Label.TabIndex = 15
        Me.Step2Label.Text = "Step 2:"
        '
        'Step3Label
        '
        Me.Step3Label.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Step3Label.ForeColor = System.Drawing.Color.Blue
        Me.Step3Label.Location = New System.Drawing.Point(21, 408)
        Me.Step3Label.Name = "Step3Label"
        Me.Step3Label.Size = New System.Drawing.Size(260, 17)
        Me.Step3Label.TabIndex = 16
        Me.Step3Label.Text = "Step 3:"
        '
        'FromCarrierLabel
        '
        Me.FromCarrierLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromCarrierLabel.ForeColor = System.Drawing.SystemColors.Highlight
        Me.FromCarrierLabel.Location = New System.Drawing.Point(24, 362)
        Me.FromCarrierLabel.Name = "FromCarrierLabel"
        Me.FromCarrierLabel.Size = New System.Drawing.Size(221, 26)
        Me.FromCarrierLabel.TabIndex = 20
        Me.FromCarrierLabel.Text = "(The one you received from the carrier)"
        '
        'OpenWebButton
        '
        Me.OpenWebButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.OpenWebButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.OpenWebButton.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenWebButton.ForeColor = System.Drawing.Color.White
        Me.OpenWebButton.Location = New System.Drawing.Point(252, 272)
        Me.OpenWebButton.Name = "OpenWebButton"
        Me.OpenWebButton.Size = New System.Drawing.Size(152, 28)
        Me.OpenWebButton.TabIndex = 21
        Me.OpenWebButton.Text = "Open Browser"
        Me.OpenWebButton.UseVisualStyleBackColor = False
        Me.OpenWebButton.Visible = False
        '
        'Step4Label
        '
        Me.Step4Label.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Step4Label.ForeColor = System.Drawing.Color.Blue
        Me.Step4Label.Location = New System.Drawing.Point(21, 528)
        Me.Step4Label.Name = "Step4Label"
        Me.Step4Label.Size = New System.Drawing.Size(260, 17)
        Me.Step4Label.TabIndex = 17
        Me.Step4Label.Text = "Step 3:"
        '
        'PasswordResetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 599)
        Me.Controls.Add(Me.Step4Label)
        Me.Controls.Add(Me.Step3Label)
        Me.Controls.Add(Me.Step2Label)
        Me.Controls.Add(Me.Step1Label)
        Me.Controls.Add(Me.CancelLinkLabel)
        Me.Controls.Add(Me.ContactInstructionsLabel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CarrierInstructionLabel)
        Me.Controls.Add(Me.PasswordInstructionsLabel)
        Me.Controls.Add(Me.SaveInstructionsLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PasswordResetForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reset Submitter Password"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ConfirmPasswordTextbox As TextBox
    Friend WithEvents NewPasswordTextbox As TextBox
    Friend WithEvents SubmitButton As Button
    Friend WithEvents TitleLabel As Label
    Friend WithEvents SaveInstructionsLabel As Label
    Friend WithEvents PasswordInstructionsLabel As Label
    Friend WithEvents CarrierInstructionLabel As Label
    Friend WithEvents SubmitterLabel As Label
    Friend WithEvents CarrierLabel As Label
    Friend WithEvents UsernameLabel As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents OptionsLabel As Label
    Friend WithEvents ContactLabel As Label
    Friend WithEvents ContactInstructionsLabel As Label
    Friend WithEvents CancelLinkLabel As LinkLabel
    Friend WithEvents ConfirmPasswordTitleLabel As Label
    Friend WithEvents NewPasswordTitleLabel As Label
    Friend WithEvents ContactTitleLabel As Label
    Friend WithEvents UsernameTitleLabel As Label
    Friend WithEvents CarrierTitleLabel As Label
    Friend WithEvents SubmitterNumberTitleLabel As Label
    Friend WithEvents NoteLabel As Label
    Friend WithEvents Step1Label As Label
    Friend WithEvents Step2Label As Label
    Friend WithEvents Step3Label As Label
    Friend WithEvents OpenWebButton As Button
    Friend WithEvents FromCarrierLabel As Label
    Friend WithEvents Step4Label As Label
End Class
