' Downloads a file, identified by a GUID, from a transfer web service into a caller-supplied
' stream, one block at a time over asynchronous calls. Download resets state and requests the file
' info. The info handler records the block count, block size, file size and whole-file hash, then
' starts a first batch of block requests up to the connection limit. Each block completion
' decrypts the data, checks its SHA-512 hash, writes it at its offset and starts the next waiting
' block. A failed block is retried on its own first; past that limit the whole file restarts, and
' each restart bumps a session number so that replies from earlier sessions are thrown out. When
' every block is complete, the whole stream is hashed and compared before Complete is raised; the
' block list, transfer-state list and stream are shared across callbacks and guarded by locks.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports WSFileTransfer.Util.Encryption
Imports WSFileTransfer.Util.Hashing.SHA2

Public Class DownloadFile
    Inherits TransferBase

#Region " New "
    'BradaRenV2
    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String)

        ' Without a service argument the BradaRenV2 service is used and no proxy is passed.
        MyBase.New(gFileID, stmDest, strKey, webProxy:=Nothing, webService:=WebServiceNames.BradaRenV2)

        ' Every later step runs from these two completion handlers, so both must be attached
        ' before Download starts; Dispose detaches them again.
        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub

    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String, _
                ByVal blnDebug As Boolean)

        MyBase.New(gFileID, stmDest, strKey, webProxy:=Nothing, webService:=WebServiceNames.BradaRenV2, blnDebug:=blnDebug)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub

    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String, _
                ByVal webProxy As IWebProxy)

        MyBase.New(gFileID, stmDest, strKey, webProxy, WebServiceNames.BradaRenV2)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub

    Public Sub New(ByVal gFileID As Guid, _
        ByVal stmDest As Stream, _
        ByVal strKey As String, _
        ByVal webProxy As IWebProxy, _
        ByVal blnDebug As Boolean)

        MyBase.New(gFileID, stmDest, strKey, webProxy, WebServiceNames.BradaRenV2, blnDebug)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub
#End Region

#Region " Different Web Service "
    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String, _
                ByVal webService As WebServiceNames)

        MyBase.New(gFileID, stmDest, strKey, webProxy:=Nothing, webService:=webService)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub

    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String, _
                ByVal webService As WebServiceNames, _
                ByVal blnDebug As Boolean)

        MyBase.New(gFileID, stmDest, strKey, webProxy:=Nothing, webService:=webService, blnDebug:=blnDebug)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub

    Public Sub New(ByVal gFileID As Guid, _
                ByVal stmDest As Stream, _
                ByVal strKey As String, _
                ByVal webProxy As IWebProxy, _
                ByVal webService As WebServiceNames)

        MyBase.New(gFileID, stmDest, strKey, webProxy, webService)

        AddHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        AddHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
    End Sub
#End Region

    ''' <summary>
    ''' Always starts from fresh file metadata, so failure counts from any earlier run are dropped.
    ''' </summary>
    Public Sub Download()
        Download(blnCreateNewFileInfo:=True)
    End Sub

    ''' <summary>
    ''' Restarts pass False so the FileInfo, and with it FailedAttempts, survives; the session
    ''' number is taken from that count, so every block request started afterwards is tagged with
    ''' the new session.
    ''' </summary>
    Protected Sub Download(ByVal blnCreateNewFileInfo As Boolean)
        m_lstBlocks.Clear()

        'Reset the file info
        If (blnCreateNewFileInfo) Then m_FileInfo = New FileInfo() Else m_FileInfo.State = FileInfo.FileStates.Transferring
        m_intCurrentSession = m_FileInfo.FailedAttempts

        RaiseProgress(New ProgressEventArgs(0))

        ' A new cookie container is made for each attempt; DownloadBlock reassigns it before every
        ' block request, so block calls share whatever cookies the file-info call received.
        m_CookieContainer = New CookieContainer
        m_webTransferService.CookieContainer = m_CookieContainer
        ' Only the file ID and preferred block size carry information here; the reply arrives in
        ' GetFileInfoCompleted.
        m_webTransferService.GetFileInfoAsync(m_GuidFileID, _
                                            m_intPreferredBlockSize, _
                                            0, _
                                            0L, _
                                            Nothing, _
                                            Nothing)
    End Sub

