' STAND-IN (clearinghouse services): FileTransferService.asmx and FileTransferServiceV2.asmx,
' namespace https://filetransfer.example/. Moves the file of a MedXpressV2 ticket in blocks: each
' block Legacy AES256-encrypted with the account's transfer key (account name and serial) and
' checked by its SHA512. GetFileInfo/SendFileInfo open a session whose cookie ties the block calls,
' which carry no ticket, to the file.
Imports WSFileTransfer.Encryption.Legacy
Imports WSFileTransfer.Util.Hashing.SHA2

Public Class FileTransferService
    Inherits SoapService

    Private Const SESSION_COOKIE As String = "ASP.NET_SessionId"
    Private ReadOnly m_dicSessions As New Dictionary(Of String, Ticket)

    Public Overrides ReadOnly Property Paths As String()
        Get
            Return {"FileTransferService.asmx", "FileTransferServiceV2.asmx"}
        End Get
    End Property

    Public Overrides Sub Handle(ByVal c As SoapCall)
        Select Case c.Operation
            Case "GetFileInfo"
                ' Opens a download: blocks of the client's size (kept to 1024..51200), numbered 0
                ' through intBlockCount.
                Dim t As Ticket = Data.FindTicket(c.Param("guiFileID"))
                If t Is Nothing OrElse t.IsUpload Then
                    c.Respond(c.Out("GetFileInfoResult", "Failed_File_Does_Not_Exist"))
                    Return
                End If
                t.BlockSize = Math.Max(Math.Min(CInt(c.Param("intBlockSize")), 51200), 1024)
                t.BlockCount = Math.Max(t.Data.Length - 1, 0) \ t.BlockSize
                t.SSH = SHA512.CreateHash(t.Data)
                OpenSession(c, t)
                c.Respond(c.Out("GetFileInfoResult", "Success"), c.Out("intBlockSize", t.BlockSize), c.Out("intBlockCount", t.BlockCount), c.Out("lngFileSize", t.Data.LongLength), c.Out("strSSH", t.SSH))

            Case "GetBlock"
                Dim intBlock As Integer = CInt(c.Param("intBlock"))
                Dim t As Ticket = SessionTicket(c)
                If t Is Nothing OrElse t.IsUpload Then
                    c.Respond(c.Out("GetBlockResult", "Failed_No_File_In_Queue"), c.Out("intBlock", intBlock))
                ElseIf intBlock < 0 OrElse intBlock > t.BlockCount Then
                    c.Respond(c.Out("GetBlockResult", "Failed_Invalid_File_Info"), c.Out("intBlock", intBlock))
                Else
                    Dim bytPlain(Math.Min(t.BlockSize, t.Data.Length - intBlock * t.BlockSize) - 1) As Byte
                    Buffer.BlockCopy(t.Data, intBlock * t.BlockSize, bytPlain, 0, bytPlain.Length)
                    Dim bytEncrypted As Byte() = Nothing
                    Using aes As New AES256(t.Account.TransferKey)
                        aes.EncryptData(bytPlain, bytEncrypted)
                    End Using
                    c.Respond(c.Out("GetBlockResult", "Success"), c.Out("intBlock", intBlock), c.Out("byt", bytEncrypted), c.Out("intBytesRead", bytPlain.Length), c.Out("strSSH", SHA512.CreateHash(bytPlain)))
                End If

            Case "SendFileInfo"
                ' Opens an upload of lngFileSize bytes in blocks 0 through intBlockCount, within the
                ' account's X12Size limit (MB).
                Dim t As Ticket = Data.FindTicket(c.Param("guiFileID"))
                If t Is Nothing OrElse Not t.IsUpload Then
                    c.Respond(c.Out("SendFileInfoResult", "Failed_No_File_In_Queue"))
                    Return
                End If
                Dim intBlockSize As Integer = CInt(c.Param("intBlockSize"))
                Dim intBlockCount As Integer = CInt(c.Param("intBlockCount"))
                Dim lngFileSize As Long = CLng(c.Param("lngFileSize"))
                If lngFileSize > CLng(t.Account.Item("X12Size", "0")) * 1024 * 1024 Then
                    c.Respond(c.Out("SendFileInfoResult", "Failed_Unknown_See_Exception"), c.Out("strException", "FILE IS LARGER THAN THE ACCOUNT'S UPLOAD LIMIT"))
                    Return
                End If
                If intBlockSize < 1024 OrElse intBlockSize > 51200 OrElse intBlockCount <> Math.Max(lngFileSize - 1, 0) \ intBlockSize OrElse c.Param("strSSH") Is Nothing Then
                    c.Respond(c.Out("SendFileInfoResult", "Failed_Setting_File_Info"))
                    Return
                End If
                SyncLock t
                    t.BlockSize = intBlockSize
                    t.BlockCount = intBlockCount
                    t.SSH = c.Param("strSSH")
                    t.Data = New Byte(CInt(lngFileSize) - 1) {}
                    t.Received = New Boolean(intBlockCount) {}
                End SyncLock
                OpenSession(c, t)
                c.Respond(c.Out("SendFileInfoResult", "Success"))

            Case "SendBlock"
                ' Decrypts the block with the account's key, checks its hash and length, and puts
                ' it in its place.
                Dim intBlock As Integer = CInt(c.Param("intBlock"))
                Dim t As Ticket = SessionTicket(c)
                c.Respond(c.Out("SendBlockResult", ReceiveBlock(t, intBlock, Convert.FromBase64String(If(c.Param("byt"), "")), CInt(c.Param("intBytesRead")), c.Param("strSSH"))), c.Out("intBlock", intBlock))

            Case "ReleaseSession"
                Dim blnReleased As Boolean
                Dim ck As Net.Cookie = c.Request.Cookies(SESSION_COOKIE)
                If ck IsNot Nothing Then
                    SyncLock m_dicSessions
                        blnReleased = m_dicSessions.Remove(ck.Value)
                    End SyncLock
                End If
                c.Respond(c.Out("ReleaseSessionResult", blnReleased))

            Case Else
                c.Fault("Unknown operation " & c.Operation)
        End Select
    End Sub

    Private Function ReceiveBlock(ByVal t As Ticket, ByVal intBlock As Integer, ByVal bytEncrypted As Byte(), ByVal intBytesRead As Integer, ByVal strSSH As String) As String
        If t Is Nothing OrElse Not t.IsUpload Then Return "Failed_No_File_In_Queue"
        If t.Data Is Nothing Then Return "Failed_File_Is_Null"
        If intBlock < 0 OrElse intBlock > t.BlockCount Then Return "Failed_Invalid_File_Info"
        Dim bytPlain As Byte() = Nothing
        Try
            Using aes As New AES256(t.Account.TransferKey)
                aes.DecryptData(bytEncrypted, bytPlain)
            End Using
        Catch ex As Exception
            Return "Failed_Encryption"
        End Try
        If SHA512.CreateHash(bytPlain) <> strSSH Then Return "Failed_Hash"
        If bytPlain.Length <> intBytesRead OrElse bytPlain.Length <> Math.Min(t.BlockSize, t.Data.Length - intBlock * t.BlockSize) Then Return "Failed_Reading_Block"
        SyncLock t
            Buffer.BlockCopy(bytPlain, 0, t.Data, intBlock * t.BlockSize, bytPlain.Length)
            t.Received(intBlock) = True
        End SyncLock
        Return "Success"
    End Function

    ''' <summary>
    ''' A new session for the ticket; its cookie comes back with every block call.
    ''' </summary>
    Private Sub OpenSession(ByVal c As SoapCall, ByVal t As Ticket)
        Dim strSession As String = Guid.NewGuid().ToString("N")
        SyncLock m_dicSessions
            m_dicSessions(strSession) = t
        End SyncLock
        c.Response.AppendHeader("Set-Cookie", SESSION_COOKIE & "=" & strSession & "; path=/")
    End Sub

    Private Function SessionTicket(ByVal c As SoapCall) As Ticket
        Dim ck As Net.Cookie = c.Request.Cookies(SESSION_COOKIE)
        Dim t As Ticket = Nothing
        If ck Is Nothing Then Return Nothing
        SyncLock m_dicSessions
            m_dicSessions.TryGetValue(ck.Value, t)
        End SyncLock
        Return t
    End Function
End Class
