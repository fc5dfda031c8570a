Imports BradaRen.Controls
Imports Xunit

' L3: the 002 controls as the client's forms use them.
Public Class ControlsTests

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
