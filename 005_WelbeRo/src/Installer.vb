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
    ''' The install folder, ending with a backslash: the recorded one, else one under Program Files.
    ''' </summary>
    Public Property InstallPath As String

    Public Sub New(frmOwner As IWin32Window)
        m_frmOwner = frmOwner
        InstallPath = Registry.GetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "InstallPath")
        If String.IsNullOrEmpty(InstallPath) Then InstallPath = Util.GetProgramFiles86() & "BradaRen\"
    End Sub

    Public Sub BrowseForInstallPath()
        Dim strPath As String = Util.BrowseForFolder(m_frmOwner, "Choose the folder to install " & PRODUCT_NAME & " in")
        If strPath <> "" Then InstallPath = strPath
    End Sub

    Public Sub Install()
        Dim strSource As String = Util.APPPath & "bin\"

        If Not InstallPath.EndsWith("\") Then InstallPath &= "\"
        InstallerMain.Log.Add("Installing to " & InstallPath)
        For Each strFile As String In IO.Directory.GetFiles(strSource, "*", IO.SearchOption.AllDirectories)
            Dim strDest As String = InstallPath & strFile.Substring(strSource.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strDest))
            IO.File.Copy(strFile, strDest, True)
        Next

        Util.CreateShortCut(InstallPath & CLIENT_EXE, Util.GetPublicDesktop(), PRODUCT_NAME, "", InstallPath)
        Util.CreateShortCut(InstallPath & CLIENT_EXE, Util.GetPublicStartMenu(), PRODUCT_NAME, "", InstallPath)
        Registry.SetString(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH & "\" & REGISTRY_KEY, "InstallPath", InstallPath)
        InstallerMain.Log.Add("Installation Complete")
    End Sub

    Public Sub Uninstall()
        InstallerMain.Log.Add("Removing " & InstallPath)
        If IO.Directory.Exists(InstallPath) Then IO.Directory.Delete(InstallPath, True)
        IO.File.Delete(Util.GetPublicDesktop() & PRODUCT_NAME & ".lnk")
        IO.File.Delete(Util.GetPublicStartMenu() & PRODUCT_NAME & ".lnk")
        Registry.DeleteKey(Registry.RegistryLocations.LocalMachine, REGISTRY_PATH, REGISTRY_KEY)
    End Sub
End Class
