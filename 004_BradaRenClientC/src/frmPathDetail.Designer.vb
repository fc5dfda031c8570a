<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPathDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPathDetail))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblFileNameFilter = New System.Windows.Forms.Label()
        Me.txtFileNameFilter = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutbound = New System.Windows.Forms.Button()
        Me.lblOutboundLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbSubmitters = New System.Windows.Forms.ComboBox()
        Me.btnAddToOutbound = New System.Windows.Forms.Button()
        Me.pnlReportsOuter = New System.Windows.Forms.Panel()
        Me.pnlReportsInner = New System.Windows.Forms.Panel()
        Me.btnAddToInbound = New System.Windows.Forms.Button()
        Me.btnBrowseInbound = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFolderLabel = New System.Windows.Forms.Label()
        Me.cmbFileType = New System.Windows.Forms.ComboBox()
        Me.lblReportPath = New System.Windows.Forms.Label()
        Me.lblOutbound = New System.Windows.Forms.Label()
        Me.pnlClaimsOuter = New System.Windows.Forms.Panel()
        Me.pnlClaimsInner = New System.Windows.Forms.Panel()
        Me.lblReportsLocations = New System.Windows.Forms.Label()
        Me.btnPCAceSetPaths = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlReportsOuter.SuspendLayout()
        Me.pnlClaimsOuter.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnSave, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.ForeColor = System.Drawing.Color.Black
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(656, 470)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSave.Location = New System.Drawing.Point(3, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(76, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Ca&ncel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblFileNameFilter
        '
        Me.lblFileNameFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileNameFilter.AutoSize = True
        Me.lblFileNameFilter.ForeColor = System.Drawing.Color.Black
        Me.lblFileNameFilter.Location = New System.Drawing.Point(556, 8)
        Me.lblFileNameFilter.Name = "lblFileNameFilter"
        Me.lblFileNameFilter.Size = New System.Drawing.Size(102, 13)
        Me.lblFileNameFilter.TabIndex = 24
        Me.lblFileNameFilter.Text = "Claim Filename Filter"
        '
        'txtFileNameFilter
        '
        Me.txtFileNameFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileNameFilter.ForeColor = System.Drawing.Color.Black
        Me.txtFileNameFilter.Location = New System.Drawing.Point(556, 23)
        Me.txtFileNameFilter.Name = "txtFileNameFilter"
        Me.txtFileNameFilter.Size = New System.Drawing.Size(146, 20)
        Me.txtFileNameFilter.TabIndex = 23
        Me.txtFileNameFilter.Text = "*.*"
        '
        'btnBrowseOutbound
        '
        Me.btnBrowseOutbound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseOutbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnBrowseOutbound.ForeColor = System.Drawing.Color.Black
        Me.btnBrowseOutbound.Location = New System.Drawing.Point(525, 23)
        Me.btnBrowseOutbound.Name = "btnBrowseOutbound"
        Me.btnBrowseOutbound.Size = New System.Drawing.Size(26, 21)
        Me.btnBrowseOutbound.TabIndex = 19
        Me.btnBrowseOutbound.Text = "..."
        Me.btnBrowseOutbound.UseVisualStyleBackColor = False
        '
        'lblOutboundLabel
        '
        Me.lblOutboundLabel.AutoSize = True
        Me.lblOutboundLabel.ForeColor = System.Drawing.Color.Black
        Me.lblOutboundLabel.Location = New System.Drawing.Point(12, 8)
        Me.lblOutboundLabel.Name = "lblOutboundLabel"
        Me.lblOutboundLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblOutboundLabel.TabIndex = 17
        Me.lblOutboundLabel.Text = "Claim File Locations"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Submitter Numbers:"
        '
        'cmbSubmitters
        '
        Me.cmbSubmitters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubmitters.ForeColor = System.Drawing.Color.Black
        Me.cmbSubmitters.FormattingEnabled = True
        Me.cmbSubmitters.Location = New System.Drawing.Point(12, 179)
        Me.cmbSubmitters.Name = "cmbSubmitters"
        Me.cmbSubmitters.Size = New System.Drawing.Size(273, 21)
        Me.cmbSubmitters.TabIndex = 27
        '
        'btnAddToOutbound
        '
        Me.btnAddToOutbound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddToOutbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAddToOutbound.ForeColor = System.Drawing.Color.Black
        Me.btnAddToOutbound.Location = New System.Drawing.Point(708, 23)
        Me.btnAddToOutbound.Name = "btnAddToOutbound"
        Me.btnAddToOutbound.Size = New System.Drawing.Size(95, 21)
        Me.btnAddToOutbound.TabIndex = 29
        Me.btnAddToOutbound.Text = "Add To List"
        Me.btnAddToOutbound.UseVisualStyleBackColor = False
        '
        'pnlReportsOuter
        '
        Me.pnlReportsOuter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlReportsOuter.AutoScroll = True
        Me.pnlReportsOuter.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.pnlReportsOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlReportsOuter.Controls.Add(Me.pnlReportsInner)
        Me.pnlReportsOuter.Location = New System.Drawing.Point(12, 246)
        Me.pnlReportsOuter.Name = "pnlReportsOuter"
        Me.pnlReportsOuter.Size = New System.Drawing.Size(794, 218)
        Me.pnlReportsOuter.TabIndex = 34
        '
        'pnlReportsInner
        '
        Me.pnlReportsInner.AutoSize = True
        Me.pnlReportsInner.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlReportsInner.BackColor = System.Drawing.Color.MediumAquamarine
        Me.pnlReportsInner.Location = New System.Drawing.Point(3, 3)
        Me.pnlReportsInner.Name = "pnlReportsInner"
        Me.pnlReportsInner.Size = New System.Drawing.Size(0, 0)
        Me.pnlReportsInner.TabIndex = 40
        '
        'btnAddToInbound
        '
        Me.btnAddToInbound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddToInbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAddToInbound.ForeColor = System.Drawing.Color.Black
        Me.btnAddToInbound.Location = New System.Drawing.Point(704, 219)
        Me.btnAddToInbound.Name = "btnAddToInbound"
        Me.btnAddToInbound.Size = New System.Drawing.Size(95, 22)
        Me.btnAddToInbound.TabIndex = 50
        Me.btnAddToInbound.Text = "Add To List"
        Me.btnAddToInbound.UseVisualStyleBackColor = False
        '
        'btnBrowseInbound
        '
        Me.btnBrowseInbound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseInbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnBrowseInbound.ForeColor = System.Drawing.Color.Black
        Me.btnBrowseInbound.Location = New System.Drawing.Point(672, 219)
        Me.btnBrowseInbound.Name = "btnBrowseInbound"
        Me.btnBrowseInbound.Size = New System.Drawing.Size(26, 22)
        Me.btnBrowseInbound.TabIndex = 49
        Me.btnBrowseInbound.Text = "..."
        Me.btnBrowseInbound.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Report Type:"
        '
        'lblFolderLabel
        '
        Me.lblFolderLabel.AutoSize = True
        Me.lblFolderLabel.ForeColor = System.Drawing.Color.Black
        Me.lblFolderLabel.Location = New System.Drawing.Point(288, 203)
        Me.lblFolderLabel.Name = "lblFolderLabel"
        Me.lblFolderLabel.Size = New System.Drawing.Size(39, 13)
        Me.lblFolderLabel.TabIndex = 47
        Me.lblFolderLabel.Text = "Folder:"
        '
        'cmbFileType
        '
        Me.cmbFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileType.ForeColor = System.Drawing.Color.Black
        Me.cmbFileType.FormattingEnabled = True
        Me.cmbFileType.Location = New System.Drawing.Point(15, 220)
        Me.cmbFileType.Name = "cmbFileType"
        Me.cmbFileType.Size = New System.Drawing.Size(270, 21)
        Me.cmbFileType.TabIndex = 51
        '
        'lblReportPath
        '
        Me.lblReportPath.BackColor = System.Drawing.Color.White
        Me.lblReportPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReportPath.Location = New System.Drawing.Point(291, 220)
        Me.lblReportPath.Name = "lblReportPath"
        Me.lblReportPath.Size = New System.Drawing.Size(375, 21)
        Me.lblReportPath.TabIndex = 52
        Me.lblReportPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOutbound
        '
        Me.lblOutbound.BackColor = System.Drawing.Color.White
        Me.lblOutbound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOutbound.Location = New System.Drawing.Point(12, 24)
        Me.lblOutbound.Name = "lblOutbound"
        Me.lblOutbound.Size = New System.Drawing.Size(507, 21)
        Me.lblOutbound.TabIndex = 53
        Me.lblOutbound.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlClaimsOuter
        '
        Me.pnlClaimsOuter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlClaimsOuter.AutoScroll = True
        Me.pnlClaimsOuter.AutoScrollMargin = New System.Drawing.Size(2, 2)
        Me.pnlClaimsOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlClaimsOuter.Controls.Add(Me.pnlClaimsInner)
        Me.pnlClaimsOuter.Location = New System.Drawing.Point(12, 50)
        Me.pnlClaimsOuter.Name = "pnlClaimsOuter"
        Me.pnlClaimsOuter.Size = New System.Drawing.Size(794, 89)
        Me.pnlClaimsOuter.TabIndex = 54
        '
        'pnlClaimsInner
        '
        Me.pnlClaimsInner.AutoSize = True
        Me.pnlClaimsInner.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlClaimsInner.BackColor = System.Drawing.Color.MediumAquamarine
        Me.pnlClaimsInner.Location = New System.Drawing.Point(3, 3)
        Me.pnlClaimsInner.Name = "pnlClaimsInner"
        Me.pnlClaimsInner.Size = New System.Drawing.Size(0, 0)
        Me.pnlClaimsInner.TabIndex = 40
        '
        'lblReportsLocations
        '
        Me.lblReportsLocations.AutoSize = True
        Me.lblReportsLocations.ForeColor = System.Drawing.Color.Black
        Me.lblReportsLocations.Location = New System.Drawing.Point(12, 144)
        Me.lblReportsLocations.Name = "lblReportsLocations"
        Me.lblReportsLocations.Size = New System.Drawing.Size(100, 13)
        Me.lblReportsLocations.TabIndex = 55
        Me.lblReportsLocations.Text = "Location of Reports"
        '
        'btnPCAceSetPaths
        '
        Me.btnPCAceSetPaths.Location = New System.Drawing.Point(292, 163)
        Me.btnPCAceSetPaths.Name = "btnPCAceSetPaths"
        Me.btnPCAceSetPaths.Size = New System.Drawing.Size(171, 37)
        Me.btnPCAceSetPaths.TabIndex = 56
        Me.btnPCAceSetPaths.Text = "Set my folders for all submitters to work with PC-Ace Pro 32"
        Me.btnPCAceSetPaths.UseVisualStyleBackColor = True
        Me.btnPCAceSetPaths.Visible = False
        '
        'frmPathDetail
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(814, 508)
        Me.Controls.Add(Me.btnPCAceSetPaths)
        Me.Controls.Add(Me.lblReportsLocations)
        Me.Controls.Add(Me.pnlClaimsOuter)
        Me.Controls.Add(Me.lblOutbound)
        Me.Controls.Add(Me.lblReportPath)
        Me.Controls.Add(Me.cmbFileType)
        Me.Controls.Add(Me.btnAddToInbound)
        Me.Controls.Add(Me.btnBrowseInbound)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFolderLabel)
        Me.Controls.Add(Me.pnlReportsOuter)
        Me.Controls.Add(Me.btnAddToOutbound)
        Me.Controls.Add(Me.cmbSubmitters)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFileNameFilter)
        Me.Controls.Add(Me.btnBrowseOutbound)
        Me.Controls.Add(Me.lblOutboundLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblFileNameFilter)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(351, 383)
        Me.Name = "frmPathDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Paths"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlReportsOuter.ResumeLayout(False)
        Me.pnlReportsOuter.PerformLayout()
        Me.pnlClaimsOuter.ResumeLayout(False)
        Me.pnlClaimsOuter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblFileNameFilter As Label
    Friend WithEvents txtFileNameFilter As TextBox
    Friend WithEvents btnBrowseOutbound As Button
    Friend WithEvents lblOutboundLabel As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbSubmitters As ComboBox
    Friend WithEvents btnAddToOutbound As Button
    Friend WithEvents pnlReportsOuter As Panel
    Friend WithEvents pnlReportsInner As Panel
    Friend WithEvents btnAddToInbound As Button
    Friend WithEvents btnBrowseInbound As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents lblFolderLabel As Label
    Friend WithEvents cmbFileType As ComboBox
    Friend WithEvents lblReportPath As Label
    Friend WithEvents lblOutbound As Label
    Friend WithEvents pnlClaimsOuter As Panel
    Friend WithEvents pnlClaimsInner As Panel
    Friend WithEvents lblReportsLocations As Label
    Friend WithEvents btnPCAceSetPaths As Button
End Class
