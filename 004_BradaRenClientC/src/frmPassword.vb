''' <summary>
''' Asks for the account's serial number before the account is removed. OK means it matched.
''' </summary>
Public Class frmPassword
    Private m_strSerial As String

    Public Sub New(ByVal strSerial As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_strSerial = strSerial
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If txtSerial.Text.Trim.ToUpper = m_strSerial.ToUpper Then
            DialogResult = DialogResult.OK
        Else
            frmFLMsgBox.FLMsgBox("The serial number does not match this account.", "Remove Account", "&OK", True, False)
            txtSerial.Focus()
        End If
    End Sub

End Class
