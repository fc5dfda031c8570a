' Wraps one isolated storage store, opened in a user or machine scope with a URL as its assembly
' evidence, and offers directory, file and stream operations on it through backslash-rooted paths.
' Public paths are first normalized by FixPath so they start with a backslash, and directory paths
' also end with one. GetParentPath, GetDirectoryName and GetFileName then split them, and
' StorePath converts them just before each store call. Existence checks list the parent folder and
' compare names without regard to case, and the copy, move and delete methods build on those
' checks and recurse through subfolders. Every member uses the store opened in the constructor,
' which Dispose releases.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Policy
Imports System.Text

''' <summary>
''' Under .NET Framework code access security, PermitOnly limits calls into this class to the listed
''' permissions. Any demand for a different permission, made within those calls, fails even if the
''' caller holds it.
''' </summary>
<IsolatedStorageFilePermission(SecurityAction.PermitOnly, UsageAllowed:=IsolatedStorageContainment.AdministerIsolatedStorageByUser), _
ReflectionPermission(SecurityAction.PermitOnly, Flags:=ReflectionPermissionFlag.AllFlags), _
SecurityPermission(SecurityAction.PermitOnly, Flags:=SecurityPermissionFlag.ControlPolicy Or SecurityPermissionFlag.ControlEvidence)> _
Public Class Storage : Implements IDisposable

#Region "Private Members"
  ''' <summary>
  ''' The store is opened in Initialize, used by every property and method, and released in Dispose.
  ''' </summary>
  Private m_IStorageFile As IsolatedStorageFile
#End Region

