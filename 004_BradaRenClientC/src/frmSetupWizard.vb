''' <summary>
''' Sets up an account on this machine: the account is recovered from the service by its
''' authorization code and telephone number, and its claims and reports folders are taken.
''' Yes means Settings holds the new account; nothing is saved here.
''' </summary>
Public Class frmSetupWizard

    Public Property Settings As AccountSettings

    Private Sub btnFinish_Click(sender As Object, e As EventArgs) Handles btnFinish.Click
        Dim strAccount As String = ""
        Dim strSerial As String = ""

        If txtClaimsPath.Text.Trim.Length = 0 OrElse txtReportsPath.Text.Trim.Length = 0 Then
            frmFLMsgBox.FLMsgBox("Please enter the folders for your claim files and for your reports.", "MedXPress Setup", "&OK", True, False)
            Exit Sub
        End If

        If MedXPressClientC.RecoverAccount(txtAuthorizationCode.Text.Trim, txtPhoneNumber.Text.Trim, strAccount, strSerial) <> RecoverResults.Success Then
            frmFLMsgBox.FLMsgBox("Your MedXPress account could not be recovered.  Please check the Authorization Code and Telephone Number, or contact MedXpress Support.", "MedXPress Setup", "&OK", True, False)
            txtAuthorizationCode.Focus()
            Exit Sub
        End If

        ' The folders end in "\" as frmOptions stores them, since file names are added directly.
        Settings = New AccountSettings()
        Settings.AccountName = New EncryptedString(strAccount, False)
        Settings.AccountSerial = New EncryptedString(strSerial, False)
        Settings.ClaimsPath = txtClaimsPath.Text.Trim.TrimEnd("\"c) & "\"
        Settings.ReportsPath = txtReportsPath.Text.Trim.TrimEnd("\"c) & "\"
        DialogResult = DialogResult.Yes
    End Sub

End Class
