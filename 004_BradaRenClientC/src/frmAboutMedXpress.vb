Public Class frmAboutMedXpress

    Private Sub frmAboutMedXpress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = String.Format("Version {0}.{1:00}.{2:000}.{3:000}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor,
                                        My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub

End Class