#Region "Public Members"
  ''' <summary>
  ''' Shared, IsolatedStorage, Actual and Source are the client's names for the one store its
  ''' account folders live in: files written through one are read through another.
  ''' </summary>
  Enum StorageLocations As Integer
    ''' <summary>
    ''' Because the enum is an Integer, a cast value other than 0 or 1 reaches the Case Else in
    ''' Initialize. User and its aliases select the per-user scope there, and Machine selects the
    ''' per-machine scope.
    ''' </summary>
    User = 0
    Machine = 1
    [Shared] = User
    IsolatedStorage = User
    Actual = User
    Source = User
  End Enum
#End Region

#Region "Public Properties"
  Public ReadOnly Property ApplicationIdentity() As Object
    Get
      Return m_IStorageFile.ApplicationIdentity
    End Get
  End Property
  Public ReadOnly Property AssemblyIdentity() As Object
    Get
      Return m_IStorageFile.AssemblyIdentity
    End Get
  End Property
  Public ReadOnly Property CurrentSize() As ULong
    Get
      Return m_IStorageFile.CurrentSize
    End Get
  End Property
  Public ReadOnly Property DomainIdentity() As Object
    Get
      Return m_IStorageFile.DomainIdentity
    End Get
  End Property
  Public ReadOnly Property MaximumSize() As ULong
    Get
      Return m_IStorageFile.MaximumSize
    End Get
  End Property
  ''' <summary>
  ''' If() keeps the first lookup that is not Nothing, so the Mono name is tried only when the .NET
  ''' Framework name is absent.
  ''' </summary>
  Public ReadOnly Property RootDirectory() As String
    Get
      ' This reads a non-public member by name: RootDirectory on .NET Framework, Root on Mono.
      Dim MyProp As Reflection.PropertyInfo = If(m_IStorageFile.GetType.GetProperty("RootDirectory", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic), m_IStorageFile.GetType.GetProperty("Root", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic))
      Return MyProp.GetValue(m_IStorageFile, Nothing).ToString
    End Get
  End Property
  Public ReadOnly Property Scope() As IsolatedStorageScope
    Get
      Return m_IStorageFile.Scope
    End Get
  End Property
#End Region

#Region "Public Methods"
  Public Sub New(ByVal StorageLocation As StorageLocations)
    ' The fixed URL becomes the assembly evidence, so every instance built this way opens the same
    ' store for the chosen scope.
    Me.Initialize(StorageLocation, New Url("http://www.vendor.example/"))
  End Sub
  ''' <summary>
  ''' Each distinct URL is separate evidence and opens a separate store, so files written under one
  ''' URL are not seen under another.
  ''' </summary>
  Public Sub New(ByVal StorageLocation As StorageLocations, ByVal strURL As String)
    Me.Initialize(StorageLocation, New Url(strURL))
  End Sub
  Private Sub New(ByVal StorageLocation As StorageLocations, ByVal urlAssembly As Url)
    Me.Initialize(StorageLocation, urlAssembly)
  End Sub
  ''' <summary>
  ''' The domain evidence is Nothing and the store is tied to the assembly scope. Which store opens
  ''' therefore depends only on the scope and the URL.
  ''' </summary>
  Private Sub Initialize(ByVal StorageLocation As StorageLocations, ByVal urlAssembly As Url)
    Dim ScopeType As IsolatedStorageScope
    Select Case StorageLocation
      Case StorageLocations.Machine
        ScopeType = IsolatedStorageScope.Assembly Or IsolatedStorageScope.Machine
      Case StorageLocations.User
        ScopeType = IsolatedStorageScope.Assembly Or IsolatedStorageScope.User
      Case Else
        Throw New NotSupportedException
    End Select
    m_IStorageFile = IsolatedStorageFile.GetStore(ScopeType, Nothing, urlAssembly)
  End Sub

#Region "Directories"
  Public Sub CopyDirectory(ByVal strSource As String, ByVal strDestination As String)
    CopyDirectory(strSource, strDestination, False)
  End Sub
  ''' <summary>
  ''' The destination's parent must already exist. For "\X\Y\", GetParentPath gives "\X\", and
  ''' GetDirectoryName returns that unchanged because it ends with a backslash. With blnOverwrite,
  ''' an existing destination tree is deleted before copying starts.
  ''' </summary>
  Public Sub CopyDirectory(ByVal strSource As String, ByVal strDestination As String, ByVal blnOverwrite As Boolean)
    Dim aBuffer(4095) As Byte
    strSource = FixPath(strSource, True)
    strDestination = FixPath(strDestination, True)
    If Not DirectoryExists(strSource) Then Throw New DirectoryNotFoundException
    If Not DirectoryExists(GetDirectoryName(GetParentPath(strDestination))) Then Throw New DirectoryNotFoundException
    If blnOverwrite = False AndAlso DirectoryExists(strDestination) Then Throw New IOException("Directory already exists")
    If blnOverwrite AndAlso DirectoryExists(strDestination) Then DeleteDirectory(strDestination)
    Try
      m_IStorageFile.CreateDirectory(StorePath(strDestination))
      ' The store returns bare names, so "\A\" & "B" gives "\A\B". The recursive call then adds
      ' the trailing backslash through FixPath.
      For Each strDirectory As String In m_IStorageFile.GetDirectoryNames(StorePath(String.Format("{0}*.*", strSource)))
        CopyDirectory(strSource & strDirectory, strDestination & strDirectory, blnOverwrite)
      Next
      For Each strFile As String In m_IStorageFile.GetFileNames(StorePath(String.Format("{0}*.*", strSource)))
        ' CopyFile runs without overwrite here, which cannot conflict because the destination
        ' folder was just created.
        CopyFile(strSource & strFile, strDestination & strFile)
      Next
    Catch ex As Exception
      ' A failure at any depth removes the whole destination tree and then rethrows the original
      ' exception. Errors from the cleanup itself are swallowed.
      Try
        DeleteDirectory(strDestination)
      Catch
      End Try
      Throw
    End Try
  End Sub
  Public Sub MoveDirectory(ByVal strSource As String, ByVal strDestination As String)
    MoveDirectory(strSource, strDestination, False)
  End Sub
  ''' <summary>
  ''' The source is deleted only after the copy returns. A failed copy throws before
  ''' DeleteDirectory, so the source stays in place.
  ''' </summary>
  Public Sub MoveDirectory(ByVal strSource As String, ByVal strDestination As String, ByVal blnOverwrite As Boolean)
    CopyDirectory(strSource, strDestination, blnOverwrite)
    DeleteDirectory(strSource)
  End Sub
  Public Sub CreateDirectory(ByVal strDirectory As String)
    strDirectory = FixPath(strDirectory, True)
    If DirectoryExists(strDirectory) Then Return
    m_IStorageFile.CreateDirectory(StorePath(strDirectory))
  End Sub
  ''' <summary>
  ''' Deletion is depth-first, with subfolders and files removed before the folder itself, because
  ''' the store deletes only empty directories. A missing folder is a no-op.
  ''' </summary>
  Public Sub DeleteDirectory(ByVal strDirectory As String)
    strDirectory = FixPath(strDirectory, True)
    If Not DirectoryExists(strDirectory) Then Return
    For Each strSubDirectory As String In m_IStorageFile.GetDirectoryNames(StorePath(String.Format("{0}*.*", strDirectory)))
      DeleteDirectory(strDirectory & strSubDirectory)
    Next
    For Each strFile As String In m_IStorageFile.GetFileNames(StorePath(String.Format("{0}*.*", strDirectory)))
      DeleteFile(strDirectory & strFile)
    Next
    m_IStorageFile.DeleteDirectory(StorePath(strDirectory))
  End Sub
  ''' <summary>
  ''' For "\A\B\", the parent "\A\" is listed and each entry is compared with "B" in lower case. The
  ''' root "\" has no parent to list, so it is reported as existing. Any exception gives False.
  ''' </summary>
  Public Function DirectoryExists(ByVal strDirectory As String) As Boolean
    Try
      strDirectory = FixPath(strDirectory, True)
      If strDirectory = "\" Then Return True
      Dim astrDirectories() As String = m_IStorageFile.GetDirectoryNames(StorePath(String.Format("{0}*.*", GetParentPath(strDirectory))))
      For Each strSubDirectory As String In astrDirectories
        If strSubDirectory.ToLower = GetFileName(strDirectory.Substring(0, strDirectory.Length - 1)).ToLower Then Return True
      Next
      Return False
    Catch ex As Exception
      Return False
    End Try
  End Function
  Public Function GetDirectories(ByVal strDirectory As String) As String()
    Return GetDirectories(strDirectory, "*.*")
  End Function
  ''' <summary>
  ''' The filter is appended to the folder path and applies to subfolder names only. Results are
  ''' full paths with a trailing backslash, such as "\A\B\", sorted with the default string
  ''' comparer.
  ''' </summary>
  Public Function GetDirectories(ByVal strDirectory As String, ByVal strFilter As String) As String()
    Dim MyList As New Generic.List(Of String)
    strDirectory = FixPath(strDirectory, True)
    For Each strSubDirectory As String In m_IStorageFile.GetDirectoryNames(StorePath(strDirectory & strFilter))
      MyList.Add(FixPath(strDirectory & strSubDirectory, True))
    Next
    MyList.Sort()
    Return MyList.ToArray
  End Function
#End Region

#Region "Files"
  Public Sub CopyFile(ByVal strSource As String, ByVal strDestination As String)
    CopyFile(strSource, strDestination, False)
  End Sub
  ''' <summary>
  ''' The file is copied in 4096-byte chunks until Read returns 0. The destination is opened with
  ''' CreateNew, which is safe because an existing file was either rejected or deleted just before.
  ''' </summary>
  Public Sub CopyFile(ByVal strSource As String, ByVal strDestination As String, ByVal blnOverwrite As Boolean)
    Dim aBuffer(4095) As Byte
    strSource = FixPath(strSource, False)
    strDestination = FixPath(strDestination, False)
    If Not FileExists(strSource) Then Throw New FileNotFoundException
    ' The destination folder is required to exist. For "\A\f.txt", the folder checked is "\A\",
    ' and for "f.txt" it is the root.
    If Not DirectoryExists(GetDirectoryName(strDestination)) Then Throw New DirectoryNotFoundException
    If blnOverwrite = False AndAlso FileExists(strDestination) Then Throw New IOException("File already exists")
    If blnOverwrite AndAlso FileExists(strDestination) Then DeleteFile(strDestination)
    Try
      Using MySourceStream As IsolatedStorageFileStream = GetStream(strSource, FileMode.Open, FileAccess.Read)
        Using MyDestinationStream As IsolatedStorageFileStream = GetStream(strDestination, FileMode.CreateNew, FileAccess.Write)
          Dim iBufferSize As Integer
          Do
            iBufferSize = MySourceStream.Read(aBuffer, 0, aBuffer.Length)
            If iBufferSize > 0 Then
              MyDestinationStream.Write(aBuffer, 0, iBufferSize)
            End If
          Loop While iBufferSize <> 0
        End Using
      End Using
    Catch ex As Exception
      ' On any failure, the partly written destination is deleted and the original exception is
      ' rethrown.
      Try
        DeleteFile(strDestination)
      Catch
      End Try
      Throw
    End Try
  End Sub
  Public Sub MoveFile(ByVal strSource As String, ByVal strDestination As String)
    MoveFile(strSource, strDestination, False)
  End Sub
  ''' <summary>
  ''' The source is deleted only after a successful copy. If CopyFile throws, the source is kept.
  ''' </summary>
  Public Sub MoveFile(ByVal strSource As String, ByVal strDestination As String, ByVal blnOverwrite As Boolean)
    CopyFile(strSource, strDestination, blnOverwrite)
    DeleteFile(strSource)
  End Sub
  ''' <summary>
  ''' A missing file is a no-op rather than an error, so callers may delete unconditionally.
  ''' </summary>
  Public Sub DeleteFile(ByVal strPath As String)
    strPath = FixPath(strPath, False)
    If Not FileExists(strPath) Then Return
    m_IStorageFile.DeleteFile(StorePath(strPath))
  End Sub
  Public Function FileExists(ByVal strPath As String) As Boolean
    Try
      strPath = FixPath(strPath, False)
      ' The folder is listed and the match ignores case, also where the file system does not.
      ' Errors report False.
      Dim astrFiles() As String = m_IStorageFile.GetFileNames(StorePath(GetDirectoryName(strPath) & "*"))
      For Each strFile As String In astrFiles
        If strFile.ToLower = GetFileName(strPath).ToLower Then Return True
      Next
      Return False
    Catch ex As Exception
      Return False
    End Try
  End Function
  Public Function GetFiles(ByVal strDirectory As String) As String()
    Return GetFiles(strDirectory, "*.*", SearchOption.TopDirectoryOnly)
  End Function
  Public Function GetFiles(ByVal strDirectory As String, ByVal strFilter As String) As String()
    Return GetFiles(strDirectory, strFilter, SearchOption.TopDirectoryOnly)
  End Function
  ''' <summary>
  ''' With AllDirectories, every subfolder is searched with "*.*" so that all of them are walked,
  ''' and the filter applies only to file names. Results are full paths such as "\A\f.txt". The
  ''' final Sort orders the combined list regardless of the order in which entries were added.
  ''' </summary>
  Public Function GetFiles(ByVal strDirectory As String, ByVal strFilter As String, ByVal sOption As SearchOption) As String()
    Dim MyList As New Generic.List(Of String)
    strDirectory = FixPath(strDirectory, True)
    If sOption = SearchOption.AllDirectories Then
      For Each strSubDirectory As String In GetDirectories(strDirectory)
        MyList.AddRange(GetFiles(strSubDirectory, strFilter, SearchOption.AllDirectories))
      Next
    End If
    For Each strFile As String In m_IStorageFile.GetFileNames(StorePath(strDirectory & strFilter))
      MyList.Add(strDirectory & strFile)
    Next
    MyList.Sort()
    Return MyList.ToArray
  End Function

