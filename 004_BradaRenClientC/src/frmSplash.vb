Imports System.Threading
Imports System.Windows.Forms

Public NotInheritable Class frmSplash

    Private tmrShow As System.Threading.Timer

    Private Sub frmSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Try
            ' A click releases the lock early instead of waiting for the timer.
            tmrShow_Tick(Nothing)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set up the dialog text at runtime according to the application's assembly information.  

        Try
            ' Version display
            Dim appVer As String = "Version {0}.{1:00}.{2:000}.{3:000}"
            Version.Text = String.Format(appVer,
                                         My.Application.Info.Version.Major,
                                         My.Application.Info.Version.Minor,
                                         My.Application.Info.Version.Build,
                                         My.Application.Info.Version.Revision)

            ' Copyright info
            Copyright.Text = My.Application.Info.Copyright.Replace(".", "." & vbCrLf)

            g_areLock(0) = New AutoResetEvent(False)
            ' Period 0 makes the callback run once, after 5000 ms, on a thread-pool thread.
            tmrShow = New System.Threading.Timer(AddressOf tmrShow_Tick, Nothing, 5000, 0)
        Catch ex As Exception

        End Try
        Show()
        ' DoEvents lets the form paint before Load returns.
        Application.DoEvents()
    End Sub

    Private Sub tmrShow_Tick(state As Object)
        Try
            tmrShow.Dispose()
        Catch ex As Exception
        End Try
        Try
            g_areLock(0).Set()
        Catch ex As Exception
        End Try

    End Sub
End Class