#Region " Get File Info "
    ''' <summary>
    ''' Turns the file-info reply into block state and starts the first batch of block downloads;
    ''' cancellation and transport errors raise an error at once with no retry.
    ''' </summary>
    Private Sub GetFileInfoCompleted(ByVal sender As Object, _
                                    ByVal e As FileTransfer.GetFileInfoCompletedEventArgs)

        If e.Cancelled Then
            Log("Get File Info Error: Cancelled")
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, "Failed to get file info: Cancelled"))
            Return
        ElseIf Not (e.Error Is Nothing) Then
            Log("Get File Info Error", e.Error.ToString)
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, e.Error))
            Return
        End If

        Select Case e.Result

            ' These codes are treated as final: an error is raised and nothing is retried. The
            ' server's exception text, when non-empty, is appended after a blank line.
            Case FileTransfer.GetFileInfoReturnCode.Failed_File_Does_Not_Exist, FileTransfer.GetFileInfoReturnCode.Failed_No_File_In_Queue, FileTransfer.GetFileInfoReturnCode.Failed_Expired, FileTransfer.GetFileInfoReturnCode.Failed_Unknown_See_Exception
                Log(e.Result.ToString, e.strException)
                If e.strException Is Nothing OrElse e.strException.Length = 0 Then
                    RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to get File Info: {0}", e.Result.ToString)))
                Else
                    RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to get File Info: {1}{0}{0}{2}", vbCrLf, e.Result.ToString, e.strException)))
                End If

            ' These codes count as transient and draw on the file-level retry budget.
            Case FileTransfer.GetFileInfoReturnCode.Failed_Reading_File, FileTransfer.GetFileInfoReturnCode.Failed_Setting_File_Info, FileTransfer.GetFileInfoReturnCode.Failed_Session, FileTransfer.GetFileInfoReturnCode.Failed_Hash

                Log(e.Result.ToString, e.strException)
                CheckAttemptsAndRestartFile()

            Case FileTransfer.GetFileInfoReturnCode.Success
                m_FileInfo.BlockCount = e.intBlockCount
                m_FileInfo.BlockSize = e.intBlockSize
                m_FileInfo.FileSize = e.lngFileSize
                m_FileInfo.SSH = e.strSSH

                ' Called only after the metadata above is stored; the loop below then searches
                ' m_lstBlocks for Waiting blocks.
                CreateBlankBlockInfoList()

                'Start downloading
                For intStartBlock As Integer = 0 To Math.Min(m_intMaxConnectionCount - 1, m_FileInfo.BlockCount)
                    ' The loop bound is inclusive. With a limit of 4 and 10 blocks the loop runs 0
                    ' to 3, which makes four requests. With 2 blocks it runs 0 to 2, and a pass
                    ' that finds no Waiting block starts nothing. Each block found is switched to
                    ' Transfering in the same call, so no block is requested twice.
                    Dim thisBlock As BlockInfo = BlockInfo.FindFirstBlockWithStateAndSet(m_lstBlocks, BlockInfo.States.Waiting, BlockInfo.States.Transfering)
                    If Not (thisBlock Is Nothing) Then DownloadBlock(thisBlock.Number)
                Next

        End Select
    End Sub
#End Region