#Region "Streaming"
  Public Function GetStream(ByVal strPath As String, ByVal fMode As FileMode) As IsolatedStorageFileStream
    Return GetStream(strPath, fMode, FileAccess.ReadWrite, FileShare.None, 4096)
  End Function
  Public Function GetStream(ByVal strPath As String, ByVal fMode As FileMode, ByVal fAccess As FileAccess) As IsolatedStorageFileStream
    Return GetStream(strPath, fMode, fAccess, FileShare.None, 4096)
  End Function
  Public Function GetStream(ByVal strPath As String, ByVal fMode As FileMode, ByVal fAccess As FileAccess, ByVal fShare As FileShare) As IsolatedStorageFileStream
    Return GetStream(strPath, fMode, fAccess, fShare, 4096)
  End Function
  ''' <summary>
  ''' The path skips FixPath, but StorePath trims leading backslashes, so "f.txt" and "\f.txt" open
  ''' the same file. The caller owns the returned stream and must dispose it. The shorter overloads
  ''' default to FileShare.None and a 4096-byte buffer.
  ''' </summary>
  Public Function GetStream(ByVal strPath As String, ByVal fMode As FileMode, ByVal fAccess As FileAccess, ByVal fShare As FileShare, ByVal intBufferSize As Integer) As IsolatedStorageFileStream
    Return New IsolatedStorageFileStream(StorePath(strPath), fMode, fAccess, fShare, intBufferSize, m_IStorageFile)
  End Function

  Public Function GetStreamWriter(ByVal strPath As String) As StreamWriter
    Return GetStreamWriter(strPath, False, Encoding.UTF8)
  End Function
  Public Function GetStreamWriter(ByVal strPath As String, ByVal blnAppend As Boolean) As StreamWriter
    Return GetStreamWriter(strPath, blnAppend, Encoding.UTF8)
  End Function
  ''' <summary>
  ''' Append opens or creates the file and writes at its end, while Create truncates any existing
  ''' file. Disposing the writer also closes the underlying store stream.
  ''' </summary>
  Public Function GetStreamWriter(ByVal strPath As String, ByVal blnAppend As Boolean, ByVal encoding As Encoding) As StreamWriter
    Dim xStream As IsolatedStorageFileStream
    If blnAppend Then
      xStream = GetStream(strPath, FileMode.Append, FileAccess.Write)
    Else
      xStream = GetStream(strPath, FileMode.Create, FileAccess.Write)
    End If
    Return New StreamWriter(xStream, encoding)
  End Function

  Public Function GetStreamReader(ByVal strPath As String) As StreamReader
    Return GetStreamReader(strPath, Encoding.UTF8)
  End Function
  ''' <summary>
  ''' FileMode.Open fails if the file is missing. Disposing the reader closes the stream.
  ''' </summary>
  Public Function GetStreamReader(ByVal strPath As String, ByVal encoding As Encoding) As StreamReader
    Dim xStream As IsolatedStorageFileStream = GetStream(strPath, FileMode.Open, FileAccess.Read)
    Return New StreamReader(xStream, encoding)
  End Function
