' Main window of the file-transfer client: it lists files waiting to upload and download, runs a
' transfer from the OK button or from a timer while parked in the system tray, and reports the
' result. Startup fills the account combo and status labels, then SetRunState either starts a
' transfer at once or calls SetFormState to rebuild both lists and the OK button.
' DoMedXpressTransfers and DoMedXpressTransfersInTray register shared-module event handlers that
' OnTransferComplete later removes before it refreshes the form. m_blnStarted holds back Resize
' and account-change handlers until Startup has finished filling the UI, and m_LastButtonState
' carries the list result into SetButtonsEnabled.
Imports BradaRen.ClientC.Common
Imports MedXPress.Common
Imports System.IO
Imports Xceed.FileSystem
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' Declarative demand: callers up the stack must hold unrestricted file I/O permission before this
''' class can be used.
''' </summary>
<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Public Class frmMain

    ''' <summary>
    ''' Values combine by addition: Send (2) plus Receive (1) gives SendAndReceive (3), which is how
    ''' the two list fills build the final state.
    ''' </summary>
    Private Enum ButtonState
        DoNothing = 0
        Receive = 1
        Send = 2
        SendAndReceive = 3
    End Enum
    ''' <summary>
    ''' Lets the list-fill and button methods re-run themselves on the UI thread when called from a
    ''' transfer thread.
    ''' </summary>
    Private Delegate Function FillFileListDelegate(ByVal intState As ButtonState) As ButtonState
    Private Delegate Sub SetButtonStateDelegate(ByVal intButtonState As ButtonState)
    Private Delegate Sub SetButtonsEnabledDelegate(ByVal blnValue As Boolean)
    Private Delegate Sub StringDelegate(ByVal strParam As String)

    ''' <summary>
    ''' Polling periods counted in tmrCheckFiles ticks, not clock units; each is compared with
    ''' m_intTickCount using Mod.
    ''' </summary>
    Private Const FIVE_MINUTE_INTERVAL As Integer = 30
    Private Const FIFTEEN_MINUTE_INTERVAL As Integer = 90
    Private Const THIRTY_MINUTE_INTERVAL As Integer = 180
    Private Const SIXTY_MINUTE_INTERVAL As Integer = 360
    Private Const CHECK_INTERVAL As Integer = 90
    Private Const SEND_INTERVAL As Integer = 90
    ''' <summary>
    ''' Not a constant: OnTransferComplete cuts this to 30 ticks after files were sent, and the
    ''' timer puts it back to 180 once downloads are seen.
    ''' </summary>
    Private RECEIVE_INTERVAL As Integer = THIRTY_MINUTE_INTERVAL

    ''' <summary>
    ''' Starts at -1 so the first timer tick makes it 0, and 0 Mod every interval is 0, so the first
    ''' tick runs every check.
    ''' </summary>
    Private m_intTickCount As Integer = -1
    Private m_blnStarted As Boolean = False
    ''' <summary>
    ''' Time of the last manual refresh; tmrRefreshAllow keeps the refresh button disabled until one
    ''' minute after it.
    ''' </summary>
    Private m_datLastRefresh As Date?


    ''' <summary>
    ''' True while a tray-initiated transfer runs; OnTransferComplete then skips its message boxes.
    ''' </summary>
    Private m_blnSentInTray As Boolean = False
    ''' <summary>
    ''' Set only by the Exit menu so FormClosing does not turn the close into standby.
    ''' </summary>
    Private m_blnForceClose As Boolean = False
    ''' <summary>
    ''' Shared so the status handlers and HideProgress reach the same progress window; ShowProgress
    ''' disposes any earlier one before replacing it.
    ''' </summary>
    Public Shared m_frmProgress As frmProgress

    ''' <summary>
    ''' Named-channel messaging used to keep to one running instance and to bring this window
    ''' forward on request.
    ''' </summary>
    Private WithEvents itcMessage As Intercom = Nothing
    Private m_LastButtonState As ButtonState

    Public Sub New()

        InitializeComponent()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strFormat As String = "v {0}.{1:00}.{2:000}.{3:000}"
        Me.Text = "MedXPress (" & String.Format(strFormat, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, _
                My.Application.Info.Version.Build, My.Application.Info.Version.Revision) & ")"

        If Not g_blnRunSilent Then
            ' The channel is opened before the instance check so an earlier instance can be sent
            ' an Activate message on it.
            Me.itcMessage = New Intercom(Me.Handle, "MedXpressClient")

            If PreviousInstance() Then
                ' The other instance handles this in itcMessage_DataReceived and shows its window;
                ' this copy then quits.
                If Not g_blnRunSilent Then itcMessage.SendData(New MessageData("Activate", Date.Now), "MedXpressClient")
                Application.DoEvents()
                Application.Exit()
                Exit Sub
            End If
            frmSplash.Show()
        End If

        ' Runs in silent mode too; Startup itself skips all UI work when running silent.
        Startup(True)


    End Sub

    ''' <summary>
    ''' Reused for account switching with blnHideMainForm False, so it resets m_blnStarted and the
    ''' refresh time before reloading everything.
    ''' </summary>
    Private Sub Startup(ByVal blnHideMainForm As Boolean)

        ' Cleared first so events raised while the combo is rebound do not trigger an account
        ' switch or tray logic.
        m_blnStarted = False
        If blnHideMainForm OrElse g_blnRunSilent Then
            Me.Hide()
        End If

        m_datLastRefresh = Nothing

        MedXPressClientC.Startup()

        If Not g_blnRunSilent Then
            tscmbAccounts.ComboBox.BeginUpdate()
            ' Binding the data source can raise SelectedIndexChanged; the m_blnStarted guard above
            ' makes that a no-op.
            tscmbAccounts.ComboBox.DataSource = AccountConfig.Accounts
            tscmbAccounts.ComboBox.EndUpdate()

            tscmbAccounts.ComboBox.SelectedItem = CurrentAccount

            ' A stored status of "1" shows ACTIVE in regular black; any other value shows INACTIVE
            ' in bold red.
            If ALMEDOR.Settings.LastStatus = "1" Then
                lblStatus.Text = "ACTIVE"
                lblStatus.ForeColor = System.Drawing.Color.Black
                lblStatus.Font = New System.Drawing.Font(lblStatus.Font, Drawing.FontStyle.Regular)
                lblStatusLabel.ForeColor = System.Drawing.Color.Black
                lblStatusLabel.Font = lblStatus.Font
            Else
                lblStatus.Text = "INACTIVE"
                lblStatus.ForeColor = System.Drawing.Color.Red
                lblStatus.Font = New System.Drawing.Font(lblStatus.Font, Drawing.FontStyle.Bold)
                lblStatusLabel.ForeColor = System.Drawing.Color.Red
                lblStatusLabel.Font = lblStatus.Font
            End If

            mnuReportsShowWarnings.Checked = ALMEDOR.Settings.Show5010ReportWarning

            If ALMEDOR.Settings.StandByOnClose Then
                Me.ntiSystray.Visible = True
            End If

            Me.btnRefresh.Visible = True
            ' May start a transfer straight away, so it runs before the form is shown again.
            SetRunState()
            Try
                ' Closing an already closed or never-shown splash can throw; the error is ignored
                ' on purpose.
                frmSplash.Close()
            Catch ex As Exception

            End Try
            If blnHideMainForm Then Me.Show()
            ' Set only now, after the UI is filled, so SetInitialState below and later Resize
            ' events act on a ready form.
            Me.m_blnStarted = True
            SetInitialState()
            SubmitterIssuesButton.Visible = CheckForDisabledSubmitters()
        End If

    End Sub

    Private Sub SetRunState()
        ' Auto-start is skipped while maintenance is active, falling back to just filling the
        ' lists.
        If ALMEDOR.Settings.StartImmediately And Not ALMEDOR.Settings.MaintenanceSettings.Active Then
            Try
                frmSplash.Close()
            Catch ex As Exception

            End Try
            ' Reuses the OK button handler with null arguments, so the same password check and
            ' progress path apply.
            btnOK_Click(Nothing, Nothing)
        Else
            SetFormState()
            Try
                frmSplash.Close()
            Catch ex As Exception

            End Try
        End If

    End Sub


    Private Sub SetFormState()

        ' Built up by the two fill calls; with files on both sides it becomes 0 + 2 + 1 =
        ' SendAndReceive.
        Dim intState As ButtonState = ButtonState.DoNothing

        ' During maintenance the upload list is not even queried, so the button can only offer
        ' receiving.
        If Not ALMEDOR.Settings.MaintenanceSettings.Active Then
            intState = FillUploadFileList(intState)
        End If

        intState = FillDownloadFileList(intState)
        ' Saved so SetButtonsEnabled can restore the OK button after a transfer re-enables the
        ' form.
        m_LastButtonState = intState
        SetButtonState(intState)

        ' Active maintenance takes priority; otherwise an alert appears only while Now lies
        ' strictly between the scheduled start and end.
        If ALMEDOR.Settings.MaintenanceSettings.Active Then
            btnAlertMessage.Text = "The MedXpress Service Is Unavailable." & vbNewLine
            btnAlertMessage.Text &= "Click here to review the details."
            btnAlertMessage.Visible = True

        ElseIf ALMEDOR.Settings.MaintenanceSettings.End > Now() And ALMEDOR.Settings.MaintenanceSettings.Start < Now() Then
            btnAlertMessage.Text = "You have a MedXpress Service Alert." & vbNewLine
            btnAlertMessage.Text &= "Click here to review the details."
            btnAlertMessage.Visible = True

        Else
            btnAlertMessage.Visible = False
        End If

        ' The MCE submitter menu item and its separator appear only for that software type.
        Me.mnuItemOptionMCESubmitterOptions.Visible = ALMEDOR.Settings.SoftwareType = SoftwareTypes.MCE
        Me.mnuItemOptionMCESeparator.Visible = ALMEDOR.Settings.SoftwareType = SoftwareTypes.MCE

        SubmitterIssuesButton.Visible = CheckForDisabledSubmitters()

    End Sub


    Private Function FillUploadFileList(ByVal intState As ButtonState) As ButtonState

        ' Invoke blocks until the UI thread has run the call, so the returned state is the real
        ' result.
        If Me.InvokeRequired Then
            Return CInt(Me.Invoke(New FillFileListDelegate(AddressOf FillUploadFileList), intState))
        End If


        lstUpload.BeginUpdate()
        ' The data source is released before clearing, since items cannot be cleared from a bound
        ' list.
        lstUpload.DataSource = Nothing
        lstUpload.Items.Clear()

        If ALMEDOR.Settings.MaintenanceSettings.Active Then
            lstUpload.EndUpdate()
            ' Returns DoNothing rather than the incoming state, so any state passed in is dropped
            ' while maintenance is active.
            Return ButtonState.DoNothing
        End If

        Dim arlFiles As List(Of MX_FILE)

        arlFiles = GetUploadFiles(True)

        btnBadFiles.Visible = False

        ' A single file that failed validation is enough to flag the silent return code and show
        ' the bad-files button; the loop stops there.
        For Each mx As MX_FILE In arlFiles
            If mx.ValidStatus <> FileValidationResults.Success Then
                g_intReturnCode = g_intReturnCode Or SilentReturnCodes.FileValidationFailed
                btnBadFiles.Visible = True
                Exit For
            End If
        Next

        ' The placeholder string is a plain item, which the DrawItem handler draws without a
        ' background colour.
        If arlFiles Is Nothing OrElse arlFiles.Count <= 0 Then
            lstUpload.Items.Add("No Files to Upload")
        Else
            ' Adds Send (2) to whatever state the caller passed in.
            intState = intState + ButtonState.Send
            ' Sorting uses the list item type's own comparison; the sorted list is then bound
            ' directly.
            arlFiles.Sort()
            lstUpload.DataSource = arlFiles
        End If
        lstUpload.EndUpdate()
        lstUpload.Refresh()
        lstUpload.Invalidate()

        Return intState

    End Function

    Private Function FillDownloadFileList(ByVal intState As ButtonState) As ButtonState

        ' The list is created before GetDownloadList, which fills it in place and also returns
        ' text through strReceived.
        Dim arlFiles As New List(Of MX_FILE)
        If Me.InvokeRequired Then
            Return CInt(Me.Invoke(New FillFileListDelegate(AddressOf FillDownloadFileList), intState))
        End If

        lstDownload.BeginUpdate()
        lstDownload.DataSource = Nothing
        lstDownload.Items.Clear()

        Dim strReceived As String = ""

        GetDownloadList(arlFiles, strReceived)

        If arlFiles Is Nothing OrElse arlFiles.Count <= 0 Then
            lstDownload.Items.Add("No Files to Download")
        Else
            ' Adds Receive (1), turning a Send state from the upload fill into SendAndReceive.
            intState = intState + ButtonState.Receive
            arlFiles.Sort()
            lstDownload.DataSource = arlFiles
        End If
        lstDownload.EndUpdate()
        lstDownload.Refresh()
        lstDownload.Invalidate()
        Return intState

    End Function


    Private Sub SetButtonState(ByVal intButtonState As ButtonState)

        If Me.InvokeRequired Then
            ' BeginInvoke does not wait, so the caller continues before the button text changes.
            Me.BeginInvoke(New SetButtonStateDelegate(AddressOf SetButtonState), intButtonState)
            Exit Sub
        End If

        Select Case intButtonState

            Case ButtonState.DoNothing
                Me.btnOK.Enabled = False
                Me.btnOK.Text = "Nothing to Do"

            Case ButtonState.Receive
                Me.btnOK.Text = "Get Reports"
                Me.btnOK.Enabled = True

            Case ButtonState.Send
                Me.btnOK.Text = "Send Files"
                Me.btnOK.Enabled = True

            Case ButtonState.SendAndReceive
                ' The doubled ampersand shows one literal ampersand instead of marking a mnemonic
                ' key.
                Me.btnOK.Text = "Send Files && Get Reports"
                Me.btnOK.Enabled = True

        End Select

        ' The close button label follows the standby setting because FormClosing then hides to the
        ' tray instead of exiting.
        If ALMEDOR.Settings.StandByOnClose Then
            Me.btnClose.Text = "Go to Standby Mode"
        Else
            Me.btnClose.Text = "Exit"
        End If

    End Sub

    Private Sub SetButtonsEnabled(ByVal blnValue As Boolean)

        If Me.InvokeRequired Then
            Me.BeginInvoke(New SetButtonsEnabledDelegate(AddressOf SetButtonsEnabled), blnValue)
            Exit Sub
        End If

        ' Re-applying the saved state first means enabling restores the OK button to what the
        ' lists allow, while disabling forces it off through the And below.
        Me.SetButtonState(m_LastButtonState)
        btnOK.Enabled = blnValue And btnOK.Enabled
        btnResetDownload.Enabled = blnValue
        btnRefresh.Enabled = blnValue
        btnViewSubmitters.Enabled = blnValue
        mnuMedXpress.Enabled = blnValue
        SubmitterIssuesButton.Enabled = blnValue

    End Sub


    Private Sub CheckExitWhenDone()

        ' Runs only when the end-when-done setting is on; otherwise the app stays open after a
        ' transfer.
        If Not ALMEDOR.Settings.EndWhenDone Then
            Exit Sub
        End If

        If Not IsNothing(ntiSystray) Then
            Try
                ' The tray icon is hidden before exiting so it does not linger in the notification
                ' area; failures are ignored.
                ntiSystray.Visible = False
            Catch ex As Exception

            End Try
        End If


        ' Silent runs exit without asking; otherwise button 1 (Yes) of the custom box confirms.
        If ALMEDOR.g_blnRunSilent OrElse frmFLMsgBox.FLMsgBox("MedXPress has finished processing your files.  Do you want to quit?", _
                       "Exit MedXPress?", "&Yes|&No", True, False) = 1 Then
            Application.Exit()
            End
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' When a particular flag file exists on the C drive, a Yes/No confirmation with No as the
        ' default must be passed before anything is sent.
        If File.Exists("c:\jdoe.flg") AndAlso
            MessageBox.Show("Are you sure", "Send/receive", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        If Not g_blnRunSilent Then
            SetButtonsEnabled(False)
        End If
        DoMedXpressTransfers()
        SubmitterIssuesButton.Visible = CheckForDisabledSubmitters()
    End Sub


    Private Sub DoMedXpressTransfers()

        m_blnSentInTray = False
        If Not g_blnRunSilent Then
            ' A failed password check re-enables the buttons disabled by btnOK_Click and returns
            ' without transferring.
            If Not CheckPasswords(Me) Then
                SetButtonsEnabled(True)
                Exit Sub
            End If

            ShowProgress()

            ' Handlers are registered before processing starts so progress and completion events
            ' reach this form; OnTransferComplete removes them again.
            AddHandler DownloadStatus, AddressOf OnDownloadStatus
            AddHandler UploadStatus, AddressOf OnUploadStatus

            AddHandler TransferCompleted, AddressOf OnTransferComplete
        End If
        ' In silent mode none of the UI handlers are attached, so only the submitter refresh and
        ' processing run.
        GetSubmitterList(True)
        ProcessMedXPress()

    End Sub

    ''' <summary>
    ''' Tray variant: no password prompt or progress window, and only the completion handler is
    ''' attached, so results are not shown in message boxes.
    ''' </summary>
    Private Sub DoMedXpressTransfersInTray()

        m_blnSentInTray = True
        SetButtonsEnabled(False)
        GetSubmitterList(True)

        AddHandler TransferCompleted, AddressOf OnTransferComplete

        ProcessMedXPress()

    End Sub

    ''' <summary>
    ''' May be raised on a worker thread; Invoke re-enters this method on the UI thread and waits
    ''' for it.
    ''' </summary>
    Private Sub OnTransferComplete(ByVal strResult As String)

        If Me.InvokeRequired Then
            Me.Invoke(New StringDelegate(AddressOf OnTransferComplete), strResult)
        Else
            Try

                RemoveHandler DownloadStatus, AddressOf OnDownloadStatus
                RemoveHandler UploadStatus, AddressOf OnUploadStatus

                RemoveHandler TransferCompleted, AddressOf OnTransferComplete
                ' After any file was sent, downloads are polled every 30 ticks instead of 180
                ' until the timer finds files to download.
                If ALMEDOR.g_intLastSentCount > 0 Then
                    RECEIVE_INTERVAL = FIVE_MINUTE_INTERVAL
                End If
                ' The progress window is absent in tray runs, so failures while hiding it are
                ' ignored.
                Try
                    HideProgress()
                Catch ex As Exception

                End Try

            Catch ex As Exception

                WriteLog("Error Completing Transfer - " & ex.ToString)
                WriteError("Error Completing Transfer - " & ex.ToString)
                If Not m_blnSentInTray Then
                    frmFLMsgBox.FLMsgBox("Error Completing Transfer." & vbNewLine & ex.Message, "MedXPress", "&OK", True, False)
                Else
                    ' In tray runs the error is appended to the result text rather than shown,
                    ' because the final message box is skipped too.
                    strResult &= "Error Completing Transfer." & vbNewLine & ex.Message
                End If

            End Try

            ' Checked before re-enabling the form, since it may end the process without returning.
            CheckExitWhenDone()

            SetButtonsEnabled(True)

            ' Refreshing after the transfer lets the lists and OK button reflect what is left.
            SetFormState()     'Update the UI
            If Not m_blnSentInTray Then
                ' Only user-started transfers show the result; tray transfers finish silently.
                frmFLMsgBox.FLMsgBox(strResult, "MedXPress Transmission Notice", "&OK", True, False)
            End If
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' Goes through FormClosing, which may cancel the close and drop to the tray in standby
        ' mode.
        Me.Close()

    End Sub

    Private Sub btnResetDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResetDownload.Click
        Using frmR As New frmReset
            frmR.ShowDialog()
        End Using
        ' Rebuilds the lists after the reset dialog, whatever its result.
        SetFormState()


    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click

        Try
            Dim frmO As New frmOptions
            frmO.fraSettings.Visible = True
            frmO.fraBegin.Visible = False
            Dim dlgR As DialogResult = frmO.ShowDialog

            ' Disposed before acting on the result; the dialog result was already captured in
            ' dlgR.
            frmO.Dispose()

            If dlgR = DialogResult.OK Then
                Dim sbText As New StringBuilder
                ' Reloads settings before the lists are rebuilt so the new values drive
                ' SetFormState.
                ReloadOptions()
                frmFLMsgBox.FLMsgBox("Settings have been changed. Some Settings will be applied the next time MedXPress is started.", _
                        "MedXPress Settings", "&OK", True, False)
                SetFormState()
            End If

        Catch ex As Exception
            WriteLog("Error Loading Settings Window - " & ex.ToString)
            WriteError("Error Loading Settings Window - " & ex.ToString)
            frmFLMsgBox.FLMsgBox("Error Loading MedXPress Settings Window." & vbNewLine & ex.Message, "MedXPress", "&OK", True, False)
            ' A failure here ends the whole application, and End stops it at once.
            Application.Exit()
            End
        End Try

    End Sub

    Private Sub mnuHelpTechnicalSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpTechnicalSupport.Click
        Try
            frmSupport.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Setting the flag first stops FormClosing from cancelling the close for standby.
        m_blnForceClose = True
        Me.Close()
        Application.Exit()
        End
    End Sub

    Private Sub mnuHelpAboutMedXPress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAboutMedXPress.Click
        frmAboutMedXpress.ShowDialog()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' In standby mode a close is cancelled and the window minimized to the tray, except for a
        ' forced exit, Windows shutdown or an Application.Exit call.
        If Not m_blnForceClose AndAlso ALMEDOR.Settings.StandByOnClose AndAlso
            e.CloseReason <> System.Windows.Forms.CloseReason.WindowsShutDown _
            AndAlso e.CloseReason <> System.Windows.Forms.CloseReason.ApplicationExitCall Then
            ' Cancel the Close
            e.Cancel = True

            'System tray only
            Me.WindowState = FormWindowState.Minimized
            ' Minimizing raises Resize, which reaches SetInitialState to hide the window and start
            ' the check timer.
            Me.ntiSystray.Visible = True


        Else
            ntiSystray.Visible = False
        End If

    End Sub
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Every resize, including minimizing, re-evaluates tray and timer state.
        SetInitialState()

    End Sub

    Private Sub SetInitialState()

        ' Static, so the explanatory balloon appears only once per process run.
        Static blnBalloonShown As Boolean

        ' Ignores resizes raised during startup before the UI is ready.
        If Not m_blnStarted Then
            Exit Sub
        End If

        If ALMEDOR.Settings.StandByOnClose Then
            If Me.WindowState = FormWindowState.Minimized Then
                Me.Hide()	'Send window to the system tray.
                ' Display balloon.
                If Not blnBalloonShown Then
                    blnBalloonShown = True
                    ntiSystray.ShowBalloonTip(10000, "MedXpress is still running",
                                              "MedXpress stays running silently, periodically checking to see if you have reports to download.  If you want to end MedXpress.  Just right click the icon below, then click Exit.", ToolTipIcon.Info)
                End If
                ' While minimized the check timer always runs; when shown it runs only if
                ' auto-transfer is on.
                tmrCheckFiles.Enabled = True
            Else
                tmrCheckFiles.Enabled = ALMEDOR.Settings.AutoTransfer
            End If
        End If


    End Sub

    Private Sub ViewReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportsViewReports.Click, btnReports.Click

        Using frm As New frmReports
            frm.ShowDialog()
        End Using
        ' The reports window can change this setting, so the menu check is resynced after it
        ' closes.
        mnuReportsShowWarnings.Checked = ALMEDOR.Settings.Show5010ReportWarning


    End Sub

    Private Sub SingleViewToolStripMenuItem_Click(sender As Object, e As EventArgs)

        frmPreviewReport.Show()
    End Sub

    Private Sub itcMessage_DataReceived(ByVal sender As Object, ByVal e As IntercomEventArgs) Handles itcMessage.DataReceived

        If e.ChannelName = "MedXpressClient" Then
            ' Commands are compared case-insensitively; only Activate is handled and other
            ' commands are ignored.
            Select Case CType(e.Data, MessageData).Command.ToUpper
                Case "ACTIVATE"
                    ShowForm()
            End Select
        End If

    End Sub

    Private Sub ShowForm()
        ' Under Mono, Show raises Resize while the window hidden in the tray still reads
        ' Minimized, so SetInitialState is held off until the state is set to Normal.
        Dim blnStarted As Boolean = m_blnStarted
        m_blnStarted = False
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        m_blnStarted = blnStarted
        ' False asks for a non-silent account check when the user brings the window back.
        CheckAccountSettings(False)      'Check for account updates
        SetFormState()      'Recheck Upload and Download Lists
    End Sub

    Private Sub ntiSystray_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntiSystray.BalloonTipClicked
        ShowForm()

    End Sub

    Private Sub ntiSystray_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ntiSystray.MouseDoubleClick
        ShowForm()
    End Sub

    Private Sub cmiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiExit.Click

        ' Environment.Exit ends the process directly, so the standby logic in FormClosing does not
        ' run.
        Environment.Exit(0)

    End Sub

    Private Sub cmiShowMedXpress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiShowMedXpress.Click

        ShowForm()

    End Sub

    Private Sub tmrCheckFiles_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckFiles.Tick

        ' Stops itself if standby was turned off since the timer was started.
        If Not ALMEDOR.Settings.StandByOnClose Then
            tmrCheckFiles.Enabled = False
            Exit Sub
        End If

        ' With the window shown and auto-transfer off there is nothing to poll, so the tick is not
        ' counted.
        If Me.WindowState <> FormWindowState.Minimized AndAlso Not ALMEDOR.Settings.AutoTransfer Then
            Exit Sub
        End If

        m_intTickCount += 1

        Dim strBubbleText As New StringBuilder

        ' Account settings are rechecked silently every 90 ticks, independent of maintenance.
        If m_intTickCount Mod CHECK_INTERVAL = 0 Then
            CheckAccountSettings(True)
        End If

        If Not ALMEDOR.Settings.MaintenanceSettings.Active Then
            If ALMEDOR.Settings.AutoTransfer Then
                ' With auto-transfer on, a full transfer runs every 90 ticks and the tick returns
                ' early, skipping the receive check and the balloon.
                If m_intTickCount Mod CHECK_INTERVAL = 0 Then
                    DoMedXpressTransfersInTray()
                    ' The counter reset is repeated here because the early exit skips the one at
                    ' the end of the method.
                    If m_intTickCount = 8640 Then m_intTickCount = 0
                    Exit Sub
                End If
            Else
                If m_intTickCount Mod CHECK_INTERVAL = 0 Then
                    ' Without auto-transfer, pending uploads are only announced in a balloon, not
                    ' sent.
                    Dim arlFiles As List(Of MX_FILE) = GetUploadFiles(False)
                    If arlFiles.Count > 0 Then
                        AppendBubbleText(strBubbleText, arlFiles.Count, "send")
                    End If
                End If
            End If
            ' Example: with RECEIVE_INTERVAL at 180, the download list is fetched on ticks 0, 180,
            ' 360 and so on; at 30 it is fetched six times as often.
            If m_intTickCount Mod RECEIVE_INTERVAL = 0 Then
                Dim arlFiles As New List(Of MX_FILE)
                Dim strReceived As String = Nothing
                ' Files are counted only when the download list is fetched successfully.
                If GetDownloadList(arlFiles, strReceived) = Results.Success AndAlso arlFiles.Count > 0 Then
                    AppendBubbleText(strBubbleText, arlFiles.Count, "download")
                    ' Finding downloads returns polling to the slower 180-tick period set after
                    ' uploads.
                    RECEIVE_INTERVAL = THIRTY_MINUTE_INTERVAL
                End If
            End If
        End If
        If strBubbleText.Length > 0 Then
            strBubbleText.Append("Click here to begin")
            ' The balloon asks to stay up for an hour (the value is in milliseconds); clicking it
            ' calls ShowForm.
            ntiSystray.ShowBalloonTip(3600000, "MedXpress - Files ready to transfer", strBubbleText.ToString, ToolTipIcon.Info)
        End If
        ' 8640 is a multiple of 30, 90, 180 and 360, so wrapping here keeps every interval in
        ' step; the next tick then counts as 1.
        If m_intTickCount = 8640 Then m_intTickCount = 0

    End Sub

    ''' <summary>
    ''' Builds lines such as "You have 1 file to send." or "You have 3 files to download."; only a
    ''' count of exactly 1 drops the plural s.
    ''' </summary>
    Private Sub AppendBubbleText(ByVal sbrBubbleText As StringBuilder, ByVal intCount As Integer, ByVal strDirection As String)

        sbrBubbleText.Append("You have ")
        sbrBubbleText.Append(intCount.ToString)
        sbrBubbleText.Append(" file")
        If intCount <> 1 Then sbrBubbleText.Append("s")
        sbrBubbleText.Append(" to ")
        sbrBubbleText.Append(strDirection)
        sbrBubbleText.Append("." & vbNewLine)

    End Sub

    Private Sub lstDownload_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstDownload.DrawItem

        ' Index is -1 for an empty list, and an index past the end can occur while the list is
        ' being rebound, so both are skipped after the background is drawn.
        e.DrawBackground()
        If e.Index < 0 Then
            Exit Sub
        End If
        If e.Index >= lstDownload.Items.Count Then
            Exit Sub
        End If
        Dim fntListFont As Font
        Dim bkcBackColor As Color
        fntListFont = lstDownload.Font
        ' Only file items carry their own background colour; the placeholder string is drawn on
        ' the default background.
        If lstDownload.Items(e.Index).GetType Is GetType(MX_FILE) Then
            bkcBackColor = CType(lstDownload.Items(e.Index), MX_FILE).BackColor
            If bkcBackColor <> Color.Transparent Then
                e.Graphics.FillRectangle(New SolidBrush(bkcBackColor), e.Bounds)
            End If
        End If
        ' Text uses the colour given by the event args, which changes for selected rows.
        e.Graphics.DrawString(lstDownload.Items(e.Index).ToString, fntListFont, New SolidBrush(e.ForeColor), e.Bounds)

        e.DrawFocusRectangle()

    End Sub

    Private Sub lstDownload_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles lstDownload.MeasureItem
        ' Owner-drawn rows are one font line high, matching the single DrawString call.
        e.ItemHeight = lstDownload.Font.Height

    End Sub

    ''' <summary>
    ''' Same drawing rules as the download list, applied to the upload list.
    ''' </summary>
    Private Sub lstUpload_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstUpload.DrawItem
        e.DrawBackground()
        If e.Index < 0 Then
            Exit Sub
        End If
        If e.Index >= lstUpload.Items.Count Then
            Exit Sub
        End If
        Dim fntListFont As Font
        Dim bkcBackColor As Color
        fntListFont = lstUpload.Font
        If lstUpload.Items(e.Index).GetType Is GetType(MX_FILE) Then
            bkcBackColor = CType(lstUpload.Items(e.Index), MX_FILE).BackColor
            If bkcBackColor <> Color.Transparent Then
                e.Graphics.FillRectangle(New SolidBrush(bkcBackColor), e.Bounds)
            End If
        End If
        e.Graphics.DrawString(lstUpload.Items(e.Index).ToString, fntListFont, New SolidBrush(e.ForeColor), e.Bounds)

        e.DrawFocusRectangle()

    End Sub

    Private Sub lstUpload_MeasureItem(sender As Object, e As MeasureItemEventArgs) Handles lstUpload.MeasureItem
        e.ItemHeight = lstUpload.Font.Height
    End Sub


    Private Sub lstUpload_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstUpload.MouseDoubleClick

        ' Double-clicking the placeholder string does nothing, because only file items are
        ' handled.
        If lstUpload.SelectedIndex >= 0 AndAlso lstUpload.SelectedIndex < lstUpload.Items.Count Then
            If lstUpload.SelectedItem.GetType Is GetType(MX_FILE) Then
                Dim mx As MX_FILE = CType(lstUpload.SelectedItem, MX_FILE)
                ' Failed files show their rejection reason; valid files show their full path.
                If mx.ValidStatus <> FileValidationResults.Success Then
                    frmFLMsgBox.FLMsgBox("Problem Description: " & mx.RejectReason, mx.Name, "OK", True, False)
                Else
                    frmFLMsgBox.FLMsgBox("File: " & mx.FullPath, mx.Name, "OK", True, False)
                End If
            End If
        End If

    End Sub


    Private Sub PurgeOptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PurgeOptionsToolStripMenuItem.Click
        ' edit purge Options
        Using frmP As New frmPurgeSettings
            frmP.ShowDialog()
        End Using
    End Sub

    Private Sub mnuItemOptionConnectionSettings_Click(sender As Object, e As EventArgs) Handles mnuItemOptionConnectionSettings.Click
        Using frm As New frmConnectionSettings
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub btnAlertMessage_Click(sender As Object, e As EventArgs) _
        Handles btnAlertMessage.Click

        ' Uses the same conditions as SetFormState, so the click does nothing once the alert
        ' window has passed and the form has not yet been refreshed.
        If ALMEDOR.Settings.MaintenanceSettings.Active Or
            (ALMEDOR.Settings.MaintenanceSettings.Start < Now() And
             ALMEDOR.Settings.MaintenanceSettings.End > Now()) Then
            Dim strMessage As String = "MedXpress has an important" _
                & " notification message." & vbNewLine _
                & "Please review the information below." & vbNewLine _
                & vbNewLine
            ' When start and end are equal no date range is printed, only a blank line before the
            ' message.
            If ALMEDOR.Settings.MaintenanceSettings.Start <> ALMEDOR.Settings.MaintenanceSettings.End Then
                strMessage &= "Start: " & ALMEDOR.Settings.MaintenanceSettings.Start.ToString & "     End: " & ALMEDOR.Settings.MaintenanceSettings.End.ToString & vbNewLine & vbNewLine
            Else
                strMessage &= " " & vbNewLine & vbNewLine
            End If
            strMessage &= ALMEDOR.Settings.MaintenanceSettings.Message
            frmFLMsgBox.FLMsgBox(strMessage, "MedXpress - Service Information", "OK", True, False)


        End If

    End Sub

    ''' <summary>
    ''' Double-clicking either list caption is a hidden shortcut to rebuild both lists.
    ''' </summary>
    Private Sub lblTransferLabel_DoubleClick(sender As Object, e As EventArgs) Handles lblDownloadLabel.DoubleClick, lblUploadLabel.DoubleClick
        SetFormState()
    End Sub

    Private Sub mnuItemOptionMCESubmitterOptions_Click(sender As Object, e As EventArgs) Handles mnuItemOptionMCESubmitterOptions.Click
        Using frmM As New frmMCEOptions
            frmM.ShowDialog()
        End Using
    End Sub

    Private Sub SetupWizardToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SetupWizardToolStripMenuItem.Click
        Dim frmSW As New frmSetupWizard
        frmSW.ShowDialog()
        ' Settings are reloaded whatever the wizard's result, and the notice is always shown.
        ReloadOptions()
        frmFLMsgBox.FLMsgBox("Settings have been changed. Some Settings will be applied the next time MedXPress Is started.",
                                "MedXPress Settings", "&OK", True, False)
        SetFormState()


    End Sub

    Private Sub mnuReportsShowWarnings_Click(sender As Object, e As EventArgs) _
        Handles mnuReportsShowWarnings.Click
        ' The check mark is toggled by hand and saved at once.
        mnuReportsShowWarnings.Checked = Not mnuReportsShowWarnings.Checked
        ALMEDOR.Settings.Show5010ReportWarning = mnuReportsShowWarnings.Checked
        ALMEDOR.Settings.Save()
    End Sub

    Private Sub btnViewSubmitters_Click(sender As Object, e As EventArgs) _
        Handles btnViewSubmitters.Click, SubmitterIssuesButton.Click
        ' The password check doubles as the submitter viewer; afterwards the issues button is
        ' shown only while some submitter is disabled.
        CheckPasswords(Me)

        SubmitterIssuesButton.Visible = CheckForDisabledSubmitters()

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' True from CheckClientVersion is taken as an update being handled, so the message shows
        ' only for False.
        If Not CheckClientVersion(True) Then
            frmFLMsgBox.FLMsgBox("No updates available", "Check for Updates", "OK", True, False)
        End If

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        SetFormState()
        m_datLastRefresh = Now()
        ' The refresh button stays disabled until tmrRefreshAllow sees one minute has passed since
        ' m_datLastRefresh.
        tmrRefreshAllow.Enabled = True
        btnRefresh.Enabled = False
    End Sub

    Private Sub ShowProgress()
        ' Show a progress meter
        If m_frmProgress IsNot Nothing Then m_frmProgress.Dispose()
        m_frmProgress = New frmProgress
        ' Centres the progress window over this form; for example Left 100 and Width 800 with a
        ' 400-wide progress window gives Left 300.
        m_frmProgress.Location = New Point(Me.Left + CInt((Me.Width - m_frmProgress.Width) / 2),
                                           Me.Top + CInt((Me.Height - m_frmProgress.Height) / 2))

        m_frmProgress.Show()
        ' The main form is disabled while the progress window is up; HideProgress enables it
        ' again.
        Me.Enabled = False
    End Sub

    Private Sub HideProgress()
        Me.Enabled = True
        If m_frmProgress IsNot Nothing Then
            m_frmProgress.Hide()
            m_frmProgress.Dispose()
        End If
    End Sub


    Private Sub OnUploadStatus(ByVal intIndex As Integer, ByVal intValue As Integer, ByVal intMax As Integer)
        If m_frmProgress.Visible Then
            ' Percent is truncated; for example value 50 of max 200 shows 25, and the file index
            ' is shown one-based.
            m_frmProgress.SetStatus("Uploading File " & intIndex + 1, CInt(Math.Truncate((intValue * 100) / intMax)))
        End If
    End Sub

    Private Sub OnDownloadStatus(ByVal intIndex As Integer, ByVal intValue As Integer, ByVal intMax As Integer)
        If m_frmProgress.Visible Then
            m_frmProgress.SetStatus("Downloading File " & intIndex + 1, CInt(Math.Truncate((intValue * 100) / intMax)))
        End If
    End Sub

    Private Sub mnuAccountManagement_Click(sender As Object, e As EventArgs) Handles mnuAccountManagement.Click
        Dim strAccountName As String = CurrentAccount.Name
        ' The current account name is captured before the dialog so LoadAccounts can reselect it
        ' after the list changes.
        Using frmA As New frmAccountManagement(AccountConfig)
            frmA.ShowDialog()
            If frmA.DirtyAccounts Then
                Me.Enabled = False
                Using frmS As New frmSwitchAccounts(Me, "Reloading Accounts, Please Wait...")
                    frmS.Show(Me)
                    LoadAccounts(strAccountName)
                    Startup(False)
                End Using
                ' Toggling TopMost brings the form back to the front after the modal progress
                ' window closes.
                Me.TopMost = True
                Me.TopMost = False
                Me.Enabled = True
            End If
        End Using
    End Sub

    Private Sub tscmbAccounts_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles tscmbAccounts.SelectedIndexChanged
        ' Ignores changes raised while Startup is rebinding the combo, and reselecting the current
        ' account.
        If Not m_blnStarted OrElse tscmbAccounts.SelectedItem Is CurrentAccount Then
            Exit Sub
        End If
        Me.Enabled = False
        Using frmW As New frmSwitchAccounts(Me, "Switching Accounts, Please Wait...")
            frmW.Show(Me)
            CurrentAccount = CType(tscmbAccounts.SelectedItem, Account)
            ' Settings are swapped for the new account before Startup reloads the form from them.
            ALMEDOR.Settings = New AccountSettings(CurrentAccount)
            Startup(False)
        End Using
        Me.TopMost = True
        Me.TopMost = False
        Me.Enabled = True

    End Sub

    Private Sub tmrRefreshAllow_Tick(sender As Object, e As EventArgs) Handles tmrRefreshAllow.Tick
        ' No recorded refresh time means the wait is over immediately.
        If Not m_datLastRefresh.HasValue Then
            btnRefresh.Enabled = True
            tmrRefreshAllow.Enabled = False
        ElseIf m_datLastRefresh.Value.AddMinutes(1) < Now() Then
            btnRefresh.Enabled = True
            tmrRefreshAllow.Enabled = False
        End If
    End Sub

    Private Sub OpenExchangeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim lstArguments As New List(Of String)
        Dim strLastLine As String = ""
        Dim strXML As String
        Try
            strXML = Settings.ExchangeLocation()
            ' Comparing a string with Nothing in Visual Basic treats Nothing as an empty string,
            ' so this only requires a non-empty location.
            If strXML <> Nothing Then
                lstArguments.Add(ALMEDOR.Settings.AccountName.Decrypted)
                lstArguments.Add(ALMEDOR.Settings.AccountSerial.Decrypted)
                lstArguments.Add(ALMEDOR.GlobalSettings.DebugFlag.ToString)
                ' The four extra settings are added only when the proxy is enabled, so the
                ' argument list has three or seven entries.
                If ALMEDOR.Settings.ProxyEnabled Then
                    lstArguments.Add(ALMEDOR.Settings.P0)
                    lstArguments.Add(ALMEDOR.Settings.P1)
                    lstArguments.Add(ALMEDOR.Settings.P2)
                    lstArguments.Add(ALMEDOR.Settings.P3)
                End If
                ' The argument list is serialized to XML into strLastLine, then encrypted and
                ' passed as the single command-line argument.
                XML.SerializeXML(strLastLine, lstArguments)

                If strLastLine Is Nothing Then strLastLine = ""

                Process.Start(strXML, New EncryptedString(strLastLine, False).Encrypted)

            End If

        Catch ex As Exception
            MessageBox.Show("Error starting Exchange:" & ex.Message)
        End Try

    End Sub

End Class
