''' <summary>
''' Editing form for proxy settings that fills its controls from Settings on load and writes them
''' back on save. User name, password and domain are decrypted for display and encrypted with
''' EncryptPassword when saved, while the address stays plain trimmed text.
''' </summary>
Public Class frmConnectionSettings

    Private Sub frmProxySettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        chkProxyEnabled.Checked = Settings.ProxyEnabled
        txtProxyAddress.Text = Settings.P0
        ' A null stored value becomes an empty string before decryption, so a missing setting
        ' shows as an empty box.
        txtProxyUserName.Text = New EncryptedString(If(Settings.P1, ""), True).Decrypted
        txtProxyPassword.Text = New EncryptedString(If(Settings.P2, ""), True).Decrypted
        txtProxyDomain.Text = New EncryptedString(If(Settings.P3, ""), True).Decrypted

    End Sub

    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click

        g_pr = Nothing


        Settings.ProxyEnabled = chkProxyEnabled.Checked
        ' All four text values are trimmed before saving, so leading or trailing spaces are never
        ' stored.
        Settings.P0 = txtProxyAddress.Text.Trim
        Settings.P1 = EncryptPassword(txtProxyUserName.Text.Trim)

        Settings.P2 = EncryptPassword(txtProxyPassword.Text.Trim)
        Settings.P3 = EncryptPassword(txtProxyDomain.Text.Trim)

        Settings.Save()

        Me.Close()

    End Sub

    Private Sub chkProxyEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkProxyEnabled.CheckedChanged

        ' Runs whenever Checked changes, including when Load changes it from the stored setting,
        ' so the fields follow the saved state.
        lblProxyServer.Enabled = chkProxyEnabled.Checked
        lblProxyUserName.Enabled = chkProxyEnabled.Checked
        lblProxyPassword.Enabled = chkProxyEnabled.Checked
        lblProxyDomain.Enabled = chkProxyEnabled.Checked
        txtProxyAddress.Enabled = chkProxyEnabled.Checked
        txtProxyUserName.Enabled = chkProxyEnabled.Checked
        txtProxyPassword.Enabled = chkProxyEnabled.Checked
        txtProxyDomain.Enabled = chkProxyEnabled.Checked


    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Closes without calling Settings.Save, so edits are discarded.
        Me.Close()

    End Sub
End Class
