''' <summary>
''' Holds the shared state and plumbing for a block-based file transfer through the FileTransfer web
''' service client: the transfer stream, file id, key, per-block records and the states of pending
''' asynchronous calls. Derived classes set m_FileInfo, build the block list and report through
''' RaiseProgress, RaiseComplete and RaiseError. Completion and error both run Cleanup before their
''' event fires, so handlers run after pending calls are cancelled and ReleaseSession has been
''' attempted. Property setters clamp tuning values to fixed ranges, and Dispose releases the
''' service client, the lists and, when IsStreamOwner is set, the stream.
''' </summary>
Public MustInherit Class TransferBase
    Implements IDisposable

    Protected m_CookieContainer As Net.CookieContainer
    Protected m_GuidFileID As Guid
    ''' <summary>
    ''' Disposed by Dispose only while IsStreamOwner is True, which Initialize sets by default.
    ''' </summary>
    Protected m_stmTransfer As IO.Stream
    ''' <summary>
    ''' One BlockInfo per block index, rebuilt from m_FileInfo by CreateBlankBlockInfoList.
    ''' </summary>
    Protected m_lstBlocks As List(Of BlockInfo)
    Protected m_FileInfo As FileInfo
    Protected m_strKey As String
    Friend m_webTransferService As FileTransfer
    Protected m_intPreferredBlockSize As Integer
    ''' <summary>
    ''' Set to -1 by Cleanup when the transfer ends with completion or error.
    ''' </summary>
    Protected m_intCurrentSession As Integer
    ''' <summary>
    ''' Also the lock object in CancelSessions, so any code that changes this list from other
    ''' threads has to lock it as well.
    ''' </summary>
    Protected m_lstTransferStates As List(Of TransferState)
    Protected m_intMaxFailedBlockAttempts As Integer
    Protected m_intMaxFailedFileAttempts As Integer
    Protected m_intMaxConnectionCount As Integer
    Protected m_blnDebug As Boolean

#Region " Public Properties "
    ''' <summary>
    ''' Determine whether the stream contained within should be destroyed upon dispose
    ''' Set to false if you will destroy the stream manually
    ''' </summary>
    Public Property IsStreamOwner As Boolean

    Public Property MaxFailedBlockAttempts() As Integer
        Get
            Return m_intMaxFailedBlockAttempts
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative falls back to the default of 3 rather than the lower bound, while
            ' other values are clamped to 1..50; for example, 80 becomes 50 and 7 stays 7.
            If value <= 0 Then
                value = 3
            Else
                value = Math.Max(Math.Min(value, 50), 1)
            End If

            m_intMaxFailedBlockAttempts = value
        End Set
    End Property

    Public Property MaxFailedFileAttempts() As Integer
        Get
            Return m_intMaxFailedFileAttempts
        End Get
        Set(ByVal value As Integer)
            If value <= 0 Then
                value = 3
            Else
                value = Math.Max(Math.Min(value, 50), 1)
            End If

            m_intMaxFailedFileAttempts = value
        End Set
    End Property

    Public Property MaxConnectionCount() As Integer
        Get
            Return m_intMaxConnectionCount
        End Get
        Set(ByVal value As Integer)
            ' Same scheme as the attempt limits, but the fallback for zero or negative is 2.
            If value <= 0 Then
                value = 2
            Else
                value = Math.Max(Math.Min(value, 50), 1)
            End If

            m_intMaxConnectionCount = value
        End Set
    End Property

    Public Property PreferredBlockSize() As Integer
        Get
            Return m_intPreferredBlockSize
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative gives 8192; other values are clamped to 1024..51200, so 500 becomes
            ' 1024 and 100000 becomes 51200.
            If value <= 0 Then
                value = 8192
            Else
                value = Math.Max(Math.Min(value, 51200), 1024)
            End If

            m_intPreferredBlockSize = value
        End Set
    End Property

#End Region

