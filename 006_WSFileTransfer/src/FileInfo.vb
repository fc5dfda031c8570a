' Holds the server-reported metadata and retry count for one download, and checks a written stream
' against the expected SHA-512 hash and size.
Imports System.IO
Imports WSFileTransfer.Util.Hashing.SHA2

Public Class FileInfo
    Public Enum FileStates As Integer
        Transferring = 0
        Finished = 1
        Failed = 2
    End Enum

    Public Property BlockSize As Integer = 0
    Public Property BlockCount As Integer = 0
    Public Property FileSize As Long = 0
    Public Property SSH As String = Nothing
    Public Property State As FileStates = FileStates.Transferring
    Public Property FailedAttempts As Integer = 0

    ''' <summary>
    ''' Rewinds first so the hash covers the whole stream.
    ''' </summary>
    Public Function IsFileComplete(ByVal stm As Stream) As Boolean
        stm.Seek(0, SeekOrigin.Begin)
        Return IsFileComplete(SHA512.CreateHash(stm), stm.Length)
    End Function

    Public Function IsFileComplete(ByVal strSSH As String, ByVal lngSize As Long) As Boolean
        ' Both the hash and the length must match.
        Return strSSH = SSH And lngSize = FileSize
    End Function

End Class
