' Reads, writes, copies, moves and deletes files either on disk or inside isolated storage opened
' through LANTAVIA.Storage. WriteFile, CopyFile, both move methods, DeleteFile and the first
' GetFileData return True on success; on any exception they return False, or rethrow when
' blnThrowException is set. Copy and move complete a folder-only destination with the source file
' name. They then pass it through ShortenStandardFileName or ShortenIsolatedStorageFileName, which
' try to keep the full path under 260 characters and, unless overwriting, add a "(n)" suffix to
' avoid an existing file.
Imports System.IO
Imports System.Security.Permissions
Imports System.Reflection
Imports LANTAVIA.Storage
Imports System.Runtime.CompilerServices

<FileIOPermissionAttribute(SecurityAction.Demand, Unrestricted:=True)> _
Public Class FileUtil

    ''' <summary>
    ''' Writes the whole string, replacing any existing content because append is False. strFileData
    ''' is passed ByRef but only read. A missing folder or locked file gives False unless
    ''' blnThrowException is set.
    ''' </summary>
    Public Shared Function WriteFile(ByVal strFileName As String, ByRef strFileData As String, Optional ByVal blnThrowException As Boolean = False) As Boolean
        Try
            Using sw As New StreamWriter(strFileName, False)
                sw.Write(strFileData)
                sw.Close()
            End Using
            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns a boolean indicating that the file was successfully read and the file itself.
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <param name="blnThrowException"></param>
    ''' <param name="strFileData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileData(ByVal strFilename As String, ByRef strFileData As String, Optional ByVal blnThrowException As Boolean = False) As Boolean
        ' Declared outside the Try so the Catch can close a reader left open by a failed
        ' ReadToEnd. When the failure came before the reader existed, the Close on Nothing throws
        ' and the inner empty Catch swallows it.
        Dim srFile As StreamReader = Nothing

        Try
            ' Checked first so a missing file surfaces as FileNotFoundException carrying the path.
            ' On any failure strFileData keeps the value it came in with.
            If Not File.Exists(strFilename) Then
                Throw New FileNotFoundException("File Not Found", strFilename)
            End If

            srFile = New StreamReader(strFilename)

            strFileData = srFile.ReadToEnd()
            srFile.Close()
            srFile = Nothing

            Return True
        Catch ex As Exception
            Try
                srFile.Close()
            Catch exFile As Exception
            End Try

            srFile = Nothing

            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function


    ''' <summary>
    ''' Reads up to a given number of characters from a file, either from the isolated
    ''' storage instance or from the file system.
    ''' </summary>
    ''' <param name="strFilename">The path of the file.</param>
    ''' <param name="intLimit">Indicates to the maximum number of characters to read.</param>
    ''' <param name="blnUseIsolatedStorage">True to read the file from isolated storage.</param>
    ''' <param name="bExceptionOccured">When this method returns, contains a boolean flag set to true if an error occured, False otherwise.</param>
    ''' <param name="strFileData">When this method returns, contains the file data.</param>
    ''' <returns>True if the file was successfully read, False otherwise.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileData(ByVal strFilename As String, ByVal intLimit As Integer, ByVal blnUseIsolatedStorage As Boolean, ByRef strFileData As String, ByRef bExceptionOccured As Boolean) As Boolean
        If blnUseIsolatedStorage Then
            Return IStorageGetFileData(strFilename, intLimit, strFileData, bExceptionOccured)
        Else
            Return StandardGetFileData(strFilename, intLimit, strFileData, bExceptionOccured)
        End If
    End Function

    Private Shared Function IStorageGetFileData(ByVal strFilename As String, ByVal intLimit As Integer, ByRef strFileData As String, ByRef blnExceptionOccured As Boolean) As Boolean
        Try
            Dim chBuffer As Char() = New Char(-1) {}
            ' The buffer is exactly intLimit characters and New String takes all of it, so a
            ' shorter file leaves trailing null characters. A limit of 10 on a file holding "ABC"
            ' yields "ABC" followed by seven Chr(0). A negative limit makes Array.Resize throw,
            ' which ends as False with the flag set.
            Array.Resize(chBuffer, intLimit)

            ' A storage object is opened and disposed per call, and strFilename is resolved inside
            ' isolated storage, not on disk.
            Using isStorage As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.IsolatedStorage)
                Using srUsr As StreamReader = isStorage.GetStreamReader(strFilename)
                    srUsr.ReadBlock(chBuffer, 0, intLimit)
                    strFileData = New String(chBuffer)
                    srUsr.Close()
                End Using
            End Using

            blnExceptionOccured = False
            Return True
        Catch ex As Exception
            blnExceptionOccured = True
            Return False
        End Try
    End Function

    Private Shared Function StandardGetFileData(ByVal strFilename As String, ByVal intLimit As Integer, ByRef strFileData As String, ByRef blnExceptionOccured As Boolean) As Boolean
        Try
            Dim chBuffer As Char() = New Char(-1) {}
            ' Same fixed-size buffer as the isolated storage reader, so the result is always
            ' intLimit characters, padded with null characters when the file is shorter.
            Array.Resize(chBuffer, intLimit)

            Using srUsr As New StreamReader(strFilename)
                srUsr.ReadBlock(chBuffer, 0, intLimit)
                strFileData = New String(chBuffer)
                srUsr.Close()
            End Using

            blnExceptionOccured = False
            Return True
        Catch ex As Exception
            blnExceptionOccured = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With blnUseIsolatedStorage both paths are inside isolated storage; otherwise both are disk
    ''' paths. This method never copies between the two.
    ''' </summary>
    Public Shared Function CopyFile(ByVal strSource As String, ByVal strDestination As String,
                                    ByVal blnUseIsolatedStorage As Boolean, Optional ByVal blnReplace As Boolean = False,
                                    Optional ByVal blnThrowException As Boolean = False) As Boolean
        If blnUseIsolatedStorage Then
            Return IStorageFileCopy(strSource, strDestination, blnReplace, blnThrowException)
        Else
            Return StandardFileCopy(strSource, strDestination, blnReplace, blnThrowException)
        End If
    End Function

    ''' <summary>
    ''' Reads the source from disk as text, writes it into isolated storage and deletes the source
    ''' only after the write has finished. A missing destination folder is created in the store
    ''' first.
    ''' </summary>
    Public Shared Function MoveFileToIsolatedStorage(ByVal strSource As String, ByVal strDestination As String,
                                                     Optional ByVal blnReplace As Boolean = False,
                                                     Optional blnThrowException As Boolean = False) As Boolean
        Dim strFileData As String = ""
        Try
            If Not File.Exists(strSource) Then
                Throw New FileNotFoundException("File Not Found", strSource)
            End If

            Using isStorage As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.IsolatedStorage)
                If Path.GetDirectoryName(strDestination) <> "" AndAlso Not isStorage.DirectoryExists(Path.GetDirectoryName(strDestination)) Then isStorage.CreateDirectory(Path.GetDirectoryName(strDestination))

                ' A destination with no file name part gets the source name, so "Inbox\" with
                ' source "C:\tmp\a.txt" becomes "Inbox\a.txt". "Inbox" without the trailing
                ' backslash is itself taken as the file name.
                If System.IO.Path.GetFileName(strDestination) = "" Then
                    If Not strDestination.Substring(strDestination.Length - 1, 1) = "\" Then
                        strDestination &= "\"
                    End If
                    strDestination &= System.IO.Path.GetFileName(strSource)
                End If

                ' Throws on a read failure, so the Catch runs before anything is written or
                ' deleted.
                GetFileData(strSource, strFileData, True)
                ' Only an existing file with blnReplace is overwritten under its exact name.
                ' Otherwise the name goes through ShortenIsolatedStorageFileName without
                ' overwrite, so a taken name becomes, for example, "a(1).txt".
                If blnReplace AndAlso isStorage.FileExists(strDestination) Then
                    Using sw As StreamWriter = isStorage.GetStreamWriter(strDestination, False)
                        sw.Write(strFileData)
                    End Using
                Else
                    Using sw As StreamWriter = isStorage.GetStreamWriter(ShortenIsolatedStorageFileName(strDestination), False)
                        sw.Write(strFileData)
                    End Using
                End If

            End Using

            ' If this delete fails, the method reports failure even though the copy already sits
            ' in the store.
            DeleteFile(strSource, True)
            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try

    End Function

    Private Shared Function IStorageFileCopy(ByVal strSource As String, ByVal strDestination As String, ByVal blnReplace As Boolean,
                                             ByVal blnThrowException As Boolean) As Boolean
        Try
            ' Unlike MoveFileToIsolatedStorage, a destination without a folder part, such as
            ' "a.txt", is rejected here.
            If Path.GetDirectoryName(strDestination) = "" Then
                Throw New IO.IOException("Invalid Destination Folder")
            End If

            Using isStorage As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.IsolatedStorage)
                If Not isStorage.DirectoryExists(Path.GetDirectoryName(strDestination)) Then isStorage.CreateDirectory(Path.GetDirectoryName(strDestination))

                If Not isStorage.FileExists(strSource) Then
                    Throw New FileNotFoundException("File Not Found", strSource)
                End If

                If System.IO.Path.GetFileName(strDestination) = "" Then
                    If Not strDestination.Substring(strDestination.Length - 1, 1) = "\" Then
                        strDestination &= "\"
                    End If
                    strDestination &= System.IO.Path.GetFileName(strSource)
                End If


                ' blnReplace also goes to the name check, so when replacing, the exact name is
                ' kept if it is short enough and the copy overwrites it.
                Call isStorage.CopyFile(strSource, ShortenIsolatedStorageFileName(strDestination, blnReplace), blnReplace)
            End Using

            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function

    Private Shared Function StandardFileCopy(ByVal strSource As String, ByVal strDestination As String, ByVal blnReplace As Boolean, _
                                             ByVal blnThrowException As Boolean) As Boolean
        Try
            If Not File.Exists(strSource) Then
                Throw New FileNotFoundException("File Not Found", strSource)
            End If

            If Path.GetDirectoryName(strDestination) = "" Then
                Throw New IO.IOException("Invalid Destination Folder")
            End If

            ' Creates every missing folder in the chain and does nothing when the folder already
            ' exists.
            Directory.CreateDirectory(Path.GetDirectoryName(strDestination))
            If System.IO.Path.GetFileName(strDestination) = "" Then
                If Not strDestination.Substring(strDestination.Length - 1, 1) = "\" Then
                    strDestination &= "\"
                End If
                strDestination &= System.IO.Path.GetFileName(strSource)
            End If

            ' Both branches copy and differ only in naming. With blnReplace the name is kept when
            ' within limits. Without it, a taken name is replaced by the next free "(n)" name, so
            ' the copy targets a free file.
            If blnReplace Then
                strDestination = ShortenStandardFileName(strDestination, blnReplace)
                File.Copy(strSource, strDestination, blnReplace)
            Else
                strDestination = ShortenStandardFileName(strDestination)
                File.Copy(strSource, strDestination, blnReplace)
            End If
            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Moves a disk file, creating the destination folder and completing a folder-only destination
    ''' with the source name, as the copy does.
    ''' </summary>
    Public Shared Function MoveFile(ByVal strSource As String, ByVal strDestination As String, Optional ByVal blnReplace As Boolean = False, Optional ByVal blnThrowException As Boolean = False) As Boolean
        Try
            If Not File.Exists(strSource) Then
                Throw New FileNotFoundException("File Not Found", strSource)
            End If

            If Path.GetDirectoryName(strDestination) = "" Then
                Throw New IO.IOException("Invalid Destination Folder")
            End If

            Directory.CreateDirectory(Path.GetDirectoryName(strDestination))
            If System.IO.Path.GetFileName(strDestination) = "" Then
                If Not strDestination.Substring(strDestination.Length - 1, 1) = "\" Then
                    strDestination &= "\"
                End If
                strDestination &= System.IO.Path.GetFileName(strSource)
            End If

            ' File.Move cannot overwrite, so replacing an existing file is done as an overwriting
            ' copy followed by deleting the source. The copy repeats its own checks and throws
            ' into this Catch on failure.
            If blnReplace AndAlso File.Exists(strDestination) Then
                strDestination = ShortenStandardFileName(strDestination, blnReplace)
                StandardFileCopy(strSource, strDestination, blnReplace, True)
                DeleteFile(strSource, True)
            Else
                ' Without blnReplace a taken name is swapped for the next free "(n)" name; with
                ' blnReplace the name is kept when within limits.
                strDestination = ShortenStandardFileName(strDestination, blnReplace)
                File.Move(strSource, strDestination)
            End If

            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function

    <Obsolete("Deprecated, use ShortenIsolatedStorageFileName")>
    Public Shared Function GetUniqueIsolatedStorageFileName(ByVal strFileName As String) As String
        Return ShortenIsolatedStorageFileName(strFileName, False)
    End Function

    ''' <summary>
    ''' Works on a path relative to the isolated storage root and judges its length together with
    ''' the root against the 260-character limit. The name is returned unchanged when its folder
    ''' part already reaches index 247, or when it fits and either overwriting is allowed or no such
    ''' file exists. Otherwise the base name is trimmed one character at a time until it fits.
    ''' Unless overwriting, "(1)", "(2)" and so on are then tried until a free name appears; the
    ''' suffix counts toward the limit.
    ''' </summary>
    Public Shared Function ShortenIsolatedStorageFileName(ByVal strFileName As String, ByVal blnOverwrite As Boolean) As String
        Dim strDirectoryName As String
        Dim intAllowableNameLength As Integer
        Dim strActualFileName As String
        Dim strFileExtension As String
        Dim strFileExtraName As String = ""
        Dim intCnt As Integer = 0
        Dim blnIsWithinStandardLimits As Boolean
        Dim intAppPathLength As Integer

        Using isStorage As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.IsolatedStorage)

            'get the length of the app path
            intAppPathLength = isStorage.RootDirectory.Trim("\"c).Length

            Dim strRootFullFileName As String = isStorage.RootDirectory.Trim("\"c) & strFileName
            If strRootFullFileName.Length < 260 Then
                blnIsWithinStandardLimits = True
            End If

            'the directory part is too long to be shortened
            If strRootFullFileName.LastIndexOf("\") >= 247 Then

                Return strFileName

            ElseIf blnIsWithinStandardLimits Then
                If blnOverwrite OrElse Not isStorage.FileExists(strFileName) Then
                    Return strFileName
                End If
            End If

            ' The folder keeps its trailing backslash. A name with no backslash yields an empty
            ' folder that becomes "\", so "a.txt" comes back as "\a(1).txt" when it needs a new
            ' name.
            strDirectoryName = strFileName.Substring(0, strFileName.LastIndexOf("\") + 1)
            If Not strDirectoryName.EndsWith("\") Then strDirectoryName += "\"
            strActualFileName = System.IO.Path.GetFileNameWithoutExtension(strFileName.Substring(strFileName.LastIndexOf("\") + 1))
            strFileExtension = IO.Path.GetExtension(strFileName.Substring(strFileName.LastIndexOf("\") + 1))
            ' Once this point is reached the extension, dot included, is cut to four characters,
            ' so an existing "data.json" becomes "data(1).jso".
            If strFileExtension.Length > 4 Then
                strFileExtension = strFileExtension.Substring(0, 4)
            End If

            'compute the maximum allowed file name length
            'leaves room for the full isolated storage name 
            intAllowableNameLength = 259 - (intAppPathLength + strDirectoryName.Length + strFileExtension.Length)

            ' Example: a 100-character root, folder "Acct\" (5) and ".txt" (4) leave 150
            ' characters for base name plus suffix. With no room at all, the input is returned
            ' unchanged.
            If intAllowableNameLength < 1 Then Return strFileName

            ' Each pass returns, trims one character or moves to the next number. The loop
            ' therefore ends once a name fits and is free, or returns the input when the base name
            ' is used up.
            Do
                'see if length of the file name characters equals the allowed file name length
                If strActualFileName.Length <= 0 Then
                    Return strFileName
                ElseIf strActualFileName.Length + strFileExtraName.Length <= intAllowableNameLength Then
                    'if overwriting files is allowed or the file doesn't already exist then return
                    'the file name, otherwise try the next numbered name.
                    If blnOverwrite OrElse Not isStorage.FileExists(strDirectoryName & strActualFileName & strFileExtraName & strFileExtension) Then
                        Return strDirectoryName & strActualFileName & strFileExtraName & strFileExtension
                    Else
                        intCnt += 1
                        strFileExtraName = "(" & intCnt.ToString & ")"
                    End If
                Else
                    'shorten the file name by one character
                    If strActualFileName.Length > 1 Then
                        strActualFileName = strActualFileName.Substring(0, strActualFileName.Length - 1)
                    Else
                        strActualFileName = ""
                    End If

                End If
            Loop
        End Using ' dispose of isolated storage

    End Function

    Public Shared Function ShortenIsolatedStorageFileName(ByVal strFileName As String) As String
        Return ShortenIsolatedStorageFileName(strFileName, False)
    End Function

    ''' <summary>
    ''' Same algorithm as ShortenIsolatedStorageFileName, applied to a full disk path with no root
    ''' added to the length and the folder taken from Path.GetDirectoryName.
    ''' </summary>
    Public Shared Function ShortenStandardFileName(ByVal strFileName As String, ByVal blnOverwrite As Boolean) As String
        Dim strDirectoryName As String
        Dim intAllowableNameLength As Integer
        Dim strActualFileName As String
        Dim strFileExtension As String
        Dim strFileExtraName As String = ""
        Dim intCnt As Integer = 0
        Dim blnIsWithinStandardLimits As Boolean

        If strFileName.Length < 260 Then
            blnIsWithinStandardLimits = True
        End If

        'the directory part is too long to be shortened
        If strFileName.LastIndexOf("\") >= 247 Then

            Return strFileName

        ElseIf blnIsWithinStandardLimits Then
            If blnOverwrite = True OrElse Not File.Exists(strFileName) Then
                Return strFileName
            End If
        End If

        strDirectoryName = Path.GetDirectoryName(strFileName)
        If Not strDirectoryName.EndsWith("\") Then strDirectoryName += "\"
        strActualFileName = Path.GetFileNameWithoutExtension(strFileName)
        strFileExtension = Path.GetExtension(strFileName)
        If strFileExtension.Length > 4 Then
            strFileExtension = strFileExtension.Substring(0, 4)
        End If

        'compute the maximum allowed file name length
        intAllowableNameLength = 259 - (strDirectoryName.Length + strFileExtension.Length)
        ' Zero room passes this check; the loop then trims any base name to nothing and returns
        ' the input unchanged.
        If intAllowableNameLength < 0 Then Return strFileName

        Do
            'see if length of the file name characters equals the allowed file name length
            If strActualFileName.Length <= 0 Then
                Return strFileName
            ElseIf strActualFileName.Length + strFileExtraName.Length <= intAllowableNameLength Then
                'if overwriting files is allowed or the file doesn't already exist then return
                'the file name, otherwise try the next numbered name.
                If blnOverwrite OrElse Not File.Exists(strDirectoryName & strActualFileName & strFileExtraName & strFileExtension) Then
                    Return strDirectoryName & strActualFileName & strFileExtraName & strFileExtension
                Else
                    intCnt += 1
                    strFileExtraName = "(" & intCnt.ToString & ")"
                End If
            Else
                'shorten the file name by one character
                If strActualFileName.Length > 1 Then
                    strActualFileName = strActualFileName.Substring(0, strActualFileName.Length - 1)
                Else
                    strActualFileName = ""
                End If

            End If
        Loop
    End Function

    Public Shared Function ShortenStandardFileName(ByVal strFileName As String) As String
        Return ShortenStandardFileName(strFileName, False)
    End Function

    <Obsolete("Deprecated, Use ShortenStandardFileName")>
    Public Shared Function GetUniqueStandardFileName(ByVal strFileName As String) As String
        Return ShortenStandardFileName(strFileName, False)
    End Function

    ''' <summary>
    ''' Returns True even when the file does not exist, since File.Delete does not fail for a
    ''' missing file. A missing folder, a locked file or denied access do fail.
    ''' </summary>
    Public Shared Function DeleteFile(ByVal strFilename As String, Optional ByVal blnThrowException As Boolean = False) As Boolean
        Try
            File.Delete(strFilename)
            Return True
        Catch ex As Exception
            If blnThrowException Then
                Throw ex
            Else
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Picks one conversion from the first line break found. If the first vbLf has no vbCr before
    ''' it, every vbLf becomes vbCrLf, so "a" &amp; vbLf &amp; "b" &amp; vbCrLf becomes "a" &amp;
    ''' vbCrLf &amp; "b" &amp; vbCr &amp; vbCrLf. If the first vbLf already follows a vbCr, the text
    ''' is returned unchanged. Text with no vbLf has each vbCr turned into vbCrLf.
    ''' </summary>
    Public Shared Function FixLineBreaks(strFileText As String) As String
        Dim intIndex As Integer

        intIndex = strFileText.IndexOf(vbLf)
        If intIndex >= 0 Then
            If intIndex = 0 OrElse Not strFileText.Substring(intIndex - 1, 1) = vbCr Then
                Return strFileText.Replace(vbLf, vbCrLf)
            Else
                Return strFileText
            End If
        End If

        intIndex = strFileText.IndexOf(vbCr)
        If intIndex >= 0 Then
            If intIndex = strFileText.Length - 1 OrElse Not strFileText.Substring(intIndex + 1, 1) = vbLf Then
                Return strFileText.Replace(vbCr, vbCrLf)
            Else
                Return strFileText
            End If
        End If

        Return strFileText
    End Function

    <Obsolete("No longer needed", True)>
    Public Shared Function ForceFileExtension(ByVal strFileName As String, ByVal strForceExtension As String) As String
        If Not strForceExtension = "" Then
            If Not strForceExtension.Substring(0, 1) = "." Then strForceExtension = "." & strForceExtension
            If Not Path.GetExtension(strFileName).ToUpper = strForceExtension.ToUpper Then strFileName &= strForceExtension
        End If

        Return strFileName
    End Function

    <DebuggerStepThrough()>
    Public Shared Function APPPath() As String
        APPPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        APPPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)

        If Not APPPath.EndsWith("\") Then APPPath += "\"
    End Function

End Class
