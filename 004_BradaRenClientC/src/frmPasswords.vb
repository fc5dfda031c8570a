''' <summary>
''' Shows a modal dialog with one BradaRen.Controls.SellaRix control for each active submitter and
''' lets the user set submitter passwords. ShowPasswords builds the controls and wires their
''' SaveClicked event to MXA_SaveClicked for carrier type 0 only. MXA_SaveClicked checks the new
''' password, calls ChangePassword and reports the outcome back through e.Confirmed. The Continue
''' and Cancel buttons set the dialog result and hide the form, which ends ShowDialog.
''' </summary>
Public Class frmPasswords

    Public Event SubmitterChanged()


    Public Sub MXA_SaveClicked(sender As Object, e As BradaRen.Controls.SavePasswordEventArgs)
        Dim MXA As BradaRen.Controls.SellaRix = CType(sender, BradaRen.Controls.SellaRix)
        ' The checks run in order and the first failure exits, so the user sees one message at a
        ' time. For example, "abc 12345" trims to 9 characters and passes the length check, but
        ' the space check then rejects it.
        If Trim(e.NewPassword).Length < 8 OrElse Trim(e.NewPassword).Length > 12 Then
            frmFLMsgBox.FLMsgBox("Invalid Password.  Your password must be between 8 and 12 characters in length", "Invalid Password", "OK", True, False)
            Exit Sub
        End If
        If e.NewPassword.Contains(" ") = True Then
            frmFLMsgBox.FLMsgBox("Invalid Password.  Your password can not contain any spaces.", "Invalid Password", "OK", True, False)
            Exit Sub
        End If
        ' The password is rejected when StripChars with the letters and digits returns it
        ' unchanged.
        If AppUtil.StripChars(e.NewPassword, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789") = e.NewPassword Then
            frmFLMsgBox.FLMsgBox("Invalid Password.  Your password must contain at least one special character. (i.e. !@#$%&*(^_-)=+][|, etc.)", "Invalid Password", "OK", True, False)
            Exit Sub
        End If
        If AppUtil.StripChars(e.NewPassword, "0123456789") = "" Then
            frmFLMsgBox.FLMsgBox("Invalid Password.  Your password must contain at least one number.", "Invalid Password", "OK", True, False)
            Exit Sub
        End If
        If AppUtil.StripChars(e.NewPassword, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz") = "" Then
            frmFLMsgBox.FLMsgBox("Invalid Password.  Your password must contain at least one letter.", "Invalid Password", "OK", True, False)
            Exit Sub
        End If
        Try
            ' A False result sets Confirmed to False without showing any message.
            If BradaRenClientC.ChangePassword(e.CarrierCode, e.SubmitterNumber, e.UserName, e.OldPassword, e.NewPassword) Then
                e.Confirmed = True
                Dim sMessage As String = "Password set for submitter " & e.SubmitterNumber & "." & vbCrLf
                If e.ContinueAfterConfirm Then
                    sMessage = sMessage & "In order to transmit files for this submitter, please click send files again."
                    ' Re-enables the submitter only when the save was part of a send, so the user
                    ' can retry the send.
                    MXA.Submitter.Enabled = True
                Else
                    sMessage = sMessage & "Password reset for this submitter may take up to 24 hours.  Please continue to check the submitter status for updates."
                End If
                frmFLMsgBox.FLMsgBox(sMessage, "Password Reset Successful", "OK", True, False)
            Else
                e.Confirmed = False
            End If
            ' Runs whether ChangePassword returned True or False, but is skipped when it throws.
            sc.ActivateControl(MXA)
        Catch ex As Exception
            e.Confirmed = False
            frmFLMsgBox.FLMsgBox("Unable to change password. " & ex.Message, "Password Change Error", "OK", True, False)
        End Try
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.DialogResult = DialogResult.OK
        ' Hiding the form ends ShowDialog, and the Using block in ShowPasswords then disposes the
        ' form.
        Me.Hide()
    End Sub

    Public Shared Function ShowPasswords(owner As Form) As Boolean
        Using frm As New frmPasswords
            For i = 0 To g_SubmitterList.Count - 1
                If (g_SubmitterList(i).Active = True) Then
                    Dim objCarrier As Common.Core.CarrierItem = BradaRenClientC.GetCarrierFromID(g_SubmitterList(i).CarrierID)
                    Dim MXA As New BradaRen.Controls.SellaRix(objCarrier, g_SubmitterList(i))
                    ' Controls for other carrier types are still listed, but their saves are not
                    ' handled here.
                    If g_SubmitterList(i).CarrierType = 0 Then
                        AddHandler MXA.SaveClicked, AddressOf frm.MXA_SaveClicked
                    End If
                    frm.sc.Controls.Add(MXA)
                End If
            Next
            ' Centres the form on its owner. For example, an owner at Left 100 and Width 800 with
            ' a form Width of 400 gives 100 + 200 = 300.
            frm.Location = New Point(owner.Left + CInt((owner.Width - frm.Width) / 2), owner.Top + CInt((owner.Height - frm.Height) / 2))
            Dim dr As DialogResult = frm.ShowDialog
            ' Returns True only after Continue; Cancel or closing the window returns False.
            Return dr = Windows.Forms.DialogResult.OK
        End Using

    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

 
End Class
