Imports System.IO
Imports System.Net
Imports System.Reflection
Imports BradaRen.ClientC
Imports BradaRen.ClientC.Common.Core
Imports BradaRen.Controls
Imports Xunit

' The settings, account and help screens through the code their buttons run,
' with the stand-in server reached through the client's proxy setting. Message boxes and modal
' dialogs are answered by a timer, as a user would answer them.
Public Class ScreensTests
    Implements IDisposable

    Private Const ACCOUNT As String = "SCREENSTESTACCOUNT01"
    Private Const SERIAL As String = "SERIAL000000000001"
    Private ReadOnly m_strDir As String = Path.Combine(Path.GetTempPath(), "screens-tests-" & Guid.NewGuid().ToString("N"))
    Private m_lsnServer As HttpListener

    ''' <summary>
    ''' The client's stores go under a folder of the tests' own, not the user's.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "screens-tests-config"))
    End Sub

    Public Sub New()
        Directory.CreateDirectory(m_strDir)
        ALMEDOR.CurrentAccount = New Account(ACCOUNT)
        ALMEDOR.Settings = New AccountSettings() With {.AccountName = New EncryptedString(ACCOUNT, False), .AccountSerial = New EncryptedString(SERIAL, False),
            .ClaimsPath = Folder("claims"), .ReportsPath = Folder("reports"), .MaintenanceSettings = New AccountSettings.Maintenance()}
        ALMEDOR.Settings.Save()
        Using sto As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            sto.DeleteDirectory(ALMEDOR.CurrentAccount.Path)
        End Using
        MedXPressClientC.CreateMedXpressFolders()
        ALMEDOR.g_lstCarriers = New List(Of CarrierItem) From {New CarrierItem With {.ID = 1, .Name = "Carrier A", .Code = 7, .ContactName = "Help desk", .ContactInfo = "555-0100", .ContactOptions = "", .ContactLink = ""}}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_lsnServer IsNot Nothing Then m_lsnServer.Close()
        ALMEDOR.g_pr = Nothing
        Directory.Delete(m_strDir, True)
    End Sub

    ''' <summary>
    ''' A folder under the test's own, created, in the client's form: ending in a backslash.
    ''' </summary>
    Private Function Folder(strName As String) As String
        Return Directory.CreateDirectory(Path.Combine(m_strDir, strName)).FullName & "\"
    End Function

    ''' <summary>
    ''' The stand-in server with this test's account (and a second one to recover), reached
    ''' through the client's proxy setting.
    ''' </summary>
    Private Sub StartServer(ParamArray strExtraFiles() As String)
        Dim strData As String = Folder("data").TrimEnd("\"c)
        For Each strAccount As String In {ACCOUNT, "SCREENSTESTACCOUNT02"}
            Directory.CreateDirectory(Path.Combine(strData, strAccount))
            File.WriteAllText(Path.Combine(strData, strAccount, "account.txt"), "Serial=" & SERIAL & vbLf & "AuthorizationCode=AUTH" & strAccount.Substring(11) & vbLf & "Telephone=5550100001" & vbLf)
        Next
        File.WriteAllText(Path.Combine(strData, ACCOUNT, "submitters.txt"), "SUB01|1|7|0|true|false|user1|oldpass1!|1|0|0" & vbLf & "SUB02|1|7|0|false|true|user2|oldpass2!|1|0|0" & vbLf)
        For i As Integer = 0 To strExtraFiles.Length - 2 Step 2
            File.WriteAllText(Path.Combine(strData, strExtraFiles(i)), strExtraFiles(i + 1))
        Next
        Dim tcp As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tcp.Start()
        Dim intPort As Integer = CType(tcp.LocalEndpoint, IPEndPoint).Port
        tcp.Stop()
        m_lsnServer = StandIn.Program.Start(strData, intPort)
        ALMEDOR.Settings.ProxyEnabled = True
        ALMEDOR.g_pr = New WebProxy("127.0.0.1", intPort)
    End Sub

    ''' <summary>
    ''' Runs act on the next form of type T that opens, from a timer that the dialog's own
    ''' message loop runs.
    ''' </summary>
    Private Shared Sub WhenShown(Of T As Form)(act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As T = Application.OpenForms.OfType(Of T).LastOrDefault()
                                 If frm Is Nothing OrElse Not frm.Visible Then Return
                                 tmr.Stop()
                                 act(frm)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message box with its button number intButton (1 is the first); its text
    ''' is added to lstPrompts.
    ''' </summary>
    Private Shared Sub Answer(intButton As Integer, Optional lstPrompts As List(Of String) = Nothing)
        WhenShown(Of BradaRen.ClientC.frmFLMsgBox)(Sub(frm)
                                      lstPrompts?.Add(String.Join(" ", AllControls(frm).Select(Function(c) c.Text)))
                                      AllControls(frm).OfType(Of Button).First(Function(b) CInt(b.Tag) = intButton).PerformClick()
                                  End Sub)
    End Sub

    Private Shared Function AllControls(ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function CallPrivate(objTarget As Object, strName As String, ParamArray objArgs() As Object) As Object
        Dim t As Type = If(TypeOf objTarget Is Type, CType(objTarget, Type), objTarget.GetType())
        Return t.GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static Or BindingFlags.Instance).Invoke(If(TypeOf objTarget Is Type, Nothing, objTarget), objArgs)
    End Function

    Private Shared Function Reloaded() As AccountSettings
        Return New AccountSettings(ACCOUNT)
    End Function

#Region "Account settings"

    <Fact>
    Public Sub AccountSettingsAreCheckedSavedPerAccountAndUsed()
        Dim strClaims As String = Path.Combine(m_strDir, "new claims") & "\"
        File.WriteAllText(Folder("reports") & "keep.txt", "")
        Using frm As New frmOptions()
            frm.fraSettings.Visible = True
            frm.fraBegin.Visible = False
            frm.Show()
            Dim lstPrompts As New List(Of String)
            ' A reports folder inside the program's own folder is refused.
            frm.txtInbound.Text = ALMEDOR.APP_PATH & "reports"
            Answer(1, lstPrompts)
            frm.btnSaveSettings.PerformClick()
            Assert.Contains("can not be the root of your C Drive or in a system folder", lstPrompts.Single())
            ' A missing claims folder is created only when the user says Yes.
            frm.txtInbound.Text = Folder("reports")
            frm.txtOutbound.Text = strClaims
            frm.txtFileNameFilter.Text = "*.837"
            frm.chkPurgeArchive.Checked = True
            frm.cmbPurgeArchive.SelectedIndex = 2
            Answer(2, lstPrompts)
            frm.btnSaveSettings.PerformClick()
            Assert.Contains("does not exist.  Do you want to create it now?", lstPrompts(1))
            Assert.False(Directory.Exists(strClaims))
            Assert.Equal("*.*", Reloaded().ClaimFileNameFilter)
            Answer(1, lstPrompts)
            frm.btnSaveSettings.PerformClick()
            Assert.True(Directory.Exists(strClaims))
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using

        Dim setSaved As AccountSettings = Reloaded()
        Assert.Equal(strClaims, setSaved.ClaimsPath)
        Assert.Equal("*.837", setSaved.ClaimFileNameFilter)
        Assert.True(setSaved.PurgeArchive)
        Assert.Equal(7, setSaved.PurgeArchiveTime)

        ' Reloading the options (after OK) makes the folders again.
        Directory.Delete(strClaims)
        MedXPressClientC.ReloadOptions()
        Assert.True(Directory.Exists(strClaims))

        ' The claims list follows the saved folder and filter.
        File.WriteAllText(strClaims & "one.837", "ISA")
        File.WriteAllText(strClaims & "two.txt", "ISA")
        Assert.Equal({"one.837"}, MedXPressClientC.GetUploadFiles(True).Select(Function(x) x.Name))
    End Sub

#End Region

#Region "Advanced folder settings"

    <Fact>
    Public Sub AdvancedFolderSettingsAreSavedInPathSettingsAndUsedBySendingAndReceiving()
        Dim strClaims2 As String = Folder("claims2"), strDefault835 As String = Folder("835"), strSub999 As String = Folder("sub01-999")
        ALMEDOR.g_SubmitterList = New List(Of SubmitterItem) From {New SubmitterItem With {.SubmitterNumber = "SUB01"}}
        Using frm As New frmPathDetail()
            frm.Show()
            Dim ps As PathSettings = ALMEDOR.g_psPathSettings
            ps.ClaimPaths.Add(New ClaimsPathItem(strClaims2, "*.x12"))
            ps.DefaultReportPathsGroup.ReportPaths.Add("835", New ReportPathItem(CType("835", FileTypeItem), strDefault835))
            ps("SUB01").ReportPaths.Add("999", New ReportPathItem(CType("999", FileTypeItem), strSub999))
            frm.btnSave.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using

        ALMEDOR.Settings.UseAdvancedFolderSettings = True
        ALMEDOR.g_psPathSettings = PathSettings.Load()
        Assert.Equal({ALMEDOR.Settings.ClaimsPath, strClaims2}, ALMEDOR.g_psPathSettings.ClaimPaths.Select(Function(x) x.Path))
        Assert.True(CBool(CallPrivate(GetType(MedXPressClientC), "CheckAdvancedPaths")))

        File.WriteAllText(ALMEDOR.Settings.ClaimsPath & "a.837", "ISA")
        File.WriteAllText(strClaims2 & "b.x12", "ISA")
        File.WriteAllText(strClaims2 & "c.837", "ISA")
        Assert.Equal({"a.837", "b.x12"}, MedXPressClientC.GetUploadFiles(True).Select(Function(x) x.Name).OrderBy(Function(x) x))

        Dim fnDestination As Func(Of String, String, String) = Function(s, t) CStr(CallPrivate(GetType(MedXPressClientC), "GetReportDestinationPath", s, t))
        Assert.Equal(strSub999, fnDestination("SUB01", "999"))
        Assert.Equal(strDefault835, fnDestination("SUB01", "835"))
        Assert.Equal(strDefault835, fnDestination("OTHER", "835"))
        Assert.Equal(ALMEDOR.Settings.ReportsPath, fnDestination("OTHER", "277"))

        ' A folder that is gone fails the check, with the reason shown.
        Directory.Delete(strSub999)
        Dim lstPrompts As New List(Of String)
        Answer(1, lstPrompts)
        Assert.False(CBool(CallPrivate(GetType(MedXPressClientC), "CheckAdvancedPaths")))
        Assert.Contains("does not exist", lstPrompts.Single())
    End Sub

    <Fact>
    Public Sub AClaimsPathWhoseFilterOverlapsAnotherInTheSameFolderIsRefused()
        Dim strClaims2 As String = Folder("claims2")
        ALMEDOR.g_SubmitterList = New List(Of SubmitterItem)
        Using frm As New frmPathDetail()
            frm.Show()
            ALMEDOR.g_psPathSettings.ClaimPaths.Add(New ClaimsPathItem(strClaims2, "*.x12"))
            Dim intCount As Integer = ALMEDOR.g_psPathSettings.ClaimPaths.Count
            ' "b.x12" is also matched by "*.x12" in that folder.
            frm.lblOutbound.Text = strClaims2
            frm.txtFileNameFilter.Text = "b.x12"
            Dim lstPrompts As New List(Of String)
            Answer(1, lstPrompts)
            frm.btnAddToOutbound.PerformClick()
            ' Where the add showed no box, this one takes the answer, so no later test gets it.
            If lstPrompts.Count = 0 Then BradaRen.ClientC.frmFLMsgBox.FLMsgBox("No conflict shown")
            Assert.Contains("You have a conflicting path.", lstPrompts.Single())
            Assert.Equal(intCount, ALMEDOR.g_psPathSettings.ClaimPaths.Count)
        End Using
    End Sub

#End Region

#Region "Purge settings"

    <Fact>
    Public Sub PurgeSettingsAreSavedAndOldFilesFollowTheDays()
        Using frm As New frmPurgeSettings()
            frm.Show()
            frm.cmbFileDownload.SelectedIndex = 3
            frm.cmbRPRemove.SelectedIndex = 2
            frm.btnSaveSettings.PerformClick()
        End Using
        Assert.Equal(92, Reloaded().PurgeFileDownload)
        Assert.Equal(183, Reloaded().PurgeReport)

        ' Old downloads: a file older than the days is deleted from OLD, a newer one is kept.
        Using sto As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            sto.CreateDirectory(ALMEDOR.CurrentAccount.Path & "OLD\")
            For Each strName As String In {"old.999", "new.999"}
                Using swr As StreamWriter = sto.GetStreamWriter(ALMEDOR.CurrentAccount.Path & "OLD\" & strName)
                    swr.Write("ISA")
                End Using
            Next
            File.SetLastWriteTime(sto.RootDirectory.Trim("\"c) & ALMEDOR.CurrentAccount.Path & "OLD\old.999", Now.AddDays(-93))
        End Using
        Dim strList() As String = Nothing
        MedXPressClientC.GetOldDownloads(strList)
        Assert.Equal({ALMEDOR.CurrentAccount.Path & "OLD\new.999"}, strList)

        ' SENT archives: purged after the account settings' days, only when purging is on.
        Dim strSent As String = Folder("claims") & "SENT\"
        Directory.CreateDirectory(strSent)
        File.WriteAllText(strSent & "old.837", "")
        File.WriteAllText(strSent & "new.837", "")
        File.SetLastWriteTime(strSent & "old.837", Now.AddDays(-8))
        ALMEDOR.Settings.PurgeArchiveTime = 7
        MedXPressClientC.PurgeArchivedFiles()
        Assert.Equal(2, Directory.GetFiles(strSent).Length)
        ALMEDOR.Settings.PurgeArchive = True
        MedXPressClientC.PurgeArchivedFiles()
        Assert.Equal({"new.837"}, Directory.GetFiles(strSent).Select(AddressOf Path.GetFileName))

        ' Old reports: archived to the account's ARCHIVE folder after the report days.
        Dim strReport As String = Folder("reports") & "old.835"
        File.WriteAllText(strReport, "ISA")
        Using frm As New frmReports()
            Assert.False(CBool(CallPrivate(frm, "ReportPurged", strReport, 183)))
            File.SetLastWriteTime(strReport, Now.AddDays(-184))
            Assert.True(CBool(CallPrivate(frm, "ReportPurged", strReport, 183)))
        End Using
        Assert.False(File.Exists(strReport))
    End Sub

#End Region

#Region "Connection settings"

    <Fact>
    Public Sub ConnectionSettingsAreSavedAndMakeTheProxyOfTheWebCalls()
        Using frm As New frmConnectionSettings()
            frm.Show()
            frm.chkProxyEnabled.Checked = True
            frm.txtProxyAddress.Text = "127.0.0.1"
            frm.txtProxyUserName.Text = "proxyuser"
            frm.txtProxyPassword.Text = "secret"
            frm.btnSaveSettings.PerformClick()
        End Using
        Dim setSaved As AccountSettings = Reloaded()
        Assert.True(setSaved.ProxyEnabled)
        Assert.Equal("127.0.0.1", setSaved.P0)
        Assert.NotEqual("secret", setSaved.P2)

        Dim objProxy As IWebProxy = BradaRen.ClientC.net.jalrovel.medxpress.ClientServices.CreateNew().Proxy
        Assert.Same(ALMEDOR.g_pr, objProxy)
        Assert.Equal(New Uri("http://127.0.0.1:80/"), ALMEDOR.g_pr.Address)
        Assert.Equal("secret", objProxy.Credentials.GetCredential(ALMEDOR.g_pr.Address, "Basic").Password)
    End Sub

#End Region

#Region "MCE submitter options"

    <Fact>
    Public Sub McePairsAreKeptInTheSettings()
        Using frm As New frmMCEOptions()
            frm.Show()
            frm.txtMCESubmitter.Text = "MCE01"
            frm.txtNGSSubmitter.Text = "NGS77"
            frm.btnAdd.PerformClick()
            Assert.Equal(1, frm.lstSubmitterSwitch.Items.Count)
            Assert.Equal("NGS77", Reloaded().MCESubmitters("MCE01").NGSNumber)
            ' A right click on the selected pair removes it after the Yes.
            frm.lstSubmitterSwitch.SelectedIndex = 0
            WhenShown(Of Form)(Sub(box) AllControls(box).OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick())
            CallPrivate(frm, "lstSubmitterSwitch_MouseDown", frm.lstSubmitterSwitch, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        End Using
        Assert.Empty(Reloaded().MCESubmitters)
        ' Equal when either number matches: the form refuses such a second pair.
        Assert.True(New AccountSettings.MCESubmitter("mce01", "X").Equals(New AccountSettings.MCESubmitter("MCE01", "NGS77")))
        Assert.False(New AccountSettings.MCESubmitter("MCE02", "NGS78").Equals(New AccountSettings.MCESubmitter("MCE01", "NGS77")))
    End Sub

    Private Shared ReadOnly ISA As String = "ISA*00*          *00*          *ZZ*MCE01          *ZZ*PAYER1         *260101*1200*^*00501*000000001*0*P*:~"

    <Theory>
    <InlineData("GS*HC*MCE01*RECV*20260101*1200*1*X*005010X222A1~NM1*41*2*OFFICE*****46*MCE01~NM1*40*2*PAYER*****46*MCE01~NM1*85*2*DOC*****XX*MCE01~", True,
                "ISA*00*          *00*          *ZZ*NGS77          *ZZ*PAYER1         *260101*1200*^*00501*000000001*0*P*:~GS*HC*NGS77*RECV*20260101*1200*1*X*005010X222A1~NM1*41*2*OFFICE*****46*NGS77~NM1*40*2*PAYER*****46*NGS77~NM1*85*2*DOC*****XX*MCE01~")>
    <InlineData("GS*HC*OTHER*RECV*20260101*1200*1*X*005010X222A1~NM1*41*2*OFFICE*****46*MCE01~", False, Nothing)>
    Public Sub MceSwapRewritesIsa06Gs02AndTheSubmitterNm1(strRest As String, blnSwapped As Boolean, strExpected As String)
        Dim objArgs() As Object = {ISA & strRest, New AccountSettings.MCESubmitter("MCE01", "NGS77")}
        Assert.Equal(blnSwapped, CBool(CallPrivate(GetType(MedXPressClientC), "SwapOutSubmitter", objArgs)))
        Assert.Equal(If(strExpected, ISA & strRest), CStr(objArgs(0)))
    End Sub

#End Region

#Region "Submitter passwords"

    <Fact>
    Public Sub ActiveSubmittersAreShownAndAFailedPasswordIsResetAtTheServer()
        StartServer()
        MedXPressClientC.GetSubmitterList(True)
        Assert.True(MedXPressClientC.CheckForDisabledSubmitters())
        Dim lstShown As New List(Of String)
        WhenShown(Of frmPasswords)(Sub(frm)
                                       lstShown.AddRange(frm.sc.Controls.OfType(Of SellaRix).Select(Function(x) x.Submitter.SubmitterNumber))
                                       frm.btnContinue.PerformClick()
                                   End Sub)
        Using frmOwner As New Form()
            Assert.True(MedXPressClientC.CheckPasswords(frmOwner))
        End Using
        Assert.Equal({"SUB01"}, lstShown)

        Using frm As New frmPasswords()
            Dim objPanel As New SellaRix(ALMEDOR.g_lstCarriers(0), ALMEDOR.g_SubmitterList.First(Function(x) x.SubmitterNumber = "SUB01"))
            frm.sc.Controls.Add(objPanel)
            frm.Show()
            Dim lstPrompts As New List(Of String)
            Dim fnSave As Func(Of String, String, Boolean) = Function(strOld, strNew)
                                                                  Dim are As New Threading.AutoResetEvent(False)
                                                                  Dim e As New SavePasswordEventArgs(7, "SUB01", "user1", strOld, strNew, True, are)
                                                                  Answer(1, lstPrompts)
                                                                  frm.MXA_SaveClicked(objPanel, e)
                                                                  Return e.Confirmed
                                                              End Function
            Assert.False(fnSave("wrongpass1!", "newpass9!"))
            Assert.Contains("The old password does not match", lstPrompts.Last())
            Assert.True(fnSave("oldpass1!", "newpass9!"))
            Assert.Contains("Password set for submitter SUB01", lstPrompts.Last())
        End Using
        MedXPressClientC.GetSubmitterList(True)
        Dim objSaved As SubmitterItem = ALMEDOR.g_SubmitterList.First(Function(x) x.SubmitterNumber = "SUB01")
        Assert.Equal("newpass9!", objSaved.Password)
        Assert.True(objSaved.Enabled)
        Assert.False(MedXPressClientC.CheckForDisabledSubmitters())
    End Sub

    <Theory>
    <InlineData("a1!", "between 8 and 12 characters")>
    <InlineData("abcdefgh1!xyz", "between 8 and 12 characters")>
    <InlineData("abcd efg1!", "can not contain any spaces")>
    <InlineData("abcdefgh1", "at least one special character")>
    <InlineData("abcdefgh!", "at least one number")>
    <InlineData("12345678!", "at least one letter")>
    Public Sub PasswordRulesRefuseAWeakPasswordBeforeAnyCall(strNew As String, strMessage As String)
        Using frm As New frmPasswords()
            Dim lstPrompts As New List(Of String)
            Dim e As New SavePasswordEventArgs(7, "SUB01", "user1", "oldpass1!", strNew, True, New Threading.AutoResetEvent(False))
            Answer(1, lstPrompts)
            frm.MXA_SaveClicked(New SellaRix(ALMEDOR.g_lstCarriers(0), New SubmitterItem With {.SubmitterNumber = "SUB01"}), e)
            Assert.Contains(strMessage, lstPrompts.Single())
            Assert.False(e.Confirmed)
        End Using
    End Sub

    <Theory>
    <InlineData(True, 0, 0, False)>
    <InlineData(False, 0, 0, True)>
    <InlineData(True, 5, 2, True)>
    <InlineData(True, 5, 1, False)>
    <InlineData(True, 0, 4, False)>
    Public Sub DisabledSubmittersAreTheNotEnabledOrFailedPartnerOnes(blnEnabled As Boolean, intPartnerID As Integer, intStatus As Integer, blnDisabled As Boolean)
        ALMEDOR.g_SubmitterList = New List(Of SubmitterItem) From {New SubmitterItem With {.Enabled = True}, New SubmitterItem With {.Enabled = blnEnabled, .PartnerID = intPartnerID, .Status = intStatus}}
        Assert.Equal(blnDisabled, MedXPressClientC.CheckForDisabledSubmitters())
    End Sub

#End Region

#Region "Account management"

    <Fact>
    Public Sub AccountsAreAddedThroughTheWizardRemovedAfterTheSerialAndTheDefaultIsUsed()
        StartServer()
        Dim cfg As New AccountConfiguration() With {.Accounts = New List(Of Account) From {New Account(ACCOUNT)}}
        cfg.Save()
        Using frm As New frmAccountManagement(cfg)
            frm.Show()
            WhenShown(Of frmSetupWizard)(Sub(w)
                                             w.txtAuthorizationCode.Text = "AUTHACCOUNT02"
                                             w.txtPhoneNumber.Text = "5550100001"
                                             w.txtClaimsPath.Text = Folder("claims-02")
                                             w.txtReportsPath.Text = Folder("reports-02")
                                             w.btnFinish.PerformClick()
                                         End Sub)
            frm.btnAdd.PerformClick()
            Assert.Equal({ACCOUNT, "SCREENSTESTACCOUNT02"}, cfg.Accounts.Select(Function(x) x.Name))
            Assert.Equal(SERIAL, New AccountSettings("SCREENSTESTACCOUNT02").AccountSerial.Decrypted)

            ' The second account's panel: its default box, then its remove button with the serial.
            Dim pnlSecond As Control = frm.pnlParent.Controls.Cast(Of Control).First(Function(x) x.Tag Is cfg.Accounts(1))
            DirectCast(pnlSecond.Controls("chkDefault"), CheckBox).Checked = True
            Assert.Same(cfg.Accounts(1), cfg.GetDefaultAccount())
            frm.Close()
        End Using
        ALMEDOR.CurrentAccount = Nothing
        ALMEDOR.LoadAccounts(Nothing)
        Assert.Equal("SCREENSTESTACCOUNT02", ALMEDOR.CurrentAccount.Name)

        cfg = New AccountConfiguration(True)
        Using frm As New frmAccountManagement(cfg)
            frm.Show()
            frm.chkUseLastAccount.Checked = True
            WhenShown(Of frmPassword)(Sub(p)
                                          p.txtSerial.Text = SERIAL.ToLower()
                                          p.btnOk.PerformClick()
                                      End Sub)
            frm.btnRemove.PerformClick()
            Assert.True(frm.DirtyAccounts)
            frm.Close()
        End Using
        Assert.Equal({"SCREENSTESTACCOUNT02"}, New AccountConfiguration(True).Accounts.Select(Function(x) x.Name))
        ' Opened again, the box shows the saved option, and Ok leaves it saved.
        Using frm As New frmAccountManagement(New AccountConfiguration(True))
            frm.Show()
            Assert.True(frm.chkUseLastAccount.Checked)
            frm.btnOk.PerformClick()
        End Using
        Assert.True(New AccountConfiguration(True).UseLastAccount)
    End Sub

#End Region

#Region "Standby in the tray"

    <Fact>
    Public Sub StandbyClosesToTheTrayAndStartsTheCheckTimer()
        Using frm As New frmMain()
            Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
            CallPrivate(frm, "frmMain_FormClosing", frm, e)
            Assert.False(e.Cancel)

            ALMEDOR.Settings.StandByOnClose = True
            CallPrivate(frm, "frmMain_FormClosing", frm, e)
            Assert.True(e.Cancel)
            Assert.Equal(FormWindowState.Minimized, frm.WindowState)
            Assert.True(frm.ntiSystray.Visible)
            frm.GetType().GetField("m_blnStarted", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
            CallPrivate(frm, "SetInitialState")
            Assert.False(frm.Visible)
            Assert.True(frm.tmrCheckFiles.Enabled)
            frm.ntiSystray.Visible = False
        End Using
    End Sub

#End Region

#Region "Single instance"

    <Fact>
    Public Sub ASecondCopyFindsTheFirstAndTellsItToShowItself()
        ' Another copy of the running program (held before it starts, as a debugger would).
        Using prc As Process = Process.Start(New ProcessStartInfo("mono", "--debugger-agent=transport=dt_socket,address=127.0.0.1:0,server=y,suspend=y """ & Environment.GetCommandLineArgs()(0) & """") With {.UseShellExecute = False})
            Try
                Threading.Thread.Sleep(200)
                Assert.True(AppUtil.PreviousInstance())
            Finally
                prc.Kill()
            End Try
        End Using

        Using frmFirst As New Form()
            Dim strCommand As String = Nothing
            Dim itcFirst As New Intercom(frmFirst.Handle, "ScreensTestsChannel")
            AddHandler itcFirst.DataReceived, Sub(s, e) strCommand = CType(e.Data, MessageData).Command
            Call New Intercom(frmFirst.Handle, "ScreensTestsChannel").SendData(New MessageData("Activate", Date.Now), "ScreensTestsChannel")
            Dim datUntil As Date = Now.AddSeconds(5)
            Do While strCommand Is Nothing AndAlso Now < datUntil
                Application.DoEvents()
            Loop
            Assert.Equal("Activate", strCommand)
        End Using
    End Sub

#End Region

#Region "Help and notices"

    <Fact>
    Public Sub CheckForUpdatesOffersANewerVersionNamedByTheServer()
        Dim strOwn As String = GetType(MedXPressClientC).Assembly.GetName().Version.ToString()
        StartServer("versions.txt", "MinimumVersion=0.0.0.0" & vbLf & "CurrentVersion=" & strOwn)
        Assert.False(MedXPressClientC.CheckClientVersion(True))

        StartServerVersion("9.0.0.0")
        Dim lstPrompts As New List(Of String)
        Answer(2, lstPrompts)
        Assert.True(MedXPressClientC.CheckClientVersion(True))
        Assert.Contains("There is a new version", lstPrompts.Single())
    End Sub

    Private Sub StartServerVersion(strCurrent As String)
        File.WriteAllText(Path.Combine(m_strDir, "data", "versions.txt"), "MinimumVersion=0.0.0.0" & vbLf & "CurrentVersion=" & strCurrent)
    End Sub

    <Theory>
    <InlineData("10.0.0.0", "9.0.0.0", 1)>
    <InlineData("1.2.3.4", "1.2.3.4", 0)>
    <InlineData("1.2.3.4", "1.2.10.0", -1)>
    <InlineData("1.10.0.0", "1.9.9.9", 1)>
    <InlineData("UNKNOWN", "0.0.0.1", -1)>
    <InlineData("1.0.x", "1.0.0.0", -1)>
    Public Sub ClientVersionsCompareByEachNumber(strLeft As String, strRight As String, intOrder As Integer)
        Dim cv1 As ClientVersion = strLeft, cv2 As ClientVersion = strRight
        Assert.Equal({intOrder > 0, intOrder >= 0, intOrder = 0, intOrder <= 0, intOrder < 0}, {cv1 > cv2, cv1 >= cv2, cv1 = cv2, cv1 <= cv2, cv1 < cv2})
    End Sub

#End Region

End Class
