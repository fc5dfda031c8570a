' STAND-IN (clearinghouse services): the accounts, their files and the transfer tickets, shared by
' every service of the stand-in. The folder layout is described at the top of Program.vb.
Imports System.IO
Imports WSFileTransfer.Encryption.Legacy

''' <summary>
''' One account: the folder named by its 20-character name, holding account.txt and its files.
''' </summary>
Public Class Account
    Public ReadOnly Property Name As String
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal strFolder As String)
        Folder = strFolder
        Name = Path.GetFileName(strFolder)
        For Each strLine As String In File.ReadAllLines(Path.Combine(strFolder, "account.txt"))
            Dim intAt As Integer = strLine.IndexOf("="c)
            If intAt > 0 Then Values(strLine.Substring(0, intAt).Trim()) = strLine.Substring(intAt + 1).Trim()
        Next
    End Sub

    ''' <summary>
    ''' The value of a key of account.txt, or strDefault when it has none.
    ''' </summary>
    Public Function Item(ByVal strKey As String, Optional ByVal strDefault As String = "") As String
        Dim strValue As String = Nothing
        Return If(Values.TryGetValue(strKey, strValue), strValue, strDefault)
    End Function

    Public ReadOnly Property Serial As String
        Get
            Return Item("Serial")
        End Get
    End Property

    ''' <summary>
    ''' The key the client gives the block transfer: account name and serial.
    ''' </summary>
    Public ReadOnly Property TransferKey As String
        Get
            Return Name & Serial
        End Get
    End Property

    Public ReadOnly Property UploadFolder As String
        Get
            Return SubFolder("uploads")
        End Get
    End Property

    Public ReadOnly Property QueueFolder As String
        Get
            Return SubFolder("queue")
        End Get
    End Property

    Public ReadOnly Property DownloadedFolder As String
        Get
            Return SubFolder("downloaded")
        End Get
    End Property

    Private Function SubFolder(ByVal strName As String) As String
        Return Directory.CreateDirectory(Path.Combine(Folder, strName)).FullName
    End Function
End Class

''' <summary>
''' A ticket names one file: one to receive (upload) or one report to serve (download). Data is
''' the served report, or the upload as its blocks arrive.
''' </summary>
Public Class Ticket
    Public Property ID As Guid = Guid.NewGuid()
    Public Property Account As Account
    Public Property FileName As String
    Public Property IsUpload As Boolean
    Public Property Data As Byte()
    Public Property SSH As String
    Public Property BlockSize As Integer
    Public Property BlockCount As Integer
    Public Property Received As Boolean()
End Class

Public Class DataFolder
    ''' <summary>
    ''' The key the client encrypts account and serial with for MedXpressV2.
    ''' </summary>
    Public Const ENCRYPTION_KEY As String = "<ENCRYPTION_KEY>"

    Public ReadOnly Property Root As String
    Public ReadOnly Property Tickets As New Dictionary(Of Guid, Ticket)

    Public Sub New(ByVal strRoot As String)
        Root = Path.GetFullPath(strRoot)
    End Sub

    ''' <summary>
    ''' The account of that name whose serial matches, or Nothing.
    ''' </summary>
    Public Function FindAccount(ByVal strName As String, ByVal strSerial As String) As Account
        Dim strFolder As String = Path.Combine(Root, strName)
        If strName = "" OrElse Not File.Exists(Path.Combine(strFolder, "account.txt")) Then Return Nothing
        Dim acc As New Account(strFolder)
        Return If(acc.Serial = strSerial, acc, Nothing)
    End Function

    ''' <summary>
    ''' Account and serial as MedXpressV2 sends them: each Legacy AES256 Base64 text. Nothing, with
    ''' an ERR| text in strResponse, when they name no account.
    ''' </summary>
    Public Function FindEncryptedAccount(ByVal strEncName As String, ByVal strEncSerial As String, ByRef strResponse As String) As Account
        Dim strName As String = "", strSerial As String = ""
        Try
            Using aes As New AES256(ENCRYPTION_KEY)
                aes.DecryptData(strEncName, strName)
                aes.DecryptData(strEncSerial, strSerial)
            End Using
        Catch ex As Exception
            strResponse = "ERR|INVALID ACCOUNT"
            Return Nothing
        End Try
        Dim acc As Account = FindAccount(strName, strSerial)
        If acc Is Nothing Then strResponse = "ERR|ACCOUNT NOT FOUND"
        Return acc
    End Function

    Public Function NewTicket(ByVal t As Ticket) As Ticket
        SyncLock Tickets
            Tickets(t.ID) = t
        End SyncLock
        Return t
    End Function

    ''' <summary>
    ''' The ticket of that ID (as text), or Nothing.
    ''' </summary>
    Public Function FindTicket(ByVal strID As String) As Ticket
        Dim g As Guid, t As Ticket = Nothing
        If strID Is Nothing OrElse Not Guid.TryParse(strID, g) Then Return Nothing
        SyncLock Tickets
            Tickets.TryGetValue(g, t)
        End SyncLock
        Return t
    End Function

    Public Sub RemoveTicket(ByVal t As Ticket)
        SyncLock Tickets
            Tickets.Remove(t.ID)
        End SyncLock
    End Sub
End Class
