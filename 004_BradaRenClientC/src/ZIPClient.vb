' Wraps the Xceed Zip library to add one disk file to a zip archive, optionally AES-256 encrypted,
' and to extract a whole archive into a folder. Each public shared method first checks a shared
' flag and sets the library license if it is not yet set, before building any DiskFile or
' ZipArchive. Failures come back as an ALMEDOR.Results code or False, with a message in the ByRef
' strResponse, which is assigned only on failure.
Imports Xceed.FileSystem
Imports Xceed.Zip

<System.Security.Permissions.FileIOPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Friend Class ZIPClient
    ''' <summary>
    ''' Starts False; Initialize sets it so later calls skip setting the license key again.
    ''' </summary>
    Private Shared blnInitialized As Boolean

    ''' <summary>
    ''' Sets the library license key, which every public method does before creating archive
    ''' objects.
    ''' </summary>
    Private Shared Sub Initialize()
        Xceed.Zip.Licenser.LicenseKey = "XCEED-ZIP-LICENSE-KEY"
        blnInitialized = True
    End Sub

    Private Shared ReadOnly Property Initialized() As Boolean
        Get
            Return blnInitialized
        End Get
    End Property

    ''' <summary>
    ''' Copies strFile into the root of the archive at strZipFile under its disk name, overwriting a
    ''' same-named entry because the second CopyTo argument is True.
    ''' </summary>
    Public Shared Function ZipFile(ByVal strZipFile As String, ByVal strFile As String, ByVal strFilters As String, ByVal strPass As String, ByRef strResponse As String) As ALMEDOR.Results
        Try
            If System.IO.File.Exists(strFile) = False Then
                strResponse = "File does not exist"
                Return ALMEDOR.Results.ZIPError
            End If
        Catch ex As Exception

        End Try


        If Initialized = False Then
            Initialize()
        End If
        Dim objFileSystemFile As New Xceed.FileSystem.DiskFile(strFile)
        Dim objArchive As New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(strZipFile))

        ' An empty password leaves entries unencrypted; any other value enables AES-256 for
        ' entries written afterwards.
        If strPass <> "" Then
            objArchive.DefaultEncryptionPassword = strPass
            objArchive.DefaultEncryptionMethod = EncryptionMethod.AES256
        End If
        Try
            objFileSystemFile.CopyTo(objArchive, True)
        Catch ex As System.Exception
            strResponse = "Error Zipping " & strFile & ": " & ex.Message
            Return ALMEDOR.Results.ZIPError
        End Try

        Return ALMEDOR.Results.Success
    End Function

    ''' <summary>
    ''' Same as the other overload, but stores strFile under the entry path strZippedFile inside the
    ''' archive instead of its disk name.
    ''' </summary>
    Public Shared Function ZipFile(ByVal strZipFile As String, ByVal strFile As String, ByVal strZippedFile As String, ByVal strFilters As String, ByVal strPass As String, ByRef strResponse As String) As ALMEDOR.Results
        Try
            If System.IO.File.Exists(strFile) = False Then
                strResponse = "zip File does not exist"
                Return ALMEDOR.Results.UNZIPError
            End If

            If Initialized = False Then
                Initialize()
            End If
            Dim objFileSystemZipFile As AbstractFile
            Dim objFileSystemFile As New Xceed.FileSystem.DiskFile(strFile)
            objFileSystemZipFile = New Xceed.FileSystem.DiskFile(strZipFile)

            Dim objArchive As New Xceed.Zip.ZipArchive(objFileSystemZipFile)

            If strPass <> "" Then
                objArchive.DefaultEncryptionPassword = strPass
                objArchive.DefaultEncryptionMethod = EncryptionMethod.AES256
            End If
            ' GetFile gives a reference to that entry path, which CopyTo then writes, replacing
            ' any existing entry.
            Dim objZippedFile As AbstractFile = objArchive.GetFile(strZippedFile)
            Try
                objFileSystemFile.CopyTo(objZippedFile, True)
            Catch ex As System.Exception
                strResponse = "Error Zipping " & strFile & ": " & ex.Message
                Return ALMEDOR.Results.UNZIPError
            End Try

            Return ALMEDOR.Results.Success
        Catch ex As Exception
            strResponse = "Error Zipping " & strFile & ": " & ex.Message
            Return ALMEDOR.Results.UNZIPError
        End Try
    End Function
    ''' <summary>
    ''' Extracts every entry of the archive into strDestFolder; returns True on success, or False
    ''' with the exception message in strResponse.
    ''' </summary>
    Public Shared Function UnzipFile(ByVal strZipFile As String, ByVal strDestFolder As String, ByVal strPassword As String, ByRef strResponse As String) As Boolean
        If Initialized = False Then
            Initialize()
        End If
        Try

            Dim objArchive As New Xceed.Zip.ZipArchive(New Xceed.FileSystem.DiskFile(strZipFile))
            If strPassword <> "" Then
                objArchive.DefaultEncryptionMethod = EncryptionMethod.AES256
                objArchive.DefaultDecryptionPassword = strPassword
            End If
            ' The two True arguments make the copy recurse into subfolders and replace files
            ' already in the destination.
            objArchive.CopyFilesTo(New Xceed.FileSystem.DiskFolder(strDestFolder), True, True)
        Catch ex As System.Exception
            strResponse = ex.Message
            Return False
        End Try

        Return True
    End Function
End Class
