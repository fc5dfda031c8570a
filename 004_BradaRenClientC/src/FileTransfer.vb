Imports System.IO
Imports WSFileTransfer
Imports LANTAVIA.Core.Utilities
Imports BradaRen.ClientC.WebMedXpressV2

Public Class FileTransfer

#Region " MEMBER ATTRIBUTES"

    ' Upload and download transfer objects
    Private WithEvents m_WSFileUL As UploadFile
    Private WithEvents m_WSFileDL As DownloadFile

    Private ReadOnly m_MedXpressService As MedXpressV2

    ' Manual reset event for thread synchronisation
    Private m_ManualResetEvent As Threading.ManualResetEvent

    ' Transfer unique identifier
    Private m_GUID As Guid

    ' Used in the download process only. The in memory stream holds
    ' the file data during the transfer; once the transfer is complete
    ' it is copied into the target stream.
    Private m_msData As MemoryStream

    ' Used to supply user and serial to the transfer methods
    Private m_strUser As String
    Private m_strSerial As String

    ' Download stream (MED file)
    Private m_stmCurrentStream As Stream

    ' Web service response (error)
    Private m_strResponse As String

    ' Event variables
    Public Event Progress(intIndex As Integer, intCount As Integer, intPercent As Integer)
    Private m_intIndex As Integer
    Private m_intCount As Integer

#End Region

#Region " NEW"

    ''' <summary>
    ''' Alternate constructor to load user and serial
    ''' </summary>
    ''' <param name="strUser">User name</param>
    ''' <param name="strSerial">Serial number</param>
    Public Sub New(strUser As String, strSerial As String)

        m_strUser = strUser
        m_strSerial = strSerial

        ' Create instance of MedXpress web service
        m_MedXpressService = New MedXpressV2

        If ALMEDOR.GlobalSettings.DebugFlag = True Then
            m_MedXpressService.Url = "http://localhost/Client/WebServices/MedXpressV2.asmx"
        End If

    End Sub

#End Region

#Region " UPLOAD"

    ''' <summary>
    ''' Main method in uploading a file
    ''' </summary>
    ''' <param name="strFile">File to upload (full path)</param>
    ''' <param name="intIndex">Index number for report upload - used in progress events</param>
    ''' <param name="intCount">Total number of reports - used in progress events</param>
    ''' <param name="strResponse">Response data from web service</param>
    Public Sub UploadFile(strFile As String, intIndex As Integer, intCount As Integer, ByRef strResponse As String)

        Dim upstrm As FileStream
        Dim prox As System.Net.IWebProxy = Nothing

        Try

            ' With a proxy the proxy carries the connection; otherwise the current Windows
            ' credentials are sent.
            If g_blnUseProxy Then
                prox = WebServiceUtility.LoadProxy()
                m_MedXpressService.Proxy = prox
            Else
                m_MedXpressService.UseDefaultCredentials = True
            End If

            ' Create the thread synchronisation event object
            m_intIndex = intIndex
            m_intCount = intCount
            ' Each call gets a fresh non-signalled event. The instance fields hold one transfer's
            ' state, so one instance runs one transfer at a time.
            m_ManualResetEvent = New Threading.ManualResetEvent(False)
            m_strResponse = Nothing

            Using AES = New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")

                ' User and serial are sent encrypted, and only the file name, without its
                ' directory, is sent.
                m_GUID = m_MedXpressService.GetUploadFileID(AES.EncryptData(m_strUser, ""), AES.EncryptData(m_strSerial, ""), Path.GetFileName(strFile), strResponse)

            End Using

            ' An empty ID means the server issued no ticket; strResponse already holds the
            ' server's reply and no thread is started.
            If m_GUID = Guid.Empty Then Exit Sub

            ' Open the file stream
            upstrm = New FileStream(strFile, FileMode.Open, FileAccess.Read)

            ' Create the upload object
            m_WSFileUL = New UploadFile(m_GUID, upstrm, m_strUser & m_strSerial, prox, ALMEDOR.GlobalSettings.DebugFlag)
            ' The upload object takes the file stream and closes it, so this method never closes
            ' upstrm itself.
            m_WSFileUL.IsStreamOwner = True

            ' Start upload and wait for completion event
            Dim ulth As New Threading.Thread(AddressOf m_WSFileUL.Upload)
            ulth.Name = "Upload Thread"
            ulth.Start()
            ' Blocks the calling thread until the error or completion handler sets the event.
            ' Without that Set call, this line never returns.
            m_ManualResetEvent.WaitOne()

            ' If there is an internally set error then set the
            ' response value with this error (cannot use ByRef in a new thread)
            If m_strResponse IsNot Nothing AndAlso m_strResponse.Length > 0 Then strResponse = m_strResponse

        Catch ex As Exception

            ' Local exceptions should be trapped here
            strResponse = "ERR|" & ex.Message
            ' Releases any thread waiting on the event after a local failure.
            If m_ManualResetEvent IsNot Nothing Then m_ManualResetEvent.Set() ' Prevent the thread from hanging

        End Try

    End Sub

    ''' <summary>
    ''' Error event for file upload
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub m_WSFileUL_TransferError(sender As Object, e As WSFileTransfer.ErrorEventArgs) Handles m_WSFileUL.TransferError

        ' Event fired when a transfer error has occurred
        m_strResponse = "ERR|" & e.GetException().Message
        m_ManualResetEvent.Set()

    End Sub

    ''' <summary>
    ''' Completion event for file upload
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub m_WSFileUL_Completed(sender As Object, e As CompleteEventArgs) Handles m_WSFileUL.TransferComplete

        Dim strResponse As String = ""

        ' Event fired when upload is complete

        Try

            Using AES = New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")

                ' A refused confirmation stores the server's reply in the shared field, and
                ' UploadFile then returns it through its ByRef parameter.
                If Not m_MedXpressService.ConfirmUpload(AES.EncryptData(m_strUser, ""), AES.EncryptData(m_strSerial, ""), m_GUID, strResponse) Then m_strResponse = strResponse

            End Using

            If m_WSFileUL IsNot Nothing Then
                m_WSFileUL.Dispose()
            End If

        Catch ex As Exception
            m_strResponse = "ERR|" & ex.Message

        Finally
            ' Runs even when the confirmation throws, so the waiting caller is always released.
            m_ManualResetEvent.Set()
        End Try


    End Sub

    Private Sub m_WSFileUL_Progress(sender As Object, e As ProgressEventArgs) Handles m_WSFileUL.TransferProgress
        ' Percentage refers to the current report; index and count let the listener show which
        ' report of how many.
        RaiseEvent Progress(m_intIndex, m_intCount, e.Percentage)
    End Sub

