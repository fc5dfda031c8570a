' These shared helpers support an installer. They resolve common folders from the Windows version
' and detect the process bitness from the pointer size. They also check for running processes,
' wrap shortcut creation and show a folder picker. The public UnpackageInstallerAndRun shows a
' progress form and blocks on a ManualResetEvent. Meanwhile a worker thread writes every embedded
' resource into a temp folder, copies the running assembly there as MXInstaller.exe and starts it
' with "/i". The worker signals the event when it finishes, including after a failure, which lets
' the caller return.
Imports ALMEDOR.MXInstaller.Util
Imports LANTAVIA.Storage.Integrity
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Security.Permissions


<SecurityPermission(SecurityAction.Demand, Unrestricted:=True)>
<FileIOPermission(SecurityAction.Demand, Unrestricted:=True)>
<RegistryPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class Util
	Enum OperatingSystems
		Unknown = 0
		Win_XP = 1
		Win_Vista = 2
		Win_7 = 3
		Win_8 = 4
	End Enum

	''' <summary>
	''' The values equal the pointer size in bytes, so Architecture can cast IntPtr.Size straight to
	''' this enum.
	''' </summary>
	Enum Architectures
		x86 = 4
		x64 = 8
	End Enum

	<DebuggerStepThrough()>
	Public Shared Function APPPath() As String
		Dim strPath As String

		strPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
		strPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
		If Not strPath.EndsWith("\") Then strPath += "\"

		Return strPath
	End Function

	Public Shared Sub CreateShortCut(sTargetPath As String, sShortCutPath As String, sShortCutName As String, Optional sArguments As String = "", Optional sWorkPath As String = "", Optional eWinStyle As ShortcutUTIL.WindowStyles = ShortcutUTIL.WindowStyles.wshNormalFocus, Optional iIconNum As Integer = 0)
		ShortcutUTIL.CreateShortCut(sTargetPath, sShortCutPath, sShortCutName, sArguments, sWorkPath, eWinStyle, iIconNum)
	End Sub

	''' <summary>
	''' Returns Nothing for an unknown Windows version. Otherwise the result always ends with "Start
	''' Menu\Programs\".
	''' </summary>
	Public Shared Function GetPublicStartMenu() As String
		Dim strPath As String = Nothing

		Select Case GetOperatingSystem()
			Case OperatingSystems.Win_XP
				strPath = GetPublicPath()

			Case OperatingSystems.Win_Vista, OperatingSystems.Win_7, OperatingSystems.Win_8
				strPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
		End Select

		If strPath Is Nothing Then Return Nothing

		If Not strPath.EndsWith("\") Then strPath += "\"

		strPath += "Start Menu\Programs\"
		Return strPath
	End Function

	Public Shared Function GetPublicDesktop() As String
		Dim strPath As String = GetPublicPath()
		If strPath Is Nothing Then Return Nothing

		strPath += "Desktop\"

		Return strPath
	End Function

	Public Shared Function GetPublicPath() As String
		Dim strPath As String

		Select Case GetOperatingSystem()
			Case OperatingSystems.Win_XP
				strPath = Environment.ExpandEnvironmentVariables("%ALLUSERSPROFILE%")
			Case OperatingSystems.Win_Vista, OperatingSystems.Win_7, OperatingSystems.Win_8
				strPath = Environment.ExpandEnvironmentVariables("%PUBLIC%")
			Case Else
				strPath = Nothing
		End Select

		If (strPath IsNot Nothing) AndAlso (Not strPath.EndsWith("\")) Then
			strPath += "\"
		End If

		Return strPath
	End Function

	''' <summary>
	''' Maps Environment.OSVersion by major/minor number: 5.x gives Win_XP, 6.0 Vista, 6.1 Win_7,
	''' and 6.2 or higher Win_8. Any other major number, for example 10, gives Unknown, which makes
	''' the path helpers return Nothing.
	''' </summary>
	Public Shared Function GetOperatingSystem() As Util.OperatingSystems
		Dim os = Environment.OSVersion

		If os.Version.Major = 5 Then
			Return OperatingSystems.Win_XP
		ElseIf (os.Version.Major = 6) And (os.Version.Minor = 0) Then
			Return OperatingSystems.Win_Vista
		ElseIf (os.Version.Major = 6) And (os.Version.Minor = 1) Then
			Return OperatingSystems.Win_7
		ElseIf (os.Version.Major = 6) And (os.Version.Minor >= 2) Then
			Return OperatingSystems.Win_8
		Else
			Return OperatingSystems.Unknown
		End If
	End Function

	''' <summary>
	''' Reports the bitness of the current process, not of the OS: a 32-bit process on 64-bit
	''' Windows has IntPtr.Size 4 and so returns x86.
	''' </summary>
	Public Shared Function Architecture() As Architectures
		Return CType(IntPtr.Size, Architectures)
	End Function

	''' <summary>
	''' Tries the standard Program Files folder for the bitness first. It then scans each ready
	''' fixed drive for an installed MedXpress folder under that drive's Program Files. It returns
	''' Nothing when nothing is found.
	''' </summary>
	Public Shared Function GetProgramFiles86() As String
		Dim strPath As String = Nothing

		If Architecture() = Architectures.x64 Then
			strPath = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
			If IO.Directory.Exists(strPath) Then
				If Not strPath.EndsWith("\") Then strPath += "\"
				Return strPath
			End If
		Else
			strPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
			If IO.Directory.Exists(strPath) Then
				If Not strPath.EndsWith("\") Then strPath += "\"
				Return strPath
			End If
		End If

		' We couldn't find it in the default locations, try something else
		For Each curDrive As IO.DriveInfo In IO.DriveInfo.GetDrives
			If curDrive.DriveType = IO.DriveType.Fixed Then
				If curDrive.IsReady Then
					If Architecture() = Architectures.x64 Then
						strPath = String.Format("{0}Program Files (x86)\MedXpress\", curDrive.RootDirectory.FullName)
						If IO.Directory.Exists(strPath) Then
							If Not strPath.EndsWith("\") Then strPath += "\"
							Return strPath
						End If
					Else
						strPath = String.Format("{0}Program Files\MedXpress\", curDrive.RootDirectory.FullName)
						If IO.Directory.Exists(strPath) Then
							If Not strPath.EndsWith("\") Then strPath += "\"
							Return strPath
						End If
					End If
				End If
			End If
		Next

		Return Nothing
	End Function

	Private Shared m_mrManualResetEvent As ManualResetEvent

	Public Shared Function IsMedXpressRunning() As Boolean
		Return IsProcessRunning("MedXpress.ClientC")
	End Function

	Public Shared Function IsProcessRunning(strName As String) As Boolean
		Return Process.GetProcessesByName(strName).Length > 0
	End Function

	''' <summary>
	''' The event is created before the worker starts, so the worker's Finally always has an event
	''' to set. The form is disposed only after WaitOne returns.
	''' </summary>
	Public Shared Sub UnpackageInstallerAndRun()
		Dim tsThreadStart As ParameterizedThreadStart = New ParameterizedThreadStart(AddressOf UnpackageInstallerAndRun)
		Dim thdToUse As Thread = New Thread(tsThreadStart)

		Using frm As frmUnpacking = New frmUnpacking()
			' Now start the thread
			m_mrManualResetEvent = New System.Threading.ManualResetEvent(False)
			thdToUse.Start(frm)
			m_mrManualResetEvent.WaitOne()
		End Using
	End Sub

	''' <summary>
	''' Worker body for the public overload; obj must be the frmUnpacking created there.
	''' </summary>
	Private Shared Sub UnpackageInstallerAndRun(ByVal obj As Object)
		Dim buff(8191) As Byte
		Dim intSize As Integer
		Dim strDestDir As String
		Dim alIncludePathsForFile As New List(Of String)

		Try
			Dim frmProgress As frmUnpacking = CType(obj, frmUnpacking)
			frmProgress.Show()
			frmProgress.SetProgress(0, 100)

			'Where all the files will be copied to...
			strDestDir = IO.Path.GetTempPath()
			If Not strDestDir.EndsWith("\") Then strDestDir &= "\"
			strDestDir &= "MXInstaller\"


			' Iterate the resources
			Dim astrResources = [Assembly].GetExecutingAssembly.GetManifestResourceNames
			Dim strResource As String
			For idx As Integer = 0 To astrResources.Length - 1
				strResource = astrResources(idx)

				' Progress counts resources against the last index, so the bar reaches 100 only on
				' the final resource.
				frmProgress.SetProgress(idx, astrResources.Length - 1)

				Dim reader As IO.Stream

				' Don't extract resource files
				If strResource.ToLower().EndsWith(".resources") Then
					Continue For
				End If

				reader = [Assembly].GetExecutingAssembly.GetManifestResourceStream(strResource)

				Using reader
					' Remove default namespace if it is provided
					Dim namespacePrefix As String = GetType(Util).Namespace
					' A resource named "<namespace>.a.dll" becomes "a.dll"; the comparison ignores
					' case, and the original casing of the rest of the name is kept.
					If strResource.ToLower.StartsWith(namespacePrefix.ToLower & ".") Then
						strResource = strResource.Substring(namespacePrefix.Length + 1)
					End If

					alIncludePathsForFile.Clear()

					' Is this the LANTAVIA.Storage or wshshell?
					Select Case strResource.ToUpper()
						' These libraries are placed beside the copied MXInstaller.exe.
						' LANTAVIA.Storage also goes into bin.
						Case "INTEROP.IWSHRUNTIMELIBRARY.DLL"
							alIncludePathsForFile.Add(strDestDir)
							Exit Select
						Case "LANTAVIA.STORAGE.DLL"
							alIncludePathsForFile.Add(strDestDir)
							alIncludePathsForFile.Add(strDestDir & "bin\")
							Exit Select
						Case Else
							Dim strPath As String

							' The [LANTAVIA-FOLDER] token stands for a folder separator. For example,
							' "x[LANTAVIA-FOLDER]a.dll" is written to bin\x\a.dll.
							If strResource.Contains("[LANTAVIA-FOLDER]") Then
								strPath = String.Format(strDestDir & "bin\{0}", strResource.Replace("[LANTAVIA-FOLDER]", "\"))
								alIncludePathsForFile.Add(IO.Path.GetDirectoryName(strPath))
								strResource = IO.Path.GetFileName(strPath)
							Else
								alIncludePathsForFile.Add(strDestDir & "bin\")
							End If
					End Select

					For Each strFilePath As String In alIncludePathsForFile
						' Rewinds the stream for each destination, because LANTAVIA.STORAGE.DLL is
						' written twice from the same stream.
						reader.Seek(0, IO.SeekOrigin.Begin)

						' Create any necessary directories
						If Not strFilePath.EndsWith("\") Then strFilePath += "\"
						If Not IO.Directory.Exists(strFilePath) Then
							IO.Directory.CreateDirectory(strFilePath)
						End If

						Using writer As New IO.FileStream(strFilePath & strResource, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.None)
							' Copies the resource in 8 KB blocks until Read returns 0.
							Do
								intSize = reader.Read(buff, 0, buff.Length())
								If (intSize > 0) Then
									writer.Write(buff, 0, intSize)
								End If
							Loop While intSize <> 0
						End Using
					Next
				End Using

				Threading.Thread.Sleep(50)
			Next

			' Copy the running installer into the unpack folder
			IO.File.Copy(Replace([Assembly].GetExecutingAssembly().Location, ".vshost.", "."), strDestDir & "MXInstaller.exe", True)
			frmProgress.SetProgress(1, 1)
			Threading.Thread.Sleep(500)
			frmProgress.Close()

			Process.Start(strDestDir & "MXInstaller.exe", "/i")
		Catch ex As Exception
			MessageBox.Show("There was an error unpacking the installer: " & vbCrLf & ex.Message)
		Finally
			' The caller is released whether unpacking succeeded or ended in the error message
			' box.
			m_mrManualResetEvent.Set()
		End Try
	End Sub

	''' <summary>
	''' The dialog result is not checked, so a cancelled dialog still returns whatever SelectedPath
	''' holds.
	''' </summary>
	Public Shared Function BrowseForFolder(frm As IWin32Window, Optional strDescription As String = "Browse for Folder") As String
		' Prompt the user to select a folder
		Using dlg As New FolderBrowserDialog()
		With dlg
			.ShowNewFolderButton = True
			.Description = strDescription
			.ShowDialog(frm)

			Return .SelectedPath
		End With
		End Using
	End Function
End Class
