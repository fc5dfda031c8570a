Imports System.Net
Imports System.Threading
Imports System.Xml.Linq
Imports WSFileTransfer
Imports WSFileTransfer.Encryption.Legacy
Imports Xunit

' 006's UploadFile and DownloadFile against the stand-in server, with tickets got from its
' MedXpressV2 service as 004 FileTransfer gets them, through the client's proxy form.
Public Class TransferTests
    Implements IDisposable

    Private Const ACCOUNT As String = "TRANSFERTESTACCOUNT1"
    Private Const SERIAL As String = "SERIAL000000000001"
    Private ReadOnly m_strData As String = IO.Path.Combine(IO.Path.GetTempPath(), "transfer-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_intPort As Integer
    Private ReadOnly m_lsnServer As HttpListener

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(m_strData, ACCOUNT))
        IO.File.WriteAllText(IO.Path.Combine(m_strData, ACCOUNT, "account.txt"), "Serial=" & SERIAL & vbLf & "X12Size=10" & vbLf)
        Dim tcp As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tcp.Start()
        m_intPort = CType(tcp.LocalEndpoint, IPEndPoint).Port
        tcp.Stop()
        m_lsnServer = StandIn.Program.Start(m_strData, m_intPort)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_lsnServer.Close()
        IO.Directory.Delete(m_strData, True)
    End Sub

    <Fact>
    Public Sub SeveralBlockFileGoesUpAndComesBackWhole()
        Dim strOriginal As String = String.Join(vbCrLf, Enumerable.Range(1, 900).Select(Function(i) "CLM*" & i.ToString("00000") & "*100.00***11:B:1*Y*A*Y*Y~"))

        ' Up: ticket, blocks, confirm; the stand-in keeps the file as received.
        Dim g As Guid = Guid.Parse(V2("GetUploadFileID", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "strFileName", "007.20201218130347.CLAIMS.837").Value)
        Dim lstProgress As New List(Of Integer)
        Using ul As New UploadFile(g, New IO.MemoryStream(Text.Encoding.ASCII.GetBytes(strOriginal)), ACCOUNT & SERIAL, Proxy(), True)
            AddHandler ul.TransferProgress, Sub(s, e) lstProgress.Add(e.Percentage)
            Assert.Null(Run(ul, AddressOf ul.Upload))
        End Using
        Assert.Equal("true", V2("ConfirmUpload", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "guid", g.ToString()).Value)
        Assert.True(lstProgress.Count > 4 AndAlso lstProgress.Last() = 100)
        Dim strKept As String = IO.Path.Combine(m_strData, ACCOUNT, "uploads", "007.20201218130347.CLAIMS.837")
        Assert.Equal(strOriginal, IO.File.ReadAllText(strKept))

        ' Down: queued as a report, listed, served wrapped, and taken off the queue on confirmation.
        IO.Directory.CreateDirectory(IO.Path.Combine(m_strData, ACCOUNT, "queue"))
        IO.File.Copy(strKept, IO.Path.Combine(m_strData, ACCOUNT, "queue", "007.835.20201218130347.CLAIMS.837"))
        Dim xeList As XElement = V2("GetDownloadList", "strMedAccount", Enc(ACCOUNT), "strMedSerial", Enc(SERIAL), "FileType", "X12 Lab", "FileListArray", "", "strResponse", "").Parent
        Dim strName As String = xeList.Descendants().Single(Function(x) x.Name.LocalName = "FileName").Value
        g = Guid.Parse(V2("GetDownloadFileID", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "strFileName", strName, "FileType", "X12").Value)
        lstProgress.Clear()
        Dim ms As New IO.MemoryStream()
        Using dl As New DownloadFile(g, ms, ACCOUNT & SERIAL, Proxy(), True)
            dl.IsStreamOwner = False
            AddHandler dl.TransferProgress, Sub(s, e) lstProgress.Add(e.Percentage)
            Assert.Null(Run(dl, AddressOf dl.Download))
        End Using
        Assert.Equal("true", V2("ConfirmDownload", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "guid", g.ToString()).Value)
        Assert.True(lstProgress.Count > 4 AndAlso lstProgress.Last() = 100)
        Dim aLines() As String = Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf}, StringSplitOptions.None)
        Assert.StartsWith("ICSS*1.0*MEDXPRESS*MEDXPRESS*" & ACCOUNT & "*" & SERIAL & "*007****20201218130347*CLAIMS.837**835**CLAIMS.837*P~", aLines(0))
        Assert.Equal(strOriginal, String.Join(vbCrLf, aLines.Skip(1).Take(aLines.Length - 3)))
        Assert.Equal("ICSE*CLAIMS.837~", aLines(aLines.Length - 2))
        Assert.Empty(IO.Directory.GetFiles(IO.Path.Combine(m_strData, ACCOUNT, "queue")))
    End Sub

    <Fact>
    Public Sub UploadWithAnotherKeyEndsInTransferErrorAfterItsRetries()
        Dim g As Guid = Guid.Parse(V2("GetUploadFileID", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "strFileName", "007.20201218130347.WRONG.837").Value)
        Dim lstLog As New List(Of String)
        Using ul As New UploadFile(g, New IO.MemoryStream(New Byte(20000) {}), "ANOTHERACCOUNT000001" & SERIAL, Proxy(), True)
            ul.MaxFailedBlockAttempts = 1
            ul.MaxFailedFileAttempts = 1
            AddHandler ul.LogEvent, Sub(s, m)
                                        SyncLock lstLog
                                            lstLog.Add(m)
                                        End SyncLock
                                    End Sub
            Dim e As WSFileTransfer.ErrorEventArgs = Run(ul, AddressOf ul.Upload)
            Assert.Equal("Maximum Failed Attempts Reached", e.GetException().Message)
        End Using
        ' Replies of the dropped attempt may still be logging.
        SyncLock lstLog
            Assert.Contains("Restarting Block: 0", lstLog)
            Assert.Contains("Restarting File", lstLog)
        End SyncLock
        Assert.Equal("false", V2("ConfirmUpload", "encUser", Enc(ACCOUNT), "encSerial", Enc(SERIAL), "guid", g.ToString()).Value)
    End Sub

    <Fact>
    Public Sub BlockKeyOfAnAccentedAccountEncryptsAndDecrypts()
        ' Padded to 32 characters, the key of account and serial is more than 32 bytes of UTF-8.
        Dim bytData As Byte() = Text.Encoding.ASCII.GetBytes("CLM*00001*100.00***11:B:1*Y*A*Y*Y~")
        Dim bytEncrypted As Byte() = Nothing, bytDecrypted As Byte() = Nothing
        Using aes As New AES256("CLINIQUEÉTÉ" & SERIAL)
            aes.EncryptData(bytData, bytEncrypted)
            aes.DecryptData(bytEncrypted, bytDecrypted)
        End Using
        Assert.Equal(bytData, bytDecrypted)
    End Sub

    ''' <summary>
    ''' Starts the transfer on its own thread, as 004 does, and waits for its end: Nothing when it
    ''' completed, else its error.
    ''' </summary>
    Private Function Run(ByVal ft As TransferBase, ByVal thsStart As ThreadStart) As WSFileTransfer.ErrorEventArgs
        Dim mre As New ManualResetEvent(False)
        Dim eError As WSFileTransfer.ErrorEventArgs = Nothing
        AddHandler ft.TransferComplete, Sub(s, e) mre.Set()
        AddHandler ft.TransferError, Sub(s, e)
                                         eError = e
                                         mre.Set()
                                     End Sub
        Call New Thread(thsStart).Start()
        Assert.True(mre.WaitOne(60000), "The transfer raised neither TransferComplete nor TransferError.")
        Return eError
    End Function

    ''' <summary>
    ''' The client reaches the transfer service (http://transfer.example/... in debug) through its proxy.
    ''' </summary>
    Private Function Proxy() As IWebProxy
        Return New WebProxy("127.0.0.1", m_intPort)
    End Function

    Private Shared Function Enc(ByVal strText As String) As String
        Using aes As New AES256("<ENCRYPTION_KEY>")
            Return aes.EncryptData(strText, "")
        End Using
    End Function

    ''' <summary>
    ''' Calls a MedXpressV2 operation with (name, value) pairs and returns its Result element.
    ''' </summary>
    Private Function V2(ByVal strOperation As String, ByVal ParamArray aParams() As String) As XElement
        Dim ns As XNamespace = "https://medxpress.example/", nsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim xeOperation As New XElement(ns + strOperation)
        For i As Integer = 0 To aParams.Length - 1 Step 2
            xeOperation.Add(New XElement(ns + aParams(i), aParams(i + 1)))
        Next
        Using wc As New WebClient()
            wc.Headers("Content-Type") = "text/xml; charset=utf-8"
            wc.Headers("SOAPAction") = """https://medxpress.example/" & strOperation & """"
            Dim strReply As String = wc.UploadString(String.Format("http://127.0.0.1:{0}/Client/WebServices/MedXpressV2.asmx", m_intPort),
                New XElement(nsSoap + "Envelope", New XElement(nsSoap + "Body", xeOperation)).ToString())
            Return XDocument.Parse(strReply).Descendants(ns + (strOperation & "Result")).Single()
        End Using
    End Function
End Class