#Region " Get Block "
    ''' <summary>
    ''' Each request carries a TransferState holding the block number and the session
    ''' (FailedAttempts) current at send time; GetBlockCompleted uses it to match the reply and drop
    ''' stale ones.
    ''' </summary>
    Private Sub DownloadBlock(ByVal intBlock As Integer)
        'Start the block
        m_webTransferService.CookieContainer = m_CookieContainer
        Dim ts As TransferState = New TransferState(intBlock, m_FileInfo.FailedAttempts)
        ' Several completion callbacks touch this list, hence the lock on both add and remove.
        SyncLock m_lstTransferStates
            m_lstTransferStates.Add(ts)
        End SyncLock
        m_webTransferService.GetBlockAsync(intBlock, Nothing, 0, Nothing, Nothing, ts)
    End Sub

    ''' <summary>
    ''' Checks run in order: cancellation, a valid TransferState, the session still current, no
    ''' transport error, a matching block number, and then the server result code; only a Success
    ''' whose decrypted hash matches is written.
    ''' </summary>
    Private Sub GetBlockCompleted(ByVal sender As Object, _
                            ByVal e As FileTransfer.GetBlockCompletedEventArgs)
        Dim bytReadData As Byte()

        Try
            If e.Cancelled Then
                ' A cancelled call is only logged; no retry or error event follows.
                Log("Get Block Error: Cancelled")
                Return
            End If

            'Make sure the state obj is of the right transfer state
            If (e.UserState Is Nothing) OrElse (e.UserState.GetType IsNot GetType(TransferState)) Then
                Log("Invalid Transfer State")
                ' Without a usable state only the reported block number is known; block 0, like
                ' any non-positive number, falls through to a full file restart.
                If e.intBlock > 0 Then
                    CheckAttemptsAndRestartBlock(e.intBlock)
                Else
                    CheckAttemptsAndRestartFile()
                End If
                Return ' Can't do anyhting else
            End If

            'Remove this transfer state from the list
            Dim ts As TransferState = DirectCast(e.UserState, TransferState)
            ' The state is removed before the session check, so states from cancelled sessions do
            ' not linger in the list.
            SyncLock m_lstTransferStates
                m_lstTransferStates.Remove(ts)
            End SyncLock

            'Make sure the current session didn't fail - they're moved on the cancel session from the CancelSessions() method.
            If (Not m_intCurrentSession = ts.Session) Then
                ' Example: a block sent during session 0 that returns after a restart has set the
                ' session to 1 is ignored, because the restarted download requests that block
                ' again.
                Log(ts.Block.ToString & "Block Complete After Failure, Throwing it Out")
                Return
            End If

            'Make sure we didn't return a exception
            If Not e.Error Is Nothing Then
                Log("Get Block Error", e.Error.ToString)
                RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, e.Error))
                Return
            End If

            ' A reply for a different block than the one requested means the state is
            ' inconsistent, so the whole file restarts.
            If Not ts.Block = e.intBlock Then
                Log("Transfer State and Return Value didn't match")
                CheckAttemptsAndRestartFile()
                Return
            End If

            'Check the result code
            Select Case e.Result
                Case FileTransfer.GetBlockReturnCode.Failed_File_Is_Null, FileTransfer.GetBlockReturnCode.Failed_No_File_In_Queue, FileTransfer.GetBlockReturnCode.Failed_Invalid_File_Info, _
                        FileTransfer.GetBlockReturnCode.Failed_Encryption, _
                        FileTransfer.GetBlockReturnCode.Failed_Unknown_See_Exception
                    'No Need to try again. Raise error.
                    Log(e.Result.ToString, e.strException)
                    If e.strException Is Nothing OrElse e.strException.Length = 0 Then
                        RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to get Block: {0}", e.Result.ToString)))
                    Else
                        RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to get Block: {1}{0}{0}{2}", vbCrLf, e.Result.ToString, e.strException)))
                    End If

                Case FileTransfer.GetBlockReturnCode.Failed_Reading_Block, _
                     FileTransfer.GetBlockReturnCode.Failed_File_Lock, _
                     FileTransfer.GetBlockReturnCode.Failed_Hash
                    'An error occured so try again

                    Log(e.Result.ToString, e.strException)
                    ' Retries only this block, within the per-block budget.
                    CheckAttemptsAndRestartBlock(e.intBlock)

                Case FileTransfer.GetBlockReturnCode.Success

                    'Decrypt the data
                    bytReadData = e.byt
                    ' Decryption writes back into the same array, so the hash below is taken over
                    ' the plaintext.
                    Using aes As New AES256(m_strKey)
                        aes.DecryptData(bytReadData, bytReadData)
                    End Using

                    'If the ssh matches, add it to the stream
                    If e.strSSH = SHA512.CreateHash(bytReadData) Then

                        'Add the block to the stream
                        AddToStream(bytReadData, e.intBlock, e.intBytesRead)

                        'Set the block as complete
                        Dim blnBlocksComplete As Boolean
                        ' Set only by the callback that itself moves the file to Finished, so just
                        ' one completion flushes, disposes and raises Complete.
                        Dim blnFinishedHere As Boolean = False
                        ' Marking the block, reporting progress and testing for completion happen
                        ' under one lock. Two callbacks may both see all blocks complete, and the
                        ' Finished check below settles which one finishes the file.
                        SyncLock m_lstBlocks
                            m_lstBlocks(e.intBlock).State = BlockInfo.States.Complete

                            'Reraise Block Complete
                            RaiseProgress(BlockInfo.GetBlockCompleteProgress(m_lstBlocks))

                            'Check if the file is complete
                            blnBlocksComplete = BlockInfo.IsBlocksComplete(m_lstBlocks)
                        End SyncLock

                        'If the blocks are complete, check the file
                        If (blnBlocksComplete) Then
                            ' Locks the same object that AddToStream uses, so the whole-file hash
                            ' cannot run while another block is being written. A hash or length
                            ' mismatch marks the file Failed, which restarts it below.
                            SyncLock m_stmTransfer
                                If m_FileInfo.State = FileInfo.FileStates.Finished Then
                                    ' Another completion already finished the file.
                                ElseIf m_FileInfo.IsFileComplete(m_stmTransfer) Then
                                    m_FileInfo.State = FileInfo.FileStates.Finished
                                    blnFinishedHere = True
                                Else
                                    m_FileInfo.State = FileInfo.FileStates.Failed
                                End If
                            End SyncLock
                        End If

                        'Handle the state
                        ' Not RUNNING IF - because maybe no blocks are waiting but not couple are still of sequence - not complete - failed. so check for failed places as well
                        If (m_FileInfo.State = FileInfo.FileStates.Failed) Then
                            CheckAttemptsAndRestartFile()
                        ElseIf (m_FileInfo.State = FileInfo.FileStates.Transferring) Then

                            'Switch it out here
                            Dim thisBlock As BlockInfo = BlockInfo.FindFirstBlockWithStateAndSet(m_lstBlocks, BlockInfo.States.Waiting, BlockInfo.States.Transfering)
                            If (thisBlock Is Nothing) Then
                                'No more blocks to handle - but we're not complete - we may have one thats not finished - not an error'
                                thisBlock = BlockInfo.FindFirstBlockWithState(m_lstBlocks, BlockInfo.States.Transfering)
                                If (thisBlock Is Nothing) Then ' If we don't have one thats transfering then we are an error and should start over
                                    Log("Major Failure: No more blocks to transfer but file wasn't marked complete.")
                                    CheckAttemptsAndRestartFile()
                                End If
                            Else
                                ' Each successful block starts at most one new request from here.
                                DownloadBlock(thisBlock.Number)
                            End If

                        ElseIf (m_FileInfo.State = FileInfo.FileStates.Finished) AndAlso blnFinishedHere Then

                            'Complete - close the file
                            m_stmTransfer.Flush()
                            ' The stream is disposed only when IsStreamOwner is set; otherwise the
                            ' caller keeps a flushed, open stream, and CompleteEventArgs receives
                            ' the stream either way.
                            If (IsStreamOwner) Then m_stmTransfer.Dispose()

                            RaiseComplete(New CompleteEventArgs(m_GuidFileID, m_stmTransfer))
                        End If
                    Else
                        Log("Failed to Get Block: SSH Block Failed")
                        ' A hash mismatch is treated as transient and retries just this block.
                        CheckAttemptsAndRestartBlock(e.intBlock)
                    End If
            End Select

        Catch ex As Exception
            ' Any exception in the handler, including one from decryption or writing, becomes an
            ' error event rather than escaping the callback.
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, ex))

        End Try
    End Sub
