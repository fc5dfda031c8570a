' STAND-IN: a small working replacement for the clearinghouse's web services, which cannot be had.
' It answers SOAP 1.1 under /Client/WebServices/ (MedXpressV2.asmx, FileTransferService.asmx,
' FileTransferServiceV2.asmx; each service is a SoapService subclass in its own file, found at start)
' on http://+:80/ or the port given, both as plain requests and as proxy-form requests
' (POST http://transfer.example/Client/WebServices/...).
'
' Start: StandIn.exe <data folder> [port]
'
' Data folder layout (read on every call, so it may be edited while the server runs):
'   <data>/<account>/account.txt   Key=Value lines. <account> is the 20-character account name.
'                                  Serial=<18 characters>; X12Size, AppointmentSize, DataTransferSize
'                                  = upload limits in MB. Other services add their own keys.
'   <data>/<account>/uploads/      files received and confirmed (ConfirmUpload), kept as received
'   <data>/<account>/queue/        reports waiting for download, one plain report per file, named
'                                  CCC.TTT.yyyyMMddHHmmss[_R].<name> (carrier code, type, time stamp)
'   <data>/<account>/downloaded/   reports taken off the queue by ConfirmDownload
Imports System.Net

Public Module Program

    Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.WriteLine("Usage: StandIn.exe <data folder> [port]")
            Environment.Exit(2)
        End If
        Dim lsn As HttpListener = Start(args(0), If(args.Length > 1, CInt(args(1)), 80))
        Console.WriteLine("Stand-in listening on " & lsn.Prefixes.First() & " with data in " & IO.Path.GetFullPath(args(0)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts listening and answering on a background thread; Stop the listener to end.
    ''' </summary>
    Public Function Start(ByVal strDataFolder As String, ByVal intPort As Integer) As HttpListener
        Dim dsp As New Dispatcher(New DataFolder(strDataFolder))
        Dim lsn As New HttpListener()
        lsn.Prefixes.Add(String.Format("http://+:{0}/", intPort))
        lsn.Start()
        Dim th As New Threading.Thread(
            Sub()
                Do While lsn.IsListening
                    Try
                        Dim ctx As HttpListenerContext = lsn.GetContext()
                        Threading.ThreadPool.QueueUserWorkItem(Sub() dsp.Answer(ctx))
                    Catch ex As Exception When TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is HttpListenerException
                        ' The listener was stopped.
                        Exit Do
                    End Try
                Loop
            End Sub)
        th.IsBackground = True
        th.Start()
        Return lsn
    End Function

End Module

''' <summary>
''' Hands each request to the service named by the last part of its path (e.g. MedXpressV2.asmx).
''' Every non-abstract SoapService subclass in this program is created once and registered under
''' its Paths, so a new service needs only its own file.
''' </summary>
Public Class Dispatcher
    Private ReadOnly m_dicServices As New Dictionary(Of String, SoapService)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal objData As DataFolder)
        For Each t As Type In GetType(Dispatcher).Assembly.GetTypes()
            If t.IsSubclassOf(GetType(SoapService)) AndAlso Not t.IsAbstract Then
                Dim svc As SoapService = CType(Activator.CreateInstance(t), SoapService)
                svc.Data = objData
                For Each strPath As String In svc.Paths
                    m_dicServices(strPath) = svc
                Next
            End If
        Next
    End Sub

    Public Sub Answer(ByVal ctx As HttpListenerContext)
        Dim svc As SoapService = Nothing
        Try
            If Not m_dicServices.TryGetValue(IO.Path.GetFileName(ctx.Request.Url.AbsolutePath), svc) Then
                ctx.Response.StatusCode = 404
                ctx.Response.Close()
                Return
            End If
            Dim c As New SoapCall(ctx)
            Console.WriteLine("{0:HH:mm:ss} {1} {2}", Now, ctx.Request.Url.AbsolutePath, c.Operation)
            Try
                svc.Handle(c)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                c.Fault(ex.Message)
            End Try
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            Try
                ctx.Response.StatusCode = 400
                ctx.Response.Close()
            Catch
            End Try
        End Try
    End Sub
End Class
