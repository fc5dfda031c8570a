' Shows and edits the client's options: Load copies the shared Settings object into the controls,
' and the save button checks the two folder paths, optionally creates them, writes every control
' back into Settings and persists it with Settings.Save. The form's DialogResult tells the caller
' what happened: OK after a save, Yes after account recovery input or a successful setup wizard,
' and Cancel otherwise. The two browse buttons run an OpenFileDialog on a separate STA thread and
' pass the folder back through a ThreadStateWrapper. Advanced folder settings swap the simple path
' controls for a button that opens frmPathDetail, which either saves or reloads g_psPathSettings.
Imports BradaRen.ClientC.common
Imports System.IO
Imports System.Text
Imports System.Threading

Public Class frmOptions

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Assigning DialogResult on a modal form closes it, so the caller sees Cancel and nothing
        ' is written to Settings.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnRecover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecover.Click

        ' Both fields are checked only by length, exactly 10 characters each; the first field that
        ' fails gets focus and the dialog stays open, and Yes is returned only when both pass.
        If txtAuthorizationCode.Text.Length <> 10 Then
            frmFLMsgBox.FLMsgBox("Invalid Authorization Code:  Please contact MedXpress Software Support to Recover your Account", "MedXpress", "OK", True, False)
            txtAuthorizationCode.Focus()
        ElseIf txtPhoneNumber.Text.Length <> 10 Then
            frmFLMsgBox.FLMsgBox("Invalid KeyCode:  Please contact MedXpress Software Support to Recover your Account", "MedXpress", "OK", True, False)
            txtPhoneNumber.Focus()
        Else
            DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
    End Sub

    Private Sub btnShowNewAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowNewAccount.Click
        Try
            ' Starting a URL hands it to the shell's default handler; if that throws, the code
            ' retries with a named browser executable, and if that also throws the handler returns
            ' without a message.
            Process.Start("https://signup.example/Client/MedXpressSignUp.aspx")
        Catch ex As Exception
            Try
                Process.Start("IExplore.exe", "https://signup.example/Client/MedXpressSignUp.aspx")
            Catch vex As Exception

            End Try
        End Try
    End Sub

    Private Sub btnShowRecoverAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowRecoverAccount.Click
        Using osw As New frmSetupWizard
            ' The wizard's result becomes this form's DialogResult, and any value other than None
            ' closes this dialog. On Yes its account becomes the current one, which ManageAccount
            ' checks next.
            DialogResult = osw.ShowDialog()
            If DialogResult = Windows.Forms.DialogResult.Yes Then ALMEDOR.Settings = osw.Settings
        End Using

    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click


        ' A trailing backslash is added first so the checks below also catch the folder itself and
        ' an empty box. For example "c:\windows" becomes "c:\windows\", which upper-cased starts
        ' with "C:\WINDOWS\", and an empty entry becomes "\".
        If Not Trim(txtOutbound.Text).EndsWith("\") Then
            txtOutbound.Text = Trim(txtOutbound.Text) & "\"
        End If
        If Not Trim(txtInbound.Text).EndsWith("\") Then
            txtInbound.Text = Trim(txtInbound.Text) & "\"
        End If

        ' The comparison is case-insensitive because both sides are upper-cased. A reports path
        ' under ALMEDOR.APP_PATH is rejected as well.
        If Trim(txtInbound.Text.ToUpper) = "C:\" _
                       OrElse Trim(txtInbound.Text) = "\" _
                       OrElse Trim(txtInbound.Text.ToUpper).StartsWith("C:\WINDOWS\") _
                       OrElse Trim(txtInbound.Text.ToUpper).StartsWith("C:\WINNT\") _
                       OrElse Trim(txtInbound.Text.ToUpper).StartsWith(ALMEDOR.APP_PATH.ToUpper) _
                       Then
            frmFLMsgBox.FLMsgBox("The reports directory can not be the root of your C Drive or in a system folder.(" _
                                 & Trim(txtInbound.Text) & ")." _
                                 , "Invalid Reports Path", "&OK", True, False)
            Exit Sub
        End If

        ' The claims path gets the same checks; the reports path is tested first, so one click
        ' reports at most one rejected path.
        If Trim(txtOutbound.Text.ToUpper) = "C:\" _
                       OrElse Trim(txtOutbound.Text) = "\" _
                       OrElse Trim(txtOutbound.Text.ToUpper).StartsWith("C:\WINDOWS\") _
                       OrElse Trim(txtOutbound.Text.ToUpper).StartsWith("C:\WINNT\") _
                       OrElse Trim(txtOutbound.Text.ToUpper).StartsWith(ALMEDOR.APP_PATH.ToUpper) _
                       Then
            frmFLMsgBox.FLMsgBox("The claims directory can not be the root of your C Drive or in a system folder.(" _
                                 & Trim(txtOutbound.Text) & ")." _
                                 , "Invalid Reports Path", "&OK", True, False)
            Exit Sub
        End If

        ' The claims folder is handled before the reports folder, so it may already have been
        ' created when a later step exits. Declining creation or a failed create leaves the dialog
        ' open with nothing saved.
        If Not Directory.Exists(Trim(txtOutbound.Text)) Then
            ' The code treats a result of 1 as the first button, Yes.
            If frmFLMsgBox.FLMsgBox("The directory '" & Trim(txtOutbound.Text) & "' does not " _
            & "exist.  Do you want to create it now?", "Create Outbound Directory?", "&Yes|&No", True, False) = 1 Then
                Try
                    Directory.CreateDirectory(Trim(txtOutbound.Text))
                Catch ex As Exception
                    frmFLMsgBox.FLMsgBox("The directory '" & Trim(txtOutbound.Text) & "' could not be created. " & ex.Message, "MedXpress", "OK", True, False)
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If

        If Not Directory.Exists(Trim(txtInbound.Text)) Then
            If frmFLMsgBox.FLMsgBox("The directory '" & Trim(txtInbound.Text) & "' does not " _
            & "exist.  Do you want to create it now?", "Create Outbound Directory?", "&Yes|&No", True, False) = 1 Then
                Try
                    Directory.CreateDirectory(Trim(txtInbound.Text))
                Catch ex As Exception
                    frmFLMsgBox.FLMsgBox("The directory '" & Trim(txtInbound.Text) & "' could not be created. " & ex.Message, "MedXpress", "OK", True, False)
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If

        ' Settings are only changed once every check above has passed; they reach storage only
        ' through Settings.Save below.
        Settings.UseAdvancedFolderSettings = chkAdvancedFolderSettings.Checked
        Settings.IncludeSubFolders = chkSubFolders.Checked

        ' Stored paths keep the trailing backslash added above. An empty filter is stored as
        ' "*.*".
        Settings.ClaimsPath = txtOutbound.Text.Trim()
        If txtFileNameFilter.Text.Trim() <> "" Then
            Settings.ClaimFileNameFilter = txtFileNameFilter.Text.Trim()
        Else
            Settings.ClaimFileNameFilter = "*.*"
        End If

        Settings.ReportsPath = txtInbound.Text.Trim()
        Settings.EndWhenDone = chkEnd.Checked
        Settings.StartImmediately = chkImmediate.Checked
        Settings.Print999Rejections = chkPrint.Checked
        Settings.AppendCarrierAsSuffix = chkFileNameAppend.Checked

        'This setting got reversed after the other settings were tested and loved.  Be careful.
        Settings.PreFixCarrierCodeAndTxt = chkKeepFile.Checked
        Settings.KeepOriginalFileName = Not chkKeepFile.Checked

        Settings.StandByOnClose = chkStandby.Checked
        Settings.AutoTransfer = chkAutoTransfer.Checked

        Settings.DeleteFiles = chkDeleteFiles.Checked
        ' -1 stands for no purge and matches the "Don't Delete" item that Load adds. With deletion
        ' on, purge on and "1 Week" chosen, PurgeArchiveTime becomes 7; with deletion off it is
        ' always -1.
        If Settings.DeleteFiles Then
            Settings.PurgeArchive = chkPurgeArchive.Checked
            If Settings.PurgeArchive Then
                ' The combo only ever holds FileListItem entries, and Load always selects one, so
                ' the cast has an item to read.
                Settings.PurgeArchiveTime = DirectCast(cmbPurgeArchive.SelectedItem, FileListItem).Value
            Else
                Settings.PurgeArchiveTime = -1
            End If

        Else
            Settings.PurgeArchive = False
            Settings.PurgeArchiveTime = -1
        End If


        ' The stored value can be True only when ExchangeExists returns True, whatever the
        ' checkbox says.
        Settings.ShowExchange = Settings.ExchangeExists() AndAlso chkShowExchange.Checked

        Settings.Save()

        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub


    Private Sub btnBrowseOutbound_Click(sender As Object, e As EventArgs) Handles btnBrowseOutbound.Click
        ' OpenFileDialog is shown on a new thread set to STA. The handler starts it and joins it,
        ' so the click blocks until the dialog closes.
        Const ApartmentState As ApartmentState = System.Threading.ApartmentState.STA

        Dim OBrowse As ParameterizedThreadStart =
            Sub(obj)
                ' The wrapper carries the current text box value in and the chosen folder back
                ' out; it is read again after Join.
                Dim strPath As StringBuilder = DirectCast(DirectCast(obj, ThreadStateWrapper).Value, StringBuilder)
                Dim sfdDialog As New OpenFileDialog
                ' CheckFileExists is off, so the user can accept the placeholder name set below,
                ' and the dialog is used to pick a folder rather than a file.
                sfdDialog.CheckPathExists = False
                sfdDialog.ReadOnlyChecked = True
                sfdDialog.CheckFileExists = False


                ' If the box is blank or names a missing folder, the dialog opens on the Desktop.
                If Trim(strPath.ToString) = "" OrElse
                    Not Directory.Exists(strPath.ToString) Then
                    sfdDialog.InitialDirectory =
                        System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Else
                    sfdDialog.InitialDirectory = strPath.ToString
                End If
                sfdDialog.Filter = "*.*|*.*"
                sfdDialog.FileName = "Claim Files Location"
                sfdDialog.Title = "Browse to the directory that will contain your claim files."
                sfdDialog.FilterIndex = 2
                Dim bw As DialogResult = sfdDialog.ShowDialog()
                Dim sIndex As Integer
                If bw = DialogResult.OK Then
                    strPath = New StringBuilder(sfdDialog.FileName)
                    ' InStrRev gives the 1-based position of the last backslash, which is also the
                    ' 0-based index just after it. For "C:\Claims\Claim Files Location" it returns
                    ' 10, and Remove(10, …) leaves "C:\Claims\" with its trailing backslash.
                    sIndex = InStrRev(strPath.ToString, "\")
                    If sIndex > 0 Then
                        DirectCast(obj, ThreadStateWrapper).Value = strPath.Remove(sIndex, strPath.Length - sIndex)
                    Else
                        DirectCast(obj, ThreadStateWrapper).Value = strPath
                    End If

                End If
            End Sub

        Dim sMsg As New ThreadStateWrapper(New StringBuilder(txtOutbound.Text))
        Dim _thread As New System.Threading.Thread(OBrowse)
        _thread.SetApartmentState(ApartmentState)
        _thread.Start(sMsg)
        _thread.Join()
        ' On Cancel the wrapper still holds the original text, so the box gets its old value back.
        txtOutbound.Text = DirectCast(sMsg.Value, StringBuilder).ToString
    End Sub

    Private Sub btnBrowseInbound_Click(sender As Object, e As EventArgs) Handles btnBrowseInbound.Click
        Const ApartmentState As ApartmentState = System.Threading.ApartmentState.STA

        Dim IBrowse As ParameterizedThreadStart =
            Sub(obj)
                Dim strPath As StringBuilder = DirectCast(DirectCast(obj, ThreadStateWrapper).Value, StringBuilder)
                Dim sfdDialog As New OpenFileDialog
                sfdDialog.CheckPathExists = False
                sfdDialog.ReadOnlyChecked = True
                sfdDialog.CheckFileExists = False


                If Trim(strPath.ToString) = "" OrElse
                    Not Directory.Exists(strPath.ToString) Then
                    sfdDialog.InitialDirectory =
                        System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Else
                    sfdDialog.InitialDirectory = strPath.ToString
                End If
                sfdDialog.Filter = "*.*|*.*"
                sfdDialog.FileName = "Report Files Location"
                sfdDialog.Title = "Browse to the directory that will contain your report files."
                sfdDialog.FilterIndex = 2
                Dim bw As DialogResult = sfdDialog.ShowDialog()
                Dim sIndex As Integer
                If bw = DialogResult.OK Then
                    strPath = New StringBuilder(sfdDialog.FileName)
                    sIndex = InStrRev(strPath.ToString, "\")
                    If sIndex > 0 Then
                        DirectCast(obj, ThreadStateWrapper).Value = strPath.Remove(sIndex, strPath.Length - sIndex)
                    Else
                        DirectCast(obj, ThreadStateWrapper).Value = strPath
                    End If

                Else
                    ' On Cancel the inbound version returns an empty builder instead, and the
                    ' check after Join then leaves the box untouched.
                    DirectCast(obj, ThreadStateWrapper).Value = New StringBuilder()
                End If
            End Sub

        Dim sMsg As New ThreadStateWrapper(New StringBuilder(txtInbound.Text))
        Dim _thread As New System.Threading.Thread(IBrowse)
        _thread.SetApartmentState(ApartmentState)
        _thread.Start(sMsg)
        _thread.Join()
        If DirectCast(sMsg.Value, StringBuilder).Length > 0 Then
            txtInbound.Text = DirectCast(sMsg.Value, StringBuilder).ToString
        End If
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Item values are days; -1 means no purge and is what the save path stores when purging is
        ' off.
        cmbPurgeArchive.Items.Add(New FileListItem("Don't Delete", -1))
        cmbPurgeArchive.Items.Add(New FileListItem("1 Day", 1))
        cmbPurgeArchive.Items.Add(New FileListItem("1 Week", 7))
        cmbPurgeArchive.Items.Add(New FileListItem("1 Month", 31))
        cmbPurgeArchive.Items.Add(New FileListItem("3 Months", 92))
        cmbPurgeArchive.Items.Add(New FileListItem("6 Months", 183))
        cmbPurgeArchive.Items.Add(New FileListItem("1 Year", 365))

        lblMessage.Text = "Contact Support For Instructions. " & vbCrLf & "Telephone: (555) 010 - 0100"

        chkEnd.Checked = Settings.EndWhenDone
        chkImmediate.Checked = Settings.StartImmediately
        chkPrint.Checked = Settings.Print999Rejections
        chkKeepFile.Checked = Settings.PreFixCarrierCodeAndTxt
        chkFileNameAppend.Enabled = chkKeepFile.Checked
        chkFileNameAppend.Checked = Settings.AppendCarrierAsSuffix
        chkStandby.Checked = Settings.StandByOnClose
        ' Auto transfer shows as checked only when standby on close is also set.
        chkAutoTransfer.Checked = Settings.AutoTransfer And Settings.StandByOnClose
        chkDeleteFiles.Checked = Settings.DeleteFiles

        cmbPurgeArchive.SelectedIndex = 0

        If Settings.DeleteFiles Then
            chkPurgeArchive.Enabled = True
            chkPurgeArchive.Checked = Settings.PurgeArchive
            cmbPurgeArchive.Enabled = True
        Else
            chkPurgeArchive.Enabled = False
            cmbPurgeArchive.Enabled = False
            ' This writes -1 into the in-memory Settings so that the lookup below selects "Don't
            ' Delete".
            Settings.PurgeArchiveTime = -1
        End If

        Dim nPurgeArchiveTime As Integer = Settings.PurgeArchiveTime
        ' Selects the item whose day count equals the stored value. For example 31 selects "1
        ' Month" at index 3; a value with no match leaves index 0.
        For i As Integer = 0 To cmbPurgeArchive.Items.Count - 1
            If DirectCast(cmbPurgeArchive.Items(i), FileListItem).Value = nPurgeArchiveTime Then
                cmbPurgeArchive.SelectedIndex = i
                Exit For
            End If
        Next

        chkAdvancedFolderSettings.Checked = Settings.UseAdvancedFolderSettings
        chkSubFolders.Checked = Settings.IncludeSubFolders

        ' Reports is set before claims, so the claims box's TextChanged handler compares the two
        ' and clears the claims path if both saved paths are equal.
        txtInbound.Text = Settings.ReportsPath
        txtOutbound.Text = Settings.ClaimsPath

        txtFileNameFilter.Text = Settings.ClaimFileNameFilter
    End Sub

    Private Sub txtOutbound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutbound.TextChanged
        ' Runs on every edit and compares the untrimmed text case-sensitively. Clearing the box
        ' raises this event again, but empty text passes the length check.
        If Trim(txtOutbound.Text).Length > 0 _
           AndAlso txtOutbound.Text = txtInbound.Text Then
            txtOutbound.Text = ""
            frmFLMsgBox.FLMsgBox("Claims Path cannot be the same as Reports path", "MedXpress", "OK", True, False)
        End If
    End Sub

    Private Sub txtInbound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInbound.TextChanged
        If Trim(txtInbound.Text).Length > 0 _
           AndAlso txtInbound.Text = txtOutbound.Text Then
            txtInbound.Text = ""
            frmFLMsgBox.FLMsgBox("Reports Path cannot be the same as the Claims path.", "MedXpress", "OK", True, False)
        End If
    End Sub

    Private Sub chkKeepFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeepFile.CheckedChanged
        ' The suffix option can be changed only while the keep-file option is checked.
        chkFileNameAppend.Enabled = chkKeepFile.Checked
    End Sub

    Private Sub btnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxy.Click
        ' The connection settings dialog's result is not used here.
        Dim osw As New frmConnectionSettings
        osw.ShowDialog()
        osw.Dispose()
    End Sub

    Private Sub chkAdvancedFolderSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdvancedFolderSettings.CheckedChanged
        ' Hidden text boxes still hold their values, and the save button validates and saves them
        ' the same way.
        lblOutboundLabel.Visible = Not chkAdvancedFolderSettings.Checked
        txtOutbound.Visible = Not chkAdvancedFolderSettings.Checked
        btnBrowseOutbound.Visible = Not chkAdvancedFolderSettings.Checked

        lblInboundFiles.Visible = Not chkAdvancedFolderSettings.Checked
        txtInbound.Visible = Not chkAdvancedFolderSettings.Checked
        btnBrowseInbound.Visible = Not chkAdvancedFolderSettings.Checked

        lblFileNameFilter.Visible = Not chkAdvancedFolderSettings.Checked
        txtFileNameFilter.Visible = Not chkAdvancedFolderSettings.Checked
        btnFolderSettings.Visible = chkAdvancedFolderSettings.Checked
    End Sub

    Private Sub btnFolderSettings_Click(sender As Object, e As EventArgs) Handles btnFolderSettings.Click
        Dim bw As Windows.Forms.DialogResult
        Using osw As New frmPathDetail
            bw = osw.ShowDialog()
        End Using

        ' OK persists Settings. Any other result reloads g_psPathSettings with PathSettings.Load.
        If bw = Windows.Forms.DialogResult.OK Then
            Settings.Save()
        Else
            g_psPathSettings = PathSettings.Load()
        End If

        ' Refreshes the simple claims fields from Settings after the detail dialog closes.
        txtOutbound.Text = Settings.ClaimsPath
        txtFileNameFilter.Text = Settings.ClaimFileNameFilter
    End Sub

    Private Sub chkReallyKeepFileNames_CheckedChanged(sender As Object, e As EventArgs) Handles chkReallyKeepFileNames.CheckedChanged
        ' Checking this clears and locks the keep-file option. Through the inverted mapping in the
        ' save handler, that saves KeepOriginalFileName as True and PreFixCarrierCodeAndTxt as
        ' False.
        chkKeepFile.Enabled = Not chkReallyKeepFileNames.Checked
        chkKeepFile.Checked = Not chkReallyKeepFileNames.Checked
        chkFileNameAppend.Checked = Not chkReallyKeepFileNames.Checked
    End Sub
End Class
