''' <summary>
''' Support dialog whose link labels each open a fixed address with the system's default handler,
''' and whose load handler fills in the phone label. Each handler catches any failure from starting
''' the process. Most of them ignore the failure silently, while the live-chat handler shows the
''' address so the user can open it by hand.
''' </summary>
Public Class frmSupport

    Private Sub lnkEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        Try
            System.Diagnostics.Process.Start("mailto:support@vendor.example")
            ' This runs only after Process.Start returns, so a failed launch leaves the link
            ' looking unvisited.
            Me.lnkEmail.LinkVisited = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lnkWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebSite.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.claims-portal.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lnkForum_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/forums/viewforum.php?f=5")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmSupport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Chr(13) & Chr(10) break the label text so the support hours show on a second line.
        Me.lblPhone.Text = "1 - 800 - 555 - 0100" & Chr(13) & Chr(10) & "Mon - Fri: 9 AM - 12 PM, 1 PM - 5 PM EST"

    End Sub

    Private Sub lnkRemoteSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRemoteSupport.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://get.teamviewer.com/medxpress")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lnkLiveChat_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLiveChat.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://support.vendor.example/client/livechat.aspx")
        Catch ex As Exception
            ' The message repeats the same address the handler tried to open, so nothing else is
            ' needed to reach chat when no browser could be started.
            MessageBox.Show("Unable to start Live Chat automatically.  Please open your internet browser to: https://support.vendor.example/client/livechat.aspx")
        End Try
    End Sub

    Private Sub lnkSpecialtyRegistry_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSpecialtyRegistry.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.partner-site.example")
        Catch ex As Exception

        End Try

    End Sub
End Class
