<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnResetDownload = New System.Windows.Forms.Button()
        Me.lblDownloadLabel = New System.Windows.Forms.Label()
        Me.lstDownload = New System.Windows.Forms.ListBox()
        Me.lblUploadLabel = New System.Windows.Forms.Label()
        Me.lstUpload = New System.Windows.Forms.ListBox()
        Me.lblStatusLabel = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.mnuMedXpress = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAccountManagement = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemOptionAccountSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuItemOptionMCESubmitterOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemOptionMCESeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.PurgeOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemOptionPurgeSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuItemOptionConnectionSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReportsViewReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReportsSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReportsShowWarnings = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTechnicalSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemHelpSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAboutMedXPress = New System.Windows.Forms.ToolStripMenuItem()
        Me.splView = New System.Windows.Forms.SplitContainer()
        Me.ntiSystray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmsSystray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmiShowMedXpress = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmiSendFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmiGetReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmiExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrCheckFiles = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBadFiles = New System.Windows.Forms.Button()
        Me.btnAlertMessage = New System.Windows.Forms.Button()
        Me.btnReports = New System.Windows.Forms.Button()
        Me.btnViewSubmitters = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.SubmitterIssuesButton = New System.Windows.Forms.Button()
        Me.tmrRefreshAllow = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbAccounts = New System.Windows.Forms.ToolStripComboBox()
        Me.lblSRLabel = New System.Windows.Forms.Label()
        Me.lblSR = New System.Windows.Forms.Label()
        Me.mnuMedXpress.SuspendLayout()
        CType(Me.splView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splView.Panel1.SuspendLayout()
        Me.splView.Panel2.SuspendLayout()
        Me.splView.SuspendLayout()
        Me.cmsSystray.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnResetDownload
        '
        Me.btnResetDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResetDownload.BackColor = System.Drawing.Color.LemonChiffon
        Me.btnResetDownload.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetDownload.ForeColor = System.Drawing.Color.Black
        Me.btnResetDownload.Location = New System.Drawing.Point(594, 337)
        Me.btnResetDownload.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnResetDownload.Name = "btnResetDownload"
        Me.btnResetDownload.Size = New System.Drawing.Size(186, 41)
        Me.btnResetDownload.TabIndex = 28
        Me.btnResetDownload.Text = "Re-Download Old Files"
        Me.ToolTipMain.SetToolTip(Me.btnResetDownload, "Click to requeue files for download and processing.")
        Me.btnResetDownload.UseVisualStyleBackColor = False
        '
        'lblDownloadLabel
        '
        Me.lblDownloadLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblDownloadLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDownloadLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownloadLabel.ForeColor = System.Drawing.Color.Black
        Me.lblDownloadLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblDownloadLabel.Name = "lblDownloadLabel"
        Me.lblDownloadLabel.Size = New System.Drawing.Size(383, 16)
        Me.lblDownloadLabel.TabIndex = 38
        Me.lblDownloadLabel.Text = "Files Ready To Download:"
        '
        'lstDownload
        '
        Me.lstDownload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDownload.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstDownload.FormattingEnabled = True
        Me.lstDownload.Location = New System.Drawing.Point(0, 16)
        Me.lstDownload.Name = "lstDownload"
        Me.lstDownload.Size = New System.Drawing.Size(383, 189)
        Me.lstDownload.TabIndex = 30
        Me.ToolTipMain.SetToolTip(Me.lstDownload, "Shows Files to be downloaded." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Red Items Indicate an error or rejection.")
        '
        'lblUploadLabel
        '
        Me.lblUploadLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblUploadLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUploadLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUploadLabel.ForeColor = System.Drawing.Color.Black
        Me.lblUploadLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblUploadLabel.Name = "lblUploadLabel"
        Me.lblUploadLabel.Size = New System.Drawing.Size(381, 16)
        Me.lblUploadLabel.TabIndex = 37
        Me.lblUploadLabel.Text = "Files Ready To Upload:"
        '
        'lstUpload
        '
        Me.lstUpload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstUpload.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstUpload.FormattingEnabled = True
        Me.lstUpload.Location = New System.Drawing.Point(0, 16)
        Me.lstUpload.Name = "lstUpload"
        Me.lstUpload.Size = New System.Drawing.Size(381, 189)
        Me.lstUpload.TabIndex = 29
        Me.ToolTipMain.SetToolTip(Me.lstUpload, "Shows Items to be uploaded." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Red Items indicate a problem.")
        '
        'lblStatusLabel
        '
        Me.lblStatusLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblStatusLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusLabel.ForeColor = System.Drawing.Color.Black
        Me.lblStatusLabel.Location = New System.Drawing.Point(0, 54)
        Me.lblStatusLabel.Name = "lblStatusLabel"
        Me.lblStatusLabel.Size = New System.Drawing.Size(100, 13)
        Me.lblStatusLabel.TabIndex = 35
        Me.lblStatusLabel.Text = "Account Status:"
        Me.lblStatusLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(106, 54)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(191, 13)
        Me.lblStatus.TabIndex = 34
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Location = New System.Drawing.Point(594, 384)
        Me.btnClose.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnClose.MinimumSize = New System.Drawing.Size(75, 41)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(186, 41)
        Me.btnClose.TabIndex = 26
        Me.btnClose.Text = "Exit"
        Me.ToolTipMain.SetToolTip(Me.btnClose, "Click to exit MedXpress.")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Lime
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(12, 384)
        Me.btnOK.MinimumSize = New System.Drawing.Size(75, 27)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(191, 41)
        Me.btnOK.TabIndex = 27
        Me.ToolTipMain.SetToolTip(Me.btnOK, "Click to transmit files.")
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'mnuMedXpress
        '
        Me.mnuMedXpress.BackColor = System.Drawing.Color.Transparent
        Me.mnuMedXpress.BackgroundImage = CType(resources.GetObject("mnuMedXpress.BackgroundImage"), System.Drawing.Image)
        Me.mnuMedXpress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuOptions, Me.mnuReports, Me.HelpToolStripMenuItem})
        Me.mnuMedXpress.Location = New System.Drawing.Point(0, 0)
        Me.mnuMedXpress.Name = "mnuMedXpress"
        Me.mnuMedXpress.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.mnuMedXpress.Size = New System.Drawing.Size(792, 24)
        Me.mnuMedXpress.TabIndex = 39
        Me.mnuMedXpress.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAccountManagement, Me.ToolStripSeparator3, Me.mnuExit})
        Me.FileToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'mnuAccountManagement
        '
        Me.mnuAccountManagement.Name = "mnuAccountManagement"
        Me.mnuAccountManagement.Size = New System.Drawing.Size(193, 22)
        Me.mnuAccountManagement.Text = "Account Management"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(190, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(193, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuOptions
        '
        Me.mnuOptions.BackColor = System.Drawing.Color.Transparent
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettings, Me.SetupWizardToolStripMenuItem, Me.mnuItemOptionAccountSeparator, Me.mnuItemOptionMCESubmitterOptions, Me.mnuItemOptionMCESeparator, Me.PurgeOptionsToolStripMenuItem, Me.mnuItemOptionPurgeSeparator, Me.mnuItemOptionConnectionSettings})
        Me.mnuOptions.ForeColor = System.Drawing.Color.White
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuSettings
        '
        Me.mnuSettings.ForeColor = System.Drawing.Color.Black
        Me.mnuSettings.Image = CType(resources.GetObject("mnuSettings.Image"), System.Drawing.Image)
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(208, 22)
        Me.mnuSettings.Text = "Account &Settings..."
        '
        'SetupWizardToolStripMenuItem
        '
        Me.SetupWizardToolStripMenuItem.Name = "SetupWizardToolStripMenuItem"
        Me.SetupWizardToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.SetupWizardToolStripMenuItem.Text = "Setup &Wizard..."
        Me.SetupWizardToolStripMenuItem.Visible = False
        '
        'mnuItemOptionAccountSeparator
        '
        Me.mnuItemOptionAccountSeparator.Name = "mnuItemOptionAccountSeparator"
        Me.mnuItemOptionAccountSeparator.Size = New System.Drawing.Size(205, 6)
        '
        'mnuItemOptionMCESubmitterOptions
        '
        Me.mnuItemOptionMCESubmitterOptions.Name = "mnuItemOptionMCESubmitterOptions"
        Me.mnuItemOptionMCESubmitterOptions.Size = New System.Drawing.Size(208, 22)
        Me.mnuItemOptionMCESubmitterOptions.Text = "&MCE Submitter Options..."
        Me.mnuItemOptionMCESubmitterOptions.Visible = False
        '
        'mnuItemOptionMCESeparator
        '
        Me.mnuItemOptionMCESeparator.Name = "mnuItemOptionMCESeparator"
        Me.mnuItemOptionMCESeparator.Size = New System.Drawing.Size(205, 6)
        Me.mnuItemOptionMCESeparator.Visible = False
        '
        'PurgeOptionsToolStripMenuItem
        '
        Me.PurgeOptionsToolStripMenuItem.Name = "PurgeOptionsToolStripMenuItem"
        Me.PurgeOptionsToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.PurgeOptionsToolStripMenuItem.Text = "&Report Purge Options..."
        '
        'mnuItemOptionPurgeSeparator
        '
        Me.mnuItemOptionPurgeSeparator.Name = "mnuItemOptionPurgeSeparator"
        Me.mnuItemOptionPurgeSeparator.Size = New System.Drawing.Size(205, 6)
        '
        'mnuItemOptionConnectionSettings
        '
        Me.mnuItemOptionConnectionSettings.Name = "mnuItemOptionConnectionSettings"
        Me.mnuItemOptionConnectionSettings.Size = New System.Drawing.Size(208, 22)
        Me.mnuItemOptionConnectionSettings.Text = "&Connection Settings..."
        '
        'mnuReports
        '
        Me.mnuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReportsViewReports, Me.mnuReportsSeparator, Me.mnuReportsShowWarnings})
        Me.mnuReports.ForeColor = System.Drawing.Color.White
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Size = New System.Drawing.Size(59, 20)
        Me.mnuReports.Text = "&Reports"
        '
        'mnuReportsViewReports
        '
        Me.mnuReportsViewReports.Name = "mnuReportsViewReports"
        Me.mnuReportsViewReports.Size = New System.Drawing.Size(258, 22)
        Me.mnuReportsViewReports.Text = "&View Reports"
        '
        'mnuReportsSeparator
        '
        Me.mnuReportsSeparator.Name = "mnuReportsSeparator"
        Me.mnuReportsSeparator.Size = New System.Drawing.Size(255, 6)
        '
        'mnuReportsShowWarnings
        '
        Me.mnuReportsShowWarnings.Checked = True
        Me.mnuReportsShowWarnings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuReportsShowWarnings.Name = "mnuReportsShowWarnings"
        Me.mnuReportsShowWarnings.Size = New System.Drawing.Size(258, 22)
        Me.mnuReportsShowWarnings.Text = "Show 5010 Compatibility Warnings"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTechnicalSupport, Me.ToolStripMenuItem1, Me.mnuItemHelpSeparator, Me.mnuHelpAboutMedXPress})
        Me.HelpToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'mnuHelpTechnicalSupport
        '
        Me.mnuHelpTechnicalSupport.Name = "mnuHelpTechnicalSupport"
        Me.mnuHelpTechnicalSupport.Size = New System.Drawing.Size(180, 22)
        Me.mnuHelpTechnicalSupport.Text = "&Technical Support..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem1.Text = "Check For Updates"
        '
        'mnuItemHelpSeparator
        '
        Me.mnuItemHelpSeparator.Name = "mnuItemHelpSeparator"
        Me.mnuItemHelpSeparator.Size = New System.Drawing.Size(177, 6)
        '
        'mnuHelpAboutMedXPress
        '
        Me.mnuHelpAboutMedXPress.Image = CType(resources.GetObject("mnuHelpAboutMedXPress.Image"), System.Drawing.Image)
        Me.mnuHelpAboutMedXPress.Name = "mnuHelpAboutMedXPress"
        Me.mnuHelpAboutMedXPress.Size = New System.Drawing.Size(180, 22)
        Me.mnuHelpAboutMedXPress.Text = "&About MedXPress..."
        '
        'splView
        '
        Me.splView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.splView.BackColor = System.Drawing.Color.Transparent
        Me.splView.IsSplitterFixed = True
        Me.splView.Location = New System.Drawing.Point(12, 126)
        Me.splView.Name = "splView"
        '
        'splView.Panel1
        '
        Me.splView.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.splView.Panel1.Controls.Add(Me.lstUpload)
        Me.splView.Panel1.Controls.Add(Me.lblUploadLabel)
        '
        'splView.Panel2
        '
        Me.splView.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.splView.Panel2.Controls.Add(Me.lstDownload)
        Me.splView.Panel2.Controls.Add(Me.lblDownloadLabel)
        Me.splView.Size = New System.Drawing.Size(768, 205)
        Me.splView.SplitterDistance = 381
        Me.splView.TabIndex = 40
        '
        'ntiSystray
        '
        Me.ntiSystray.ContextMenuStrip = Me.cmsSystray
        Me.ntiSystray.Icon = CType(resources.GetObject("ntiSystray.Icon"), System.Drawing.Icon)
        '
        'cmsSystray
        '
        Me.cmsSystray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmiShowMedXpress, Me.ToolStripSeparator2, Me.cmiSendFiles, Me.cmiGetReports, Me.ToolStripSeparator1, Me.cmiExit})
        Me.cmsSystray.Name = "cmsSystray"
        Me.cmsSystray.Size = New System.Drawing.Size(165, 104)
        '
        'cmiShowMedXpress
        '
        Me.cmiShowMedXpress.Name = "cmiShowMedXpress"
        Me.cmiShowMedXpress.Size = New System.Drawing.Size(164, 22)
        Me.cmiShowMedXpress.Text = "Show &MedXpress"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(161, 6)
        '
        'cmiSendFiles
        '
        Me.cmiSendFiles.Name = "cmiSendFiles"
        Me.cmiSendFiles.Size = New System.Drawing.Size(164, 22)
        Me.cmiSendFiles.Text = "Send &Files"
        Me.cmiSendFiles.Visible = False
        '
        'cmiGetReports
        '
        Me.cmiGetReports.Name = "cmiGetReports"
        Me.cmiGetReports.Size = New System.Drawing.Size(164, 22)
        Me.cmiGetReports.Text = "Get &Reports"
        Me.cmiGetReports.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        Me.ToolStripSeparator1.Visible = False
        '
        'cmiExit
        '
        Me.cmiExit.Name = "cmiExit"
        Me.cmiExit.Size = New System.Drawing.Size(164, 22)
        Me.cmiExit.Text = "E&xit"
        '
        'tmrCheckFiles
        '
        Me.tmrCheckFiles.Interval = 10000
        '
        'btnBadFiles
        '
        Me.btnBadFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBadFiles.BackColor = System.Drawing.Color.White
        Me.btnBadFiles.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.btnBadFiles.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.btnBadFiles.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnBadFiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBadFiles.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBadFiles.ForeColor = System.Drawing.Color.Red
        Me.btnBadFiles.Location = New System.Drawing.Point(12, 337)
        Me.btnBadFiles.Name = "btnBadFiles"
        Me.btnBadFiles.Size = New System.Drawing.Size(379, 41)
        Me.btnBadFiles.TabIndex = 42
        Me.btnBadFiles.Tag = " "
        Me.btnBadFiles.Text = "Invalid Files Found - Red items will not be uploaded." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double click a re" & _
            "d item to view the problem with the file."
        Me.btnBadFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTipMain.SetToolTip(Me.btnBadFiles, "Click to view file that will not be sent.")
        Me.btnBadFiles.UseVisualStyleBackColor = False
        Me.btnBadFiles.Visible = False
        '
        'btnAlertMessage
        '
        Me.btnAlertMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAlertMessage.BackColor = System.Drawing.Color.White
        Me.btnAlertMessage.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.btnAlertMessage.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.btnAlertMessage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAlertMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAlertMessage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlertMessage.ForeColor = System.Drawing.Color.Red
        Me.btnAlertMessage.Location = New System.Drawing.Point(397, 54)
        Me.btnAlertMessage.Name = "btnAlertMessage"
        Me.btnAlertMessage.Size = New System.Drawing.Size(383, 42)
        Me.btnAlertMessage.TabIndex = 43
        Me.btnAlertMessage.Tag = " "
        Me.btnAlertMessage.Text = "Click here to View The Entire Message"
        Me.btnAlertMessage.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTipMain.SetToolTip(Me.btnAlertMessage, "Click to view file that will not be sent.")
        Me.btnAlertMessage.UseVisualStyleBackColor = False
        Me.btnAlertMessage.Visible = False
        '
        'btnReports
        '
        Me.btnReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReports.BackColor = System.Drawing.Color.PowderBlue
        Me.btnReports.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReports.ForeColor = System.Drawing.Color.Black
        Me.btnReports.Location = New System.Drawing.Point(397, 384)
        Me.btnReports.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnReports.Name = "btnReports"
        Me.btnReports.Size = New System.Drawing.Size(182, 41)
        Me.btnReports.TabIndex = 44
        Me.btnReports.Text = "View/Print My Reports"
        Me.ToolTipMain.SetToolTip(Me.btnReports, "Click to requeue files for download and processing.")
        Me.btnReports.UseVisualStyleBackColor = False
        '
        'btnViewSubmitters
        '
        Me.btnViewSubmitters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewSubmitters.BackColor = System.Drawing.Color.LightYellow
        Me.btnViewSubmitters.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewSubmitters.ForeColor = System.Drawing.Color.Black
        Me.btnViewSubmitters.Location = New System.Drawing.Point(397, 337)
        Me.btnViewSubmitters.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnViewSubmitters.Name = "btnViewSubmitters"
        Me.btnViewSubmitters.Size = New System.Drawing.Size(182, 41)
        Me.btnViewSubmitters.TabIndex = 45
        Me.btnViewSubmitters.Text = "View My Submitters"
        Me.ToolTipMain.SetToolTip(Me.btnViewSubmitters, "Click to requeue files for download and processing.")
        Me.btnViewSubmitters.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.Color.PowderBlue
        Me.btnRefresh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.ForeColor = System.Drawing.Color.Black
        Me.btnRefresh.Location = New System.Drawing.Point(211, 384)
        Me.btnRefresh.MaximumSize = New System.Drawing.Size(250, 41)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(182, 41)
        Me.btnRefresh.TabIndex = 46
        Me.btnRefresh.Text = "Refresh"
        Me.ToolTipMain.SetToolTip(Me.btnRefresh, "Click to requeue files for download and processing.")
        Me.btnRefresh.UseVisualStyleBackColor = False
        Me.btnRefresh.Visible = False
        '
        'SubmitterIssuesButton
        '
        Me.SubmitterIssuesButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubmitterIssuesButton.BackColor = System.Drawing.Color.White
        Me.SubmitterIssuesButton.FlatAppearance.BorderColor = System.Drawing.Color.Red
        Me.SubmitterIssuesButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.SubmitterIssuesButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubmitterIssuesButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SubmitterIssuesButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubmitterIssuesButton.ForeColor = System.Drawing.Color.Red
        Me.SubmitterIssuesButton.Location = New System.Drawing.Point(397, 100)
        Me.SubmitterIssuesButton.Name = "SubmitterIssuesButton"
        Me.SubmitterIssuesButton.Size = New System.Drawing.Size(383, 23)
        Me.SubmitterIssuesButton.TabIndex = 51
        Me.SubmitterIssuesButton.Tag = " "
        Me.SubmitterIssuesButton.Text = "One or more submitters are disabled! Click here for details."
        Me.SubmitterIssuesButton.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTipMain.SetToolTip(Me.SubmitterIssuesButton, "Click to view file that will not be sent.")
        Me.SubmitterIssuesButton.UseVisualStyleBackColor = False
        Me.SubmitterIssuesButton.Visible = False
        '
        'tmrRefreshAllow
        '
        Me.tmrRefreshAllow.Interval = 1000
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.tscmbAccounts})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(792, 25)
        Me.ToolStrip1.TabIndex = 48
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(90, 22)
        Me.ToolStripLabel1.Text = "Account Name:"
        '
        'tscmbAccounts
        '
        Me.tscmbAccounts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscmbAccounts.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.tscmbAccounts.ForeColor = System.Drawing.Color.Black
        Me.tscmbAccounts.Name = "tscmbAccounts"
        Me.tscmbAccounts.Size = New System.Drawing.Size(198, 25)
        '
        'lblSRLabel
        '
        Me.lblSRLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblSRLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSRLabel.ForeColor = System.Drawing.Color.Black
        Me.lblSRLabel.Location = New System.Drawing.Point(28, 70)
        Me.lblSRLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSRLabel.Name = "lblSRLabel"
        Me.lblSRLabel.Size = New System.Drawing.Size(144, 15)
        Me.lblSRLabel.TabIndex = 50
        Me.lblSRLabel.Text = "Specialty Registry:"
        Me.lblSRLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSRLabel.Visible = False
        '
        'lblSR
        '
        Me.lblSR.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.lblSR.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSR.ForeColor = System.Drawing.Color.Red
        Me.lblSR.Location = New System.Drawing.Point(25, 89)
        Me.lblSR.Name = "lblSR"
        Me.lblSR.Size = New System.Drawing.Size(366, 31)
        Me.lblSR.TabIndex = 49
        Me.lblSR.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(792, 437)
        Me.Controls.Add(Me.SubmitterIssuesButton)
        Me.Controls.Add(Me.lblSRLabel)
        Me.Controls.Add(Me.lblSR)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnViewSubmitters)
        Me.Controls.Add(Me.splView)
        Me.Controls.Add(Me.btnAlertMessage)
        Me.Controls.Add(Me.btnBadFiles)
        Me.Controls.Add(Me.btnReports)
        Me.Controls.Add(Me.btnResetDownload)
        Me.Controls.Add(Me.lblStatusLabel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.mnuMedXpress)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnClose)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMedXpress
        Me.MinimumSize = New System.Drawing.Size(800, 440)
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MedXPress"
        Me.mnuMedXpress.ResumeLayout(False)
        Me.mnuMedXpress.PerformLayout()
        Me.splView.Panel1.ResumeLayout(False)
        Me.splView.Panel2.ResumeLayout(False)
        CType(Me.splView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splView.ResumeLayout(False)
        Me.cmsSystray.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnResetDownload As System.Windows.Forms.Button
    Friend WithEvents lblDownloadLabel As System.Windows.Forms.Label
    Friend WithEvents lstDownload As System.Windows.Forms.ListBox
    Friend WithEvents lblUploadLabel As System.Windows.Forms.Label
    Friend WithEvents lstUpload As System.Windows.Forms.ListBox
    Friend WithEvents lblStatusLabel As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents mnuMedXpress As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAboutMedXPress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemHelpSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpTechnicalSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splView As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportsViewReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ntiSystray As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmsSystray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmiShowMedXpress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmiSendFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmiGetReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmiExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrCheckFiles As System.Windows.Forms.Timer
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents btnBadFiles As System.Windows.Forms.Button
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemOptionPurgeSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuItemOptionConnectionSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAlertMessage As System.Windows.Forms.Button
    Friend WithEvents mnuItemOptionMCESubmitterOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemOptionMCESeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetupWizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReports As System.Windows.Forms.Button
    Friend WithEvents mnuReportsSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReportsShowWarnings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewSubmitters As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents mnuAccountManagement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrRefreshAllow As System.Windows.Forms.Timer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbAccounts As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblSRLabel As System.Windows.Forms.Label
    Friend WithEvents lblSR As System.Windows.Forms.Label
    Friend WithEvents mnuItemOptionAccountSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmitterIssuesButton As System.Windows.Forms.Button
End Class
