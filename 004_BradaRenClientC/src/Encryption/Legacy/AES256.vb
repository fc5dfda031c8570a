Imports System.IO
Imports System.Security.Cryptography

Namespace Encryption.Legacy
Public Class AES256 : Implements IDisposable

    Public Event Progress(lngValue As Long, lngMax As Long)

    Dim m_bytKey() As Byte
    Dim m_bytIV() As Byte

    Dim m_RijndaelManaged As RijndaelManaged
    Dim m_ctCryptoTransform As ICryptoTransform
    Dim m_stmCrypto As CryptoStream

    Private _blnDisposedValue As Boolean

    Public Sub New()
        m_RijndaelManaged = New RijndaelManaged()
        m_RijndaelManaged.BlockSize = 256
        m_bytKey = System.Text.Encoding.UTF8.GetBytes("KEY_PLACEHOLDER_32_CHARACTERS___")
        m_bytIV = System.Text.Encoding.UTF8.GetBytes("IV_PLACEHOLDER_32_CHARACTERS____")
    End Sub

    Public Sub New(ByVal strPassword As String)
        m_RijndaelManaged = New RijndaelManaged()
        m_RijndaelManaged.BlockSize = 256
        Do
            strPassword = strPassword & strPassword
        Loop While strPassword.Length <= 32
        strPassword = strPassword.Substring(0, 32)

        m_bytKey = System.Text.Encoding.UTF8.GetBytes(strPassword)
        If m_bytKey.Length > 32 Then ReDim Preserve m_bytKey(31)
        m_bytIV = System.Text.Encoding.UTF8.GetBytes("IV_PLACEHOLDER_32_CHARACTERS____")
    End Sub

#Region " Encrypt: Base Method"
    Public Function EncryptData(stmSrc As Stream, stmDest As Stream) As Stream
        Dim intBufferSize As Integer = 8192
        Dim intRead As Integer
        Dim bytBuffer(0 To intBufferSize - 1) As Byte

        'Set stream cryption
        If m_ctCryptoTransform IsNot Nothing Then m_ctCryptoTransform.Dispose()
        m_ctCryptoTransform = Me.m_RijndaelManaged.CreateEncryptor(Me.m_bytKey, Me.m_bytIV)
        m_stmCrypto = New CryptoStream(stmDest, m_ctCryptoTransform, CryptoStreamMode.Write)

        If stmSrc.CanSeek = True Then stmSrc.Seek(0, SeekOrigin.Begin)

        Do
            intRead = stmSrc.Read(bytBuffer, 0, intBufferSize)

            m_stmCrypto.Write(bytBuffer, 0, intRead)

            If stmSrc.CanSeek Then RaiseEvent Progress(stmSrc.Position, stmSrc.Length)
        Loop While intRead <> 0

        m_stmCrypto.FlushFinalBlock()


        If stmDest.CanSeek = True Then stmDest.Seek(0, SeekOrigin.Begin)

        Return stmDest

    End Function

#End Region
#Region " Encrypt: Bytes."
    Public Function EncryptData(bytSrc() As Byte, ByRef bytDest() As Byte) As Byte()
        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)
        Dim stmDest As MemoryStream = New MemoryStream

        EncryptData(stmSrc, stmDest)

        bytDest = stmDest.ToArray

        Return bytDest

    End Function
#End Region
#Region " Encrypt: Stream to String [Base64]"
    Public Function EncryptData(stmSrc As Stream, ByRef strDest As String) As String
        Dim stmDest As MemoryStream = New MemoryStream

        EncryptData(stmSrc, stmDest)

        strDest = Convert.ToBase64String(stmDest.ToArray)
        Return strDest
    End Function
#End Region
#Region " Encrypt: String to Stream"
    Public Function EncryptData(strSrc As String, ByRef stmDest As Stream) As Stream
        Dim stmSrc As MemoryStream = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(strSrc))

        EncryptData(stmSrc, stmDest)
        Return stmDest
    End Function
