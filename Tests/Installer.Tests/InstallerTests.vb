Imports WelbeRo
Imports Xunit

' I1-I3: the installer's unpack, install, uninstall and log, through its own classes.
Public Class InstallerTests
    Private Shared ReadOnly m_strRoot As String = IO.Path.GetTempPath() & "Installer.Tests\"

    Shared Sub New()
        ' The public desktop follows %PUBLIC%, which only Windows sets.
        Environment.SetEnvironmentVariable("PUBLIC", m_strRoot & "Public")
        IO.Directory.CreateDirectory(m_strRoot)
        InstallerMain.Log = New Log
    End Sub

    ''' <summary>
    ''' Installs an unpacked payload (bin\ beside the installer, as the unpack leaves it) into a
    ''' folder of the test's own.
    ''' </summary>
    Private Shared Function Install() As WelbeRo.Installer
        IO.Directory.CreateDirectory(Util.APPPath & "bin\sub")
        IO.File.WriteAllText(Util.APPPath & "bin\" & WelbeRo.Installer.CLIENT_EXE, "client")
        IO.File.WriteAllText(Util.APPPath & "bin\sub\part.txt", "part")
        Dim insInstaller As New WelbeRo.Installer(Nothing) With {.InstallPath = m_strRoot & "Client"}
        insInstaller.Install()
        Return insInstaller
    End Function

    ''' <summary>
    ''' The unpack ends by starting the copied installer with /i; that wizard ends with the test
    ''' run's display.
    ''' </summary>
    <Fact>
    Public Sub UnpackPlacesTheStorageLibraryAndFolderFilesWhereUtilSays()
        Dim strDest As String = IO.Path.GetTempPath() & "MXInstaller\"
        If IO.Directory.Exists(strDest) Then IO.Directory.Delete(strDest, True)

        Util.UnpackageInstallerAndRun()

        Assert.True(IO.File.Exists(strDest & "LANTAVIA.Storage.dll"))
        Assert.True(IO.File.Exists(strDest & "bin\LANTAVIA.Storage.dll"))
        Assert.True(IO.File.Exists(strDest & "Interop.IWshRuntimeLibrary.dll"))
        Assert.True(IO.File.Exists(strDest & "MXInstaller.exe"))
        For Each strName As String In GetType(Util).Assembly.GetManifestResourceNames().Where(Function(s) s.Contains("[LANTAVIA-FOLDER]"))
            Assert.True(IO.File.Exists(strDest & "bin\" & strName.Replace("[LANTAVIA-FOLDER]", "\")))
        Next
    End Sub

    <Fact>
    Public Sub InstallCopiesThePayloadAndMakesTheShortcuts()
        Dim insInstaller As WelbeRo.Installer = Install()
        Dim strInstallPath As String = insInstaller.InstallPath

        Assert.Equal("client", IO.File.ReadAllText(strInstallPath & WelbeRo.Installer.CLIENT_EXE))
        Assert.Equal("part", IO.File.ReadAllText(strInstallPath & "sub\part.txt"))
        Assert.Contains((strInstallPath & WelbeRo.Installer.CLIENT_EXE).Replace("\", "/"), IO.File.ReadAllText(Util.GetPublicDesktop() & "BradaRen Client.lnk"))
        Assert.True(IO.File.Exists(Util.GetPublicStartMenu() & "BradaRen Client.lnk"))
        insInstaller.Uninstall()
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheRecordedInstall()
        Dim strInstallPath As String = Install().InstallPath

        Dim insInstaller As New WelbeRo.Installer(Nothing)
        insInstaller.Uninstall()

        Assert.False(IO.Directory.Exists(strInstallPath))
        Assert.False(IO.File.Exists(Util.GetPublicDesktop() & "BradaRen Client.lnk"))
        Assert.False(IO.File.Exists(Util.GetPublicStartMenu() & "BradaRen Client.lnk"))
    End Sub

    <Fact>
    Public Sub LogIsWrittenWithMessagesAndErrors()
        Dim logLog As New Log
        logLog.Add("Application Started")
        logLog.Add(New InvalidOperationException("unpack failed"))

        logLog.WriteLog(m_strRoot & "InstallLog.txt")

        Dim strText As String = IO.File.ReadAllText(m_strRoot & "InstallLog.txt")
        Assert.Contains("Application Started", strText)
        Assert.Contains("InvalidOperationException: unpack failed", strText)
    End Sub
End Class
