Imports System.IO
Imports System.Net
Imports WSFileTransfer.Util.Hashing.SHA2

''' <summary>
''' Uploads one file through the asynchronous web service calls, the sibling of DownloadFile: file
''' info first, then each block encrypted with its plaintext hash. Every constructor attaches the
''' same two completion handlers, and Dispose removes them.
''' </summary>
Public Class UploadFile
    Inherits TransferBase

#Region " New "
    'BradaRenV2
    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String)
        MyBase.New(gFileID, stmSource, strKey, webProxy:=Nothing, webService:=WebServiceNames.BradaRenV2)
        AttachHandlers()
    End Sub

    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal blnDebug As Boolean)
        MyBase.New(gFileID, stmSource, strKey, webProxy:=Nothing, webService:=WebServiceNames.BradaRenV2, blnDebug:=blnDebug)
        AttachHandlers()
    End Sub

    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal webProxy As IWebProxy)
        MyBase.New(gFileID, stmSource, strKey, webProxy, WebServiceNames.BradaRenV2)
        AttachHandlers()
    End Sub

    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal webProxy As IWebProxy, ByVal blnDebug As Boolean)
        MyBase.New(gFileID, stmSource, strKey, webProxy, WebServiceNames.BradaRenV2, blnDebug)
        AttachHandlers()
    End Sub
#End Region

#Region " Different Web Service "
    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal webService As WebServiceNames)
        MyBase.New(gFileID, stmSource, strKey, webProxy:=Nothing, webService:=webService)
        AttachHandlers()
    End Sub

    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal webService As WebServiceNames, ByVal blnDebug As Boolean)
        MyBase.New(gFileID, stmSource, strKey, webProxy:=Nothing, webService:=webService, blnDebug:=blnDebug)
        AttachHandlers()
    End Sub

    Public Sub New(ByVal gFileID As Guid, ByVal stmSource As Stream, ByVal strKey As String, ByVal webProxy As IWebProxy, ByVal webService As WebServiceNames)
        MyBase.New(gFileID, stmSource, strKey, webProxy, webService)
        AttachHandlers()
    End Sub

    Private Sub AttachHandlers()
        AddHandler m_webTransferService.SendFileInfoCompleted, AddressOf SendFileInfoCompleted
        AddHandler m_webTransferService.SendBlockCompleted, AddressOf SendBlockCompleted
    End Sub
#End Region

    Public Sub Upload()
        Upload(blnCreateNewFileInfo:=True)
    End Sub

    ''' <summary>
    ''' A retry passes False so that m_FileInfo keeps its FailedAttempts count, as in DownloadFile.
    ''' </summary>
    Protected Sub Upload(ByVal blnCreateNewFileInfo As Boolean)
        m_lstBlocks.Clear()

        If (blnCreateNewFileInfo) Then m_FileInfo = New FileInfo()
        m_intCurrentSession = m_FileInfo.FailedAttempts

        ' BlockCount is the index of the last block, as DownloadFile reads it: blocks run 0 through
        ' BlockCount. Example: 20000 bytes in blocks of 8192 give blocks 0, 1 and 2.
        m_FileInfo.BlockSize = m_intPreferredBlockSize
        m_FileInfo.FileSize = m_stmTransfer.Length
        m_FileInfo.BlockCount = CInt(Math.Max(m_FileInfo.FileSize - 1, 0) \ m_FileInfo.BlockSize)
        SyncLock m_stmTransfer
            m_stmTransfer.Seek(0, SeekOrigin.Begin)
            m_FileInfo.SSH = SHA512.CreateHash(m_stmTransfer)
        End SyncLock

        RaiseProgress(New ProgressEventArgs(0))

        ' Each attempt gets a new cookie container, which the server's session cookie ties to
        ' this file. SendBlock sets the same container again for every block.
        m_CookieContainer = New CookieContainer
        m_webTransferService.CookieContainer = m_CookieContainer
        m_webTransferService.SendFileInfoAsync(m_GuidFileID, m_FileInfo.BlockSize, m_FileInfo.BlockCount, m_FileInfo.FileSize, m_FileInfo.SSH, Nothing)
    End Sub