#End Region
#Region " Encrypt: Stream to Bytes."
    Public Function EncryptData(stmSrc As Stream, ByRef bytDest() As Byte) As Byte()
        Dim stmDest As MemoryStream = New MemoryStream

        EncryptData(stmSrc, stmDest)

        bytDest = stmDest.ToArray

        Return bytDest

    End Function
#End Region
#Region " Encrypt: Bytes to Stream."
    Public Function EncryptData(bytSrc() As Byte, stmDest As Stream) As Stream
        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)

        EncryptData(stmSrc, stmDest)

        Return stmDest

    End Function
#End Region
#Region " Encrypt: String to String [Base64]"
    Public Function EncryptData(strSrc As String, ByRef strDest As String) As String

        Dim stmSrc As MemoryStream = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(strSrc))
        Dim stmDest As MemoryStream = New MemoryStream

        EncryptData(stmSrc, stmDest)

        strDest = Convert.ToBase64String(stmDest.ToArray)
        Return strDest
    End Function
#End Region
#Region " Encrypt: Bytes to String [Base64]."
    Public Function EncryptData(bytSrc() As Byte, ByRef strDest As String) As String
        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)
        Dim stmDest As MemoryStream = New MemoryStream

        EncryptData(stmSrc, stmDest)

        strDest = Convert.ToBase64String(stmDest.ToArray)
        Return strDest

    End Function
#End Region
#Region " Encrypt: String to Bytes."
    Public Function EncryptData(strSrc As String, ByRef bytDest() As Byte) As Byte()
        Dim stmSrc As MemoryStream = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(strSrc))
        Dim stmDest As MemoryStream = New MemoryStream()

        EncryptData(stmSrc, stmDest)

        bytDest = stmDest.ToArray

        Return bytDest

    End Function
#End Region
#Region " Encrypt: File "

    Public Sub EncryptFile(strSrc As String)
        EncryptFile(strSrc, strSrc)
    End Sub

    Public Sub EncryptFile(strSrc As String, strDest As String)
        Dim strTmpFile As String = strDest

        If FileLen(strSrc) < 50 * 1024 * 1024 Then

            EncryptFileInMemory(strSrc, strDest)

        Else

            Try

                If strSrc.ToUpper = strDest.ToUpper Then
                    strTmpFile = strSrc & ".TMPFILE"
                End If

                Using stmSource As New FileStream(strSrc, FileMode.Open)
                    Using stmDest As New FileStream(strTmpFile, FileMode.Create)
                        EncryptData(stmSource, stmDest)
                    End Using
                End Using

                If strTmpFile <> strDest Then
                    If File.Exists(strDest) = True Then File.Delete(strDest)
                    File.Move(strTmpFile, strDest)
                End If

            Catch exAny As Exception
                Try
                    If strTmpFile <> strDest Then
                        If File.Exists(strTmpFile) = True Then File.Delete(strTmpFile)
                    End If
                Catch
                    'Continue error.
                End Try

                Throw

            End Try

        End If
    End Sub

#End Region
#Region " Encrypt: File: In Memory"
    Private Sub EncryptFileInMemory(strSrc As String, strDest As String)
        Dim bytBuffer(0 To 8191) As Byte
        Dim strTmpFile As String = strDest
        'Set parameters
        Try
            If strSrc.ToUpper = strDest.ToUpper Then
                strTmpFile = strSrc & ".TMPFILE"
            End If


            Dim intRead As Integer
            Using stmSrc As New MemoryStream
                'Pull file into memory
                Using stmFileSrc As New FileStream(strSrc, FileMode.Open)
                    Do Until stmFileSrc.Position >= stmFileSrc.Length
                        intRead = stmFileSrc.Read(bytBuffer, 0, bytBuffer.Length)
                        If intRead > 0 Then stmSrc.Write(bytBuffer, 0, intRead)
                    Loop
                End Using

                'Write out file from memory
                Using stmDest As New FileStream(strTmpFile, FileMode.Create)
                    EncryptData(stmSrc, stmDest)
                End Using

                If strTmpFile <> strDest Then
                    If File.Exists(strDest) = True Then File.Delete(strDest)
                    File.Move(strTmpFile, strDest)
                End If
            End Using


        Catch exAny As Exception
            Try
                If File.Exists(strTmpFile) = True Then File.Delete(strTmpFile)
            Catch
                'Continue error.
            End Try
            Throw

        End Try

    End Sub

