Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Namespace Encryption
''' <summary>
''' Formats, handles encryption/decryption and serialization of data with AES128. 
''' </summary>
Public Class AES128 : Implements IDisposable

    Public Event Progress(ByVal lngValue As Long, ByVal lngMax As Long)

    Private m_bytKey As Byte()
    Private m_bytIV As Byte()

    Private m_AESCSP As AesCryptoServiceProvider
    Private m_ctCryptoTransform As ICryptoTransform
    Private m_stmCrypto As CryptoStream
    Private _blnDisposedValue As Boolean ' To detect redundant calls


    ''' <summary>
    ''' Have not set a password yet so set it
    ''' </summary>
    Public Sub New()

        ' setup the rijndael crypto engine
        m_AESCSP = New AesCryptoServiceProvider()
        m_AESCSP.BlockSize = 128

        ' create the password which is also the key
        m_bytKey = UTF8Encoding.UTF8.GetBytes("PLACEHOLDER_KEY_32_CHARACTERS___")
        m_bytIV = UTF8Encoding.UTF8.GetBytes("PLACEHOLDER_IV16")
    End Sub

    ''' <summary>
    ''' set the password to be used for encryption
    ''' </summary>
    ''' <param name="strPassword">Password string</param>
    Public Sub New(ByVal strPassword As String)

        ' setup the rijndael crypto engine
        m_AESCSP = New AesCryptoServiceProvider()
        m_AESCSP.BlockSize = 128

        ' password must be at least 32 characters long
        If strPassword.Length > 0 Then

            Do
                strPassword = strPassword & strPassword
            Loop Until strPassword.Length > 32

            ' strip to 32 characters
            strPassword = strPassword.Substring(0, 32)
        Else
            strPassword = "PLACEHOLDER_KEY_32_CHARACTERS___"
        End If

        ' create the password which is also the key
        m_bytKey = UTF8Encoding.UTF8.GetBytes(strPassword)
        If m_bytKey.Length > 32 Then ReDim Preserve m_bytKey(31)
        m_bytIV = UTF8Encoding.UTF8.GetBytes("PLACEHOLDER_IV16")
    End Sub


    ''' <summary>
    ''' encrypts stream to stream
    ''' </summary>
    ''' <param name="stmSrc">source stream</param>
    ''' <param name="stmDest">destination stream</param>
    ''' <returns>encrypted stream</returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal stmSrc As Stream, _
                    ByVal stmDest As Stream) As Stream

        Const lngLen As Integer = 8192
        Dim lngReadSize As Integer
        Dim bytBuffer As Byte() = New [Byte](lngLen - 1) {}

        ' encrypt the data
        If m_ctCryptoTransform IsNot Nothing Then m_ctCryptoTransform.Dispose()
        m_ctCryptoTransform = m_AESCSP.CreateEncryptor(m_bytKey, m_bytIV)
        m_stmCrypto = New CryptoStream(stmDest, m_ctCryptoTransform, CryptoStreamMode.Write)

        ' write contents of source into the crypto stream
        If stmSrc.CanSeek Then stmSrc.Seek(0, SeekOrigin.Begin)

        Do
            lngReadSize = stmSrc.Read(bytBuffer, 0, lngLen)
            m_stmCrypto.Write(bytBuffer, 0, lngReadSize)
            If stmSrc.CanSeek Then RaiseEvent Progress(stmSrc.Position, stmSrc.Length)
        Loop While lngReadSize <> 0

        m_stmCrypto.FlushFinalBlock()

        If stmDest.CanSeek Then stmDest.Seek(0, SeekOrigin.Begin)
        Return stmDest
    End Function

    ''' <summary>
    ''' Encrypts a byte array to another byte array
    ''' </summary>
    ''' <param name="bytSrc">Source data to be encrypted</param>
    ''' <param name="bytDest">Encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal bytSrc As Byte(), _
                    ByRef bytDest As [Byte]()) As Byte()
        'wrap in memory streams
        Dim streamSrc As New MemoryStream(bytSrc)
        Dim streamDest As New MemoryStream()

        ' defer to stream method
        EncryptData(streamSrc, streamDest)
        bytDest = streamDest.ToArray()
        Return bytDest
    End Function

    ''' <summary>
    ''' Encrypts stream to string
    ''' </summary>
    ''' <param name="stmSrc">Source stream to encrypt</param>
    ''' <param name="strDest">Destination string base64 encoded encrypted data</param>
    ''' <returns>Destination string base64 encoded encrypted data</returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal stmSrc As Stream, _
                    ByRef strDest As String) As String
        'wrap in memory streams
        Dim mstmDest As New MemoryStream

        ' defer to stream method
        EncryptData(stmSrc, mstmDest)

        ' convert to base64 string
        strDest = Convert.ToBase64String(mstmDest.ToArray())
        Return strDest
    End Function

    ''' <summary>
    ''' Encrypts string to stream
    ''' </summary>
    ''' <param name="strSrc">String to encrypt</param>
    ''' <param name="stmDest">Destination stream encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal strSrc As String, _
                    ByRef stmDest As Stream) As Stream
        'wrap in memory stream
        Dim mstmSrc As New MemoryStream(Encoding.UTF8.GetBytes(strSrc))
        EncryptData(mstmSrc, stmDest)
        Return stmDest
    End Function

    ''' <summary>
    ''' Encrypts a stream to a byte array
    ''' </summary>
    ''' <param name="stmSrc">Source stream to encrypt</param>
    ''' <param name="bytDest">Destination byte array encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal stmSrc As Stream, _
                    ByRef bytDest As [Byte]()) As [Byte]()
        'wrap in memory stream
        Dim streamDest As New MemoryStream

        'defer to stream
        EncryptData(stmSrc, streamDest)
        bytDest = streamDest.ToArray()
        Return bytDest
    End Function

    ''' <summary>
    ''' Encrypts byte array to stream
    ''' </summary>
    ''' <param name="bytSrc">Source byte array data to encrypt</param>
    ''' <param name="stmDest">Destination stream encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal bytSrc As Byte(), _
                    ByVal stmDest As Stream) As Stream
        'wrap in memory stream
        Dim mstmSrc As New MemoryStream(bytSrc)

        ' defer to stream function
        EncryptData(mstmSrc, stmDest)
        Return stmDest
    End Function

    ''' <summary>
    ''' Encrypts string to string
    ''' </summary>
    ''' <param name="strSrc">Source string to encrypt</param>
    ''' <param name="strDest">Destination base64 encoded encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal strSrc As String, _
                    ByRef strDest As String) As String
        'wrap in memory stream
        Dim streamSrc As New MemoryStream(Encoding.UTF8.GetBytes(strSrc))
        Dim mstmDest As New MemoryStream

        ' defer to stream function
        EncryptData(streamSrc, mstmDest)

        ' convert to base64 string
        strDest = Convert.ToBase64String(mstmDest.ToArray())
        Return strDest
    End Function

    ''' <summary>
    ''' Encrypts byte array to string
    ''' </summary>
    ''' <param name="bytSrc">Source byte array to encrypt</param>
    ''' <param name="strDest">Destination base64 encoded encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal bytSrc As Byte(), _
                    ByRef strDest As String) As String
        'wrap in memory stream
        Dim streamSrc As New MemoryStream(bytSrc)
        Dim mstmDest As New MemoryStream

        ' defer to stream function
        EncryptData(streamSrc, mstmDest)

        ' convert to base64 string
        strDest = Convert.ToBase64String(mstmDest.ToArray())
        Return strDest
    End Function

    ''' <summary>
    ''' Encrypts string to byte array
    ''' </summary>
    ''' <param name="strSrc">Source string to encrypt</param>
    ''' <param name="bytDest">Destination byte array encrypted data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptData(ByVal strSrc As String, _
                    ByRef bytDest As [Byte]()) As [Byte]()
        'wrap in memory stream
        Dim streamSrc As New MemoryStream(Encoding.UTF8.GetBytes(strSrc))
        Dim streamDest As New MemoryStream

        ' defer to stream function
        EncryptData(streamSrc, streamDest)
        bytDest = streamDest.ToArray()
        Return bytDest
    End Function

    ''' <summary>
    ''' Encrypts a file from its path
    ''' </summary>
    ''' <param name="strSrc"></param>
    ''' <remarks></remarks>
    Public Sub EncryptFile(ByVal strSrc As String)
        EncryptFile(strSrc, strSrc)
    End Sub

    Public Sub EncryptFile(ByVal strSrc As String, _
                           ByVal strDest As String)
        Dim strRealDestination As String = strDest

        'create memory stream, we have an issue with CryptoStream deadlocking on very large files (file streams)
        'to avoid that issue, read smaller files into memory first
        If FileLen(strSrc) < 52428800L Then
            'read from file into memory stream and defer to memory stream logic
            EncryptFileInMemory(strSrc, strDest)
        Else
            Try
                'get a temp file since we can't overwrite 1 file with a crypto stream
                If strSrc.ToUpper = strDest.ToUpper Then strRealDestination = strSrc & ".TMPFILE"

                'create 2 file streams
                Using fsrSrc As New FileStream(strSrc, FileMode.Open), _
                        fswDest As New FileStream(strRealDestination, FileMode.Create)
                    EncryptData(fsrSrc, fswDest)
                End Using

                'if we are using the temp file delete the old and replace 
                If strRealDestination <> strDest Then
                    If File.Exists(strDest) Then File.Delete(strDest)
                    File.Move(strRealDestination, strDest)
                End If

            Catch ex As Exception
                'delete the temp file if there was an error
                Try
                    If strRealDestination <> strDest AndAlso File.Exists(strRealDestination) Then File.Delete(strRealDestination)
                Catch
                End Try

                Throw
            End Try
        End If

    End Sub

    Private Sub EncryptFileInMemory(ByVal strSrc As String,
                    ByVal strDest As String)
        Dim bytFileData(8191) As Byte
        Dim strRealDestination As String = strDest

        Try
            Dim intBytesRead As Integer
            'get a temp file since we can't overwrite 1 file with a crypto stream
            If strSrc.ToUpper = strDest.ToUpper Then strRealDestination = strSrc & ".TMPFILE"

            ' create memory stream
            Using mstmSrc As New MemoryStream
                Using fstmSrc As FileStream = New FileStream(strSrc, FileMode.Open)
                    'read in from file
                    Do Until fstmSrc.Position >= fstmSrc.Length
                        'read from file stream into byte array
                        intBytesRead = fstmSrc.Read(bytFileData, 0, bytFileData.Length)

                        'write from file array to memory stream
                        If intBytesRead > 0 Then mstmSrc.Write(bytFileData, 0, intBytesRead)
                    Loop
                End Using

                'write to file stream from memory stream
                Using fstmDest As New FileStream(strRealDestination, FileMode.Create)
                    EncryptData(mstmSrc, fstmDest)
                End Using

                'if we are using the temp file delete the old and replace 
                If strRealDestination <> strDest Then
                    If File.Exists(strDest) Then File.Delete(strDest)
                    File.Move(strRealDestination, strDest)
                End If

            End Using
        Catch ex As Exception
            'delete the destination or temp file if there was an error
            Try
                If File.Exists(strRealDestination) Then File.Delete(strRealDestination)
            Catch
            End Try

            Throw
        End Try
    End Sub

    Public Function DecryptData(ByVal stmSrc As Stream,
                          ByVal stmDest As Stream) As Stream
        Const lngLen As Integer = 8192
        Dim lngReadSize As Integer
        Dim bytBuffer As Byte() = New [Byte](lngLen - 1) {}

        ' decrypt the data
        If stmDest.CanSeek Then stmDest.Seek(0, SeekOrigin.Begin)
        If m_ctCryptoTransform IsNot Nothing Then m_ctCryptoTransform.Dispose()
        m_ctCryptoTransform = m_AESCSP.CreateDecryptor(m_bytKey, m_bytIV)
        m_stmCrypto = New CryptoStream(stmDest, m_ctCryptoTransform, CryptoStreamMode.Write)

        ' write contents of source into the crypto stream
        If stmSrc.CanSeek Then stmSrc.Seek(0, SeekOrigin.Begin)

        Do
            lngReadSize = stmSrc.Read(bytBuffer, 0, lngLen)
            m_stmCrypto.Write(bytBuffer, 0, lngReadSize)
            If stmSrc.CanSeek Then RaiseEvent Progress(stmSrc.Position, stmSrc.Length)
        Loop While lngReadSize <> 0

        m_stmCrypto.FlushFinalBlock()

        If stmDest.CanSeek Then stmDest.Seek(0, SeekOrigin.Begin)
        Return stmDest
    End Function

    Public Function DecryptData(ByVal bytSrc As Byte(),
                          ByRef bytDest As [Byte]()) As Byte()
        'wrap in memory streams
        Dim stmSrc As New MemoryStream(bytSrc)
        Dim stmDest As New MemoryStream()

        'defer to stream
        DecryptData(stmSrc, stmDest)
        bytDest = stmDest.ToArray()
        Return bytDest
    End Function

    Public Function DecryptData(ByVal stmSrc As Stream,
                          ByRef strDest As String) As String
        'decrypt into memory stream
        Dim mstmDest = New MemoryStream()
        DecryptData(stmSrc, mstmDest)
        strDest = Encoding.UTF8.GetString(mstmDest.ToArray())
        Return strDest
    End Function

    Public Function DecryptData(ByVal strSrc As String,
                          ByVal stmDest As Stream) As Stream
        'decrypt into stream using a base64 string as source
        Dim mstmSrc As New MemoryStream(Convert.FromBase64String(strSrc))

        'defer decryption to stream
        DecryptData(mstmSrc, stmDest)

        'return stream
        Return stmDest
    End Function

    Public Function DecryptData(ByVal stmSrc As Stream,
                          ByRef bytDest As [Byte]()) As [Byte]()
        'decrypt into memory stream
        Dim mstmDest = New MemoryStream

        'defer to Memory stream function
        DecryptData(stmSrc, mstmDest)
        bytDest = mstmDest.ToArray()
        Return bytDest
    End Function

    Public Function DecryptData(ByVal bytSrc As Byte(),
                          ByVal stmDest As Stream) As Stream
        'decrypt into stream using a byte array as source
        Dim mstmSrc As New MemoryStream(bytSrc)

        'defer decryption to stream
        DecryptData(mstmSrc, stmDest)

        'return stream
        Return stmDest
    End Function

    Public Function DecryptData(ByVal strSrc As String,
                          ByRef strDest As String) As String
        'decrypt string to string.
        'generate base64 encoded streams
        Dim mstmSrc = New MemoryStream(Convert.FromBase64String(strSrc))
        Dim mstmDest = New MemoryStream

        'defer to stream using base 64 encoded strings
        DecryptData(mstmSrc, mstmDest)
        strDest = Encoding.UTF8.GetString(mstmDest.ToArray())
        Return strDest
    End Function

    Public Function DecryptData(ByVal bytSrc As Byte(),
                          ByRef strDest As String) As String
        'decrypt from byte array to string.
        'generate streams
        Dim mstmSrc = New MemoryStream(bytSrc)
        Dim mstmDest = New MemoryStream

        'defer to stream using memory stream
        DecryptData(mstmSrc, mstmDest)

        'read bytes from memory stream
        strDest = Encoding.UTF8.GetString(mstmDest.ToArray())
        Return strDest
    End Function

    Public Function DecryptData(ByVal strSrc As String,
                          ByRef bytDest As [Byte]()) As [Byte]()
        'decrypt from base64 string to byte array.
        'generate streams
        Dim mstmSrc = New MemoryStream(Convert.FromBase64String(strSrc))
        Dim mstmDest = New MemoryStream()

        'defer to stream using memory streams
        DecryptData(mstmSrc, mstmDest)
        bytDest = mstmDest.ToArray()
        Return bytDest
    End Function

    Public Sub DecryptFile(ByVal strSrc As String)
        DecryptFile(strSrc, strSrc)
    End Sub

    Public Sub DecryptFile(ByVal strSrc As String,
                          ByVal strDest As String)
        Dim strRealDestination As String = strDest

        'CryptoStream can deadlock on very large file streams, load smaller files to memory stream first
        If FileLen(strSrc) < 52428800L Then
            DecryptFileInMemory(strSrc, strDest)
        Else
            Try

                'get a temp file since we can't overwrite 1 file with a crypto stream
                If strSrc.ToUpper = strDest.ToUpper Then strRealDestination = strSrc & ".TMPFILE"

                'create 2 file streams
                Using fstmSrc As New FileStream(strSrc, FileMode.Open), _
                    fstmDest As New FileStream(strRealDestination, FileMode.Create)

                    'decrypt to other file stream
                    DecryptData(fstmSrc, fstmDest)
                End Using

                'if we are using the temp file delete the old and replace 
                If strRealDestination <> strDest Then
                    If File.Exists(strDest) Then File.Delete(strDest)
                    File.Move(strRealDestination, strDest)
                End If

            Catch ex As Exception
                'delete the temp file if there was an error
                Try
                    If strRealDestination <> strDest AndAlso File.Exists(strRealDestination) Then File.Delete(strRealDestination)
                Catch
                End Try

                Throw
            End Try
        End If

    End Sub

    Private Sub DecryptFileInMemory(ByVal strSrc As String,
                          ByVal strDest As String)
        Dim bytFileData(8191) As Byte
        Dim intBytesRead As Integer
        Dim strRealDestination As String = strDest

        Try
            'get a temp file since we can't overwrite 1 file with a crypto stream
            If strSrc.ToUpper = strDest.ToUpper Then strRealDestination = strSrc & ".TMPFILE"

            'create memory stream, read from file to memory, write from memory stream to file
            Using msrSrc As New MemoryStream
                Using fsrSrc As New FileStream(strSrc, FileMode.Open)
                    'read the whole source file into memory
                    Do Until fsrSrc.Position >= fsrSrc.Length
                        'read from file stream into byte array
                        intBytesRead = fsrSrc.Read(bytFileData, 0, bytFileData.Length)

                        'write from file array to memory stream
                        If intBytesRead > 0 Then msrSrc.Write(bytFileData, 0, intBytesRead)
                    Loop
                End Using

                Using fswDest As New FileStream(strRealDestination, FileMode.Create)
                    'decrypt to file stream
                    DecryptData(msrSrc, fswDest)
                End Using

                'if we are using the temp file delete the old and replace 
                If strRealDestination <> strDest Then
                    If File.Exists(strDest) Then File.Delete(strDest)
                    File.Move(strRealDestination, strDest)
                End If

            End Using

        Catch ex As Exception
            'delete the temp file if there was an error
            Try
                If strRealDestination <> strDest AndAlso File.Exists(strRealDestination) Then File.Delete(strRealDestination)
            Catch
            End Try

            Throw
        End Try

    End Sub

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not _blnDisposedValue Then
            Try
                If m_AESCSP IsNot Nothing Then m_AESCSP.Clear()
                m_AESCSP = Nothing
            Catch
            End Try

            Try
                If m_ctCryptoTransform IsNot Nothing Then m_ctCryptoTransform.Dispose()
            Catch
            End Try

            Try
                If m_stmCrypto IsNot Nothing Then m_stmCrypto.Dispose()
            Catch
            End Try

            Try
                m_bytIV = Nothing
                m_bytKey = Nothing
            Catch
            End Try
        End If
        _blnDisposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
End Namespace
