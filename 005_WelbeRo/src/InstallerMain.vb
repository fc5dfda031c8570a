''' <summary>
''' Runs the installer in one of three modes chosen by the first command-line argument. With no
''' arguments it unpacks the installer and runs it. "/i" checks for administrator rights and then
''' shows the installer form. "/u" asks for confirmation, checks administrator rights and calls
''' Installer.Uninstall. The shared Log collects entries along each of these paths and is written to
''' InstallLog.txt under Util.APPPath. Any exception is logged and written there too, and the user
''' is offered the log.
''' </summary>
Public Class InstallerMain
    Public Shared Property Log As Log

    <STAThread()>
    Public Shared Sub Main(args As String())
        Log = New Log
        Try
            Log.Add("Application Started")


            Application.EnableVisualStyles()

            ' Environment.Exit ends the process here, so the args(0) checks below are never
            ' reached with an empty array.
            If args.Length = 0 Then
                'Running From Click Once Installer
                Log.Add("Unpacking Installer")
                Util.UnpackageInstallerAndRun()
                Log.WriteLog(Util.APPPath & "InstallLog.txt")
                Environment.Exit(0)
            End If

            ' The argument is lower-cased, so "/I" and "/U" also match; any other argument falls
            ' through both branches without writing the log.
            If args(0).ToLower = "/i" Then
                If Not IsElevated() Then
                    Log.Add("User does not have requested priviliges.  Install Cancelled.")
                    Log.WriteLog(Util.APPPath & "InstallLog.txt")
                    Environment.Exit(0)
                End If
                'Install
                Log.Add("Run Installer")
                Dim frmInstaller = New frmInstallerMain

                Application.Run(frmInstaller)
                frmInstaller.Dispose()
                Log.WriteLog(Util.APPPath & "InstallLog.txt")
            ElseIf args(0).ToLower = "/u" Then
                'Uninstall
                If frmFLMsgBox.FLMsgBox("Are you sure you want to uninstall BradaRen Client?", "Uninstall Confirmation", "&Yes^|&No", True, False) <> 1 Then
                    Environment.Exit(0)
                Else
                    If Not IsElevated() Then
                        frmFLMsgBox.FLMsgBox("BradaRen Installer requires an administrator to be logged on.  Please login as an administrator to continue.", "Administrator Required For Proper Uninstallation", "&Ok^", True, False)
                        Environment.Exit(0)
                    End If
                    Log.Add("Uninstalling")
                    Dim Installer As New Installer(Nothing)
                    Installer.Uninstall()
                    MessageBox.Show("Uninstallation Complete", "Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Log.WriteLog(Util.APPPath & "InstallLog.txt")
                End If

            End If
        Catch ex As Exception
            Log.Add(ex)
            ' The log is written before the prompt, so the file exists even if the user declines
            ' to view it.
            Log.WriteLog(Util.APPPath & "InstallLog.txt")
            If MessageBox.Show("An error has occurred. Would you like to view log?", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then Log.Show()
        End Try
    End Sub

    Private Shared Function IsElevated() As Boolean
        ' This policy makes Thread.CurrentPrincipal a WindowsPrincipal, which the CType on the
        ' next line needs to succeed.
        System.Threading.Thread.GetDomain().SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
        Return CType(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal).IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
    End Function

End Class