#Region " Public Events "

    Public Delegate Sub TransferProgressEventHandler(ByVal sender As Object, ByVal e As ProgressEventArgs)
    Public Event TransferProgress As TransferProgressEventHandler

    Public Delegate Sub TransferErrorEventHandler(ByVal sender As Object, ByVal e As ErrorEventArgs)
    Public Event TransferError As TransferErrorEventHandler

    Public Delegate Sub TransferCompleteEventHandler(ByVal sender As Object, ByVal e As CompleteEventArgs)
    Public Event TransferComplete As TransferCompleteEventHandler

    Public Delegate Sub LogEventEventHandler(ByVal sender As Object, ByVal strMessage As String)
    Public Event LogEvent As LogEventEventHandler

#End Region

#Region " Construction "

    Protected Sub New(ByVal gFileID As Guid, ByVal stmSource As IO.Stream, ByVal strKey As String, _
                      ByVal webProxy As Net.IWebProxy, ByVal webService As WebServiceNames)
        Initialize(gFileID, stmSource, strKey, webProxy, webService, False)
    End Sub

    Protected Sub New(ByVal gFileID As Guid, ByVal stmSource As IO.Stream, ByVal strKey As String, _
                     ByVal webProxy As Net.IWebProxy, ByVal webService As WebServiceNames, _
                     ByVal blnDebug As Boolean)
        Initialize(gFileID, stmSource, strKey, webProxy, webService, blnDebug)
    End Sub

    ''' <summary>
    ''' Both constructors route here, so the debug flag reaches the FileTransfer client as well.
    ''' Defaults are written to the fields directly, bypassing the property setters and their
    ''' clamping.
    ''' </summary>
    Private Sub Initialize(ByVal gFileID As Guid, ByVal stmSource As IO.Stream, ByVal strKey As String, _
                           ByVal webProxy As Net.IWebProxy, ByVal webService As WebServiceNames, _
                           ByVal blnDebug As Boolean)
        'Setup Initializations
        m_GuidFileID = gFileID
        m_stmTransfer = stmSource
        m_strKey = strKey
        m_lstBlocks = New List(Of BlockInfo)
        m_lstTransferStates = New List(Of TransferState)
        IsStreamOwner = True

        'Setup defaults
        m_intPreferredBlockSize = 8 * 1024 'Default block of 8k
        m_intMaxFailedBlockAttempts = 3
        m_intMaxFailedFileAttempts = 3
        m_intMaxConnectionCount = 2

        m_webTransferService = New FileTransfer(webService, blnDebug)

        m_GuidFileID = gFileID
        m_stmTransfer = stmSource
        m_strKey = strKey
        m_blnDebug = blnDebug

        'Setup proxy
        If Not webProxy Is Nothing Then
            m_webTransferService.Proxy = webProxy
        Else
            ' Without an explicit proxy, the client sends the default credentials of the current
            ' process instead.
            m_webTransferService.UseDefaultCredentials = True
        End If
    End Sub

#End Region

#Region " Protected Functions "

    ''' <summary>
    ''' m_FileInfo must be set before this call, since BlockCount is read from it.
    ''' </summary>
    Protected Sub CreateBlankBlockInfoList()
        If m_lstBlocks Is Nothing Then m_lstBlocks = New List(Of BlockInfo)

        m_lstBlocks.Clear()

        ' The bound is inclusive, so BlockCount + 1 entries are created; a BlockCount of 4 gives
        ' indices 0 through 4.
        For intBlockNum As Integer = 0 To m_FileInfo.BlockCount
            m_lstBlocks.Add(New BlockInfo(intBlockNum))
        Next
    End Sub

    Protected Sub CancelSession(ByVal trnTransferState As TransferState)
        ' Any exception from CancelAsync is swallowed, so one failed cancel does not stop
        ' CancelSessions from cancelling the rest.
        Try
            m_webTransferService.CancelAsync(trnTransferState)
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub CancelSessions()
        ' A copy taken under the list's lock: completions on other threads remove their states
        ' from the list while the pending calls are cancelled.
        Dim aTransferStates() As TransferState
        SyncLock m_lstTransferStates
            aTransferStates = m_lstTransferStates.ToArray()
        End SyncLock
        For Each trnTransferState As TransferState In aTransferStates
            Me.CancelSession(trnTransferState)
        Next
    End Sub

    ''' <summary>
    ''' Cleanup runs first, so handlers of TransferComplete see the session already marked -1 and
    ''' its pending calls cancelled.
    ''' </summary>
    Protected Sub RaiseComplete(ByVal e As CompleteEventArgs)
        Cleanup()
        RaiseEvent TransferComplete(Me, e)
    End Sub

    Protected Sub RaiseError(ByVal e As ErrorEventArgs)
        Cleanup()
        RaiseEvent TransferError(Me, e)
    End Sub

    Protected Sub Log(ByVal strMessage As String)
        ' Only the message has its underscores turned into spaces; the exception text in the
        ' overload below is passed unchanged.
        RaiseEvent LogEvent(Me, strMessage.Replace("_", " "))
    End Sub

    Protected Sub Log(ByVal strMessage As String, ByVal strException As String)
        If strException Is Nothing OrElse strException.Length = 0 Then
            Log(strMessage)
        Else
            RaiseEvent LogEvent(Me, String.Format("{0}: {1}", strMessage.Replace("_", " "), strException))
        End If
    End Sub

    Protected Sub RaiseProgress(ByVal e As ProgressEventArgs)
        RaiseEvent TransferProgress(Me, e)
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Shared end-of-transfer step for RaiseComplete and RaiseError: it invalidates the session,
    ''' cancels pending calls and releases the session on the service.
    ''' </summary>
    Private Sub Cleanup()
        Dim strError As String = ""

        m_intCurrentSession = -1
        Me.CancelSessions()

        Try
            ' A failed release is only logged and never raised as an error, so the completion or
            ' error event that follows still fires.
            If Not m_webTransferService.ReleaseSession(strError) Then
                Log("Failed to release file")
                If Not strError Is Nothing AndAlso strError.Length > 0 Then
                    Log(strError)
                End If
            End If
        Catch ex As Exception
            ' Exceptions from the release are logged as full text and not rethrown.
            Log(ex.ToString())
        End Try
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the first call does any work; later calls skip everything because disposedValue is
        ' already set.
        If Not Me.disposedValue Then
            If disposing Then
                m_CookieContainer = Nothing

                Try
                    If Not m_lstBlocks Is Nothing Then
                        m_lstBlocks.Clear()
                        m_lstBlocks = Nothing
                    End If
                Catch ex As Exception
                    ' Do Nothing
                End Try

                m_FileInfo = Nothing

                Try
                    If Not m_webTransferService Is Nothing Then
                        ' The client is disposed and then cleared, so after Dispose any later use
                        ' of m_webTransferService hits Nothing.
                        m_webTransferService.Dispose()
                        m_webTransferService = Nothing
                    End If
                Catch ex As Exception
                    'Do nothing
                End Try

                Try
                    If Not m_lstTransferStates Is Nothing Then
                        m_lstTransferStates.Clear()
                        m_lstTransferStates = Nothing
                    End If
                Catch ex As Exception
                    'Do nothing
                End Try

                Try
                    ' A Nothing stream or a failing Dispose ends up in the Catch below and is
                    ' ignored.
                    If IsStreamOwner Then
                        m_stmTransfer.Dispose()
                    End If
                Catch ex As Exception
                    ' Its ok if we can't close the file stream. We have a problem when we can't open it
                End Try
            End If
        End If
        ' Set even when disposing is False, which marks the object as disposed without releasing
        ' anything.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Dispose(True) has already released everything, so finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Pairs a block index with the session number it was sent under. Instances are kept in
''' m_lstTransferStates and passed to CancelAsync to identify which pending call to cancel.
''' </summary>
Public Class TransferState
    Public Property Block As Integer
    Public Property Session As Integer

    Public Sub New(ByVal intBlock As Integer, ByVal intSession As Integer)
        Me.Block = intBlock
        Me.Session = intSession
    End Sub
End Class
