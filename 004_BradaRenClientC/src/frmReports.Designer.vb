<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Security.Permissions.FileIOPermission(Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Partial Class frmReports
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReports))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstAvailableFiles = New System.Windows.Forms.ListBox()
        Me.cmnFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAvailableFiles = New System.Windows.Forms.Label()
        Me.lstClaims = New System.Windows.Forms.ListBox()
        Me.lblClaimsLabel = New System.Windows.Forms.Label()
        Me.btnViewItem = New System.Windows.Forms.Button()
        Me.btnViewEntire = New System.Windows.Forms.Button()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ttClaimDate = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkOnlyRemits = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmnFiles.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 16)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstAvailableFiles)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAvailableFiles)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstClaims)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblClaimsLabel)
        Me.SplitContainer1.Size = New System.Drawing.Size(768, 306)
        Me.SplitContainer1.SplitterDistance = 467
        Me.SplitContainer1.TabIndex = 41
        '
        'lstAvailableFiles
        '
        Me.lstAvailableFiles.ContextMenuStrip = Me.cmnFiles
        Me.lstAvailableFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAvailableFiles.FormattingEnabled = True
        Me.lstAvailableFiles.Location = New System.Drawing.Point(0, 16)
        Me.lstAvailableFiles.Name = "lstAvailableFiles"
        Me.lstAvailableFiles.Size = New System.Drawing.Size(467, 290)
        Me.lstAvailableFiles.TabIndex = 29
        '
        'cmnFiles
        '
        Me.cmnFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnDelete})
        Me.cmnFiles.Name = "cmnFiles"
        Me.cmnFiles.Size = New System.Drawing.Size(185, 26)
        '
        'cmnDelete
        '
        Me.cmnDelete.Name = "cmnDelete"
        Me.cmnDelete.Size = New System.Drawing.Size(184, 22)
        Me.cmnDelete.Text = "&Delete Selected File..."
        '
        'lblAvailableFiles
        '
        Me.lblAvailableFiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblAvailableFiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAvailableFiles.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailableFiles.Location = New System.Drawing.Point(0, 0)
        Me.lblAvailableFiles.Name = "lblAvailableFiles"
        Me.lblAvailableFiles.Size = New System.Drawing.Size(467, 16)
        Me.lblAvailableFiles.TabIndex = 37
        Me.lblAvailableFiles.Text = "AVAILABLE_FILES"
        '
        'lstClaims
        '
        Me.lstClaims.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstClaims.FormattingEnabled = True
        Me.lstClaims.Location = New System.Drawing.Point(0, 16)
        Me.lstClaims.Name = "lstClaims"
        Me.lstClaims.Size = New System.Drawing.Size(297, 290)
        Me.lstClaims.TabIndex = 30
        '
        'lblClaimsLabel
        '
        Me.lblClaimsLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblClaimsLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblClaimsLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClaimsLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblClaimsLabel.Name = "lblClaimsLabel"
        Me.lblClaimsLabel.Size = New System.Drawing.Size(297, 16)
        Me.lblClaimsLabel.TabIndex = 38
        Me.lblClaimsLabel.Text = "CLAIMS_IN_FILE"
        '
        'btnViewItem
        '
        Me.btnViewItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewItem.BackColor = System.Drawing.Color.LemonChiffon
        Me.btnViewItem.Enabled = False
        Me.btnViewItem.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewItem.Location = New System.Drawing.Point(486, 364)
        Me.btnViewItem.Name = "btnViewItem"
        Me.btnViewItem.Size = New System.Drawing.Size(174, 41)
        Me.btnViewItem.TabIndex = 43
        Me.btnViewItem.Text = "View/Print Claim"
        Me.btnViewItem.UseVisualStyleBackColor = False
        '
        'btnViewEntire
        '
        Me.btnViewEntire.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnViewEntire.BackColor = System.Drawing.Color.LemonChiffon
        Me.btnViewEntire.Enabled = False
        Me.btnViewEntire.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewEntire.Location = New System.Drawing.Point(12, 361)
        Me.btnViewEntire.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnViewEntire.MinimumSize = New System.Drawing.Size(75, 41)
        Me.btnViewEntire.Name = "btnViewEntire"
        Me.btnViewEntire.Size = New System.Drawing.Size(210, 41)
        Me.btnViewEntire.TabIndex = 42
        Me.btnViewEntire.Text = "View/Print Entire Remittance"
        Me.btnViewEntire.UseVisualStyleBackColor = False
        '
        'lblSelected
        '
        Me.lblSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelected.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblSelected.Location = New System.Drawing.Point(12, 325)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(765, 33)
        Me.lblSelected.TabIndex = 44
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(666, 364)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(111, 41)
        Me.btnClose.TabIndex = 48
        Me.btnClose.Text = "Go Back"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'ttClaimDate
        '
        Me.ttClaimDate.IsBalloon = True
        '
        'chkOnlyRemits
        '
        Me.chkOnlyRemits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkOnlyRemits.AutoSize = True
        Me.chkOnlyRemits.Enabled = False
        Me.chkOnlyRemits.Location = New System.Drawing.Point(228, 383)
        Me.chkOnlyRemits.Name = "chkOnlyRemits"
        Me.chkOnlyRemits.Size = New System.Drawing.Size(158, 17)
        Me.chkOnlyRemits.TabIndex = 49
        Me.chkOnlyRemits.Text = "Only Show Remittance Files"
        Me.chkOnlyRemits.UseVisualStyleBackColor = True
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(792, 416)
        Me.Controls.Add(Me.chkOnlyRemits)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.btnViewEntire)
        Me.Controls.Add(Me.btnViewItem)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 443)
        Me.Name = "frmReports"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "View Reports"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmnFiles.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstAvailableFiles As System.Windows.Forms.ListBox
    Friend WithEvents lblAvailableFiles As System.Windows.Forms.Label
    Friend WithEvents lstClaims As System.Windows.Forms.ListBox
    Friend WithEvents lblClaimsLabel As System.Windows.Forms.Label
    Friend WithEvents btnViewItem As System.Windows.Forms.Button
    Friend WithEvents btnViewEntire As System.Windows.Forms.Button
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ttClaimDate As System.Windows.Forms.ToolTip
    Friend WithEvents chkOnlyRemits As System.Windows.Forms.CheckBox
    Friend WithEvents cmnFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnDelete As System.Windows.Forms.ToolStripMenuItem
End Class
