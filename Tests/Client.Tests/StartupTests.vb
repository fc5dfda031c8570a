Imports System.IO
Imports System.Net
Imports BradaRen.ClientC
Imports LANTAVIA
Imports Xunit

''' <summary>
''' The stand-in server on port 80, where GlobalSettings.DebugFlag points the client's services,
''' with two accounts, one carrier and one submitter; folders for claims and reports; and the
''' client's stores under a temporary XDG_CONFIG_HOME.
''' </summary>
Public Class StandInFixture
    Implements IDisposable

    Public Const ACCOUNT1 As String = "CLIENTTESTACCOUNT001"
    Public Const ACCOUNT2 As String = "CLIENTTESTACCOUNT002"
    Public Const SERIAL As String = "CLIENTSERIAL000001"
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "client-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_lsnServer As HttpListener

    Public Sub New()
        For Each strAccount As String In {ACCOUNT1, ACCOUNT2}
            Directory.CreateDirectory(Path.Combine(Folder, "data", strAccount))
            File.WriteAllLines(Path.Combine(Folder, "data", strAccount, "account.txt"), {"Serial=" & SERIAL, "AuthorizationCode=AUTH00000" & Right(strAccount, 1), "Telephone=5551234567", "Active=true", "X12Size=10"})
            File.WriteAllText(Path.Combine(Folder, "data", strAccount, "submitters.txt"), "SUB0001|1|7|0|true|true|demo|Secret#1|1|0|0")
        Next
        File.WriteAllText(Path.Combine(Folder, "data", "carriers.txt"), "1|Demo Carrier|7|true|PAYER01|1|Claims Desk|555-0100|Mon-Fri|http://carrier.example")
        Directory.CreateDirectory(Path.Combine(Folder, "claims"))
        Directory.CreateDirectory(Path.Combine(Folder, "reports"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, "config"))
        GlobalSettings.DebugFlag = True
        m_lsnServer = StandIn.Program.Start(Path.Combine(Folder, "data"), 80)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_lsnServer.Close()
        Directory.Delete(Folder, True)
    End Sub
End Class

' First run, start-up checks and account choice against the stand-in.
Public Class StartupTests
    Implements IClassFixture(Of StandInFixture)

    Private ReadOnly m_fix As StandInFixture

    Public Sub New(fix As StandInFixture)
        m_fix = fix
        Using sto As New Storage(Storage.StorageLocations.User)
            sto.DeleteFile("\MedXpress.Client\AccountConfiguration.xml")
        End Using
        ALMEDOR.CurrentAccount = Nothing
    End Sub

    ''' <summary>
    ''' Runs act while a timer hands every open form to answer, as a user would deal with the
    ''' dialogs act opens.
    ''' </summary>
    Private Shared Sub WithDialogs(act As Action, answer As Action(Of Form))
        Using tmr As New Timer() With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         answer(frm)
                                     Next
                                 End Sub
            tmr.Start()
            act()
        End Using
    End Sub

    Private Sub FillWizard(frm As frmSetupWizard, strCode As String)
        frm.Tag = "answered"
        frm.txtAuthorizationCode.Text = strCode
        frm.txtPhoneNumber.Text = "5551234567"
        frm.txtClaimsPath.Text = Path.Combine(m_fix.Folder, "claims")
        frm.txtReportsPath.Text = Path.Combine(m_fix.Folder, "reports")
        frm.btnFinish.PerformClick()
    End Sub

    <Fact>
    Public Sub FirstRunRecoversTheAccountInTheWizardAndWritesIt()
        WithDialogs(Sub() ALMEDOR.LoadAccounts(Nothing),
                    Sub(frm)
                        If TypeOf frm Is frmSetupWizard AndAlso frm.Tag Is Nothing Then FillWizard(CType(frm, frmSetupWizard), "AUTH000001")
                        ' A refusal would leave the wizard open: closing it ends the run (exit code 1).
                        If TypeOf frm Is frmFLMsgBox Then frm.Close() : Application.OpenForms.OfType(Of frmSetupWizard)().Single().Close()
                    End Sub)

        Assert.Equal(StandInFixture.ACCOUNT1, ALMEDOR.CurrentAccount.Name)
        Assert.Equal({StandInFixture.ACCOUNT1}, New AccountConfiguration(True).Accounts.Select(Function(a) a.Name))
        Dim setSaved As New AccountSettings(StandInFixture.ACCOUNT1)
        Assert.Equal(StandInFixture.SERIAL, setSaved.AccountSerial.Decrypted)
        Assert.Equal(Path.Combine(m_fix.Folder, "reports") & "\", setSaved.ReportsPath)
    End Sub

    <Fact>
    Public Sub WizardRefusesAnAuthorizationCodeTheServerDoesNotKnow()
        Dim blnRefused As Boolean = False
        Using frmWizard As New frmSetupWizard
            frmWizard.Show()
            WithDialogs(Sub() FillWizard(frmWizard, "AUTH999999"),
                        Sub(frm)
                            If TypeOf frm Is frmFLMsgBox Then
                                blnRefused = True
                                frm.Close()
                            End If
                        End Sub)
            Assert.True(blnRefused)
            Assert.NotEqual(DialogResult.Yes, frmWizard.DialogResult)
            Assert.Null(frmWizard.Settings)
        End Using
    End Sub

    <Fact>
    Public Sub StartupChecksFillTheCarrierAndSubmitterLists()
        Dim accTest As New Account(StandInFixture.ACCOUNT1)
        SaveAccounts(accTest)
        ALMEDOR.AccountConfig = New AccountConfiguration(True)
        ALMEDOR.CurrentAccount = accTest
        ALMEDOR.Settings = New AccountSettings(accTest)
        ALMEDOR.g_lstCarriers.Clear()
        ALMEDOR.g_SubmitterList.Clear()

        MedXPressClientC.Startup()

        Assert.Equal("1", ALMEDOR.Settings.LastStatus)
        Dim carFound As Common.Core.CarrierItem = ALMEDOR.g_lstCarriers.Single()
        Assert.Equal({"Demo Carrier", "7", "PAYER01"}, {carFound.Name, carFound.Code.ToString(), carFound.PayerID.Single()})
        Dim subFound As Common.Core.SubmitterItem = ALMEDOR.g_SubmitterList.Single()
        Assert.Equal({"SUB0001", "1", "True"}, {subFound.SubmitterNumber, subFound.CarrierID.ToString(), subFound.Active.ToString()})
    End Sub

    <Fact>
    Public Sub SlashAPicksThatAccountOverTheDefault()
        Dim accDefault As New Account(StandInFixture.ACCOUNT1) With {.Default = True}
        SaveAccounts(accDefault, New Account(StandInFixture.ACCOUNT2))

        WithDialogs(Sub() MedXPressClientC.Main({"/a", StandInFixture.ACCOUNT2.ToLower}),
                    Sub(frm)
                        ' Closed once its start-up is done; the timer also ticks in Load's DoEvents.
                        If TypeOf frm Is frmMain AndAlso CBool(GetType(frmMain).GetField("m_blnStarted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)) Then frm.Close()
                    End Sub)

        Assert.Equal(StandInFixture.ACCOUNT2, ALMEDOR.CurrentAccount.Name)
        Assert.Equal(StandInFixture.ACCOUNT2, ALMEDOR.Settings.AccountName.Decrypted)
    End Sub

    ''' <summary>
    ''' The account list and each account's settings, as the wizard leaves them.
    ''' </summary>
    Private Sub SaveAccounts(ParamArray accAccounts() As Account)
        Dim accConfig As New AccountConfiguration()
        accConfig.Accounts.AddRange(accAccounts)
        accConfig.UseDefaultAccount = accAccounts.Any(Function(a) a.Default)
        accConfig.Save()
        For Each accItem As Account In accAccounts
            Dim setItem As New AccountSettings() With {.AccountName = New EncryptedString(accItem.Name, False), .AccountSerial = New EncryptedString(StandInFixture.SERIAL, False),
                .ClaimsPath = Path.Combine(m_fix.Folder, "claims") & "\", .ReportsPath = Path.Combine(m_fix.Folder, "reports") & "\"}
            setItem.Save()
        Next
    End Sub

End Class
