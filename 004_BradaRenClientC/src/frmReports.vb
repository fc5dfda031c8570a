' This form lists report files found in the configured report folders, shows the claims of a
' selected 835 remittance, and opens a preview of a whole file or of one claim. FillBoxes starts
' AsyncLoadReportFiles on a worker thread, which gathers paths through GetReportFiles, purges old
' files, builds MX_FILE entries and hands StartLoad, ShowProgress and FinishLoad to the UI thread
' through Invoke and BeginInvoke. m_bLockDontLoad stops a second load from starting while one is
' running, and m_bDoneLoading keeps selection handling off until the list is bound to MX_FILE
' items. Selecting a file runs ShowFileDetails, which may ask for a split and a reload, and both
' view buttons end in PrintReport, which builds the PreviewOptions for the preview form.
Imports System.IO

Public Class frmReports

    ''' <summary>
    ''' Initial caption of lblAvailableFiles, set in Load before the first load replaces it with a
    ''' count.
    ''' </summary>
    Const AVAILABLE_FILES As String = "Available Files"
    Const CLAIMS_IN_FILE As String = "Claims in Selected Remittance File"

    ''' <summary>
    ''' Window class style bit OR-ed into CreateParams.ClassStyle. As the Win32 CS_NOCLOSE value it
    ''' disables the title-bar close, so the form is normally closed through btnClose, which sets
    ''' s_bFormClosing first.
    ''' </summary>
    Private Const CP_NO_CLOSE_BUTTON As Integer = &H200

    ''' <summary>
    ''' Created in Load and passed to Remittance835.SetCodeSource only when LoadedOk is true. On
    ''' failure the error is shown and Remittance835 gets no code source from this form.
    ''' </summary>
    Private csCodeSource As CodeSource835

    ''' <summary>
    ''' Minimum byte lengths, compared with FileLen in btnViewEntire_Click before any preview. For
    ''' example, a 100-byte 835 is refused, while a 100-byte text report passes the 20-byte limit.
    ''' </summary>
    Const MIN_835_FILE_LENGTH As Integer = 120
    Const MIN_OTHER_FILE_LENGTH As Integer = 20

    ''' <summary>
    ''' Captions that ShowProperLabels swaps onto the two view buttons, depending on whether the
    ''' selected file is an 835.
    ''' </summary>
    Const VIEW_ENTIRE_REMIT As String = "View/Print Entire Remittance"
    Const VIEW_REPORT As String = "View/Print Report"
    Const VIEW_CLAIM As String = "View/Print Claim"
    Const NOT_CLAIM As String = "(Not A Claim File)"

    ''' <summary>
    ''' Set by btnClose_Click and reset in Load. The loader thread reads it after each file and
    ''' stops when it is set.
    ''' </summary>
    Dim s_bFormClosing As Boolean

    ''' <summary>
    ''' False from StartLoad until FinishLoad binds the list. While it is false the selection
    ''' handler treats every row as placeholder text.
    ''' </summary>
    Private m_bDoneLoading As Boolean

    ''' <summary>
    ''' Set by FillBoxes and cleared only at the end of AsyncLoadReportFiles. Load also sets it
    ''' briefly so that restoring chkOnlyRemits, which raises CheckedChanged and calls FillBoxes,
    ''' does not start a load before Load starts its own.
    ''' </summary>
    Private m_bLockDontLoad As Boolean

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CP_NO_CLOSE_BUTTON
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole list with one message row. DataSource is cleared first because a ListBox
    ''' bound to a data source does not allow its Items collection to be changed directly.
    ''' </summary>
    Private Sub AddTextItemToFileList(ByVal strText As String)
        Me.lstAvailableFiles.BeginUpdate()
        Me.lstAvailableFiles.DataSource = Nothing
        Me.lstAvailableFiles.Items.Clear()
        Me.lstAvailableFiles.Items.Add(strText)
        Me.lstAvailableFiles.EndUpdate()
        Me.lstAvailableFiles.Refresh()
        Me.lstAvailableFiles.Invalidate()
    End Sub

    Private Delegate Sub DFinishLoad(ByVal lstMXFiles As List(Of MX_FILE))
    ''' <summary>
    ''' Runs on the UI thread through Invoke. It binds the finished list, then sets m_bDoneLoading
    ''' before any selection work, so the selection handler does not exit early.
    ''' </summary>
    Private Sub FinishLoad(ByVal lstMXFiles As List(Of MX_FILE))
        Me.lstAvailableFiles.BeginUpdate()
        Me.lstAvailableFiles.DataSource = Nothing
        Me.lstAvailableFiles.Items.Clear()
        Me.lstAvailableFiles.DataSource = lstMXFiles
        Me.lstAvailableFiles.EndUpdate()

        Me.lblAvailableFiles.Text = "Available Files: " & lstMXFiles.Count
        Me.m_bDoneLoading = True
        Me.chkOnlyRemits.Enabled = True
        ' Binding normally selects a row already. Index 0 is forced only when the selection is a
        ' real MX_FILE, not a placeholder string.
        If Me.GetSelectedFileTXFile IsNot Nothing Then
            Me.lstAvailableFiles.SelectedIndex = 0
        End If
        If lstMXFiles.Count > 0 Then
            Me.lstAvailableFiles.ContextMenuStrip = Me.cmnFiles
            ' Called directly because setting SelectedIndex to an index that is already selected
            ' may not raise the event, and the claims of the first file still need to be shown.
            Me.lstAvailableFiles_SelectedIndexChanged(Me.lstAvailableFiles, Nothing)
        Else
            ' IIf returns Object, hence ToString. The context menu stays off here because
            ' StartLoad removed it.
            AddTextItemToFileList("There are no " & IIf(Me.chkOnlyRemits.Checked, "remittance files.", "reports.").ToString)
        End If
    End Sub

    Private Delegate Sub DShowProgress(ByVal nRead As Integer, ByVal nTotal As Integer)
    Private Sub ShowProgress(ByVal nRead As Integer, nTotal As Integer)
        ' Overwrites the second placeholder row added by StartLoad, so it depends on StartLoad's
        ' three rows being there. For example, nRead 18 and nTotal 200 gives "18 of 200 reports
        ' loaded (9.00%)". nTotal is at least 1 here, because the loop that calls this only runs
        ' when files exist.
        Me.lstAvailableFiles.Items(1) = nRead.ToString & " of " & nTotal.ToString & " reports loaded (" & Format(nRead / nTotal, "Percent") & ")"
        Me.lstAvailableFiles.Refresh()
    End Sub

    Private Delegate Sub DStartLoad(ByVal nTotal As Integer)
    ''' <summary>
    ''' The checkbox and context menu are turned off so the filter can't be toggled and no delete
    ''' can target a placeholder row while the worker runs.
    ''' </summary>
    Private Sub StartLoad(ByVal nTotal As Integer)
        Me.m_bDoneLoading = False
        Me.chkOnlyRemits.Enabled = False
        Me.lstAvailableFiles.DataSource = Nothing
        Me.lstAvailableFiles.Items.Clear()
        Me.lblAvailableFiles.Text = "Loading..."
        Me.lblClaimsLabel.Text = ""
        Me.lstAvailableFiles.Items.Add("Loading reports, please wait...")
        Me.lstAvailableFiles.Items.Add("0 of 0 reports loaded (0%)")
        Me.lstAvailableFiles.Items.Add("Please purge or delete old reports whenever possible.")
        Me.lstAvailableFiles.ContextMenuStrip = Nothing
    End Sub

    ''' <summary>
    ''' Returns at once while a load is running, so rapid triggers such as the checkbox, a split or
    ''' a recovered file start at most one worker at a time.
    ''' </summary>
    Public Sub FillBoxes()
        If Me.m_bLockDontLoad Then
            Exit Sub
        End If
        Me.m_bLockDontLoad = True
        Dim thrLoad As New System.Threading.Thread(AddressOf AsyncLoadReportFiles)
        thrLoad.Name = "AsyncLoadReportFiles"
        thrLoad.Start()
    End Sub

    Private Sub frmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        s_bFormClosing = False
        Me.lblAvailableFiles.Text = AVAILABLE_FILES
        Me.lblClaimsLabel.Text = ""

        ' Holding the lock while restoring the saved filter makes the CheckedChanged handler's
        ' FillBoxes call return without loading.
        Me.m_bLockDontLoad = True
        Me.chkOnlyRemits.Checked = ALMEDOR.Settings.OnlyShowRemits
        Me.m_bLockDontLoad = False

        csCodeSource = New CodeSource835
        If Not csCodeSource.LoadedOk Then
            MessageBox.Show(csCodeSource.GetError(), "View Reports - Error")
        Else
            Remittance835.SetCodeSource(csCodeSource)
        End If

        ' Hover tooltips for rows ending in "+" are handled by ClaimHover.
        AddHandler lstClaims.MouseMove, AddressOf Me.ClaimHover

        Me.FillBoxes()

    End Sub

    ''' <summary>
    ''' Returns True only when the file was moved into the account's ARCHIVE folder. A zero or
    ''' negative day count disables purging, and any exception, such as a missing file or a failed
    ''' move, returns False so the file is still loaded.
    ''' </summary>
    Private Function ReportPurged(ByRef strFile As String, ByVal intDays As Integer) As Boolean
        Try
            If intDays <= 0 Then
                Return False
            End If
            ' Compared with midnight today. A file written 30 days ago at noon, with intDays 30,
            ' lands on today at noon and is kept. Written 31 days ago, it lands on yesterday at
            ' noon and is purged.
            If File.GetLastWriteTime(strFile).AddDays(intDays) < Now.Date Then
                FileUtil.MoveFileToIsolatedStorage(strFile, ALMEDOR.CurrentAccount.Path & "ARCHIVE\", False, False)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Private Function GetReportFiles() As List(Of String)
        ' Keys are upper-cased folder paths, so the same folder listed by several groups in
        ' different letter case is scanned only once.
        Dim dctPathNames As New Dictionary(Of String, String)

        Dim lstFiles As New List(Of String)

        If Not ALMEDOR.Settings.UseAdvancedFolderSettings Then
            ' A failure reading ReportsPath leaves the list empty, as an unreadable folder drops
            ' only its own files on the advanced path.
            Try
                lstFiles.AddRange(Directory.GetFiles(ALMEDOR.Settings.ReportsPath, "*", SearchOption.TopDirectoryOnly))
            Catch ex As Exception
            End Try
        Else
            ' Scan order: each group's paths and then that group's default path, followed by the
            ' default group's paths and finally its default path. Each folder is read at top level
            ' only.
            With ALMEDOR.g_psPathSettings
                'Each group of everything else first, then default paths for those
                Try
                    For Each kvpGroup As KeyValuePair(Of String, ReportPathsGroup) In .GetReportPathsGroups
                        Try
                            For Each kvpPath As KeyValuePair(Of String, ReportPathItem) In kvpGroup.Value.ReportPaths
                                Try
                                    ' The key is added before GetFiles, so a folder that throws is
                                    ' not retried when a later group lists it again. The inner Try
                                    ' keeps one bad folder from dropping the others.
                                    If Not dctPathNames.ContainsKey(kvpPath.Value.Path.ToUpper) Then
                                        dctPathNames.Add(kvpPath.Value.Path.ToUpper, kvpPath.Value.Path.ToUpper)
                                        lstFiles.AddRange(Directory.GetFiles(kvpPath.Value.Path, "*", SearchOption.TopDirectoryOnly))
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                        Catch ex As Exception
                        End Try
                        Try
                            If Not dctPathNames.ContainsKey(kvpGroup.Value.DefaultReportPath.Path.ToUpper) Then
                                dctPathNames.Add(kvpGroup.Value.DefaultReportPath.Path.ToUpper, kvpGroup.Value.DefaultReportPath.Path.ToUpper)
                                lstFiles.AddRange(Directory.GetFiles(kvpGroup.Value.DefaultReportPath.Path, "*", SearchOption.TopDirectoryOnly))
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Catch ex As Exception
                End Try
                Try
                    'Now the default path group...
                    For Each kvpPath As KeyValuePair(Of String, ReportPathItem) In .DefaultReportPathsGroup.ReportPaths
                        Try
                            If Not dctPathNames.ContainsKey(kvpPath.Value.Path.ToUpper) Then
                                dctPathNames.Add(kvpPath.Value.Path.ToUpper, kvpPath.Value.Path.ToUpper)
                                lstFiles.AddRange(Directory.GetFiles(kvpPath.Value.Path, "*", SearchOption.TopDirectoryOnly))
                            End If

                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception
                End Try
                Try
                    'The default path in the default path group...
                    If Not dctPathNames.ContainsKey(.DefaultReportPathsGroup.DefaultReportPath.Path.ToUpper) Then
                        dctPathNames.Add(.DefaultReportPathsGroup.DefaultReportPath.Path.ToUpper, .DefaultReportPathsGroup.DefaultReportPath.Path.ToUpper)
                        lstFiles.AddRange(Directory.GetFiles(.DefaultReportPathsGroup.DefaultReportPath.Path, "*", SearchOption.TopDirectoryOnly))
                    End If
                Catch ex As Exception
                End Try
            End With
        End If
        Return lstFiles
    End Function

    Private Sub AsyncLoadReportFiles()
        Dim lstMXFiles As New List(Of MX_FILE)
        Dim tx As MX_FILE
        ' A value of zero or below turns off the purge check inside the loop.
        Dim intPurgeAt As Integer = ALMEDOR.Settings.PurgeReport
        Dim blnAnyErrors As Boolean = False

        Dim lstFiles As List(Of String) = GetReportFiles()
        ' Capacity is preset to the path count. Purged and filtered files only leave it partly
        ' used.
        lstMXFiles.Capacity = lstFiles.Count

        ' Invoke is synchronous, so the placeholder rows exist before any ShowProgress call writes
        ' to row 1.
        Me.Invoke(New DStartLoad(AddressOf StartLoad), lstFiles.Count)

        For intFile As Integer = 0 To lstFiles.Count - 1
            If intPurgeAt > 0 Then
                If ReportPurged(lstFiles(intFile), intPurgeAt) Then
                    Continue For
                End If
            End If

            tx = New MX_FILE(lstFiles(intFile), True, True)
            tx.View = MX_FILE.ViewType.vtDashes
            ' Errors accumulate across all files so a single message can be shown after the list
            ' is bound.
            blnAnyErrors = blnAnyErrors Or tx.ErrorLoading

            ' An 835 always passes through the Or. For any other type the left side reduces to Not
            ' Checked, so non-835 files are listed only when the remittance-only box is clear.
            If (chkOnlyRemits.Checked Xor tx.FileType <> MX_FILE.FILE_TYPE_835) Or tx.FileType = MX_FILE.FILE_TYPE_835 Then
                lstMXFiles.Add(tx)
            End If
            ' Checked after each file so that closing the form ends the worker before it invokes
            ' FinishLoad.
            If Me.s_bFormClosing Then
                System.Threading.Thread.CurrentThread.Abort()
                Return
            End If
            ' Progress is posted every 17th file, starting with "1 of N" at index 0. BeginInvoke
            ' lets the worker continue without waiting for the repaint.
            If intFile Mod 17 = 0 Then
                Me.BeginInvoke(New DShowProgress(AddressOf ShowProgress), intFile + 1, lstFiles.Count)
            End If
        Next
        ' The order comes from MX_FILE's own comparison, which the default comparer used by Sort
        ' relies on.
        lstMXFiles.Sort()

        Me.Invoke(New DFinishLoad(AddressOf FinishLoad), lstMXFiles)

        If blnAnyErrors Then
            MessageBox.Show("An error occurred reading information from one or more files. The affected files begin with a * and may show with an unknown carrier, file type and date. Trying to view an affected file will give more information.")
        End If
        ' Released only after the error box is dismissed, because MessageBox.Show blocks this
        ' thread. Until then, any FillBoxes call is ignored.
        Me.m_bLockDontLoad = False


    End Sub

    ''' <summary>
    ''' A List(Of T) raises no change events, so the item is removed while the ListBox is unbound
    ''' and the list is then bound again to show the change. This needs DataSource to hold the
    ''' loaded List(Of MX_FILE). A fresh BindingContext drops the position kept for the same list,
    ''' which Mono would select out of range once the last row is gone.
    ''' </summary>
    Private Sub RemoveItemFromFilesList(ByVal tx As MX_FILE)
        Dim lstMXFiles As List(Of MX_FILE) = DirectCast(Me.lstAvailableFiles.DataSource, List(Of MX_FILE))

        Me.lstAvailableFiles.BeginUpdate()
        Me.lstAvailableFiles.DataSource = Nothing
        Me.lstAvailableFiles.BindingContext = New BindingContext()
        Me.lstAvailableFiles.Items.Clear()
        lstMXFiles.Remove(tx)
        Me.lstAvailableFiles.DataSource = lstMXFiles
        Me.lstAvailableFiles.EndUpdate()
        Me.lstAvailableFiles.Refresh()
        Me.lstAvailableFiles.Invalidate()

        ' Clearing the selection after rebinding raises SelectedIndexChanged, which disables both
        ' view buttons and empties the claims list.
        If Me.lstAvailableFiles.SelectedItem IsNot Nothing Then
            Me.lstAvailableFiles.SelectedItem = Nothing
        End If

        Me.lblAvailableFiles.Text = "Available Files: " & lstMXFiles.Count
        ' Restored by the selection handler once a file is picked again.
        Me.lstAvailableFiles.ContextMenuStrip = Nothing
    End Sub

    ''' <summary>
    ''' Reads the claim count from lstClaims, so it must run after ShowFileDetails has filled that
    ''' list. The paid format turns 1234.5 into "1,234.50" and 0 into "0.00".
    ''' </summary>
    Private Sub ShowProperLabels(ByVal tx As MX_FILE, ByVal dblTotalPaid As Double)
        If tx.FileType = MX_FILE.FILE_TYPE_835 Then
            Me.lblSelected.Text = "Electronic Remittance Advice - " & tx.CarrierName & " (EFT #" & tx.EftNumber & ", $" & Format(dblTotalPaid, "###,###,##0.00") & " paid): " & vbNewLine & tx.Name
            Me.btnViewEntire.Text = VIEW_ENTIRE_REMIT
            Me.btnViewItem.Text = VIEW_CLAIM
            Me.lblClaimsLabel.Text = "Claims in Selected Remittance File: " & Me.lstClaims.Items.Count
        Else
            Me.lblSelected.Text = MX_FILE.GetTypeNameFromType(tx.FileType) & " - " & tx.CarrierName & ": " & vbNewLine & tx.Name
            Me.lblClaimsLabel.Text = ""
            Me.btnViewEntire.Text = VIEW_REPORT
            Me.btnViewItem.Text = NOT_CLAIM
        End If
        Me.btnViewEntire.Enabled = True
        ' The claim button stays off until lstClaims_SelectedIndexChanged sees a real claim row
        ' selected.
        Me.btnViewItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Used around the blocking split. It also disables Close so the form can't be shut mid-split.
    ''' </summary>
    Private Sub LockUI(ByVal blnLockUI As Boolean)
        Me.btnViewEntire.Enabled = Not blnLockUI
        Me.btnViewItem.Enabled = Not blnLockUI
        Me.btnClose.Enabled = Not blnLockUI
        Me.chkOnlyRemits.Enabled = Not blnLockUI
        Me.lstAvailableFiles.Enabled = Not blnLockUI
        Me.lstClaims.Enabled = Not blnLockUI
    End Sub

    Private Sub lstAvailableFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailableFiles.SelectedIndexChanged
        ' Covers no selection, stale indexes and the placeholder rows that exist while loading.
        If Me.lstAvailableFiles.SelectedIndex < 0 OrElse lstAvailableFiles.SelectedIndex >= lstAvailableFiles.Items.Count OrElse Not Me.m_bDoneLoading Then
            Me.btnViewEntire.Enabled = False
            Me.btnViewItem.Enabled = False
            Me.lstClaims.Items.Clear()
            Me.lblSelected.Text = ""
            Exit Sub
        End If

        Dim tx As MX_FILE = Me.GetSelectedFileTXFile

        If tx Is Nothing Then Exit Sub

        Dim sFDRes As ShowFileDetailResult = ShowFileDetails(tx)
        If sFDRes.ParseResult = Remittance835.ParseEOBResult.Ok Then
            If sFDRes.Remit IsNot Nothing Then
                ShowProperLabels(tx, sFDRes.Remit.TotalPaid)
            Else
                ShowProperLabels(tx, 0)
            End If
        ElseIf sFDRes.ParseResult = Remittance835.ParseEOBResult.DoSplit Then
            ' DoSplit: the file is split on disk and then the list is reloaded. DoEvents paints
            ' the wait message before the split blocks the UI thread. LockUI(False) runs as soon
            ' as the worker starts, and StartLoad then disables the checkbox again until loading
            ' finishes.
            Me.LockUI(True)
            Me.lstClaims.Items.Clear()
            Me.lblSelected.Text = "This may take a minute. Splitting, please wait..."
            Application.DoEvents()
            X12Splitter.SplitX12File(tx.FullPath)
            FillBoxes()
            Me.LockUI(False)
        ElseIf sFDRes.ParseResult = Remittance835.ParseEOBResult.DontSplit Then
            Me.btnViewEntire.Enabled = False
            Me.btnViewItem.Enabled = False
            Me.lstClaims.Items.Clear()
            ' The text of this row is matched in lstClaims_SelectedIndexChanged to keep the claim
            ' button off.
            Me.lstClaims.Items.Add("This file must be split.")
        ElseIf sFDRes.ParseResult = Remittance835.ParseEOBResult.Error Then
            ' ShowFileDetails has already put the error message into lstClaims, so only the labels
            ' and buttons are reset here.
            Me.btnViewEntire.Enabled = False
            Me.btnViewItem.Enabled = False
            Me.lblSelected.Text = ""
            Me.lblClaimsLabel.Text = ""
        End If
        ' Reached by every parse outcome, so the delete menu returns after any successful
        ' selection.
        Me.lstAvailableFiles.ContextMenuStrip = Me.cmnFiles
    End Sub

    Sub ClaimHover(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' CInt rounds to the nearest whole number, so when it rounds up the row is stepped back by
        ' one to get the floor. For example, with ItemHeight 13 and Y 20, 1.54 rounds to 2 and is
        ' corrected to 1, and TopIndex is then added for scrolled lists.
        Dim intItem As Integer = CInt(e.Y / Me.lstClaims.ItemHeight)
        Dim dblTest As Double = e.Y / Me.lstClaims.ItemHeight
        If intItem > dblTest Then
            intItem -= 1
        End If
        intItem += Me.lstClaims.TopIndex


        If intItem >= 0 And intItem < Me.lstClaims.Items.Count Then
            If Me.lstClaims.Items(intItem).ToString.EndsWith("+") Then
                ' The tooltip is set only when it is empty, so moving across several "+" rows
                ' doesn't reassign it on every mouse event. Positions below the last row leave it
                ' unchanged.
                If Me.ttClaimDate.GetToolTip(Me.lstClaims).Length = 0 Then
                    Me.ttClaimDate.SetToolTip(Me.lstClaims, "This claim has multiple dates of service")
                End If
            Else
                Me.ttClaimDate.SetToolTip(Me.lstClaims, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Remit is non-Nothing only for the Ok and DoSplit outcomes of an 835 parse. The caller reads
    ''' TotalPaid from it only on Ok.
    ''' </summary>
    Private Class ShowFileDetailResult
        Public Remit As Remittance835
        Public ParseResult As Remittance835.ParseEOBResult
    End Class

    ''' <summary>
    ''' Starts from Error with no Remit. A non-835 file gets an empty claims list and Ok. An 835 is
    ''' constructed and then filled into lstClaims by LoadData, and its ParseStatus becomes the
    ''' result. An exception in either step puts the message in the claims list and keeps Error.
    ''' </summary>
    Private Function ShowFileDetails(ByVal tx As MX_FILE) As ShowFileDetailResult
        Dim sFDRes As New ShowFileDetailResult
        sFDRes.Remit = Nothing
        sFDRes.ParseResult = Remittance835.ParseEOBResult.Error
        If tx.FileType = MX_FILE.FILE_TYPE_835 Then
            Try
                sFDRes.Remit = New Remittance835(New FileInfo(tx.FullPath))
            Catch ex As Exception
                Me.lstClaims.Items.Clear()
                Me.lstClaims.Items.Add("Error Reading 835 File: " & ex.Message)
                sFDRes.Remit = Nothing
                Return sFDRes
            End Try

            Try
                sFDRes.Remit.LoadData(Me.lstClaims)
                sFDRes.ParseResult = sFDRes.Remit.ParseStatus
                ' Remit is dropped for these statuses so the caller never shows totals from a file
                ' that was not fully parsed.
                If sFDRes.Remit.ParseStatus = Remittance835.ParseEOBResult.DontSplit Or sFDRes.Remit.ParseStatus = Remittance835.ParseEOBResult.Error Then
                    sFDRes.Remit = Nothing
                End If
                Return sFDRes
            Catch ex As Exception
                Me.lstClaims.Items.Clear()
                Me.lstClaims.Items.Add("Error Reading 835 File: " & ex.Message)
                sFDRes.Remit = Nothing
                Return sFDRes
            End Try
        Else
            Me.lstClaims.Items.Clear()
            sFDRes.ParseResult = Remittance835.ParseEOBResult.Ok
            Return sFDRes
        End If

    End Function

    Private Sub lstClaims_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstClaims.SelectedIndexChanged
        ' Besides range checks, the split notice row is excluded by its exact text so it can't
        ' enable the claim button.
        If Me.lstClaims.SelectedIndex < 0 OrElse Me.lstClaims.SelectedIndex >= Me.lstClaims.Items.Count OrElse Me.lstClaims.SelectedItem.ToString = "This file must be split." Then
            Me.btnViewItem.Enabled = False
            Exit Sub
        End If

        If Me.lstClaims.SelectedItem.ToString.EndsWith("+") Then
            Me.ttClaimDate.SetToolTip(Me.lstClaims, "This claim has multiple dates of service.")

        Else
            Me.ttClaimDate.SetToolTip(Me.lstClaims, "")
        End If

        Me.btnViewItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles both a double-click on a claim and the button. The claim's row index is passed to
    ''' PrintReport, which uses it only for the ERA, 277 and 999 preview types. Only 835 files are
    ''' opened from here.
    ''' </summary>
    Private Sub btnViewItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstClaims.DoubleClick, btnViewItem.Click
        If Me.lstClaims.SelectedIndex < 0 OrElse Me.lstClaims.SelectedIndex >= Me.lstClaims.Items.Count Then
            Me.btnViewItem.Enabled = False
            Exit Sub
        End If
        Dim tx As MX_FILE = Me.GetSelectedFileTXFile
        If tx IsNot Nothing Then
            If tx.FileType = MX_FILE.FILE_TYPE_835 Then
                If tx.FileVersion <> BradaRen.ClientC.Common.Core.FileVersions.ver2 OrElse Me.Check5010Options Then 'only check if file type is 5010
                    Try
                        PrintReport(tx, Me.lstClaims.SelectedIndex)
                    Catch ex As Exception
                        AppUtil.WriteLog("Error Viewing Report - " & ex.ToString)
                        MessageBox.Show("There was an error viewing this report: " & ex.Message & vbNewLine & vbNewLine & "It may not contain a valid 835 response.", "View Reports - Error")
                    End Try
                End If
            End If
        End If

    End Sub

    Private Sub btnViewEntire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableFiles.DoubleClick, btnViewEntire.Click
        Dim tx As MX_FILE = Me.GetSelectedFileTXFile
        ' For a file that failed to load, its info is read again. If that now succeeds, the whole
        ' list is reloaded and no preview opens, so the user has to view the file again. If it
        ' still fails, the checks below run.
        If tx Is Nothing Then
            MessageBox.Show("There is no selected file.", "Invalid File", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf tx.ErrorLoading Then
            tx.GetFileInfo(tx.FullPath, True, tx.IsLocal)
            If Not tx.ErrorLoading Then
                'reset the listboxes
                Me.FillBoxes()
                Exit Sub
            End If
        End If

        If Not File.Exists(tx.FullPath) Then
            If MessageBox.Show("The selected file """ & tx.Name & """ does not exist. Would you like to remove it from the list?", "View Reports - Error", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Me.RemoveItemFromFilesList(tx)
            End If
            Exit Sub
        End If
        ' The length checks run only after the existence check, because FileLen would throw for a
        ' missing file.
        Dim length As Long = FileLen(tx.FullPath)
        If tx.FileType = MX_FILE.FILE_TYPE_835 Then
            If length < MIN_835_FILE_LENGTH Then
                MessageBox.Show("This file is too short to be a valid 835 file and cannot be displayed.", "Invalid File", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            ElseIf tx.FileVersion <> BradaRen.ClientC.Common.Core.FileVersions.ver2 OrElse Me.Check5010Options Then 'only check if file type is 5010

            Else
                Exit Sub
            End If
        ElseIf length < MIN_OTHER_FILE_LENGTH Then
            MessageBox.Show("This file is too short to have valid contents and cannot be displayed.", "Invalid File", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If
        PrintReport(tx)

    End Sub

    ''' <summary>
    ''' Returns True without prompting when the warning is turned off. Otherwise only choice 1
    ''' returns True. Choice 3 opens a web page and still returns False, and any other result also
    ''' returns False.
    ''' </summary>
    Private Function Check5010Options() As Boolean
        If Not ALMEDOR.Settings.Show5010ReportWarning Then 'this is the flag from the config file
            Return True
        Else
            Dim intResult As Integer
            intResult = frmFLMsgBox.FLMsgBox("BradaRen has not yet been updated to have 100% compatibility with version 5010 files.  Files may not open or may display incorrectly.  BradaRen recommends that you download the latest version of the application 'Medicare Remit Easy Print' supplied by CMS to view Medicare remittance files." & vbNewLine & "Are you sure you still want BradaRen to display this file?", "5010 Compatibility Issue", "Yes, I want BradaRen to open the file even if it displays incorrectly.|No, Don't display the file.|Go to the CMS website for 'Medicare Remit Easy Print'", True, True)
            ' Saved on every prompt, whatever button was chosen.
            ALMEDOR.Settings.Show5010ReportWarning = Not frmFLMsgBox.CheckboxDontShowAgainResult 'The checkbox should be saying "Don't Show Me Again", so it's saved in the opposite way so the checkbox will be checked for them
            ALMEDOR.Settings.Save()
            Select Case intResult
                Case 1
                    Return True
                Case 3
                    Process.Start("http://www.cms.gov/AccesstoDataApplication/02_MedicareRemitEasyPrint.asp")

            End Select
            Return False
        End If
    End Function

    ''' <summary>
    ''' Looks for a pair of marker words in the first line, or in the second line for the last kind,
    ''' and returns them joined by "|", or an empty string when none match. It expects at least one
    ''' line, and the first pair found wins.
    ''' </summary>
    Private Function DecidePageBreakText(ByRef fileLines() As String) As String
        'if there is a new kind of report with a page break tag, add it here...
        If fileLines(0).Contains("H99RAR") AndAlso fileLines(0).Contains("PAGE") Then
            Return "H99RAR|PAGE"
        ElseIf fileLines(0).Contains("CARRIER") AndAlso fileLines(0).Contains("RUN DATE") Then
            Return "CARRIER|RUN DATE"
        ElseIf (fileLines.Length > 1 AndAlso fileLines(1).Contains("EMCD") AndAlso fileLines(1).Contains("PAGE:")) Then
            Return "EMCD|PAGE:"
        Else
            Return ""
        End If
    End Function

    Private Function SetEDIOrTextOptions(ByVal strFileLines() As String, ByVal strFileData As String, ByVal tx As MX_FILE) As PreviewOptions
        Dim blnLandscape As Boolean = True
        ' Starting at -1 means an empty line array counts as narrow text and gets portrait.
        Dim intLength As Integer = -1
        For k As Integer = 0 To strFileLines.Length - 1
            If strFileLines(k).Length > intLength Then intLength = strFileLines(k).Length
        Next

        Dim strPageBreakText As String = DecidePageBreakText(strFileLines)

        Dim blnEDIFormat As Boolean
        'If this is a raw EDI file 
        If strFileData.StartsWith("ISA") Then
            ' we know we're going to reformat these.
            ' so we add the separator that represents page breaks
            strFileData = tx.Name & "~" & strFileData
            blnEDIFormat = True
            blnLandscape = True
        ElseIf intLength > 80 Then
            ' text, but wider than 80
            blnEDIFormat = False
            blnLandscape = True
        Else
            ' normal text file - no EDI formating, no landscape
            blnEDIFormat = False
            blnLandscape = False
        End If
        Dim setPreview As New PreviewOptions(tx.PreviewFileType, strFileData, GetCenterPoint())
        setPreview.ZoomMode = PreviewOptions.ZoomModeSettings.zmPageWidth
        ' A fixed-width font keeps the column layout of text reports.
        setPreview.Font = New Font("Courier New", 9, FontStyle.Regular)
        If blnLandscape Then
            setPreview.Orientation = PreviewOptions.PrintOrientations.Landscape
        Else
            setPreview.Orientation = PreviewOptions.PrintOrientations.Portrait
        End If
        setPreview.FormattedEDI = blnEDIFormat
        setPreview.Title = "Report Preview - " & tx.Name
        setPreview.PageBreakText = strPageBreakText
        Return setPreview
    End Function

    Private Function GetCenterPoint() As Point
        ' Integer division. For example, Left 100 and Width 801 give an X of 500.
        Return New Point(Me.Left + Me.Width \ 2, Me.Top + Me.Height \ 2)
    End Function

    ''' <summary>
    ''' The ERA, 277 and 999 preview types get the raw text plus the claim index. Every other type,
    ''' raw EDI included, has its line breaks normalized and its options chosen from the text. An
    ''' empty file or a read failure stops with a message.
    ''' </summary>
    Private Sub PrintReport(ByVal tx As MX_FILE, Optional ByVal intSelectedClaimIndex As Integer = -1)
        Dim fileData As String
        Dim fileLines() As String
        Dim setPreview As PreviewOptions

        Try
            fileData = File.ReadAllText(tx.FullPath)
        Catch ex As Exception
            MessageBox.Show("An error occured trying to read the file: " & ex.Message, "View Reports - File Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try

        If fileData.Length = 0 Then
            MessageBox.Show("This file is empty. There is nothing to display.", "View Reports - Empty File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If tx.PreviewFileType <> PreviewOptions.PRINT_FILE_TYPE.ERA AndAlso tx.PreviewFileType <> PreviewOptions.PRINT_FILE_TYPE.ca277 AndAlso tx.PreviewFileType <> PreviewOptions.PRINT_FILE_TYPE.ACK999 Then
            ' Raw edi files must also default to this case as they will be reformatted
            Try
                fileData = FileUtil.FixLineBreaks(fileData)
                ' Blank lines are dropped only from the array used for width and page-break
                ' detection. fileData itself keeps them.
                fileLines = fileData.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
                MessageBox.Show("An error occured trying to read the file: " & ex.Message, "Read Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try

            setPreview = SetEDIOrTextOptions(fileLines, fileData, tx)
        Else
            setPreview = New PreviewOptions(tx.PreviewFileType, fileData, GetCenterPoint())
            setPreview.ClaimIndex = intSelectedClaimIndex
        End If

        frmPreviewReport.ShowInApp(setPreview)
    End Sub

    Private Sub Form_Unload(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The list is unbound before closing, and settings such as the remittance filter and the
        ' version-2 warning flag are saved.
        Me.lstAvailableFiles.DataSource = Nothing
        Me.lstAvailableFiles.Items.Clear()
        ALMEDOR.Settings.Save()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The flag is set before Close so the loader thread stops at its next check.
        Me.s_bFormClosing = True
        Me.Close()
    End Sub

    Private Sub chkOnlyRemits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnlyRemits.CheckedChanged
        ' The filter is persisted, and the list is reloaded unless a load is already running or
        ' Load holds the lock.
        ALMEDOR.Settings.OnlyShowRemits = chkOnlyRemits.Checked
        FillBoxes()
    End Sub

    Private Sub lblSelected_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSelected.DoubleClick
        ' Only works when the debug marker file exists in the application folder. It then opens
        ' the selected file in Notepad without waiting.
        If (File.Exists(ALMEDOR.APP_PATH & "bradaren.debug.file")) AndAlso (Me.lstAvailableFiles.SelectedItem IsNot Nothing) Then
            Dim tx As MX_FILE = Me.GetSelectedFileTXFile
            If tx IsNot Nothing Then
                Shell("notepad.exe """ & tx.FullPath & """", AppWinStyle.NormalFocus, False, -1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for placeholder string rows. The check is for the exact type, so only
    ''' MX_FILE instances are returned.
    ''' </summary>
    Private Function GetSelectedFileTXFile() As MX_FILE
        If Me.lstAvailableFiles.Items.Count <= 0 Then
            Return Nothing
        ElseIf Me.lstAvailableFiles.SelectedItem Is Nothing Then
            Return Nothing
        ElseIf Me.lstAvailableFiles.SelectedItem.GetType Is GetType(MX_FILE) Then
            Return DirectCast(Me.lstAvailableFiles.SelectedItem, MX_FILE)
        End If
        Return Nothing
    End Function

    Private Sub cmnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnDelete.Click
        Dim tx As MX_FILE = Me.GetSelectedFileTXFile
        If tx IsNot Nothing Then
            If File.Exists(tx.FullPath) Then
                If MessageBox.Show("Are you sure you want to delete the following file?" & vbNewLine _
                                       & vbNewLine _
                                       & "Carrier: " & tx.CarrierName & vbNewLine _
                                       & "File Type: " & MX_FILE.GetTypeNameFromType(tx.FileType) & vbNewLine _
                                       & "Date/Time: " & tx.DateTime & vbNewLine _
                                       & vbNewLine _
                                       & "The file's name is: """ & tx.Name & """" & vbNewLine _
                                       & vbNewLine _
                                       & "You can get it back at any time through the Re-Download Old Files button on the previous window.", "View Reports - Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    ' The row is removed from the bound list before the file is deleted from disk.
                    Me.RemoveItemFromFilesList(tx)
                    File.Delete(tx.FullPath)
                End If
            ElseIf MessageBox.Show("The selected file cannot be deleted because it does not exist. Would you like to remove it from the list?", "View Reports - Error", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Me.RemoveItemFromFilesList(tx)
            End If
        Else
            MessageBox.Show("The selected file is not a valid entry.", "View Reports - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' When the last entry is removed, a message row takes its place and the menu is dropped so
        ' it can't act on that row.
        If Me.lstAvailableFiles.Items.Count = 0 Then
            AddTextItemToFileList("There are no " & IIf(Me.chkOnlyRemits.Checked, "remittance files.", "reports.").ToString)
            Me.lstAvailableFiles.ContextMenuStrip = Nothing
        End If
    End Sub

    Private Function CalcBottomIndex() As Integer
        Dim intTopIndex As Integer = Me.lstAvailableFiles.TopIndex
        ' Gets the number of whole visible rows minus one. For example, Height 130 and ItemHeight
        ' 13 give 9, so TopIndex 5 yields 14, capped at the last item index.
        Dim intLimIndex As Integer = CInt(Math.Floor(Me.lstAvailableFiles.Height / Me.lstAvailableFiles.ItemHeight)) - 1
        Return Math.Min(intTopIndex + intLimIndex, lstAvailableFiles.Items.Count - 1)
    End Function

    ''' <summary>
    ''' On a right-click release, a selected row that is scrolled out of view is deselected and
    ''' reselected so the list scrolls back to it. DoEvents lets the deselect take effect before the
    ''' reselect.
    ''' </summary>
    Private Sub cmdDelete_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAvailableFiles.MouseUp
        Dim tx As MX_FILE = Me.GetSelectedFileTXFile
        If tx Is Nothing Then Exit Sub
        If Me.lstAvailableFiles.SelectedItem Is Nothing Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim intBottomIndex As Integer = Me.CalcBottomIndex
            Dim intTopIndex As Integer = Me.lstAvailableFiles.TopIndex
            Dim intSelIndex As Integer = Me.lstAvailableFiles.SelectedIndex
            If intSelIndex < intTopIndex Or intSelIndex > intBottomIndex Then
                Me.lstAvailableFiles.SetSelected(intSelIndex, False)
                Application.DoEvents()
                Me.lstAvailableFiles.SetSelected(intSelIndex, True)
            End If
        End If
    End Sub

End Class
