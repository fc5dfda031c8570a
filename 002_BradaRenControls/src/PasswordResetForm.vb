''' <summary>
''' Shows the insurance carrier's contact details and collects a new password, entered twice, that
''' the user got from the carrier. The constructor fills the labels and, when a contact link is
''' given, shows a web button that carries the link in its Tag. Submit runs the validation and, only
''' if it passes, sets DialogResult to OK and hides the form. Cancel sets Cancel and hides the form,
''' so whoever showed it reads the outcome from DialogResult.
''' </summary>
Public Class PasswordResetForm 
    Public Sub New(
                  blnPreviouslyFailed As Boolean,
                  strSubmitterNumber As String,
                  strUsername As String,
                  strCarrierName As String,
                  strContactInfo As String,
                  strContactOptions As String,
                  strContactLink As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' The title text is replaced only after a previous failure; otherwise the designer's text
        ' stays.
        If blnPreviouslyFailed Then
            TitleLabel.Text = "The last password you supplied was not valid. Please try again to get a new password from the insurance carrier."
        End If

        SubmitterLabel.Text = strSubmitterNumber
        UsernameLabel.Text = strUsername
        CarrierLabel.Text = strCarrierName
        ContactLabel.Text = strContactInfo
        OptionsLabel.Text = strContactOptions
        ' A blank or whitespace link leaves the button's visibility unchanged. The link is stored
        ' in Tag so the click handler can read it later.
        If Not String.IsNullOrWhiteSpace(strContactLink) Then
            OpenWebButton.Visible = True
            OpenWebButton.Tag = strContactLink
        End If
    End Sub

#Region "Event Handlers"
    Private Sub CancelLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles CancelLinkLabel.LinkClicked
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Hiding instead of closing keeps the form object, with its entered text, available to
        ' whoever showed it.
        Me.Hide()
    End Sub

    Private Sub SubmitButton_Click(sender As Object, e As EventArgs) Handles SubmitButton.Click
        Dim strErrorMessage As String = Nothing
        ' On failure the message comes back through the ByRef argument, and the form stays open
        ' for another try.
        If Not ValidateForm(strErrorMessage) Then
            frmFLMsgBox.FLMsgBox(strErrorMessage, "Password Issue", "OK", True, False)
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' UseShellExecute lets the shell open the URL in the default handler. If the launch throws,
    ''' the URL is copied to the clipboard and the user is told to paste it.
    ''' </summary>
    Private Sub OpenDefaultBrowser(document As String)
        Try
            Dim startInfo As ProcessStartInfo = New System.Diagnostics.ProcessStartInfo With {
                .FileName = document,
                .UseShellExecute = True,
                .Verb = "Open"
            }
            Process.Start(startInfo)
        Catch ex As Exception
            Clipboard.SetText(document)
            MessageBox.Show($"Unable to start the default web browser.  Open your browser to navigate to '{document}'.  The url has been copied to the clipboard so you can paste it in the address field.")
        End Try
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' The checks stop at the first failure, so only one message is returned. Length is measured
    ''' after trimming: "   abc   " counts 3 and fails. "abc defg" passes the length check but fails
    ''' the space check.
    ''' </summary>
    Private Function ValidateForm(ByRef results As String) As Boolean

        'Make sure that the new password works
        If NewPasswordTextbox.Text.Trim.Length < 6 Then
            results = "The new password must be at least 6 characters long."
            Return False
        ElseIf NewPasswordTextbox.Text.Contains(" ") Then
            results = "The new password can not contain spaces."
            Return False
        Else
            ' The comparison is exact and case-sensitive.
            If Not NewPasswordTextbox.Text = ConfirmPasswordTextbox.Text Then
                results = "The new password and confirm password do not match."
                Return False
            End If
        End If

        Return True
    End Function
#End Region

    Private Sub OpenWebButton_Click(sender As Object, e As EventArgs) Handles OpenWebButton.Click
        ' The null-conditional gives Nothing when Tag was never set, and the empty check then
        ' skips the launch.
        Dim document = OpenWebButton.Tag?.ToString()
        If Not String.IsNullOrEmpty(document) Then
            Me.OpenDefaultBrowser(document)
        End If
    End Sub
End Class