#End Region

#Region " DOWNLOAD"

    Public Sub DownloadFile(stmFile As Stream, strFileName As String, FileType As WebMedXpressV2.FileTypes, intIndex As Integer, intCount As Integer, ByRef strResponse As String)

        Dim prox As System.Net.IWebProxy = Nothing

        Try

            If g_blnUseProxy Then
                prox = WebServiceUtility.LoadProxy()
                m_MedXpressService.Proxy = prox
            Else
                prox = Nothing
                m_MedXpressService.UseDefaultCredentials = True
            End If
            ' Create the thread synchronisation event object
            m_intIndex = intIndex
            m_intCount = intCount
            ' A fresh non-signalled event, so this wait is released only by this download's
            ' handlers.
            m_ManualResetEvent = New Threading.ManualResetEvent(False)
            m_strResponse = Nothing

            Using AES = New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")

                m_GUID = m_MedXpressService.GetDownloadFileID(AES.EncryptData(m_strUser, ""), AES.EncryptData(m_strSerial, ""), Path.GetFileName(strFileName), FileType, strResponse)

            End Using

            ' An empty ID means no ticket was issued; strResponse carries the server's reply and
            ' stmFile is left untouched.
            If m_GUID = Guid.Empty Then Exit Sub

            m_stmCurrentStream = stmFile

            ' The whole download is held in memory and written to stmFile only after the transfer
            ' completes.
            m_msData = New MemoryStream

            ' Create the transfer object
            m_WSFileDL = New DownloadFile(m_GUID, m_msData, m_strUser & m_strSerial, prox, ALMEDOR.GlobalSettings.DebugFlag)
            ' The completion handler reads m_msData after the transfer finishes, so the transfer
            ' object must not close it.
            m_WSFileDL.IsStreamOwner = False

            ' Start download and wait for completion event
            Dim dlth As New Threading.Thread(AddressOf m_WSFileDL.Download)
            dlth.Name = "Download Thread"
            dlth.Start()
            ' Blocks until the download error or completion handler sets the event, so the target
            ' stream is filled before this method returns.
            m_ManualResetEvent.WaitOne()

            ' If there is an internally set error then set the
            ' response value with this error (cannot use ByRef in a new thread)
            If m_strResponse IsNot Nothing AndAlso m_strResponse.Length > 0 Then strResponse = m_strResponse

        Catch ex As Exception

            ' Local exceptions should be trapped here
            strResponse = "ERR|" & ex.Message
            If m_ManualResetEvent IsNot Nothing Then m_ManualResetEvent.Set() ' Prevent the thread from hanging

        End Try


    End Sub

    ''' <summary>
    ''' Error event for file download
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub m_WSFileDL_Error(sender As Object, e As WSFileTransfer.ErrorEventArgs) Handles m_WSFileDL.TransferError

        ' Event fired when a transfer error has occurred
        m_strResponse = "ERR|" & e.GetException().Message
        m_ManualResetEvent.Set()

    End Sub

    ''' <summary>
    ''' Completion event for file download
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub m_WSFileDL_Completed(sender As Object, e As CompleteEventArgs) Handles m_WSFileDL.TransferComplete

        Dim strResponse As String = ""
        Dim cr As Integer
        Dim data() As Byte = {}

        Try

            ' Copy the data stream to the target stream
            m_msData.Seek(0, SeekOrigin.Begin)
            ' Copies in 8192-byte chunks until Read returns 0. For example, 20,000 bytes are read
            ' as 8192, 8192 and 3616, then 0.
            Array.Resize(data, 8192)

            Do
                cr = m_msData.Read(data, 0, data.Length)
                If cr > 0 Then
                    m_stmCurrentStream.Write(data, 0, cr)
                End If

            Loop While cr <> 0


            ' Finally, request the server to confirm the operation
            Using AES = New Encryption.Legacy.AES256("<ENCRYPTION_KEY>")

                ' The server's reply is kept only when it refuses the confirmation; it reaches the
                ' caller through m_strResponse.
                If Not m_MedXpressService.ConfirmDownload(AES.EncryptData(m_strUser, ""), AES.EncryptData(m_strSerial, ""), m_GUID, strResponse) Then m_strResponse = strResponse

            End Using

            If m_WSFileDL IsNot Nothing Then
                m_WSFileDL.Dispose()
            End If

        Catch ex As Exception
            m_strResponse = "ERR|" & ex.Message

        Finally
            ' Always releases the caller waiting in DownloadFile, whether the copy and
            ' confirmation succeed or throw.
            m_ManualResetEvent.Set()
        End Try


    End Sub

    Private Sub m_WSFileDL_Progress(sender As Object, e As ProgressEventArgs) Handles m_WSFileDL.TransferProgress
        RaiseEvent Progress(m_intIndex, m_intCount, e.Percentage)
    End Sub

#End Region

End Class