#End Region

#Region " AddToStream "
    ''' <summary>
    ''' Writes a block at its fixed offset, which is the block number times BlockSize: block 3 with
    ''' a 65,536-byte block size starts at 196,608. Only intLength bytes are written, so a short
    ''' last block adds no padding.
    ''' </summary>
    Private Sub AddToStream(ByVal bytData As Byte(), ByVal intBlock As Integer, ByVal intLength As Integer)
        Dim blnLocked As Boolean = True
        ' Seek, Write and Flush are held under one lock because the stream position is shared, and
        ' another callback could move it between Seek and Write.
        Monitor.Enter(m_stmTransfer)
        Try
            m_stmTransfer.Seek(intBlock * m_FileInfo.BlockSize, SeekOrigin.Begin)
            m_stmTransfer.Write(bytData, 0, intLength)
            m_stmTransfer.Flush()
        Finally
            Monitor.Exit(m_stmTransfer)
        End Try
    End Sub
#End Region

#Region " Check Attempts "
    ''' <summary>
    ''' The count is checked before it is incremented, using a strict greater-than. With a limit of
    ''' 3, a block is re-requested at counts 0, 1, 2 and 3, and the fifth failure escalates to a
    ''' file restart.
    ''' </summary>
    Private Sub CheckAttemptsAndRestartBlock(ByVal intBlock As Integer)
        If m_lstBlocks(intBlock).FailedAttempts > m_intMaxFailedBlockAttempts Then
            Log(String.Format("Maximum Block Attempts Reached: {0}", intBlock))
            CheckAttemptsAndRestartFile()
        Else
            Log(String.Format("Restarting Block: {0}", intBlock))
            m_lstBlocks(intBlock).FailedAttempts += 1
            DownloadBlock(intBlock)
        End If
    End Sub

    ''' <summary>
    ''' File retries use greater-or-equal: with a limit of 3 the file restarts three times, and the
    ''' fourth failure raises the final error.
    ''' </summary>
    Private Sub CheckAttemptsAndRestartFile()
        If m_FileInfo.FailedAttempts >= m_intMaxFailedFileAttempts Then
            Log("Maximum File Attempts Reached")
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, "Maximum Failed Attempts Reached"))
        Else
            Log("Restarting File")

            m_FileInfo.FailedAttempts += 1
            ' The session moves before CancelSessions and the new Download, so any block reply
            ' still in flight carries the old session and is discarded in GetBlockCompleted.
            m_intCurrentSession = m_FileInfo.FailedAttempts

            'Say that this Transfer Session is cancelled
            CancelSessions()

            ' False keeps the FileInfo, so the raised FailedAttempts carries into the next run,
            ' while the file info is requested again from scratch.
            Download(blnCreateNewFileInfo:=False)
        End If
    End Sub
#End Region

#Region " Disposable "
    ''' <summary>
    ''' Both handlers are detached before the base disposes, so later completions from the service
    ''' no longer reach this instance.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not (m_webTransferService Is Nothing) Then
            RemoveHandler m_webTransferService.GetBlockCompleted, AddressOf GetBlockCompleted
            RemoveHandler m_webTransferService.GetFileInfoCompleted, AddressOf GetFileInfoCompleted
        End If

        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
