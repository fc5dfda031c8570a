<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMCEOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMCEOptions))
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lstSubmitterSwitch = New System.Windows.Forms.ListBox()
        Me.lblListLabel = New System.Windows.Forms.Label()
        Me.txtMCESubmitter = New System.Windows.Forms.TextBox()
        Me.lblListTitle = New System.Windows.Forms.Label()
        Me.txtNGSSubmitter = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblNotice
        '
        Me.lblNotice.Location = New System.Drawing.Point(12, 36)
        Me.lblNotice.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(416, 35)
        Me.lblNotice.TabIndex = 0
        Me.lblNotice.Text = "Thise option allows you to continue to use your old number(s) in MCE. BradaRen w" & _
    "ill substitute it with your new NGS submitter number when it uploads your claim " & _
    "files."
        '
        'lstSubmitterSwitch
        '
        Me.lstSubmitterSwitch.FormattingEnabled = True
        Me.lstSubmitterSwitch.Location = New System.Drawing.Point(12, 199)
        Me.lstSubmitterSwitch.Name = "lstSubmitterSwitch"
        Me.lstSubmitterSwitch.Size = New System.Drawing.Size(416, 199)
        Me.lstSubmitterSwitch.TabIndex = 1
        '
        'lblListLabel
        '
        Me.lblListLabel.AutoSize = True
        Me.lblListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListLabel.Location = New System.Drawing.Point(12, 144)
        Me.lblListLabel.Name = "lblListLabel"
        Me.lblListLabel.Size = New System.Drawing.Size(130, 13)
        Me.lblListLabel.TabIndex = 2
        Me.lblListLabel.Text = "Old MCE Submitter ID"
        '
        'txtMCESubmitter
        '
        Me.txtMCESubmitter.Location = New System.Drawing.Point(12, 160)
        Me.txtMCESubmitter.Name = "txtMCESubmitter"
        Me.txtMCESubmitter.Size = New System.Drawing.Size(139, 20)
        Me.txtMCESubmitter.TabIndex = 3
        '
        'lblListTitle
        '
        Me.lblListTitle.AutoSize = True
        Me.lblListTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListTitle.Location = New System.Drawing.Point(12, 183)
        Me.lblListTitle.Name = "lblListTitle"
        Me.lblListTitle.Size = New System.Drawing.Size(72, 13)
        Me.lblListTitle.TabIndex = 4
        Me.lblListTitle.Text = "Current List"
        '
        'txtNGSSubmitter
        '
        Me.txtNGSSubmitter.Location = New System.Drawing.Point(182, 160)
        Me.txtNGSSubmitter.Name = "txtNGSSubmitter"
        Me.txtNGSSubmitter.Size = New System.Drawing.Size(142, 20)
        Me.txtNGSSubmitter.TabIndex = 5
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.Location = New System.Drawing.Point(348, 158)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(80, 23)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Add To List"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(179, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "NGS Submitter ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(298, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "NOTE: These settings are for MCE users only."
        '
        'frmMCEOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 411)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtNGSSubmitter)
        Me.Controls.Add(Me.lblListTitle)
        Me.Controls.Add(Me.txtMCESubmitter)
        Me.Controls.Add(Me.lblListLabel)
        Me.Controls.Add(Me.lstSubmitterSwitch)
        Me.Controls.Add(Me.lblNotice)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMCEOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MCE Submitter Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents lstSubmitterSwitch As System.Windows.Forms.ListBox
    Friend WithEvents lblListLabel As System.Windows.Forms.Label
    Friend WithEvents txtMCESubmitter As System.Windows.Forms.TextBox
    Friend WithEvents lblListTitle As System.Windows.Forms.Label
    Friend WithEvents txtNGSSubmitter As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
