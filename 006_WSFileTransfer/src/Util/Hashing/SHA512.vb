Imports System.IO

Namespace Util.Hashing.SHA2
    ''' <summary>
    ''' SHA-512 as text (upper-case hex), the form the block and file hashes travel in. Both ends of
    ''' a transfer compare these strings as they are.
    ''' </summary>
    Public Class SHA512
        Public Shared Function CreateHash(ByVal bytData As Byte()) As String
            Using sha As System.Security.Cryptography.SHA512 = System.Security.Cryptography.SHA512.Create()
                Return ToText(sha.ComputeHash(bytData))
            End Using
        End Function

        ''' <summary>
        ''' Hashes from the stream's current position to its end and leaves the stream open.
        ''' </summary>
        Public Shared Function CreateHash(ByVal stm As Stream) As String
            Using sha As System.Security.Cryptography.SHA512 = System.Security.Cryptography.SHA512.Create()
                Return ToText(sha.ComputeHash(stm))
            End Using
        End Function

        Private Shared Function ToText(ByVal bytHash As Byte()) As String
            Return BitConverter.ToString(bytHash).Replace("-", "")
        End Function
    End Class
End Namespace