#End Region

#End Region

#Region "Private Methods"
  ''' <summary>
  ''' The form the store itself is given: relative, with forward slashes. "\A\f.txt" gives "A/f.txt",
  ''' which Mono reads as a path inside the store where it takes "\A\f.txt" as one name.
  ''' </summary>
  Private Function StorePath(ByVal strPath As String) As String
    Return strPath.TrimStart("\"c).Replace("\", "/")
  End Function
  ''' <summary>
  ''' Paths gain a leading backslash, and directory paths also gain a trailing one. For example,
  ''' "A\B" as a directory gives "\A\B\", and "f.txt" as a file gives "\f.txt".
  ''' </summary>
  Private Function FixPath(ByVal strPath As String, ByVal blnDirectory As Boolean) As String
    If Not (strPath.StartsWith("\")) Then strPath = "\" & strPath
    If blnDirectory AndAlso Not strPath.EndsWith("\") Then strPath &= "\"
    Return strPath
  End Function
  ''' <summary>
  ''' A directory path drops its last segment: "\A\B\" gives "\A\", and "\A\" gives "" before
  ''' FixPath turns it into "\". A file path keeps everything through its last backslash: "\A\f.txt"
  ''' gives "\A\". The root "\" is its own parent.
  ''' </summary>
  Private Function GetParentPath(ByVal strPath As String) As String
    If strPath = "\" Then Return strPath
    If strPath.EndsWith("\") Then
      strPath = strPath.Substring(0, strPath.Substring(0, strPath.Length - 1).LastIndexOf("\"))
    Else
      strPath = strPath.Substring(0, strPath.LastIndexOf("\") + 1)
    End If
    strPath = FixPath(strPath, True)
    Return strPath
  End Function
  ''' <summary>
  ''' A path already ending in a backslash is treated as a folder and returned unchanged. Otherwise
  ''' the last segment is dropped, so "\A\f.txt" gives "\A\", and a file at the top, such as
  ''' "\f.txt", gives "\".
  ''' </summary>
  Private Function GetDirectoryName(ByVal strPath As String) As String
    strPath = FixPath(strPath, False)
    If strPath.EndsWith("\") Then Return strPath
    Dim intIndex As Integer = strPath.LastIndexOf("\")
    If intIndex <= 0 Then Return "\"
    Return FixPath(strPath.Substring(0, intIndex), True)
  End Function
  ''' <summary>
  ''' A path ending in a backslash has no file part and gives "". Otherwise the text after the last
  ''' backslash is returned, so "\A\f.txt" gives "f.txt".
  ''' </summary>
  Private Function GetFileName(ByVal strPath As String) As String
    strPath = FixPath(strPath, False)
    If strPath.EndsWith("\") Then Return ""
    Dim intIndex As Integer = strPath.LastIndexOf("\")
    If intIndex < 0 Then Return ""
    Return strPath.Substring(intIndex + 1)
  End Function
#End Region

  ''' <summary>
  ''' IsolatedStorageFile.Remove deletes the whole store with all of its folders and files, not just
  ''' the paths used through this instance.
  ''' </summary>
  Public Sub Remove()
    m_IStorageFile.Remove()
  End Sub
#End Region

#Region " IDisposable Support "
  ' Do not change or add Overridable to these methods.
  ' Put cleanup code in Dispose(ByVal disposing As Boolean).
  Private disposedValue As Boolean = False        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    ' Because disposedValue is set regardless of the disposing argument, a second call does
    ' nothing. The store is released only on the disposing path, which Dispose() takes.
    If Not Me.disposedValue Then
      If disposing Then
        If m_IStorageFile IsNot Nothing Then m_IStorageFile.Dispose()
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    ' The class declares no finalizer. The call matters only if a derived class adds one.
    GC.SuppressFinalize(Me)
  End Sub

#End Region
End Class