#End Region
#Region "Decrypt: Base"
    Public Function DecryptData(stmSrc As Stream, stmDest As Stream) As Stream
        Dim intBufferSize As Integer = 8192
        Dim intRead As Integer
        Dim bytBuffer(0 To intBufferSize - 1) As Byte

        'Set stream cryption
        If m_ctCryptoTransform IsNot Nothing Then m_ctCryptoTransform.Dispose()
        m_ctCryptoTransform = Me.m_RijndaelManaged.CreateDecryptor(Me.m_bytKey, Me.m_bytIV)
        m_stmCrypto = New CryptoStream(stmDest, m_ctCryptoTransform, CryptoStreamMode.Write)

        If stmSrc.CanSeek = True Then stmSrc.Seek(0, SeekOrigin.Begin)

        Do
            intRead = stmSrc.Read(bytBuffer, 0, intBufferSize)

            m_stmCrypto.Write(bytBuffer, 0, intRead)

            If stmSrc.CanSeek Then RaiseEvent Progress(stmSrc.Position, stmSrc.Length)
        Loop While intRead <> 0

        m_stmCrypto.FlushFinalBlock()

        'Clean up.
        If stmDest.CanSeek = True Then stmDest.Seek(0, SeekOrigin.Begin)

        Return stmDest

    End Function
#End Region
#Region " Decrypt: Bytes."
    Public Function DecryptData(bytSrc() As Byte, ByRef bytDest() As Byte) As Byte()
        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)
        Dim stmDest As MemoryStream = New MemoryStream

        DecryptData(stmSrc, stmDest)
        bytDest = stmDest.ToArray
        Return bytDest
    End Function
#End Region
#Region " Decrypt: Stream to String [Base64]"
    Public Function DecryptData(stmSrc As Stream, ByRef strDest As String) As String
        Dim stmDest As MemoryStream = New MemoryStream

        DecryptData(stmSrc, stmDest)
        strDest = Text.Encoding.UTF8.GetString(stmDest.ToArray)
        Return strDest
    End Function
#End Region
#Region " Decrypt: String to Stream"
    Public Function DecryptData(strSrc As String, stmDest As Stream) As Stream

        Dim stmSrc As MemoryStream = New MemoryStream(Convert.FromBase64String(strSrc))
        DecryptData(stmSrc, stmDest)
        Return stmDest
    End Function
#End Region
#Region " Decrypt: Stream to Bytes "
    Public Function DecryptData(stmSrc As Stream, ByRef bytDest() As Byte) As Byte()
        Dim stmDest As MemoryStream = New MemoryStream

        DecryptData(stmSrc, stmDest)
        bytDest = stmDest.ToArray
        Return bytDest
    End Function
#End Region
#Region " Decrypt: Bytes to Stream"
    Public Function DecryptData(bytSrc() As Byte, stmDest As Stream) As Stream

        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)

        DecryptData(stmSrc, stmDest)

        Return stmDest

    End Function
#End Region
#Region " Decrypt: String to String [Base64]"
    Public Function DecryptData(strSrc As String, ByRef strDest As String) As String

        Dim stmSrc As MemoryStream = New MemoryStream(Convert.FromBase64String(strSrc))
        Dim stmDest As MemoryStream = New MemoryStream

        DecryptData(stmSrc, stmDest)

        strDest = Text.Encoding.UTF8.GetString(stmDest.ToArray)
        Return strDest
    End Function
