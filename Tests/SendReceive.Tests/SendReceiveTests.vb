Imports System.IO
Imports System.Net
Imports System.Threading
Imports BradaRen.ClientC
Imports Xunit

' Claim files sent and reports received through MedXPressClientC, as the main window's
' buttons and the silent start run them, against the stand-in server (stubs/StandIn) with one
' carrier (code 7, payer RECEIVERID) and the submitters SUB123 (active) and SUB456 (inactive).
' The stand-in listens on port 80, where GlobalSettings.DebugFlag points the services and the
' account's saved proxy (127.0.0.1) takes the transfer service; the stores live under a
' temporary XDG_CONFIG_HOME.
Public Class SendReceiveTests
    Implements IDisposable

    Private Const ACCOUNT As String = "SENDRECEIVETESTS0001"
    Private Const SERIAL As String = "SENDRECEIVESERIAL1"
    Private ReadOnly m_strRoot As String = Path.Combine(Path.GetTempPath(), "sendreceive-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strAccount As String = Path.Combine(m_strRoot, "data", ACCOUNT)
    Private ReadOnly m_strClaims As String = Path.Combine(m_strRoot, "claims")
    Private ReadOnly m_strReports As String = Path.Combine(m_strRoot, "reports")
    Private ReadOnly m_lsnServer As HttpListener

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_strAccount, "queue"))
        File.WriteAllText(Path.Combine(m_strAccount, "account.txt"), "Serial=" & SERIAL & vbLf & "X12Size=10" & vbLf & "Active=true" & vbLf & "VendorID=5" & vbLf)
        File.WriteAllText(Path.Combine(m_strRoot, "data", "carriers.txt"), "1|ACME INSURANCE|7|true|RECEIVERID|1|Contact|Info|Options|Link" & vbLf)
        File.WriteAllText(Path.Combine(m_strAccount, "submitters.txt"), "SUB123|1|7|0|true|true|user|pass|1|0|0" & vbLf & "SUB456|1|7|0|false|true|user|pass|1|0|0" & vbLf)
        m_lsnServer = StandIn.Program.Start(Path.Combine(m_strRoot, "data"), 80)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(m_strRoot, "config"))
        GlobalSettings.DebugFlag = True

        ' The account as the setup wizard and Connection Settings save it, then loaded and the
        ' start-up steps that sending needs run, as at every start.
        ALMEDOR.AccountConfig = New AccountConfiguration()
        ALMEDOR.AccountConfig.Accounts.Add(New Account(ACCOUNT))
        ALMEDOR.AccountConfig.Save()
        ALMEDOR.CurrentAccount = ALMEDOR.AccountConfig.Accounts(0)
        Call New AccountSettings() With {.AccountName = New EncryptedString(ACCOUNT, False), .AccountSerial = New EncryptedString(SERIAL, False),
            .ClaimsPath = m_strClaims & "/", .ReportsPath = m_strReports & "/", .ProxyEnabled = True, .P0 = "127.0.0.1",
            .P1 = AppUtil.EncryptPassword(""), .P2 = AppUtil.EncryptPassword(""), .P3 = AppUtil.EncryptPassword("")}.Save()
        ALMEDOR.Settings = New AccountSettings(ALMEDOR.CurrentAccount)
        ALMEDOR.g_pr = Nothing
        FileUploadSizeSettings.GetSettings()
        MedXPressClientC.LoadCarrierLibrary()
        MedXPressClientC.GetSubmitterList(True)
        MedXPressClientC.CreateMedXpressFolders(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_lsnServer.Close()
        Directory.Delete(m_strRoot, True)
    End Sub

    <Fact>
    Public Sub SendFilesUploadsTheValidClaimWrappedAndMovesItToSent()
        Dim strClaim As String = Claim("SUB123", "RECEIVERID")
        File.WriteAllText(Path.Combine(m_strClaims, "good.837"), strClaim)
        File.WriteAllText(Path.Combine(m_strClaims, "other.837"), Claim("SUB123", "OTHERPAYER"))

        Assert.Contains("1 file(s) uploaded.", Transfer())

        Dim strUploaded As String = Directory.GetFiles(Path.Combine(m_strAccount, "uploads")).Single()
        Assert.Matches("^007\.\d{14}\.good\.837$", Path.GetFileName(strUploaded))
        Dim strData As String = File.ReadAllText(strUploaded)
        Dim aHeader() As String = strData.Substring(0, strData.IndexOf(vbCrLf)).Split("*"c)
        Assert.Equal({"ICSS", ACCOUNT, SERIAL, "007", "good.837", "837", "good.837", "P~"}, {aHeader(0), aHeader(4), aHeader(5), aHeader(6), aHeader(11), aHeader(13), aHeader(15), aHeader(16)})
        Assert.Equal(String.Join("*", aHeader) & vbCrLf & strClaim & vbCrLf & "ICSE*good.837~" & vbCrLf, strData)
        Assert.True(File.Exists(Path.Combine(m_strClaims, "SENT", "good.837")))
        Assert.Equal({"other.837"}, Directory.GetFiles(m_strClaims).Select(Function(x) Path.GetFileName(x)))
    End Sub

    <Fact>
    Public Sub GetReportsWritesTheQueuedReportsUnwrappedToTheReportsFolder()
        File.WriteAllText(Path.Combine(m_strAccount, "queue", "007.999.20230115120000_R.ack.999"), Ack999("R"))
        File.WriteAllText(Path.Combine(m_strAccount, "queue", "007.835.20230115120000.remit.835"), Remit835())

        Assert.Contains("2 reports were downloaded.", Transfer())

        Assert.Equal(Ack999("R"), File.ReadAllText(Path.Combine(m_strReports, "ack.999")))
        Assert.Equal(Remit835(), File.ReadAllText(Path.Combine(m_strReports, "remit.835")))
        Assert.Empty(Directory.GetFiles(Path.Combine(m_strAccount, "queue")))
        Dim aOld() As String = {}
        MedXPressClientC.GetOldDownloads(aOld)
        Assert.Equal(2, aOld.Length)
    End Sub

    <Fact>
    Public Sub SilentRunSendsReceivesAndExitsWithTheReturnCodes()
        ' The program as other software starts it, from a copy whose GlobalSettings.xml points
        ' the services at this machine.
        Dim strApp As String = Path.Combine(m_strRoot, "app")
        Directory.CreateDirectory(strApp)
        For Each strFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(strFile, Path.Combine(strApp, Path.GetFileName(strFile)))
        Next
        File.WriteAllText(Path.Combine(strApp, "GlobalSettings.xml"), "<GlobalSettings><DebugFlag>true</DebugFlag></GlobalSettings>")
        File.WriteAllText(Path.Combine(m_strClaims, "good.837"), Claim("SUB123", "RECEIVERID"))
        File.WriteAllText(Path.Combine(m_strClaims, "other.837"), Claim("SUB456", "RECEIVERID"))
        File.WriteAllText(Path.Combine(m_strAccount, "queue", "007.999.20230115120000_R.ack.999"), Ack999("R"))

        ' An invalid claim sets FileValidationFailed; the valid one goes and the report comes.
        Assert.Equal(ALMEDOR.SilentReturnCodes.FileValidationFailed, CType(RunSilent(strApp, "5"), ALMEDOR.SilentReturnCodes))
        Assert.Single(Directory.GetFiles(Path.Combine(m_strAccount, "uploads")))
        Assert.True(File.Exists(Path.Combine(m_strClaims, "SENT", "good.837")))
        Assert.Equal(Ack999("R"), File.ReadAllText(Path.Combine(m_strReports, "ack.999")))
        ' Another vendor's number stops the run at the account check.
        Assert.Equal(ALMEDOR.SilentReturnCodes.AccountSetupFailed, CType(RunSilent(strApp, "4"), ALMEDOR.SilentReturnCodes))
    End Sub

    <Fact>
    Public Sub ReDownloadOldFilesBringsAReportBack()
        File.WriteAllText(Path.Combine(m_strAccount, "queue", "007.835.20230115120000.remit.835"), Remit835())
        File.WriteAllText(Path.Combine(m_strAccount, "queue", "007.999.20230115120000.ack.999"), Ack999("A"))
        Transfer()
        For Each strFile As String In Directory.GetFiles(m_strReports)
            File.Delete(strFile)
        Next

        ' The window's steps: the old files are listed, the last one moved to the download list
        ' (which leaves the list shorter than the old selection), Done.
        Dim strChosen As String
        Using frm As New frmReset()
            frm.Show()
            Assert.Contains(frm.lstOld.Items.Cast(Of Object)(), Function(x) frm.lstOld.GetItemText(x).Contains("Electronic Remittance Advice 5010 - EFT #EFT12345 - "))
            frm.lstOld.SelectedIndex = frm.lstOld.Items.Count - 1
            strChosen = CType(frm.lstOld.SelectedItem, MX_FILE).Name
            frm.btnAdd.PerformClick()
            Assert.Equal(1, frm.lstDownload.Items.Count)
            frm.btnApply.PerformClick()
        End Using
        Transfer()

        Dim strReport As String = If(strChosen.EndsWith(".835"), "remit.835", "ack.999")
        Assert.Equal({strReport}, Directory.GetFiles(m_strReports).Select(Function(x) Path.GetFileName(x)))
        Assert.Equal(If(strReport = "ack.999", Ack999("A"), Remit835()), File.ReadAllText(Path.Combine(m_strReports, strReport)))
    End Sub

    <Fact>
    Public Sub EachInvalidClaimIsListedWithItsReason()
        Dim strScrub As String = Claim("SUB123", "RECEIVERID").Replace("CLM*", "~*CLM*")
        For Each kv In {({"short.837", "ISA*00~"}), ({"payer.837", Claim("SUB123", "OTHERPAYER")}), ({"unknown.837", Claim("SUB999", "RECEIVERID")}),
                        ({"inactive.837", Claim("SUB456", "RECEIVERID")}), ({"scrub.837", strScrub}), ({"good.837", Claim("SUB123", "RECEIVERID")})}
            File.WriteAllText(Path.Combine(m_strClaims, kv(0)), kv(1))
        Next

        Dim dicReasons As Dictionary(Of String, String) = MedXPressClientC.GetUploadFiles(True).ToDictionary(Function(x) x.Name, Function(x) x.RejectReason)
        Assert.Equal("Not a Valid File", dicReasons("short.837"))
        Assert.Equal("Invalid carrier", dicReasons("payer.837"))
        Assert.StartsWith("Submitter SUB999 is not setup", dicReasons("unknown.837"))
        Assert.StartsWith("Submitter SUB456 is inactive", dicReasons("inactive.837"))
        Assert.StartsWith("FILE ERROR: '~*' FOUND", dicReasons("scrub.837"))
        Assert.Equal("", dicReasons("good.837"))
        Assert.Equal({"good.837"}, MedXPressClientC.GetUploadFiles(False).Select(Function(x) x.Name))

        ' The account's limit comes from the server in MB; 0 refuses every file.
        File.WriteAllText(Path.Combine(m_strAccount, "account.txt"), "Serial=" & SERIAL & vbLf & "X12Size=0" & vbLf)
        FileUploadSizeSettings.GetSettings()
        Assert.Equal("File Size Exceeds Your Account Limit", MedXPressClientC.LoadMXFile(Path.Combine(m_strClaims, "good.837"), True).RejectReason)
    End Sub

    <Fact>
    Public Sub TheDataTransferLimitIsTheServersOwnNotTheX12One()
        File.WriteAllText(Path.Combine(m_strAccount, "account.txt"), "Serial=" & SERIAL & vbLf & "X12Size=10" & vbLf & "DataTransferSize=2" & vbLf)
        FileUploadSizeSettings.GetSettings()
        Assert.Equal(10, FileUploadSizeSettings.X12Size(FileUploadSizeSettings.SizeTypes.MB))
        Assert.Equal(2, FileUploadSizeSettings.DataTransferSize(FileUploadSizeSettings.SizeTypes.MB))
    End Sub

    <Fact>
    Public Sub ReportNamesFollowTheNamingOptionsAndOtherAccountsAreNotWritten()
        ' Keep the original name (the default), or carrier code and the header's type and
        ' time stamp before the stored name, or the carrier code alone before or after it.
        For Each opt In {({True, False, False, "ack.999"}), ({False, False, False, "007.999.20230115120000.report.999"}),
                         ({False, True, False, "007.report.999"}), ({False, True, True, "report.007.999"})}
            ALMEDOR.Settings.KeepOriginalFileName = CBool(opt(0))
            ALMEDOR.Settings.PreFixCarrierCodeAndTxt = CBool(opt(1))
            ALMEDOR.Settings.AppendCarrierAsSuffix = CBool(opt(2))
            Received("report.999", ACCOUNT)
            MedXPressClientC.ProcessReportFiles(ACCOUNT, SERIAL, "")
            Assert.Equal(Ack999("A"), File.ReadAllText(Path.Combine(m_strReports, CStr(opt(3)))))
            File.Delete(Path.Combine(m_strReports, CStr(opt(3))))
        Next

        Received("other.999", "OTHERACCOUNT00000001")
        MedXPressClientC.ProcessReportFiles(ACCOUNT, SERIAL, "")
        Assert.Empty(Directory.GetFiles(m_strReports))
    End Sub

    <Fact>
    Public Sub Scrub997FindsAnAK5OrAK9Rejection()
        Dim mi As Reflection.MethodInfo = GetType(MedXPressClientC).GetMethod("Scrub997", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Assert.True(CBool(mi.Invoke(Nothing, {Ack999("A")})))
        Assert.False(CBool(mi.Invoke(Nothing, {Ack999("R")})))
        Assert.False(CBool(mi.Invoke(Nothing, {Ack999("A").Replace("AK9*A", "AK9*R")})))
        Assert.False(CBool(mi.Invoke(Nothing, {Ack999("A").Replace("IK5*A", "AK5*E")})))
    End Sub

    ''' <summary>
    ''' A transfer as the Send Files button starts it; the message the window shows at its end.
    ''' </summary>
    Private Function Transfer() As String
        Dim strResult As String = Nothing
        Using evt As New ManualResetEvent(False)
            Dim hnd As New MedXPressClientC.TransferCompletedEventHandler(Sub(s)
                                                                              strResult = s
                                                                              evt.Set()
                                                                          End Sub)
            AddHandler MedXPressClientC.TransferCompleted, hnd
            MedXPressClientC.ProcessMedXPress()
            Assert.True(evt.WaitOne(60000))
            RemoveHandler MedXPressClientC.TransferCompleted, hnd
        End Using
        Return strResult
    End Function

    Private Function RunSilent(ByVal strApp As String, ByVal strVendor As String) As Integer
        Dim psi As New ProcessStartInfo("mono", Path.Combine(strApp, "BradaRenClientC.exe") & " /s " & strVendor) With {.UseShellExecute = False}
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(m_strRoot, "config")
        Using prc As Process = Process.Start(psi)
            Assert.True(prc.WaitForExit(120000))
            Return prc.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' A downloaded report as it waits in the account's RECEIVED folder.
    ''' </summary>
    Private Sub Received(ByVal strName As String, ByVal strAccount As String)
        Using sto As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Shared)
            Using swr As StreamWriter = sto.GetStreamWriter(ALMEDOR.CurrentAccount.Path & "RECEIVED\" & strName)
                swr.Write("ICSS*1.0*MEDXPRESS*MEDXPRESS*" & strAccount & "*" & SERIAL & "*7****20230115120000*ack.999**999**ack.999*P~" & vbCrLf & Ack999("A") & "ICSE*ack.999~" & vbCrLf)
            End Using
        End Using
    End Sub

    Private Shared Function Isa(ByVal strSender As String, ByVal strReceiver As String) As String
        Return String.Format("ISA*00*          *00*          *ZZ*{0,-15}*ZZ*{1,-15}*230115*1200*^*00501*000000001*0*P*:~", strSender, strReceiver)
    End Function

    Private Shared Function Claim(ByVal strSubmitter As String, ByVal strPayer As String) As String
        Return Isa(strSubmitter, strPayer) & vbLf & "GS*HC*" & strSubmitter & "*RECV*20230115*1200*1*X*005010X222A1~" & vbLf &
            "ST*837*0001*005010X222A1~BHT*0019*00*1*20230115*1200*CH~NM1*41*2*GOOD CLINIC*****46*" & strSubmitter & "~NM1*40*2*PAYER*****46*RECV~" & vbLf &
            "HL*1**20*1~NM1*85*2*GOOD CLINIC*****XX*1234567893~HL*2*1*22*0~SBR*P*18*******MB~NM1*IL*1*DOE*JOHN****MI*M12345~" & vbLf &
            "NM1*PR*2*PAYER*****PI*00803~CLM*PCN001*150***11:B:1*Y*A*Y*Y~SE*12*0001~GE*1*1~IEA*1*000000001~" & vbLf
    End Function

    Private Shared Function Ack999(ByVal strCode As String) As String
        Return Isa("RECEIVERID", "SUB123") & vbCrLf & "GS*FA*RECEIVERID*SUB123*20230115*1200*1*X*005010X231A1~" & vbCrLf &
            "ST*999*0001*005010X231A1~AK1*HC*1234*005010X222A1~AK2*837*0001*005010X222A1~" & vbCrLf &
            If(strCode = "A", "IK5*A~AK9*A*1*1*1~", "IK3*NM1*8*2010BA*8~IK4*9*67*7*BADID~IK5*R*5~AK9*R*1*1*0~") & vbCrLf & "SE*9*0001~GE*1*1~IEA*1*000000001~" & vbCrLf
    End Function

    Private Shared Function Remit835() As String
        Return Isa("RECEIVERID", "SUB123") & vbCrLf & "GS*HP*RECEIVERID*SUB123*20230115*1200*1*X*005010X221A1~" & vbCrLf &
            "ST*835*0001~BPR*I*100*C*ACH*CCP*01*999999999*DA*123456*1512345678**01*999988880*DA*98765*20230115~TRN*1*EFT12345*1512345678~" & vbCrLf &
            "N1*PR*ACME INSURANCE~N3*100 MAIN ST~N4*ANYTOWN*NY*10001~N1*PE*GOOD CLINIC*XX*1234567893~LX*1~" & vbCrLf &
            "CLP*PCN001*1*150*100*20*12*ICN0001*11*1~SE*10*0001~GE*1*1~IEA*1*000000001~" & vbCrLf
    End Function

End Class
