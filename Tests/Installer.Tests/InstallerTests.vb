Imports WelbeRo
Imports Xunit

' The installer's unpack, install, uninstall and log, through its own classes.
Public Class InstallerTests
    Private Shared ReadOnly m_strRoot As String = Util.APPPath & "Installer.Tests\"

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
    ''' Runs a copy of the installer as a user does (no arguments) whose payload also holds a file of
    ''' a subfolder, named as the build names it. The unpack ends by starting the copied installer
    ''' with /i; that wizard ends with the test run's display.
    ''' </summary>
    <Fact>
    Public Sub UnpackPlacesTheStorageLibraryAndFolderFilesWhereUtilSays()
        Dim strCopy As String = m_strRoot & "Installer\"
        Dim strDest As String = m_strRoot & "Temp\MXInstaller\"
        If IO.Directory.Exists(strDest) Then IO.Directory.Delete(strDest, True)
        IO.Directory.CreateDirectory(strCopy)
        For Each strFile As String In IO.Directory.GetFiles(Util.APPPath, "*.dll").Concat({Util.APPPath & "WelbeRo.exe.config"})
            IO.File.Copy(strFile, strCopy & IO.Path.GetFileName(strFile), True)
        Next
        Using asmInstaller = Mono.Cecil.AssemblyDefinition.ReadAssembly(Util.APPPath & "WelbeRo.exe")
            asmInstaller.MainModule.Resources.Add(New Mono.Cecil.EmbeddedResource("sub[LANTAVIA-FOLDER]part.txt", Mono.Cecil.ManifestResourceAttributes.Public, Text.Encoding.UTF8.GetBytes("part")))
            asmInstaller.Write(strCopy & "WelbeRo.exe")
        End Using

        Dim psiInstaller As New ProcessStartInfo("mono", """" & (strCopy & "WelbeRo.exe").Replace("\", "/") & """") With {.UseShellExecute = False}
        psiInstaller.EnvironmentVariables("TMPDIR") = m_strRoot & "Temp"
        Assert.True(Process.Start(psiInstaller).WaitForExit(60000))

        Assert.True(IO.File.Exists(strDest & "LANTAVIA.Storage.dll"))
        Assert.True(IO.File.Exists(strDest & "bin\LANTAVIA.Storage.dll"))
        Assert.Equal("part", IO.File.ReadAllText(strDest & "bin\sub\part.txt"))
        Assert.True(IO.File.Exists(strDest & "MXInstaller.exe"))
        Assert.True(IO.File.Exists(strCopy & "InstallLog.txt"))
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
        IO.File.WriteAllText(strInstallPath & "notes.txt", "the user's")

        Dim insInstaller As New WelbeRo.Installer(Nothing)
        insInstaller.Uninstall()

        ' The install's files and its emptied sub\ go; the user's file, and so the folder, stay.
        Assert.Equal({"notes.txt"}, IO.Directory.GetFileSystemEntries(strInstallPath).Select(AddressOf IO.Path.GetFileName))
        Assert.False(IO.File.Exists(Util.GetPublicDesktop() & "BradaRen Client.lnk"))
        Assert.False(IO.File.Exists(Util.GetPublicStartMenu() & "BradaRen Client.lnk"))
        ' With the record gone the wizard offers its default, which must not hang on the current folder.
        Assert.True(IO.Path.IsPathRooted(New WelbeRo.Installer(Nothing).InstallPath))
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
