''' <summary>
''' Lets the user pick which previously downloaded files to reset. On load, the left box is filled
''' with the names from GetOldDownloads. Add and Put back, by button or double-click, move the
''' selected entry between the two boxes. Each box is bound to a List(Of MX_FILE) that holds its
''' entries; a move edits those lists, unbinds both boxes through ClearBoxes, sorts the lists and
''' binds them again. Apply sends the names in the right box to ConfirmOldDownloads and closes the
''' form.
''' </summary>
Public Class frmReset
    ''' <summary>
    ''' DataSource is cleared first because Items cannot be changed while a list is bound;
    ''' Items.Clear then also drops any unbound entries. A fresh BindingContext drops the
    ''' position kept for a list rebound after a move, which Mono would select out of range.
    ''' </summary>
    Private Sub ClearBoxes()
        lstOld.DataSource = Nothing
        lstDownload.DataSource = Nothing
        lstOld.BindingContext = New BindingContext()
        lstDownload.BindingContext = New BindingContext()
        lstOld.Items.Clear()
        lstDownload.Items.Clear()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Returns unless a real row is selected whose item is exactly MX_FILE, so a double-click
        ' on an empty box does nothing.
        If lstOld.SelectedIndex < 0 OrElse lstOld.SelectedIndex >= lstOld.Items.Count OrElse lstOld.SelectedItem Is Nothing OrElse lstOld.SelectedItem.GetType IsNot GetType(MX_FILE) Then Return
        Dim downList As List(Of MX_FILE) = lstOld.DataSource
        Dim finList As List(Of MX_FILE) = lstDownload.DataSource


        ' The right box stays unbound until its first item arrives, so its list is created here.
        If finList Is Nothing Then finList = New List(Of MX_FILE)
        If downList Is Nothing Then downList = New List(Of MX_FILE)

        ' The selected item is read before ClearBoxes, since unbinding drops the selection.
        finList.Add(lstOld.SelectedItem)
        downList.Remove(lstOld.SelectedItem)

        ClearBoxes()
        ' Sorting uses MX_FILE's default comparison.
        downList.Sort()
        finList.Sort()
        lstOld.DataSource = downList
        lstDownload.DataSource = finList


    End Sub


    Private Sub btnPutback_Click(sender As Object, e As EventArgs) Handles btnPutback.Click
        If lstDownload.SelectedIndex < 0 OrElse lstDownload.SelectedIndex >= lstDownload.Items.Count Then Return
        Dim downList As List(Of MX_FILE) = lstOld.DataSource
        Dim finList As List(Of MX_FILE) = lstDownload.DataSource


        downList.Add(lstDownload.SelectedItem)
        finList.Remove(lstDownload.SelectedItem)

        ClearBoxes()

        downList.Sort()
        finList.Sort()
        lstOld.DataSource = downList
        lstDownload.DataSource = finList
    End Sub


    Private Sub frmReset_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim oldFiles() As String = {}
        Dim itms As New List(Of MX_FILE)

        ClearBoxes()

        ' ListBox sorting cannot be combined with a DataSource, so order is kept by sorting the
        ' bound lists instead.
        lstOld.Sorted = False
        lstDownload.Sorted = False


        If GetOldDownloads(oldFiles) = ALMEDOR.Results.Success Then
            For i As Integer = 0 To oldFiles.Length - 1 ' create the list to hold items
                itms.Add(New MX_FILE(oldFiles(i), True, False))
            Next
        End If
        ' With no names, both move buttons are disabled; the double-click paths still return early
        ' because nothing can be selected.
        If oldFiles.Length <= 0 Then
            lblOldLabel.Text += "No old files"
            btnAdd.Enabled = False
            btnPutback.Enabled = False
        End If

        itms.Sort()

        lstOld.BeginUpdate()
        lstOld.DataSource = Nothing
        lstOld.Items.Clear()

        lstOld.DataSource = itms
        lstOld.EndUpdate()
        lstOld.Refresh()
        lstOld.Invalidate()

        lstDownload.BeginUpdate()
        lstDownload.DataSource = Nothing
        lstDownload.Items.Clear()
        lstDownload.EndUpdate()
        lstDownload.Refresh()
        lstDownload.Invalidate()

    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' mark all the files for deletion
        Dim finList As List(Of MX_FILE) = lstDownload.DataSource
        ' The count test also covers the still unbound right box, whose DataSource is Nothing.
        ' Three items give files(2), indices 0 to 2.
        If lstDownload.Items.Count > 0 Then
            Dim files(finList.Count - 1) As MX_FILE
            For i As Integer = 0 To finList.Count - 1
                ' Each entry is a new MX_FILE holding only the name and Successful = True, not the
                ' listed object itself.
                files(i) = New MX_FILE()
                files(i).Successful = True
                files(i).Name = finList(i).Name
            Next
            ' send the list of files to delete to the server
            If ConfirmOldDownloads(files) <> ALMEDOR.Results.Success Then
                MessageBox.Show("Error Resetting files")
            End If
        End If
        ' The form closes whether or not anything was sent and whether the call failed.
        ClearBoxes()
        Close()
    End Sub

    Private Sub lblDownloadLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles lblDownloadLabel.MouseMove

    End Sub

    Private Sub lstOld_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstOld.MouseDoubleClick
        btnAdd_Click(sender, e)
    End Sub

    Private Sub lstDownload_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstDownload.MouseDoubleClick
        btnPutback_Click(sender, e)
    End Sub
End Class
