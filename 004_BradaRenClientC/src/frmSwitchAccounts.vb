''' <summary>
''' A wait window shown while the accounts are reloaded or switched.
''' </summary>
Public Class frmSwitchAccounts

    Public Sub New(ByVal frmOwner As Form, ByVal strMessage As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = frmOwner
        lblMessage.Text = strMessage
    End Sub

    Private Sub frmSwitchAccounts_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The caller works on this thread right after Show, so the message is painted now.
        If Me.Visible Then Me.Refresh()
    End Sub

End Class
