<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurgeSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurgeSettings))
        Me.cmbFileDownload = New System.Windows.Forms.ComboBox()
        Me.lblFDLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblFileDownloadMessage = New System.Windows.Forms.Label()
        Me.pnlReportPurging = New System.Windows.Forms.Panel()
        Me.lblRPRemove = New System.Windows.Forms.Label()
        Me.cmbRPRemove = New System.Windows.Forms.ComboBox()
        Me.lblReportPurgeMessage = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.pnlReportPurging.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbFileDownload
        '
        Me.cmbFileDownload.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileDownload.ForeColor = System.Drawing.Color.Black
        Me.cmbFileDownload.FormattingEnabled = True
        Me.cmbFileDownload.Location = New System.Drawing.Point(170, 74)
        Me.cmbFileDownload.Name = "cmbFileDownload"
        Me.cmbFileDownload.Size = New System.Drawing.Size(152, 21)
        Me.cmbFileDownload.TabIndex = 0
        '
        'lblFDLabel
        '
        Me.lblFDLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblFDLabel.ForeColor = System.Drawing.Color.Black
        Me.lblFDLabel.Location = New System.Drawing.Point(31, 77)
        Me.lblFDLabel.Name = "lblFDLabel"
        Me.lblFDLabel.Size = New System.Drawing.Size(133, 13)
        Me.lblFDLabel.TabIndex = 1
        Me.lblFDLabel.Text = "Delete Files Older Than:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "File Downloads"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(161, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Report Folder Purging"
        '
        'lblFileDownloadMessage
        '
        Me.lblFileDownloadMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblFileDownloadMessage.ForeColor = System.Drawing.Color.Black
        Me.lblFileDownloadMessage.Location = New System.Drawing.Point(25, 25)
        Me.lblFileDownloadMessage.Name = "lblFileDownloadMessage"
        Me.lblFileDownloadMessage.Size = New System.Drawing.Size(343, 46)
        Me.lblFileDownloadMessage.TabIndex = 4
        Me.lblFileDownloadMessage.Text = "After you've downloaded a file, a copy is kept for you in case the report is lost" & _
            " or damaged.  Setting this option will reduce the number of files in the list and" & _
            " show you only newer files."
        '
        'pnlReportPurging
        '
        Me.pnlReportPurging.Controls.Add(Me.lblRPRemove)
        Me.pnlReportPurging.Controls.Add(Me.cmbRPRemove)
        Me.pnlReportPurging.Controls.Add(Me.lblReportPurgeMessage)
        Me.pnlReportPurging.ForeColor = System.Drawing.Color.Black
        Me.pnlReportPurging.Location = New System.Drawing.Point(28, 128)
        Me.pnlReportPurging.Name = "pnlReportPurging"
        Me.pnlReportPurging.Size = New System.Drawing.Size(352, 90)
        Me.pnlReportPurging.TabIndex = 6
        '
        'lblRPRemove
        '
        Me.lblRPRemove.BackColor = System.Drawing.Color.Transparent
        Me.lblRPRemove.Location = New System.Drawing.Point(3, 62)
        Me.lblRPRemove.Name = "lblRPRemove"
        Me.lblRPRemove.Size = New System.Drawing.Size(133, 13)
        Me.lblRPRemove.TabIndex = 3
        Me.lblRPRemove.Text = "Remove Files Older Than:"
        '
        'cmbRPRemove
        '
        Me.cmbRPRemove.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRPRemove.FormattingEnabled = True
        Me.cmbRPRemove.Location = New System.Drawing.Point(142, 59)
        Me.cmbRPRemove.Name = "cmbRPRemove"
        Me.cmbRPRemove.Size = New System.Drawing.Size(152, 21)
        Me.cmbRPRemove.TabIndex = 2
        '
        'lblReportPurgeMessage
        '
        Me.lblReportPurgeMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblReportPurgeMessage.Location = New System.Drawing.Point(3, 6)
        Me.lblReportPurgeMessage.Name = "lblReportPurgeMessage"
        Me.lblReportPurgeMessage.Size = New System.Drawing.Size(337, 50)
        Me.lblReportPurgeMessage.TabIndex = 5
        Me.lblReportPurgeMessage.Text = "DO NOT USE THIS OPTION IF YOUR REPORT FOLDER CONTAINS ANY FILES THAT CANNOT BE MO" & _
            "VED." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The purged files are not deleted, but are moved into an archive folder" & _
            "." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(275, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 31)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.BackColor = System.Drawing.Color.Lime
        Me.btnSaveSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.ForeColor = System.Drawing.Color.Black
        Me.btnSaveSettings.Location = New System.Drawing.Point(28, 224)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(105, 31)
        Me.btnSaveSettings.TabIndex = 12
        Me.btnSaveSettings.Text = "Save"
        Me.btnSaveSettings.UseVisualStyleBackColor = False
        '
        'frmPurgeSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(405, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.lblFileDownloadMessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFDLabel)
        Me.Controls.Add(Me.cmbFileDownload)
        Me.Controls.Add(Me.pnlReportPurging)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPurgeSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Purge Settings"
        Me.pnlReportPurging.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbFileDownload As System.Windows.Forms.ComboBox
    Friend WithEvents lblFDLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblFileDownloadMessage As System.Windows.Forms.Label
    Friend WithEvents pnlReportPurging As System.Windows.Forms.Panel
    Friend WithEvents lblRPRemove As System.Windows.Forms.Label
    Friend WithEvents cmbRPRemove As System.Windows.Forms.ComboBox
    Friend WithEvents lblReportPurgeMessage As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
End Class
