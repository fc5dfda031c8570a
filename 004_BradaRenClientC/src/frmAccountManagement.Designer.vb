<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccountManagement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccountManagement))
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.pnlParent = New System.Windows.Forms.Panel()
        Me.pnlAccount = New System.Windows.Forms.Panel()
        Me.lblAccount = New System.Windows.Forms.LinkLabel()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.chkUseLastAccount = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnlParent.SuspendLayout()
        Me.pnlAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(10, 12)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(84, 34)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Add New"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'pnlParent
        '
        Me.pnlParent.AutoScroll = True
        Me.pnlParent.BackColor = System.Drawing.Color.White
        Me.pnlParent.Controls.Add(Me.pnlAccount)
        Me.pnlParent.Location = New System.Drawing.Point(12, 52)
        Me.pnlParent.Name = "pnlParent"
        Me.pnlParent.Size = New System.Drawing.Size(310, 264)
        Me.pnlParent.TabIndex = 1
        '
        'pnlAccount
        '
        Me.pnlAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAccount.Controls.Add(Me.lblAccount)
        Me.pnlAccount.Controls.Add(Me.btnRemove)
        Me.pnlAccount.Controls.Add(Me.chkDefault)
        Me.pnlAccount.Location = New System.Drawing.Point(0, 0)
        Me.pnlAccount.Name = "pnlAccount"
        Me.pnlAccount.Size = New System.Drawing.Size(291, 66)
        Me.pnlAccount.TabIndex = 0
        Me.pnlAccount.Visible = False
        '
        'lblAccount
        '
        Me.lblAccount.Location = New System.Drawing.Point(9, 9)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(270, 13)
        Me.lblAccount.TabIndex = 3
        Me.lblAccount.TabStop = True
        Me.lblAccount.Text = "[ACCOUNT NAME]"
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRemove.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.btnRemove.Location = New System.Drawing.Point(204, 35)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 25)
        Me.btnRemove.TabIndex = 1
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'chkDefault
        '
        Me.chkDefault.AutoSize = True
        Me.chkDefault.Location = New System.Drawing.Point(12, 39)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(60, 17)
        Me.chkDefault.TabIndex = 0
        Me.chkDefault.Text = "Default"
        Me.chkDefault.UseVisualStyleBackColor = True
        '
        'chkUseLastAccount
        '
        Me.chkUseLastAccount.AutoSize = True
        Me.chkUseLastAccount.Location = New System.Drawing.Point(211, 29)
        Me.chkUseLastAccount.Name = "chkUseLastAccount"
        Me.chkUseLastAccount.Size = New System.Drawing.Size(111, 17)
        Me.chkUseLastAccount.TabIndex = 2
        Me.chkUseLastAccount.Text = "Use Last Account"
        Me.chkUseLastAccount.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.PowderBlue
        Me.btnOk.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.btnOk.ForeColor = System.Drawing.Color.Black
        Me.btnOk.Location = New System.Drawing.Point(236, 322)
        Me.btnOk.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(86, 35)
        Me.btnOk.TabIndex = 47
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'frmAccountManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(329, 361)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.chkUseLastAccount)
        Me.Controls.Add(Me.pnlParent)
        Me.Controls.Add(Me.btnAdd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAccountManagement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Account Management"
        Me.pnlParent.ResumeLayout(False)
        Me.pnlAccount.ResumeLayout(False)
        Me.pnlAccount.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents pnlParent As System.Windows.Forms.Panel
    Friend WithEvents pnlAccount As System.Windows.Forms.Panel
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents lblAccount As System.Windows.Forms.LinkLabel
    Friend WithEvents chkUseLastAccount As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
