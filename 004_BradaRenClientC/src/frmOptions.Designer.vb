<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Security.Permissions.FileIOPermission(Global.System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.txtAuthorizationCode = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblPhoneNumber = New System.Windows.Forms.Label()
        Me.txtPhoneNumber = New System.Windows.Forms.TextBox()
        Me.lblAuthorization = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRecover = New System.Windows.Forms.Button()
        Me.fraRecover = New System.Windows.Forms.GroupBox()
        Me.fraBegin = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnShowRecoverAccount = New System.Windows.Forms.Button()
        Me.btnShowNewAccount = New System.Windows.Forms.Button()
        Me.btnFolderSettings = New System.Windows.Forms.Button()
        Me.lblOutboundLabel = New System.Windows.Forms.Label()
        Me.txtOutbound = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutbound = New System.Windows.Forms.Button()
        Me.lblInboundFiles = New System.Windows.Forms.Label()
        Me.txtInbound = New System.Windows.Forms.TextBox()
        Me.btnBrowseInbound = New System.Windows.Forms.Button()
        Me.chkImmediate = New System.Windows.Forms.CheckBox()
        Me.chkEnd = New System.Windows.Forms.CheckBox()
        Me.chkFileNameAppend = New System.Windows.Forms.CheckBox()
        Me.chkPrint = New System.Windows.Forms.CheckBox()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.chkKeepFile = New System.Windows.Forms.CheckBox()
        Me.chkStandby = New System.Windows.Forms.CheckBox()
        Me.chkDeleteFiles = New System.Windows.Forms.CheckBox()
        Me.btnProxy = New System.Windows.Forms.Button()
        Me.txtFileNameFilter = New System.Windows.Forms.TextBox()
        Me.lblFileNameFilter = New System.Windows.Forms.Label()
        Me.chkAdvancedFolderSettings = New System.Windows.Forms.CheckBox()
        Me.chkReallyKeepFileNames = New System.Windows.Forms.CheckBox()
        Me.chkShowExchange = New System.Windows.Forms.CheckBox()
        Me.fraSettings = New System.Windows.Forms.GroupBox()
        Me.chkAutoTransfer = New System.Windows.Forms.CheckBox()
        Me.chkSubFolders = New System.Windows.Forms.CheckBox()
        Me.cmbPurgeArchive = New System.Windows.Forms.ComboBox()
        Me.chkPurgeArchive = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraRecover.SuspendLayout()
        Me.fraBegin.SuspendLayout()
        Me.fraSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAuthorizationCode
        '
        Me.txtAuthorizationCode.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthorizationCode.Location = New System.Drawing.Point(6, 40)
        Me.txtAuthorizationCode.MaxLength = 20
        Me.txtAuthorizationCode.Name = "txtAuthorizationCode"
        Me.txtAuthorizationCode.Size = New System.Drawing.Size(152, 21)
        Me.txtAuthorizationCode.TabIndex = 1
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(296, 32)
        Me.lblMessage.TabIndex = 2
        '
        'lblPhoneNumber
        '
        Me.lblPhoneNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhoneNumber.Location = New System.Drawing.Point(6, 64)
        Me.lblPhoneNumber.Name = "lblPhoneNumber"
        Me.lblPhoneNumber.Size = New System.Drawing.Size(152, 21)
        Me.lblPhoneNumber.TabIndex = 3
        Me.lblPhoneNumber.Text = "Phone Number:"
        Me.lblPhoneNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhoneNumber
        '
        Me.txtPhoneNumber.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhoneNumber.Location = New System.Drawing.Point(6, 88)
        Me.txtPhoneNumber.MaxLength = 18
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        Me.txtPhoneNumber.Size = New System.Drawing.Size(155, 21)
        Me.txtPhoneNumber.TabIndex = 4
        '
        'lblAuthorization
        '
        Me.lblAuthorization.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorization.Location = New System.Drawing.Point(6, 16)
        Me.lblAuthorization.Name = "lblAuthorization"
        Me.lblAuthorization.Size = New System.Drawing.Size(157, 21)
        Me.lblAuthorization.TabIndex = 5
        Me.lblAuthorization.Text = "Authorization Code:"
        Me.lblAuthorization.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(197, 497)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 31)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnRecover
        '
        Me.btnRecover.BackColor = System.Drawing.Color.Lime
        Me.btnRecover.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRecover.Location = New System.Drawing.Point(185, 305)
        Me.btnRecover.Name = "btnRecover"
        Me.btnRecover.Size = New System.Drawing.Size(105, 42)
        Me.btnRecover.TabIndex = 7
        Me.btnRecover.Text = "Recover Account"
        Me.btnRecover.UseVisualStyleBackColor = False
        '
        'fraRecover
        '
        Me.fraRecover.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.fraRecover.Controls.Add(Me.lblAuthorization)
        Me.fraRecover.Controls.Add(Me.btnRecover)
        Me.fraRecover.Controls.Add(Me.lblPhoneNumber)
        Me.fraRecover.Controls.Add(Me.txtAuthorizationCode)
        Me.fraRecover.Controls.Add(Me.txtPhoneNumber)
        Me.fraRecover.Location = New System.Drawing.Point(12, 44)
        Me.fraRecover.Name = "fraRecover"
        Me.fraRecover.Size = New System.Drawing.Size(296, 353)
        Me.fraRecover.TabIndex = 9
        Me.fraRecover.TabStop = False
        Me.fraRecover.Visible = False
        '
        'fraBegin
        '
        Me.fraBegin.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.fraBegin.Controls.Add(Me.Label6)
        Me.fraBegin.Controls.Add(Me.btnShowRecoverAccount)
        Me.fraBegin.Controls.Add(Me.btnShowNewAccount)
        Me.fraBegin.Location = New System.Drawing.Point(12, 44)
        Me.fraBegin.Name = "fraBegin"
        Me.fraBegin.Size = New System.Drawing.Size(296, 353)
        Me.fraBegin.TabIndex = 11
        Me.fraBegin.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(26, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(241, 52)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "There are no account settings on this computer.  Please select one of the followi" & _
    "ng:"
        '
        'btnShowRecoverAccount
        '
        Me.btnShowRecoverAccount.BackColor = System.Drawing.Color.Lime
        Me.btnShowRecoverAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowRecoverAccount.Location = New System.Drawing.Point(28, 205)
        Me.btnShowRecoverAccount.Name = "btnShowRecoverAccount"
        Me.btnShowRecoverAccount.Size = New System.Drawing.Size(241, 51)
        Me.btnShowRecoverAccount.TabIndex = 1
        Me.btnShowRecoverAccount.Text = "I have already signed up for a MedXpress account on the website."
        Me.btnShowRecoverAccount.UseVisualStyleBackColor = False
        '
        'btnShowNewAccount
        '
        Me.btnShowNewAccount.BackColor = System.Drawing.Color.Yellow
        Me.btnShowNewAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowNewAccount.Location = New System.Drawing.Point(28, 110)
        Me.btnShowNewAccount.Name = "btnShowNewAccount"
        Me.btnShowNewAccount.Size = New System.Drawing.Size(241, 51)
        Me.btnShowNewAccount.TabIndex = 0
        Me.btnShowNewAccount.Text = "I don't have a MedXPress account yet, and I want to sign up now."
        Me.btnShowNewAccount.UseVisualStyleBackColor = False
        '
        'btnFolderSettings
        '
        Me.btnFolderSettings.BackColor = System.Drawing.Color.PowderBlue
        Me.btnFolderSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFolderSettings.Location = New System.Drawing.Point(50, 40)
        Me.btnFolderSettings.Name = "btnFolderSettings"
        Me.btnFolderSettings.Size = New System.Drawing.Size(196, 55)
        Me.btnFolderSettings.TabIndex = 18
        Me.btnFolderSettings.Text = "View Advanced Folder Settings"
        Me.btnFolderSettings.UseVisualStyleBackColor = False
        Me.btnFolderSettings.Visible = False
        '
        'lblOutboundLabel
        '
        Me.lblOutboundLabel.AutoSize = True
        Me.lblOutboundLabel.ForeColor = System.Drawing.Color.Black
        Me.lblOutboundLabel.Location = New System.Drawing.Point(6, 15)
        Me.lblOutboundLabel.Name = "lblOutboundLabel"
        Me.lblOutboundLabel.Size = New System.Drawing.Size(205, 13)
        Me.lblOutboundLabel.TabIndex = 0
        Me.lblOutboundLabel.Text = "Location of Outbound Files (Files to send):"
        '
        'txtOutbound
        '
        Me.txtOutbound.ForeColor = System.Drawing.Color.Black
        Me.txtOutbound.Location = New System.Drawing.Point(6, 31)
        Me.txtOutbound.Name = "txtOutbound"
        Me.txtOutbound.Size = New System.Drawing.Size(248, 20)
        Me.txtOutbound.TabIndex = 1
        '
        'btnBrowseOutbound
        '
        Me.btnBrowseOutbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnBrowseOutbound.Location = New System.Drawing.Point(260, 32)
        Me.btnBrowseOutbound.Name = "btnBrowseOutbound"
        Me.btnBrowseOutbound.Size = New System.Drawing.Size(29, 19)
        Me.btnBrowseOutbound.TabIndex = 2
        Me.btnBrowseOutbound.Text = "..."
        Me.btnBrowseOutbound.UseVisualStyleBackColor = False
        '
        'lblInboundFiles
        '
        Me.lblInboundFiles.AutoSize = True
        Me.lblInboundFiles.ForeColor = System.Drawing.Color.Black
        Me.lblInboundFiles.Location = New System.Drawing.Point(6, 82)
        Me.lblInboundFiles.Name = "lblInboundFiles"
        Me.lblInboundFiles.Size = New System.Drawing.Size(261, 13)
        Me.lblInboundFiles.TabIndex = 3
        Me.lblInboundFiles.Text = "Location of Inbound Files (Reports to Receive, if any):"
        '
        'txtInbound
        '
        Me.txtInbound.ForeColor = System.Drawing.Color.Black
        Me.txtInbound.Location = New System.Drawing.Point(6, 98)
        Me.txtInbound.Name = "txtInbound"
        Me.txtInbound.Size = New System.Drawing.Size(248, 20)
        Me.txtInbound.TabIndex = 4
        '
        'btnBrowseInbound
        '
        Me.btnBrowseInbound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnBrowseInbound.Location = New System.Drawing.Point(260, 99)
        Me.btnBrowseInbound.Name = "btnBrowseInbound"
        Me.btnBrowseInbound.Size = New System.Drawing.Size(29, 19)
        Me.btnBrowseInbound.TabIndex = 5
        Me.btnBrowseInbound.Text = "..."
        Me.btnBrowseInbound.UseVisualStyleBackColor = False
        '
        'chkImmediate
        '
        Me.chkImmediate.AutoSize = True
        Me.chkImmediate.ForeColor = System.Drawing.Color.Black
        Me.chkImmediate.Location = New System.Drawing.Point(6, 168)
        Me.chkImmediate.Name = "chkImmediate"
        Me.chkImmediate.Size = New System.Drawing.Size(232, 17)
        Me.chkImmediate.TabIndex = 6
        Me.chkImmediate.Text = "Send && Receive Immediately When Starting"
        Me.ToolTip1.SetToolTip(Me.chkImmediate, "This will cause the MedXpress program to immediately send and receive any files a" & _
        "fter the program loads.")
        Me.chkImmediate.UseVisualStyleBackColor = True
        '
        'chkEnd
        '
        Me.chkEnd.AutoSize = True
        Me.chkEnd.ForeColor = System.Drawing.Color.Black
        Me.chkEnd.Location = New System.Drawing.Point(6, 190)
        Me.chkEnd.Name = "chkEnd"
        Me.chkEnd.Size = New System.Drawing.Size(217, 17)
        Me.chkEnd.TabIndex = 7
        Me.chkEnd.Text = "End Program After Downloading Reports"
        Me.ToolTip1.SetToolTip(Me.chkEnd, "Turning on this option will immediately cause MedXpress to end immediately after " & _
        "downloading reports.")
        Me.chkEnd.UseVisualStyleBackColor = True
        '
        'chkFileNameAppend
        '
        Me.chkFileNameAppend.AutoSize = True
        Me.chkFileNameAppend.Enabled = False
        Me.chkFileNameAppend.ForeColor = System.Drawing.Color.Black
        Me.chkFileNameAppend.Location = New System.Drawing.Point(14, 322)
        Me.chkFileNameAppend.Name = "chkFileNameAppend"
        Me.chkFileNameAppend.Size = New System.Drawing.Size(168, 17)
        Me.chkFileNameAppend.TabIndex = 8
        Me.chkFileNameAppend.Text = "Append Carrier Code As Suffix"
        Me.ToolTip1.SetToolTip(Me.chkFileNameAppend, "This will add the medxpress carrier code number to the end of a file instead of th" & _
        "e beginning.")
        Me.chkFileNameAppend.UseVisualStyleBackColor = True
        '
        'chkPrint
        '
        Me.chkPrint.AutoSize = True
        Me.chkPrint.ForeColor = System.Drawing.Color.Black
        Me.chkPrint.Location = New System.Drawing.Point(6, 256)
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.Size = New System.Drawing.Size(219, 17)
        Me.chkPrint.TabIndex = 9
        Me.chkPrint.Text = "Automatically Print Rejected 999 Reports"
        Me.ToolTip1.SetToolTip(Me.chkPrint, "Turning this option on will automatically print any 999 file that contains one or" & _
        " more rejections immediately after it is downloaded.")
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.BackColor = System.Drawing.Color.Lime
        Me.btnSaveSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.ForeColor = System.Drawing.Color.Black
        Me.btnSaveSettings.Location = New System.Drawing.Point(185, 396)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(105, 45)
        Me.btnSaveSettings.TabIndex = 10
        Me.btnSaveSettings.Text = "Save"
        Me.btnSaveSettings.UseVisualStyleBackColor = False
        '
        'chkKeepFile
        '
        Me.chkKeepFile.AutoSize = True
        Me.chkKeepFile.ForeColor = System.Drawing.Color.Black
        Me.chkKeepFile.Location = New System.Drawing.Point(6, 300)
        Me.chkKeepFile.Name = "chkKeepFile"
        Me.chkKeepFile.Size = New System.Drawing.Size(226, 17)
        Me.chkKeepFile.TabIndex = 11
        Me.chkKeepFile.Text = "Append Carrier Code and  .txt To Filename"
        Me.ToolTip1.SetToolTip(Me.chkKeepFile, "This will add the MedXpress carrier code number to the beginning of every report f" & _
        "ilename and add "".txt"" extension to every report filename.")
        Me.chkKeepFile.UseVisualStyleBackColor = True
        '
        'chkStandby
        '
        Me.chkStandby.AutoSize = True
        Me.chkStandby.ForeColor = System.Drawing.Color.Black
        Me.chkStandby.Location = New System.Drawing.Point(6, 344)
        Me.chkStandby.Name = "chkStandby"
        Me.chkStandby.Size = New System.Drawing.Size(117, 17)
        Me.chkStandby.TabIndex = 12
        Me.chkStandby.Text = "Use Standby Mode"
        Me.ToolTip1.SetToolTip(Me.chkStandby, "MedXpress will no longer close by default.  Instead the application will minimize" & _
        " to a system tray icon.  This feature is automatically turned on if MX Connect i" & _
        "s enabled.")
        Me.chkStandby.UseVisualStyleBackColor = True
        '
        'chkDeleteFiles
        '
        Me.chkDeleteFiles.AutoSize = True
        Me.chkDeleteFiles.ForeColor = System.Drawing.Color.Black
        Me.chkDeleteFiles.Location = New System.Drawing.Point(6, 212)
        Me.chkDeleteFiles.Name = "chkDeleteFiles"
        Me.chkDeleteFiles.Size = New System.Drawing.Size(162, 17)
        Me.chkDeleteFiles.TabIndex = 13
        Me.chkDeleteFiles.Text = "Archive Files After Uploading"
        Me.ToolTip1.SetToolTip(Me.chkDeleteFiles, "Turning on this option will cause the MedXpress program to move files into a ""SE" & _
        "NT"" folder after sending.")
        Me.chkDeleteFiles.UseVisualStyleBackColor = True
        '
        'btnProxy
        '
        Me.btnProxy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnProxy.Location = New System.Drawing.Point(6, 396)
        Me.btnProxy.Name = "btnProxy"
        Me.btnProxy.Size = New System.Drawing.Size(112, 45)
        Me.btnProxy.TabIndex = 14
        Me.btnProxy.Text = "Connection Settings"
        Me.btnProxy.UseVisualStyleBackColor = False
        '
        'txtFileNameFilter
        '
        Me.txtFileNameFilter.ForeColor = System.Drawing.Color.Black
        Me.txtFileNameFilter.Location = New System.Drawing.Point(86, 57)
        Me.txtFileNameFilter.Name = "txtFileNameFilter"
        Me.txtFileNameFilter.Size = New System.Drawing.Size(168, 20)
        Me.txtFileNameFilter.TabIndex = 15
        Me.txtFileNameFilter.Text = "*.*"
        '
        'lblFileNameFilter
        '
        Me.lblFileNameFilter.AutoSize = True
        Me.lblFileNameFilter.ForeColor = System.Drawing.Color.Black
        Me.lblFileNameFilter.Location = New System.Drawing.Point(6, 60)
        Me.lblFileNameFilter.Name = "lblFileNameFilter"
        Me.lblFileNameFilter.Size = New System.Drawing.Size(74, 13)
        Me.lblFileNameFilter.TabIndex = 16
        Me.lblFileNameFilter.Text = "Filename Filter"
        '
        'chkAdvancedFolderSettings
        '
        Me.chkAdvancedFolderSettings.AutoSize = True
        Me.chkAdvancedFolderSettings.Location = New System.Drawing.Point(6, 124)
        Me.chkAdvancedFolderSettings.Name = "chkAdvancedFolderSettings"
        Me.chkAdvancedFolderSettings.Size = New System.Drawing.Size(170, 17)
        Me.chkAdvancedFolderSettings.TabIndex = 17
        Me.chkAdvancedFolderSettings.Text = "Use Advanced Folder Settings"
        Me.ToolTip1.SetToolTip(Me.chkAdvancedFolderSettings, "Turning on this option allows the user to set up more detail locations to manage " & _
        "files.  This is helpful if your billing software expects files to be sorted by ty" & _
        "pe or by submitter.")
        Me.chkAdvancedFolderSettings.UseVisualStyleBackColor = True
        '
        'chkReallyKeepFileNames
        '
        Me.chkReallyKeepFileNames.AutoSize = True
        Me.chkReallyKeepFileNames.ForeColor = System.Drawing.Color.Black
        Me.chkReallyKeepFileNames.Location = New System.Drawing.Point(6, 278)
        Me.chkReallyKeepFileNames.Name = "chkReallyKeepFileNames"
        Me.chkReallyKeepFileNames.Size = New System.Drawing.Size(208, 17)
        Me.chkReallyKeepFileNames.TabIndex = 19
        Me.chkReallyKeepFileNames.Text = "Keep Original File Names From Carriers"
        Me.ToolTip1.SetToolTip(Me.chkReallyKeepFileNames, "This option will attempt to rename the files to the original name supplied by the" & _
        " carrier if the information is available.")
        Me.chkReallyKeepFileNames.UseVisualStyleBackColor = True
        Me.chkReallyKeepFileNames.Visible = False
        '
        'chkShowExchange
        '
        Me.chkShowExchange.AutoSize = True
        Me.chkShowExchange.ForeColor = System.Drawing.Color.Black
        Me.chkShowExchange.Location = New System.Drawing.Point(21, 505)
        Me.chkShowExchange.Name = "chkShowExchange"
        Me.chkShowExchange.Size = New System.Drawing.Size(134, 17)
        Me.chkShowExchange.TabIndex = 20
        Me.chkShowExchange.Text = "Show Exchange Menu"
        Me.chkShowExchange.UseVisualStyleBackColor = True
        Me.chkShowExchange.Visible = False
        '
        'fraSettings
        '
        Me.fraSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.fraSettings.Controls.Add(Me.chkAutoTransfer)
        Me.fraSettings.Controls.Add(Me.chkSubFolders)
        Me.fraSettings.Controls.Add(Me.cmbPurgeArchive)
        Me.fraSettings.Controls.Add(Me.chkPurgeArchive)
        Me.fraSettings.Controls.Add(Me.chkReallyKeepFileNames)
        Me.fraSettings.Controls.Add(Me.chkAdvancedFolderSettings)
        Me.fraSettings.Controls.Add(Me.lblFileNameFilter)
        Me.fraSettings.Controls.Add(Me.txtFileNameFilter)
        Me.fraSettings.Controls.Add(Me.btnProxy)
        Me.fraSettings.Controls.Add(Me.chkDeleteFiles)
        Me.fraSettings.Controls.Add(Me.chkStandby)
        Me.fraSettings.Controls.Add(Me.chkKeepFile)
        Me.fraSettings.Controls.Add(Me.btnSaveSettings)
        Me.fraSettings.Controls.Add(Me.chkPrint)
        Me.fraSettings.Controls.Add(Me.chkFileNameAppend)
        Me.fraSettings.Controls.Add(Me.chkEnd)
        Me.fraSettings.Controls.Add(Me.chkImmediate)
        Me.fraSettings.Controls.Add(Me.btnBrowseInbound)
        Me.fraSettings.Controls.Add(Me.txtInbound)
        Me.fraSettings.Controls.Add(Me.lblInboundFiles)
        Me.fraSettings.Controls.Add(Me.btnBrowseOutbound)
        Me.fraSettings.Controls.Add(Me.txtOutbound)
        Me.fraSettings.Controls.Add(Me.lblOutboundLabel)
        Me.fraSettings.Controls.Add(Me.btnFolderSettings)
        Me.fraSettings.Location = New System.Drawing.Point(12, 44)
        Me.fraSettings.Name = "fraSettings"
        Me.fraSettings.Size = New System.Drawing.Size(296, 447)
        Me.fraSettings.TabIndex = 11
        Me.fraSettings.TabStop = False
        Me.fraSettings.Visible = False
        '
        'chkAutoTransfer
        '
        Me.chkAutoTransfer.AutoSize = True
        Me.chkAutoTransfer.ForeColor = System.Drawing.Color.Black
        Me.chkAutoTransfer.Location = New System.Drawing.Point(14, 367)
        Me.chkAutoTransfer.Name = "chkAutoTransfer"
        Me.chkAutoTransfer.Size = New System.Drawing.Size(215, 17)
        Me.chkAutoTransfer.TabIndex = 24
        Me.chkAutoTransfer.Text = "Automatically transfer files every 15 mins"
        Me.ToolTip1.SetToolTip(Me.chkAutoTransfer, "When the MedXpress client is running in Standby mode (minimized to tray icon), it" & _
        " will automatically send and receive any files every 15 minutes.  This feature is" & _
        " always on if MX Connect is enabled.")
        Me.chkAutoTransfer.UseVisualStyleBackColor = True
        '
        'chkSubFolders
        '
        Me.chkSubFolders.AutoSize = True
        Me.chkSubFolders.Location = New System.Drawing.Point(6, 146)
        Me.chkSubFolders.Name = "chkSubFolders"
        Me.chkSubFolders.Size = New System.Drawing.Size(120, 17)
        Me.chkSubFolders.TabIndex = 23
        Me.chkSubFolders.Text = "Include Sub-Folders"
        Me.ToolTip1.SetToolTip(Me.chkSubFolders, "Turning on this option will enabled MedXpress to look in sub-folders of the speci" & _
        "fied ""Location of Outbound Files"" when searching for files to send")
        Me.chkSubFolders.UseVisualStyleBackColor = True
        '
        'cmbPurgeArchive
        '
        Me.cmbPurgeArchive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPurgeArchive.ForeColor = System.Drawing.Color.Black
        Me.cmbPurgeArchive.FormattingEnabled = True
        Me.cmbPurgeArchive.Location = New System.Drawing.Point(137, 232)
        Me.cmbPurgeArchive.Name = "cmbPurgeArchive"
        Me.cmbPurgeArchive.Size = New System.Drawing.Size(152, 21)
        Me.cmbPurgeArchive.TabIndex = 22
        '
        'chkPurgeArchive
        '
        Me.chkPurgeArchive.AutoSize = True
        Me.chkPurgeArchive.Enabled = False
        Me.chkPurgeArchive.ForeColor = System.Drawing.Color.Black
        Me.chkPurgeArchive.Location = New System.Drawing.Point(14, 234)
        Me.chkPurgeArchive.Name = "chkPurgeArchive"
        Me.chkPurgeArchive.Size = New System.Drawing.Size(126, 17)
        Me.chkPurgeArchive.TabIndex = 21
        Me.chkPurgeArchive.Text = "Purge Archived Files:"
        Me.ToolTip1.SetToolTip(Me.chkPurgeArchive, "This option enabled purging of old file sent and received from MedXpress.")
        Me.chkPurgeArchive.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(320, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.fraSettings)
        Me.Controls.Add(Me.fraRecover)
        Me.Controls.Add(Me.chkShowExchange)
        Me.Controls.Add(Me.fraBegin)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MedXpress Account Options"
        Me.fraRecover.ResumeLayout(False)
        Me.fraRecover.PerformLayout()
        Me.fraBegin.ResumeLayout(False)
        Me.fraSettings.ResumeLayout(False)
        Me.fraSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAuthorizationCode As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblAuthorization As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRecover As System.Windows.Forms.Button
    Friend WithEvents fraRecover As System.Windows.Forms.GroupBox
    Friend WithEvents fraBegin As System.Windows.Forms.GroupBox
    Friend WithEvents btnShowNewAccount As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnShowRecoverAccount As System.Windows.Forms.Button
    Friend WithEvents btnFolderSettings As System.Windows.Forms.Button
    Friend WithEvents lblOutboundLabel As System.Windows.Forms.Label
    Friend WithEvents txtOutbound As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutbound As System.Windows.Forms.Button
    Friend WithEvents lblInboundFiles As System.Windows.Forms.Label
    Friend WithEvents txtInbound As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseInbound As System.Windows.Forms.Button
    Friend WithEvents chkImmediate As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkFileNameAppend As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents chkKeepFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkStandby As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteFiles As System.Windows.Forms.CheckBox
    Friend WithEvents btnProxy As System.Windows.Forms.Button
    Friend WithEvents txtFileNameFilter As System.Windows.Forms.TextBox
    Friend WithEvents lblFileNameFilter As System.Windows.Forms.Label
    Friend WithEvents chkAdvancedFolderSettings As System.Windows.Forms.CheckBox
    Friend WithEvents chkReallyKeepFileNames As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowExchange As System.Windows.Forms.CheckBox
    Friend WithEvents fraSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkPurgeArchive As System.Windows.Forms.CheckBox
    Friend WithEvents cmbPurgeArchive As System.Windows.Forms.ComboBox
    Friend WithEvents chkSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoTransfer As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