#Region " Send File Info "
    Private Sub SendFileInfoCompleted(ByVal sender As Object, ByVal e As FileTransfer.SendFileInfoCompletedEventArgs)
        If e.Cancelled Then
            Log("Send File Info Error: Cancelled")
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, "Failed to send file info: Cancelled"))
            Return
        ElseIf Not (e.Error Is Nothing) Then
            Log("Send File Info Error", e.Error.ToString)
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, e.Error))
            Return
        End If

        Select Case e.Result
            Case FileTransfer.SendFileInfoReturnCode.Success
                CreateBlankBlockInfoList()

                'Start uploading
                For intStartBlock As Integer = 0 To Math.Min(m_intMaxConnectionCount - 1, m_FileInfo.BlockCount)
                    Dim thisBlock As BlockInfo = BlockInfo.FindFirstBlockWithStateAndSet(m_lstBlocks, BlockInfo.States.Waiting, BlockInfo.States.Transfering)
                    If Not (thisBlock Is Nothing) Then SendBlock(thisBlock.Number)
                Next

            ' The server could not set up the file this time, so the whole file starts again.
            Case FileTransfer.SendFileInfoReturnCode.Failed_Creating_File, FileTransfer.SendFileInfoReturnCode.Failed_Setting_File_Info, FileTransfer.SendFileInfoReturnCode.Failed_Session
                Log(e.Result.ToString, e.strException)
                CheckAttemptsAndRestartFile()

            ' No ticket, an expired one or an unknown failure will not change on a retry.
            Case Else
                Log(e.Result.ToString, e.strException)
                RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to send File Info: {0} {1}", e.Result.ToString, e.strException).Trim()))
        End Select
    End Sub
#End Region

#Region " Send Block "
    Private Sub SendBlock(ByVal intBlock As Integer)
        Dim bytData(m_FileInfo.BlockSize - 1) As Byte
        Dim bytEncrypted As Byte() = Nothing
        Dim intBytesRead As Integer

        ' Reads share the stream's position with the file hash, so they take the same lock.
        SyncLock m_stmTransfer
            m_stmTransfer.Seek(CLng(intBlock) * m_FileInfo.BlockSize, SeekOrigin.Begin)
            intBytesRead = m_stmTransfer.Read(bytData, 0, m_FileInfo.BlockSize)
        End SyncLock
        Array.Resize(bytData, intBytesRead)

        ' The hash is of the plaintext, the bytes are sent encrypted, as GetBlock serves them.
        Dim strSSH As String = SHA512.CreateHash(bytData)
        Using aes As New AES256(m_strKey)
            aes.EncryptData(bytData, bytEncrypted)
        End Using

        m_webTransferService.CookieContainer = m_CookieContainer
        Dim ts As TransferState = New TransferState(intBlock, m_FileInfo.FailedAttempts)
        SyncLock m_lstTransferStates
            m_lstTransferStates.Add(ts)
        End SyncLock
        m_webTransferService.SendBlockAsync(intBlock, bytEncrypted, intBytesRead, strSSH, Nothing, ts)
    End Sub

    Private Sub SendBlockCompleted(ByVal sender As Object, ByVal e As FileTransfer.SendBlockCompletedEventArgs)
        Try
            If e.Cancelled Then
                Log("Send Block Error: Cancelled")
                Return
            End If

            If (e.UserState Is Nothing) OrElse (e.UserState.GetType IsNot GetType(TransferState)) Then
                Log("Invalid Transfer State")
                CheckAttemptsAndRestartFile()
                Return
            End If

            Dim ts As TransferState = DirectCast(e.UserState, TransferState)
            SyncLock m_lstTransferStates
                m_lstTransferStates.Remove(ts)
            End SyncLock

            ' Replies come back on several threads. One is handled at a time, so a restart of the
            ' file (a new session, the block list cleared) cannot pass between another reply's
            ' session check and its use of the block list.
            SyncLock m_lstBlocks
                ' A reply from an attempt that was restarted is dropped.
                If (Not m_intCurrentSession = ts.Session) Then
                    Log(ts.Block.ToString & "Block Complete After Failure, Throwing it Out")
                    Return
                End If

                If Not e.Error Is Nothing Then
                    Log("Send Block Error", e.Error.ToString)
                    RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, e.Error))
                    Return
                End If

                If Not ts.Block = e.intBlock Then
                    Log("Transfer State and Return Value didn't match")
                    CheckAttemptsAndRestartFile()
                    Return
                End If

                Select Case e.Result
                    Case FileTransfer.SendBlockReturnCode.Success
                        m_lstBlocks(e.intBlock).State = BlockInfo.States.Complete
                        RaiseProgress(BlockInfo.GetBlockCompleteProgress(m_lstBlocks))
                        Dim blnBlocksComplete As Boolean = BlockInfo.IsBlocksComplete(m_lstBlocks)

                        If (blnBlocksComplete) Then
                            ' The server checks the whole file against the hash sent with the file info
                            ' when the upload is confirmed.
                            If (IsStreamOwner) Then m_stmTransfer.Dispose()
                            RaiseComplete(New CompleteEventArgs(m_GuidFileID, m_stmTransfer))
                        Else
                            Dim thisBlock As BlockInfo = BlockInfo.FindFirstBlockWithStateAndSet(m_lstBlocks, BlockInfo.States.Waiting, BlockInfo.States.Transfering)
                            If (thisBlock Is Nothing) Then
                                ' No block waiting and none transferring, yet not complete: start over.
                                If BlockInfo.FindFirstBlockWithState(m_lstBlocks, BlockInfo.States.Transfering) Is Nothing Then
                                    Log("Major Failure: No more blocks to transfer but file wasn't marked complete.")
                                    CheckAttemptsAndRestartFile()
                                End If
                            Else
                                SendBlock(thisBlock.Number)
                            End If
                        End If

                    ' The block did not arrive whole or readable, so it is sent again.
                    Case FileTransfer.SendBlockReturnCode.Failed_File_Lock, FileTransfer.SendBlockReturnCode.Failed_Reading_Block, FileTransfer.SendBlockReturnCode.Failed_Hash, FileTransfer.SendBlockReturnCode.Failed_Encryption
                        Log(e.Result.ToString, e.strException)
                        CheckAttemptsAndRestartBlock(e.intBlock)

                    ' The server lost the file of this session, so the file info is sent again.
                    Case FileTransfer.SendBlockReturnCode.Failed_File_Is_Null, FileTransfer.SendBlockReturnCode.Failed_No_File_In_Queue, FileTransfer.SendBlockReturnCode.Failed_Invalid_File_Info
                        Log(e.Result.ToString, e.strException)
                        CheckAttemptsAndRestartFile()

                    Case Else
                        Log(e.Result.ToString, e.strException)
                        RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, String.Format("Failed to send Block: {0} {1}", e.Result.ToString, e.strException).Trim()))
                End Select
            End SyncLock

        Catch ex As Exception
            ' This handler runs on the service's callback, so an exception becomes an error event.
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, ex))
        End Try
    End Sub
