Imports BradaRen.ClientC.Common.Core
Imports BradaRen.Controls
Imports Xunit

' The 002 controls as the client's forms use them.
Public Class ControlsTests

    Private Shared Function NewPanel(intPartnerID As Integer, intStatus As Integer, blnEnabled As Boolean, Optional intCarrierType As Integer = 0) As SellaRix
        Dim objCarrier As New CarrierItem With {.Name = "Carrier A", .Code = 7, .ContactName = "Help desk", .ContactInfo = "555-0100", .ContactOptions = "", .ContactLink = ""}
        Dim objSubmitter As New SubmitterItem With {.SubmitterNumber = "SUB01", .Username = "user", .Password = "old", .PartnerID = intPartnerID, .Status = intStatus, .Enabled = blnEnabled, .CarrierType = intCarrierType}
        Return New SellaRix(objCarrier, objSubmitter)
    End Function

    Private Shared Function MessageOf(objPanel As SellaRix) As String
        Return objPanel.Controls.Find("lblMessage", True).Single().Text
    End Function

    Private Shared Function ResetButtonShown(objPanel As SellaRix) As Boolean
        Return DirectCast(objPanel.Controls.Find("btnSave", True).Single(), Button).Visible
    End Function

    <Fact>
    Public Sub SubmitterListStacksPanelsAndHighlightsTheFailedOne()
        Using frm As New Form()
            Dim lstAuth As New AuthenticatorListBox With {.ExclusiveExpand = True, .Dock = DockStyle.Fill}
            frm.Controls.Add(lstAuth)
            Dim objActive As SellaRix = NewPanel(5, 0, True)
            Dim objFailed As SellaRix = NewPanel(5, 2, True)
            lstAuth.Controls.Add(objActive)
            lstAuth.Controls.Add(objFailed)
            frm.Show()
            Assert.Equal(objActive.TrueHeight, objFailed.Top)
            Assert.Equal("SUB01", objFailed.Controls.Find("lblSubmitter", True).Single().Text)
            Assert.Equal("This submitter is active.", MessageOf(objActive))
            Assert.Contains("failed password", MessageOf(objFailed))

            lstAuth.ActiveControl = objFailed
            Assert.True(lstAuth.ActivateControl(objFailed))
            Assert.True(objFailed.Expanded)
            Assert.Equal(Color.LightCoral, objFailed.BackColor)
        End Using
    End Sub

    <Theory>
    <InlineData(5, 3, True, 0, "password reset being processed", False)>
    <InlineData(5, 4, True, 0, "could not connect using the previous password", True)>
    <InlineData(5, 0, False, 0, "This submitter is disabled.  Contact", False)>
    <InlineData(0, 0, False, 0, "failed password", True)>
    <InlineData(0, 0, False, 1, "disabled by BradaRen", False)>
    Public Sub SubmitterStateGivesItsMessageAndResetButton(intPartnerID As Integer, intStatus As Integer, blnEnabled As Boolean, intCarrierType As Integer, strMessage As String, blnReset As Boolean)
        Using frm As New Form()
            Dim objPanel As SellaRix = NewPanel(intPartnerID, intStatus, blnEnabled, intCarrierType)
            frm.Controls.Add(objPanel)
            frm.Show()
            Assert.Contains(strMessage, MessageOf(objPanel))
            Assert.Equal(blnReset, ResetButtonShown(objPanel))
        End Using
    End Sub

    <Theory>
    <InlineData("abc", "abc", "at least 6 characters")>
    <InlineData("abc def", "abc def", "can not contain spaces")>
    <InlineData("abcdef1", "abcdef2", "do not match")>
    <InlineData("abcdef1", "abcdef1", Nothing)>
    Public Sub PasswordResetFormChecksTheNewPassword(strNew As String, strConfirm As String, strError As String)
        Using frm As New PasswordResetForm(False, "SUB01", "user", "Carrier A", "555-0100", "", "")
            DirectCast(frm.Controls.Find("NewPasswordTextbox", True).Single(), TextBox).Text = strNew
            DirectCast(frm.Controls.Find("ConfirmPasswordTextbox", True).Single(), TextBox).Text = strConfirm
            Dim objArgs() As Object = {Nothing}
            Dim blnValid As Boolean = CBool(GetType(PasswordResetForm).GetMethod("ValidateForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, objArgs))
            Assert.Equal(strError Is Nothing, blnValid)
            If strError IsNot Nothing Then Assert.Contains(strError, CStr(objArgs(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ReadOnlyComboBoxShowsItsTextInAReadOnlyTextBox()
        Using frm As New Form()
            Dim cbo As New ReadOnlyComboBox()
            frm.Controls.Add(cbo)
            cbo.Items.Add("Alpha")
            cbo.SelectedIndex = 0
            cbo.ReadOnly = True
            Dim txt As TextBox = frm.Controls.OfType(Of TextBox)().Single()
            Assert.True(txt.ReadOnly)
            Assert.Equal("Alpha", txt.Text)
            Assert.False(DirectCast(cbo, ComboBox).Visible)
        End Using
    End Sub

End Class
