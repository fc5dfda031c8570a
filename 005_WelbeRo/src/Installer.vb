''' <summary>
''' Installs the unpacked client from the unpack folder's bin\ into the chosen folder, with its
''' desktop and start-menu shortcuts, and records the folder in the registry so that Uninstall
''' can remove what the install made.
''' </summary>
Public Class Installer
    ''' <summary>
    ''' The wizard's pages, in order.
    ''' </summary>
    Public Enum Steps
        Welcome = 0
        Location = 1
        Finish = 2
    End Enum

    Public Const PRODUCT_NAME As String = "BradaRen Client"
    Public Const CLIENT_EXE As String = "BradaRenClientC.exe"
    Private Const REGISTRY_PATH As String = "Software\BradaRen"
    Private Const REGISTRY_KEY As String = "Client"

    Private m_frmOwner As IWin32Window

    ''' <summary>
    ''' The install folder, ending with a backslash: the recorded one, else one under Program Files
    ''' (under Mono, which has none, under the common application data folder, /usr/share).
    ''' </summary>
    Public Property InstallPath As String

    Public Sub New(frmOwner As IWin32Window)
        m_frmOwner = frmOwner
        InstallPath = Registry.GetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "InstallPath")
        If String.IsNullOrEmpty(InstallPath) Then InstallPath = If(Util.GetProgramFiles86(), Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\") & "BradaRen\"
    End Sub

    Public Sub BrowseForInstallPath()
        Dim strPath As String = Util.BrowseForFolder(m_frmOwner, "Choose the folder to install " & PRODUCT_NAME & " in")
        If strPath <> "" Then InstallPath = strPath
    End Sub

    Public Sub Install()
        Dim strSource As String = Util.APPPath & "bin\"
        Dim lstFiles As New List(Of String)

        If Not InstallPath.EndsWith("\") Then InstallPath &= "\"
        InstallerMain.Log.Add("Installing to " & InstallPath)
        For Each strFile As String In IO.Directory.GetFiles(strSource, "*", IO.SearchOption.AllDirectories)
            Dim strDest As String = InstallPath & strFile.Substring(strSource.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strDest))
            IO.File.Copy(strFile, strDest, True)
            lstFiles.Add(strFile.Substring(strSource.Length))
        Next

        Util.CreateShortCut(InstallPath & CLIENT_EXE, Util.GetPublicDesktop(), PRODUCT_NAME, "", InstallPath)
        Util.CreateShortCut(InstallPath & CLIENT_EXE, Util.GetPublicStartMenu(), PRODUCT_NAME, "", InstallPath)
        Registry.SetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "InstallPath", InstallPath)
        Registry.SetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "Files", String.Join("|", lstFiles))
        InstallerMain.Log.Add("Installation Complete")
    End Sub

    Public Sub Uninstall()
        InstallerMain.Log.Add("Removing " & InstallPath)
        ' Only the files the install copied go; a folder goes when nothing else is left in it.
        Dim astrFiles As String() = Split(Registry.GetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "Files"), "|")
        For Each strFile As String In astrFiles
            If IO.File.Exists(InstallPath & strFile) Then IO.File.Delete(InstallPath & strFile)
        Next
        For Each strFolder As String In astrFiles.Select(Function(strFile) IO.Path.GetDirectoryName(InstallPath & strFile)).Distinct().OrderByDescending(Function(strPath) strPath.Length)
            If IO.Directory.Exists(strFolder) AndAlso Not IO.Directory.EnumerateFileSystemEntries(strFolder).Any() Then IO.Directory.Delete(strFolder)
        Next
        IO.File.Delete(Util.GetPublicDesktop() & PRODUCT_NAME & ".lnk")
        IO.File.Delete(Util.GetPublicStartMenu() & PRODUCT_NAME & ".lnk")
        Registry.DeleteKey(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH, REGISTRY_KEY)
    End Sub
End Class