#End Region

#Region " Check Attempts "
    ''' <summary>
    ''' DownloadFile's rules: a block is tried up to MaxFailedBlockAttempts + 1 times, then the file
    ''' restarts; the file restarts MaxFailedFileAttempts times, then the error is raised.
    ''' </summary>
    Private Sub CheckAttemptsAndRestartBlock(ByVal intBlock As Integer)
        If m_lstBlocks(intBlock).FailedAttempts > m_intMaxFailedBlockAttempts Then
            Log(String.Format("Maximum Block Attempts Reached: {0}", intBlock))
            CheckAttemptsAndRestartFile()
        Else
            Log(String.Format("Restarting Block: {0}", intBlock))
            m_lstBlocks(intBlock).FailedAttempts += 1
            SendBlock(intBlock)
        End If
    End Sub

    Private Sub CheckAttemptsAndRestartFile()
        If m_FileInfo.FailedAttempts >= m_intMaxFailedFileAttempts Then
            Log("Maximum File Attempts Reached")
            RaiseError(New ErrorEventArgs(m_GuidFileID, m_stmTransfer, "Maximum Failed Attempts Reached"))
        Else
            Log("Restarting File")
            m_FileInfo.FailedAttempts += 1
            m_intCurrentSession = m_FileInfo.FailedAttempts
            CancelSessions()
            Upload(blnCreateNewFileInfo:=False)
        End If
    End Sub
#End Region

#Region " Disposable "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not (m_webTransferService Is Nothing) Then
            RemoveHandler m_webTransferService.SendBlockCompleted, AddressOf SendBlockCompleted
            RemoveHandler m_webTransferService.SendFileInfoCompleted, AddressOf SendFileInfoCompleted
        End If

        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
