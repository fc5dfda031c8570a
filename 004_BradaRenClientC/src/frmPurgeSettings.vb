' A dialog for choosing how long downloaded files and reports are kept before purging. On load it
' fills both lists and selects the entries that match the stored ALMEDOR.Settings values. Save
' writes the chosen values back and persists them, while Cancel closes without writing.
Imports BradaRen.Controls

Public Class frmPurgeSettings

    Private Sub frmPurgeSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each entry pairs a label with a day count, and -1 is the value stored for the
        ' keep-forever choice.
        cmbFileDownload.Items.Add(New FileListItem("Don't Delete", -1))
        cmbFileDownload.Items.Add(New FileListItem("1 Year", 365))
        cmbFileDownload.Items.Add(New FileListItem("6 Months", 183))
        cmbFileDownload.Items.Add(New FileListItem("3 Months", 92))

        cmbRPRemove.Items.Add(New FileListItem("Don't Remove", -1))
        cmbRPRemove.Items.Add(New FileListItem("1 Year", 365))
        cmbRPRemove.Items.Add(New FileListItem("6 Months", 183))
        cmbRPRemove.Items.Add(New FileListItem("3 Months", 92))

        Dim fd As Integer = ALMEDOR.Settings.PurgeFileDownload

        ' Selects the entry whose value equals the stored setting. An unlisted value, such as 30,
        ' leaves SelectedIndex at -1.
        For i As Integer = 0 To cmbFileDownload.Items.Count - 1
            If CType(cmbFileDownload.Items(i), FileListItem).Value = fd Then
                cmbFileDownload.SelectedIndex = i
                Exit For
            End If
        Next i

        Dim rp As Integer = ALMEDOR.Settings.PurgeReport

        For i As Integer = 0 To cmbRPRemove.Items.Count - 1
            If CType(cmbRPRemove.Items(i), FileListItem).Value = rp Then
                cmbRPRemove.SelectedIndex = i
                Exit For
            End If
        Next i
    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        ' An unselected list falls back to its first entry, so -1 is saved and the cast below
        ' never receives Nothing.
        If cmbFileDownload.SelectedIndex < 0 Then
            cmbFileDownload.SelectedIndex = 0
        End If
        If cmbRPRemove.SelectedIndex < 0 Then
            cmbRPRemove.SelectedIndex = 0
        End If
        ALMEDOR.Settings.PurgeFileDownload = CType(cmbFileDownload.SelectedItem, FileListItem).Value
        ALMEDOR.Settings.PurgeReport = CType(cmbRPRemove.SelectedItem, FileListItem).Value
        ALMEDOR.Settings.Save()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is written here, so any changes to the lists are discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