#End Region
#Region " Decrypt: Bytes to String [Base64]"
    Public Function DecryptData(bytSrc() As Byte, ByRef strDest As String) As String
        Dim stmSrc As MemoryStream = New MemoryStream(bytSrc)
        Dim stmDest As MemoryStream = New MemoryStream

        DecryptData(stmSrc, stmDest)
        strDest = Text.Encoding.UTF8.GetString(stmDest.ToArray)
        Return strDest
    End Function
#End Region
#Region " Decrypt: String to Bytes "
    Public Function DecryptData(strSrc As String, ByRef bytDest() As Byte) As Byte()
        Dim stmSrc As MemoryStream = New MemoryStream(Convert.FromBase64String(strSrc))
        Dim stmDest As MemoryStream = New MemoryStream()

        DecryptData(stmSrc, stmDest)

        bytDest = stmDest.ToArray

        Return bytDest

    End Function
#End Region
#Region " Decrypt: File"

    Public Sub DecryptFile(strSrc As String)
        DecryptFile(strSrc, strSrc)
    End Sub

    Public Sub DecryptFile(strSrc As String, strDest As String)
        Dim strTmpFile As String = strDest

        If FileLen(strSrc) < 50 * 1024 * 1024 Then

            DecryptFileInMemory(strSrc, strDest)

        Else
            Try

                If strSrc.ToUpper = strDest.ToUpper Then
                    strTmpFile = strSrc & ".TMPFILE"
                End If

                Using stmSource As New FileStream(strSrc, FileMode.Open)
                    Using stmDest As New FileStream(strTmpFile, FileMode.Create)
                        DecryptData(stmSource, stmDest)
                    End Using
                End Using

                If strTmpFile <> strDest Then
                    If File.Exists(strDest) = True Then File.Delete(strDest)
                    File.Move(strTmpFile, strDest)
                End If

            Catch exAny As Exception
                Try
                    If strTmpFile <> strDest Then
                        If File.Exists(strTmpFile) = True Then File.Delete(strTmpFile)
                    End If
                Catch
                    'Continue error.
                End Try

                Throw

            End Try
        End If
    End Sub

#End Region
#Region " Decrypt: File: In Memory"
    Private Sub DecryptFileInMemory(strSrc As String, strDest As String)
        Dim bytBuffer(0 To 8191) As Byte
        Dim strTmpFile As String = strDest
        'Set parameters
        Try
            If strSrc.ToUpper = strDest.ToUpper Then
                strTmpFile = strSrc & ".TMPFILE"
            End If

            Dim intRead As Integer
            Using stmSrc As New MemoryStream
                'Pull file into memory
                Using stmFileSrc As New FileStream(strSrc, FileMode.Open)
                    Do Until stmFileSrc.Position >= stmFileSrc.Length
                        intRead = stmFileSrc.Read(bytBuffer, 0, bytBuffer.Length)
                        If intRead > 0 Then stmSrc.Write(bytBuffer, 0, intRead)
                    Loop
                End Using

                'Write out file from memory
                Using stmDest As New FileStream(strTmpFile, FileMode.Create)
                    DecryptData(stmSrc, stmDest)
                End Using

                If strTmpFile <> strDest Then
                    If File.Exists(strDest) = True Then File.Delete(strDest)
                    File.Move(strTmpFile, strDest)
                End If
            End Using


        Catch exAny As Exception
            Try
                If File.Exists(strTmpFile) = True Then File.Delete(strTmpFile)
            Catch
                'Continue error.
            End Try
            Throw

        End Try

    End Sub

#End Region

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me._blnDisposedValue Then

            Try
                If Me.m_RijndaelManaged IsNot Nothing Then Me.m_RijndaelManaged.Clear()
                Me.m_RijndaelManaged = Nothing
            Catch

            End Try

            Try
                Me.m_ctCryptoTransform.Dispose()
            Catch

            End Try

            Try
                Me.m_stmCrypto.Dispose()
            Catch

            End Try

            Try
                Me.m_bytIV = Nothing
                Me.m_bytKey = Nothing
            Catch

            End Try
        End If
        Me._blnDisposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
End Namespace
