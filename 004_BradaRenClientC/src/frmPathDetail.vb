' Lets the user edit two kinds of folder settings held in the shared ALMEDOR.g_psPathSettings
' object: claim folders, each with a filename filter, and report folders, kept per submitter and
' per file type. On load the settings are read fresh and the submitter list is filled. Choosing a
' submitter rebuilds the file-type list and the report rows. Every add, browse or remove handler
' first validates the change, then changes the settings object, then rebuilds its panel rows from
' scratch from that object. Save persists the object. Each folder picker runs on its own STA
' thread that the UI thread joins, and a ThreadStateWrapper carries the path in and out.
Imports System.IO
Imports System.Text

''' <summary>
''' Demands unrestricted file IO permission for this form under code access security, since the form
''' probes directories and drives.
''' </summary>
<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Public Class frmPathDetail

#Region "Initialization / Definition"

    ''' <summary>
    ''' Data source for cmbFileType, rebuilt each time the selected submitter changes.
    ''' </summary>
    Private m_lstFileTypes As List(Of FileTypeItem)
    ''' <summary>
    ''' Every label and button created for the report rows, tracked so that RemoveReportControls can
    ''' detach their handlers and dispose them before each rebuild.
    ''' </summary>
    Private m_ReportsControlList As List(Of Control)
    ''' <summary>
    ''' Same role as m_ReportsControlList, for the claim path rows.
    ''' </summary>
    Private m_ClaimsControlList As List(Of Control)

#End Region 'Initialization / Defition

#Region "FormEvents"

    ''' <summary>
    ''' Closing with the window's close box leaves DialogResult at None. Mapping every result other
    ''' than OK or Cancel to Cancel means the caller only ever sees those two.
    ''' </summary>
    Private Sub frmPathDetail_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> DialogResult.OK AndAlso Me.DialogResult <> DialogResult.Cancel Then
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Both control lists must exist before anything below triggers a rebuild.
    ''' </summary>
    Private Sub frmPathDetail_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ClaimsControlList = New List(Of Control)
        m_ReportsControlList = New List(Of Control)

        ' Settings are reloaded every time the dialog opens. Edits are made directly on
        ' ALMEDOR.g_psPathSettings, so after Cancel they stay in memory until the next load or save.
        ALMEDOR.g_psPathSettings = PathSettings.Load()
        ' Needs the settings loaded on the line above, because the rows are built from ClaimPaths.
        UpdateClaimsControlsList()
        ' Index 0 is always the pseudo-submitter "DEFAULT", which selects DefaultReportPathsGroup
        ' rather than a per-submitter group.
        cmbSubmitters.Items.Add("DEFAULT")

        For i As Integer = 0 To ALMEDOR.g_SubmitterList.Count - 1
            cmbSubmitters.Items.Add(ALMEDOR.g_SubmitterList(i).SubmitterNumber.Trim())
        Next
        ' Setting the index raises SelectedIndexChanged, which builds the file-type list and the
        ' report rows for "DEFAULT".
        cmbSubmitters.SelectedIndex = 0
        btnPCAceSetPaths.Visible = (ALMEDOR.Settings.SoftwareType = ALMEDOR.SoftwareTypes.PC_Ace_Pro_32)
    End Sub

    ''' <summary>
    ''' Builds the file-type choices for the selected submitter. "DEFAULT" comes first, so index 0
    ''' selects the group's default report path. The six common codes are always offered.
    ''' </summary>
    Private Sub LoadFileTypes()
        m_lstFileTypes = New List(Of FileTypeItem)
        m_lstFileTypes.Add("DEFAULT")

        m_lstFileTypes.Add("835")

        m_lstFileTypes.Add("277")

        m_lstFileTypes.Add("997")

        m_lstFileTypes.Add("999")

        m_lstFileTypes.Add("TA1")
        ' The TRN, VAL, GEN and RPT types are only offered for the "DEFAULT" submitter, not for
        ' individual submitters.
        If (cmbSubmitters.SelectedItem.ToString.ToUpper = "DEFAULT") Then
            m_lstFileTypes.Add("TRN")
            m_lstFileTypes.Add("VAL")
            m_lstFileTypes.Add("GEN")

            m_lstFileTypes.Add("RPT")
        End If

        m_lstFileTypes = m_lstFileTypes
        cmbFileType.DisplayMember = "FileTypeName"
        cmbFileType.ValueMember = "FileType"
        ' Binding a new list replaces the old choices wholesale. SelectedIndex 0 then resets the
        ' choice to "DEFAULT".
        cmbFileType.DataSource = m_lstFileTypes
        cmbFileType.Refresh()
        cmbFileType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A failure while rebuilding is reported in a message box and not rethrown, so the dialog
    ''' stays open.
    ''' </summary>
    Private Sub cmbSubmitters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSubmitters.SelectedIndexChanged
        Try
            LoadFileTypes()

            UpdateReportControlsList()
        Catch ex As Exception
            frmFLMsgBox.FLMsgBox(ex.Message, "", "OK", True, False)

        End Try
    End Sub

#End Region

#Region "Validation"

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Guards against saving an empty claims list. The dialog stays open.
        If ALMEDOR.g_psPathSettings.ClaimPaths.Count < 1 Then
            MessageBox.Show("You must have at least on claims path.")
            Return
        End If

        ' On a failed save DialogResult is left unset and the form stays open, so the user can
        ' retry or cancel.
        If PathSettings.Save(ALMEDOR.g_psPathSettings) Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "Claims Management"

    Private Sub btnAddToOutbound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToOutbound.Click

        AddNewClaimsPath()
    End Sub

    ''' <summary>
    ''' Picks a folder for a new claims entry. The chosen folder is validated on the picker thread,
    ''' and only a valid path replaces lblOutbound.Text; a rejected or cancelled choice leaves the
    ''' label unchanged.
    ''' </summary>
    Private Sub btnBrowseOutbound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutbound.Click
        Dim ts As ThreadStateWrapper
        Dim thrd As Threading.Thread

        ts = New ThreadStateWrapper(New StringBuilder(lblOutbound.Text))
        ' FolderBrowserDialog needs a single-threaded apartment, so the picker runs on a dedicated
        ' STA thread. Unlike the other pickers, this one does not preselect the current label
        ' path.
        thrd = New Threading.Thread(Sub(obj As Object)
                                        Dim strPath As StringBuilder = CType(CType(obj, ThreadStateWrapper).Value, StringBuilder)
                                        Using Fb As New FolderBrowserDialog
                                            Fb.Description = "Select a path for Claims"
                                            Fb.RootFolder = Environment.SpecialFolder.Desktop


                                            If Fb.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                ' Splits at index 2 so that a leading "\\" of a UNC
                                                ' path survives the doubled-backslash replace, and
                                                ' forces a trailing backslash. "D:\Claims" becomes
                                                ' "D:\Claims\", "C:\" stays "C:\", and "\\srv\share"
                                                ' becomes "\\srv\share\".
                                                strPath = New StringBuilder(Fb.SelectedPath.Substring(0, 2) + (Fb.SelectedPath.Substring(2) + "\").Replace("\\", "\"))

                                                If Not ValidateClaimsPath(strPath.ToString()) Then
                                                    ' An empty builder is the shared signal for "no
                                                    ' change", which the length check after Join relies
                                                    ' on.
                                                    CType(obj, ThreadStateWrapper).Value = New StringBuilder("")
                                                    Exit Sub
                                                End If
                                                CType(obj, ThreadStateWrapper).Value = strPath
                                            Else
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder("")
                                                Exit Sub
                                            End If

                                        End Using
                                    End Sub)

        thrd.SetApartmentState(Threading.ApartmentState.STA)

        thrd.Start(ts)
        ' Blocks the UI thread until the picker closes, so ts.Value is final when it is read
        ' below.
        thrd.Join()
        If (ts.Value.ToString.Length > 0) Then
            lblOutbound.Text = ts.Value.ToString

        End If

    End Sub

    ''' <summary>
    ''' Rejects a blank path, the bare C:\ root, anything under C:\WINDOWS\ or C:\WINNT\, and
    ''' anything under ALMEDOR.APP_PATH. The checks are trimmed and case-insensitive. Prefix tests
    ''' depend on a trailing backslash, which the picker normalisation always adds: C:\Windows
    ''' picked there becomes C:\WINDOWS\ and is rejected.
    ''' </summary>
    Private Function ValidateClaimsPath(strPath As String) As Boolean


        If strPath.Trim() = "" Then
            frmFLMsgBox.FLMsgBox("No path selected", "Invalid Path", "OK", True, False)
            Return False
        End If


        If Trim(strPath.ToUpper) = "C:\" OrElse Trim(strPath.ToUpper).StartsWith("C:\WINDOWS\") OrElse Trim(strPath.ToUpper).StartsWith("C:\WINNT\") OrElse Trim(strPath.ToUpper).StartsWith(ALMEDOR.APP_PATH.ToUpper) Then
            frmFLMsgBox.FLMsgBox("The claims directory can not be the root of your C Drive or in a system folder.(" & Trim(strPath) & ").", "Invalid Path", "&OK", True, False)
            Return False
        End If

        Return True
    End Function

#Region "ClaimsDataGrid"

    ''' <summary>
    ''' Undoes what AddClaimsControlSet did. The name prefix tells which handler each button
    ''' carries: "btn_" is browse and "btn2_" is remove. Tags are cleared and controls disposed
    ''' before the list is emptied.
    ''' </summary>
    Private Sub RemoveClaimsControls()
        For Each c As Control In m_ClaimsControlList

            pnlClaimsInner.Controls.Remove(c)
            If c.Name.ToLower.StartsWith("btn_") Then
                RemoveHandler DirectCast(c, Button).Click, AddressOf btnCPIBrowse_Click
            End If
            If c.Name.ToLower.StartsWith("btn2_") Then
                RemoveHandler DirectCast(c, Button).Click, AddressOf btnRemoveClaims_Click
            End If
            c.Tag = Nothing
            c.Dispose()
        Next
        m_ClaimsControlList.Clear()

    End Sub

    ''' <summary>
    ''' A blank filter defaults to "*.*". That default counts as a catch-all in CompareClaimsPaths,
    ''' so only one such entry per folder is accepted.
    ''' </summary>
    Private Sub AddNewClaimsPath()
        If txtFileNameFilter.Text.Trim = "" Then
            txtFileNameFilter.Text = "*.*"
        End If
        ' Uses whatever is currently in lblOutbound, so Add without a prior browse submits the
        ' label's existing text to validation.
        Dim cpi As New ClaimsPathItem(lblOutbound.Text, txtFileNameFilter.Text)
        If ValidateClaimsPath(cpi) Then
            ALMEDOR.g_psPathSettings.ClaimPaths.Add(cpi)
            UpdateClaimsControlsList()
        End If

    End Sub

    ''' <summary>
    ''' Runs the path rules first, then checks the new item against every existing claim entry. It
    ''' stops at the first conflict; CompareClaimsPaths has already shown the message.
    ''' </summary>
    Private Function ValidateClaimsPath(cpi As ClaimsPathItem) As Boolean
        If Not ValidateClaimsPath(cpi.Path) Then
            Return False
        End If

        For j As Integer = 0 To ALMEDOR.g_psPathSettings.ClaimPaths.Count - 1
            If Not CompareClaimsPaths(ALMEDOR.g_psPathSettings.ClaimPaths(j), cpi) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns True when the two entries do not overlap. Entries in different folders (trimmed,
    ''' case-insensitive) never conflict.
    ''' </summary>
    Private Function CompareClaimsPaths(cpiExisting As ClaimsPathItem, cpiNew As ClaimsPathItem) As Boolean

        Dim iIndex As Integer
        Dim strPartialFilter As String

        If cpiExisting Is Nothing Then
            Return True
        End If

        If cpiExisting.Path.ToUpper.Trim = cpiNew.Path.ToUpper.Trim() Then
            ' A "*" or "*.*" filter on either side claims every file in the folder, so any second
            ' filter there overlaps.
            If cpiExisting.Filter = "*" OrElse cpiExisting.Filter = "*.*" OrElse
                    cpiNew.Filter = "*" OrElse cpiNew.Filter = "*.*" Then
                frmFLMsgBox.FLMsgBox(String.Format("You have a conflicting path. {0}{1}{0}{2}", vbNewLine, cpiExisting.Path, cpiExisting.Filter), "Conflicting Claims Path", "OK", True, False)
                Return False
            End If

            ' A leading wildcard is treated as a suffix match. Existing "*.txt" yields ".txt", so
            ' a new "claims.TXT" conflicts because comparisons are upper-cased.
            iIndex = cpiExisting.Filter.IndexOf("*")

            If iIndex = 0 Then
                strPartialFilter = cpiExisting.Filter.Substring(iIndex + 1)
                If cpiNew.Filter.ToUpper.EndsWith(strPartialFilter.ToUpper) Then
                    frmFLMsgBox.FLMsgBox(String.Format("You have a conflicting path. {0}{1}{0}{2}", vbNewLine, cpiExisting.Path, cpiExisting.Filter), "Conflicting Claims Path", "OK", True, False)
                    Return False
                End If
            End If
            ' A trailing wildcard is treated as a prefix match. Existing "CLM*" yields "CLM", so a
            ' new "clm01.dat" conflicts.
            If iIndex = cpiExisting.Filter.Length - 1 Then
                strPartialFilter = cpiExisting.Filter.Substring(0, iIndex)
                If cpiNew.Filter.ToUpper.StartsWith(strPartialFilter.ToUpper) Then
                    frmFLMsgBox.FLMsgBox(String.Format("You have a conflicting path. {0}{1}{0}{2}", vbNewLine, cpiExisting.Path, cpiExisting.Filter), "Conflicting Claims Path", "OK", True, False)
                    Return False
                End If
            End If

            ' Repeats both checks with the roles swapped, so a wildcard filter on the new entry is
            ' tested against the existing filter as well. Filters with no asterisk, or with one
            ' only in the middle, pass every check here.
            iIndex = cpiNew.Filter.IndexOf("*")

            If iIndex = 0 Then
                strPartialFilter = cpiNew.Filter.Substring(iIndex + 1)
                If cpiExisting.Filter.ToUpper.EndsWith(strPartialFilter.ToUpper) Then
                    frmFLMsgBox.FLMsgBox(String.Format("You have a conflicting path. {0}{1}{0}{2}", vbNewLine, cpiExisting.Path, cpiExisting.Filter), "Conflicting Claims Path", "OK", True, False)
                    Return False
                End If
            End If
            If iIndex = cpiNew.Filter.Length - 1 Then
                strPartialFilter = cpiNew.Filter.Substring(0, iIndex)
                If cpiExisting.Filter.ToUpper.StartsWith(strPartialFilter.ToUpper) Then
                    frmFLMsgBox.FLMsgBox(String.Format("You have a conflicting path. {0}{1}{0}{2}", vbNewLine, cpiExisting.Path, cpiExisting.Filter), "Conflicting Claims Path", "OK", True, False)
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds every claim row from ClaimPaths. Row indexes run from 0 in list order, and layout
    ''' is suspended while the rows are replaced.
    ''' </summary>
    Private Sub UpdateClaimsControlsList()
        Dim iCount As Integer
        Me.SuspendLayout()
        RemoveClaimsControls()

        For Each cpi In ALMEDOR.g_psPathSettings.ClaimPaths
            AddClaimsControlSet(cpi, iCount)
            iCount += 1
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Creates one row: the path label, the filter label, a browse button and an optional Remove
    ''' button. Each control's Tag holds the same ClaimsPathItem, so click handlers change the item
    ''' itself and not a copy of its text.
    ''' </summary>
    Private Sub AddClaimsControlSet(cpi As ClaimsPathItem, Index As Integer, Optional blnAddRemoveButton As Boolean = True)
        Dim lblClaimsPath As Label
        Dim lblClaimsFilter As Label
        Dim btnCPIBrowse As Button
        Dim btnRemoveClaims As Button

        lblClaimsPath = New Label()
        ' Names carry the row index behind the prefixes that RemoveClaimsControls uses to pick the
        ' handler to detach.
        lblClaimsPath.Name = "lbl_" + Index.ToString
        lblClaimsPath.Text = cpi.Path
        lblClaimsPath.Left = lblClaimsPath.Margin.Left
        lblClaimsPath.Width = 375 - lblClaimsPath.Margin.Left
        ' A new label's Top is still 0 here, so the row pitch is the label height plus its top
        ' margin. With a height of 23 and a top margin of 3, row 2 sits at 2 + 3 + 2 × 26 = 57.
        lblClaimsPath.Top = 2 + lblClaimsPath.Margin.Top + Index * (lblClaimsPath.Top + lblClaimsPath.Height + lblClaimsPath.Margin.Top)
        lblClaimsPath.Tag = cpi
        lblClaimsPath.Visible = True
        Me.pnlClaimsInner.Controls.Add(lblClaimsPath)

        lblClaimsFilter = New Label()
        lblClaimsFilter.Name = "lbl2_" + Index.ToString
        lblClaimsFilter.Text = cpi.Filter
        lblClaimsFilter.Left = 375 + lblClaimsPath.Margin.Left
        lblClaimsFilter.Width = 100
        lblClaimsFilter.Top = lblClaimsPath.Top
        lblClaimsFilter.Tag = cpi
        lblClaimsFilter.Visible = True
        Me.pnlClaimsInner.Controls.Add(lblClaimsFilter)

        btnCPIBrowse = New Button()
        btnCPIBrowse.Name = "btn_" + Index.ToString
        btnCPIBrowse.Text = "..."
        btnCPIBrowse.Size = New Size(26, 22)
        btnCPIBrowse.Top = lblClaimsPath.Top
        btnCPIBrowse.Left = 490
        btnCPIBrowse.BackColor = Color.FromKnownColor(KnownColor.Control)
        btnCPIBrowse.Tag = cpi
        btnCPIBrowse.Visible = True
        Me.pnlClaimsInner.Controls.Add(btnCPIBrowse)

        ' *** To the event at the button Click
        AddHandler btnCPIBrowse.Click, AddressOf btnCPIBrowse_Click

        ' *** Add the new Controls to the List
        ' *** It is necessary to delete it after again
        m_ClaimsControlList.Add(lblClaimsPath)
        m_ClaimsControlList.Add(lblClaimsFilter)
        m_ClaimsControlList.Add(btnCPIBrowse)

        If blnAddRemoveButton Then
            btnRemoveClaims = New Button()
            btnRemoveClaims.Name = "btn2_" + Index.ToString
            btnRemoveClaims.Text = "Remove"
            btnRemoveClaims.Size = New Size(95, 22)
            btnRemoveClaims.Top = lblClaimsPath.Top
            btnRemoveClaims.Left = 520
            btnRemoveClaims.BackColor = Color.FromKnownColor(KnownColor.Control)
            btnRemoveClaims.Visible = True
            btnRemoveClaims.Tag = cpi
            Me.pnlClaimsInner.Controls.Add(btnRemoveClaims)
            AddHandler btnRemoveClaims.Click, AddressOf btnRemoveClaims_Click
            m_ClaimsControlList.Add(btnRemoveClaims)

        End If

    End Sub

    ''' <summary>
    ''' Rebrowses the folder of an existing claim entry, with the picker seeded with its current
    ''' path. The entry changes only if the new folder passes the path rules and does not conflict
    ''' with any other entry under the entry's own filter.
    ''' </summary>
    Private Sub btnCPIBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ts As ThreadStateWrapper
        Dim thrd As Threading.Thread

        Dim cpi As ClaimsPathItem = CType(CType(sender, Control).Tag, ClaimsPathItem)

        thrd = New Threading.Thread(Sub(obj As Object)
                                        Dim strFolderPath As StringBuilder = CType(CType(obj, ThreadStateWrapper).Value, StringBuilder)
                                        Using Fb As New FolderBrowserDialog
                                            Fb.Description = "Select a path for Claim files"
                                            Fb.RootFolder = Environment.SpecialFolder.Desktop
                                            Fb.SelectedPath = strFolderPath.ToString()

                                            If Fb.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder(Fb.SelectedPath.Substring(0, 2) + (Fb.SelectedPath.Substring(2) + "\").Replace("\\", "\"))
                                            Else
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder("")
                                            End If

                                        End Using
                                    End Sub)

        ts = New ThreadStateWrapper(New StringBuilder(cpi.Path))
        thrd.SetApartmentState(Threading.ApartmentState.STA)
        thrd.Start(ts)
        thrd.Join()
        ' Validation runs here on the UI thread after Join. An empty result means the picker was
        ' cancelled, and it skips validation and its message.
        If (DirectCast(ts.Value, StringBuilder).Length > 0) AndAlso ValidateClaimsPath(ts.Value.ToString()) Then
            For Each cpiOther As ClaimsPathItem In ALMEDOR.g_psPathSettings.ClaimPaths
                ' IsNot compares references, so the entry being edited is excluded and cannot
                ' conflict with itself. The first conflict abandons the change without touching
                ' the entry.
                If cpiOther IsNot cpi AndAlso Not CompareClaimsPaths(cpiOther, New ClaimsPathItem(ts.Value.ToString(), cpi.Filter)) Then
                    Exit Sub
                End If
            Next
            ' Changes the item held in ClaimPaths directly, then rebuilds so the label shows the
            ' new path.
            cpi.Path = ts.Value.ToString()
            UpdateClaimsControlsList()
        End If

    End Sub

    ''' <summary>
    ''' Removes the first entry that Equals the clicked row's tagged item, then rebuilds. The
    ''' rebuild also disposes the button that raised this click.
    ''' </summary>
    Private Sub btnRemoveClaims_Click(Sender As Object, e As System.EventArgs)
        Dim btn As ClaimsPathItem

        btn = CType(CType(Sender, Control).Tag, ClaimsPathItem)
        For Each rp In ALMEDOR.g_psPathSettings.ClaimPaths
            If btn.Equals(rp) Then
                ALMEDOR.g_psPathSettings.ClaimPaths.Remove(rp)
                ' Leaving the loop at once avoids advancing an enumerator over a list that has
                ' just been modified, which would throw.
                Exit For
            End If
        Next
        UpdateClaimsControlsList()

    End Sub

#End Region 'ClaimsDataGrid

#End Region

#Region "Reports Management"

    Private Sub btnAddToInbound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToInbound.Click

        AddNewReports()

    End Sub

    ''' <summary>
    ''' Picks a candidate report folder into lblReportPath. The same STA-thread pattern is used,
    ''' seeded from the label and validated after Join.
    ''' </summary>
    Private Sub btnBrowseInbound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseInbound.Click
        Dim ts As ThreadStateWrapper
        Dim thrd As Threading.Thread

        thrd = New Threading.Thread(Sub(obj As Object)
                                        Dim strPath As StringBuilder = CType(CType(obj, ThreadStateWrapper).Value, StringBuilder)
                                        Using Fb As New FolderBrowserDialog
                                            Fb.Description = "Select a path for Claim files"
                                            Fb.RootFolder = Environment.SpecialFolder.Desktop

                                            If Fb.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder(Fb.SelectedPath.Substring(0, 2) + (Fb.SelectedPath.Substring(2) + "\").Replace("\\", "\"))
                                            Else
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder("")
                                            End If

                                        End Using
                                    End Sub)

        ts = New ThreadStateWrapper(New StringBuilder(lblReportPath.Text))
        thrd.SetApartmentState(Threading.ApartmentState.STA)
        thrd.Start(ts)
        thrd.Join()
        If (CType(ts.Value, StringBuilder).Length > 0) AndAlso ValidateReportsPath(ts.Value.ToString()) Then
            lblReportPath.Text = ts.Value.ToString
        End If
    End Sub

    ''' <summary>
    ''' Stores lblReportPath for the selected submitter and file type. The "DEFAULT" submitter
    ''' writes to DefaultReportPathsGroup, and any other submitter writes to the group indexed by
    ''' its upper-cased number. The "DEFAULT" file type sets the group's single DefaultReportPath.
    ''' Any other type adds a dictionary entry keyed by code, or overwrites the path of an existing
    ''' one, so each code has at most one folder per group.
    ''' </summary>
    Private Sub AddNewReports()
        Dim Inbound As ReportPathsGroup
        Dim rpiSelected As FileTypeItem

        If Not ValidateReportsPath(lblReportPath.Text) Then
            Exit Sub
        End If


        If cmbSubmitters.SelectedItem.ToString.ToUpper.StartsWith("DEFAULT") Then
            Inbound = ALMEDOR.g_psPathSettings.DefaultReportPathsGroup

        Else
            Inbound = ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper)

        End If
        rpiSelected = CType(cmbFileType.SelectedItem, FileTypeItem)
        If rpiSelected.Code.ToUpper = "DEFAULT" Then
            Inbound.DefaultReportPath = New ReportPathItem(CType("DEFAULT", FileTypeItem), lblReportPath.Text)
        Else

            If Not Inbound.ReportPaths.ContainsKey(rpiSelected.Code) Then
                Inbound.ReportPaths.Add(rpiSelected.Code, New ReportPathItem(rpiSelected, lblReportPath.Text))
            Else
                Inbound.ReportPaths(rpiSelected.Code).Path = lblReportPath.Text
            End If


        End If
        UpdateReportControlsList()
    End Sub


    ''' <summary>
    ''' Report folders must exist on disk, must not exactly equal any claim path (case-insensitive),
    ''' and must obey the same root, system-folder and application-folder rules as claim paths.
    ''' </summary>
    Private Function ValidateReportsPath(strPath As String) As Boolean

        If strPath = "" OrElse Not IO.Directory.Exists(strPath) Then
            frmFLMsgBox.FLMsgBox(strPath + " folder is invalid or doesn't exist.", "", "OK", True, False)
            Return False
        End If
        For i As Integer = 0 To ALMEDOR.g_psPathSettings.ClaimPaths.Count - 1
            If strPath.ToUpper = ALMEDOR.g_psPathSettings.ClaimPaths(i).Path.ToUpper Then
                frmFLMsgBox.FLMsgBox(strPath + " is already being used for claims.", "", "OK", True, False)
                Return False
            End If
        Next

        If Trim(strPath.ToUpper) = "C:\" OrElse Trim(strPath.ToUpper).StartsWith("C:\WINDOWS\") OrElse Trim(strPath.ToUpper).StartsWith("C:\WINNT\") OrElse Trim(strPath.ToUpper).StartsWith(ALMEDOR.APP_PATH.ToUpper) Then
            frmFLMsgBox.FLMsgBox("The reports directory can not be the root of your C Drive or in a system folder.(" & Trim(strPath) & ").", "Invalid Path", "&OK", True, False)
            Return False
        End If


        Return True

    End Function

#Region "DataGrid"

    Private Sub RemoveReportControls()
        For Each c As Control In m_ReportsControlList

            pnlReportsInner.Controls.Remove(c)
            If c.Name.ToLower.StartsWith("btn_") Then
                RemoveHandler DirectCast(c, Button).Click, AddressOf btnRPIBrowse_Click
            End If
            If c.Name.ToLower.StartsWith("btn2_") Then
                RemoveHandler DirectCast(c, Button).Click, AddressOf btnRemoveReports_Click
            End If
            c.Tag = Nothing
            c.Dispose()
        Next
        m_ReportsControlList.Clear()

    End Sub

    ''' <summary>
    ''' Rebuilds the report rows for the selected submitter. Dictionary entries come first in
    ''' enumeration order, and the group's default path, if set, comes last.
    ''' </summary>
    Private Sub UpdateReportControlsList()
        Dim Inbound As ReportPathsGroup
        Dim blnIsDefault As Boolean = cmbSubmitters.SelectedItem.ToString.ToUpper.StartsWith("DEFAULT")


        Dim iCount As Integer
        Me.SuspendLayout()
        RemoveReportControls()

        ' Only a real selection builds rows. With no selection the old rows are still removed.
        If cmbSubmitters.SelectedIndex >= 0 AndAlso cmbSubmitters.SelectedIndex < cmbSubmitters.Items.Count Then

            If blnIsDefault Then
                Inbound = ALMEDOR.g_psPathSettings.DefaultReportPathsGroup
            Else
                Inbound = ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper)
            End If

            For Each rpi In Inbound.ReportPaths
                AddReportsControlSet(rpi.Value, iCount)
                iCount += 1
            Next
            If Inbound.DefaultReportPathIsSet Then
                ' Under the "DEFAULT" submitter the default row gets no Remove button, so it can
                ' be repointed but not deleted.
                AddReportsControlSet(Inbound.DefaultReportPath, iCount, Not blnIsDefault)
            End If
            Me.ResumeLayout()

        End If
    End Sub

    ''' <summary>
    ''' Same row layout as AddClaimsControlSet, with the file-type name and folder in the labels and
    ''' the ReportPathItem in every Tag.
    ''' </summary>
    Private Sub AddReportsControlSet(rpi As ReportPathItem, Index As Integer, Optional blnAddRemoveButton As Boolean = True)

        Dim lblFileType As Label
        Dim lblFolderLocation As Label
        Dim btnBrowseReports As Button
        Dim btnRemoveReports As Button


        lblFileType = New Label()
        ' Names are keyed by file-type code rather than row index. Codes are unique dictionary
        ' keys within one group, so names do not repeat within a rebuild.
        lblFileType.Name = "lbl_" + rpi.FileType.Code
        lblFileType.Text = rpi.FileType.Name
        lblFileType.Left = lblFileType.Margin.Left
        lblFileType.Width = 270 - lblFileType.Margin.Left
        lblFileType.Top = 2 + lblFileType.Margin.Top + Index * (lblFileType.Top + lblFileType.Height + lblFileType.Margin.Top)
        lblFileType.Tag = rpi
        lblFileType.Visible = True
        Me.pnlReportsInner.Controls.Add(lblFileType)

        lblFolderLocation = New Label()
        lblFolderLocation.Name = "lbl2_" + rpi.FileType.Code
        lblFolderLocation.Text = rpi.Path
        lblFolderLocation.Left = 275
        lblFolderLocation.Width = 375
        lblFolderLocation.Top = lblFileType.Top
        lblFolderLocation.Tag = rpi
        lblFolderLocation.Visible = True
        Me.pnlReportsInner.Controls.Add(lblFolderLocation)

        btnBrowseReports = New Button()
        btnBrowseReports.Name = "btn_" + rpi.FileType.Code
        btnBrowseReports.Text = "..."
        btnBrowseReports.Size = New Size(26, 22)
        btnBrowseReports.Top = lblFileType.Top
        btnBrowseReports.Left = 656
        btnBrowseReports.BackColor = Color.FromKnownColor(KnownColor.Control)
        btnBrowseReports.Tag = rpi
        btnBrowseReports.Visible = True
        Me.pnlReportsInner.Controls.Add(btnBrowseReports)

        ' *** To the event at the button Click
        AddHandler btnBrowseReports.Click, AddressOf btnRPIBrowse_Click

        ' *** Add the new Controls to the List
        ' *** It is necessary to delete it after again
        m_ReportsControlList.Add(lblFileType)
        m_ReportsControlList.Add(lblFolderLocation)
        m_ReportsControlList.Add(btnBrowseReports)
        If blnAddRemoveButton Then
            btnRemoveReports = New Button()
            btnRemoveReports.Name = "btn2_" + rpi.FileType.Code
            btnRemoveReports.Text = "Remove"
            btnRemoveReports.Size = New Size(95, 22)
            btnRemoveReports.Top = lblFileType.Top
            btnRemoveReports.Left = 688
            btnRemoveReports.BackColor = Color.FromKnownColor(KnownColor.Control)
            btnRemoveReports.Visible = True
            btnRemoveReports.Tag = rpi
            Me.pnlReportsInner.Controls.Add(btnRemoveReports)
            AddHandler btnRemoveReports.Click, AddressOf btnRemoveReports_Click
            m_ReportsControlList.Add(btnRemoveReports)
        End If
    End Sub

    ''' <summary>
    ''' Rebrowses one report row's folder and updates the tagged ReportPathItem in place if the
    ''' result is valid.
    ''' </summary>
    Private Sub btnRPIBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ts As ThreadStateWrapper
        Dim thrd As Threading.Thread

        ' Read on the UI thread before the picker thread starts, because the lambda uses it for
        ' the dialog description and cannot safely touch the combo box itself.
        Dim strSubmitterNumber As String = cmbSubmitters.SelectedItem.ToString()
        Dim rpi As ReportPathItem = CType(CType(sender, Control).Tag, ReportPathItem)

        thrd = New Threading.Thread(Sub(obj As Object)
                                        Dim strFolderPath As StringBuilder = CType(CType(obj, ThreadStateWrapper).Value, StringBuilder)
                                        Using Fb As New FolderBrowserDialog
                                            Fb.Description = "Select a path for " + rpi.FileType.Name + " files for submitter " + strSubmitterNumber
                                            Fb.RootFolder = Environment.SpecialFolder.Desktop
                                            Fb.SelectedPath = strFolderPath.ToString()

                                            If Fb.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder(Fb.SelectedPath.Substring(0, 2) + (Fb.SelectedPath.Substring(2) + "\").Replace("\\", "\"))
                                            Else
                                                CType(obj, ThreadStateWrapper).Value = New StringBuilder("")
                                            End If

                                        End Using
                                    End Sub)

        ts = New ThreadStateWrapper(New StringBuilder(rpi.Path))
        thrd.SetApartmentState(Threading.ApartmentState.STA)
        thrd.Start(ts)
        thrd.Join()
        If (CType(ts.Value, StringBuilder).Length > 0) AndAlso ValidateReportsPath(ts.Value.ToString()) Then

            rpi.Path = ts.Value.ToString()

            UpdateReportControlsList()
        End If


    End Sub

    ''' <summary>
    ''' Clears the group's default path if the clicked item is that default. It then removes the
    ''' first dictionary entry whose value Equals the clicked item, and rebuilds the rows.
    ''' </summary>
    Private Sub btnRemoveReports_Click(Sender As Object, e As System.EventArgs)

        Dim btn As ReportPathItem

        btn = CType(CType(Sender, Control).Tag, ReportPathItem)
        If btn.Equals(ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper).DefaultReportPath) Then
            ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper).DefaultReportPath = Nothing
        End If
        For Each rp In ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper).ReportPaths
            If rp.Value.Equals(btn) Then
                ALMEDOR.g_psPathSettings(cmbSubmitters.SelectedItem.ToString.ToUpper).ReportPaths.Remove(rp.Key)
                ' Leaves the enumeration right after removing, because the dictionary must not be
                ' enumerated further once changed.
                Exit For
            End If
        Next
        UpdateReportControlsList()

    End Sub

    Private Sub btnPCAceSetPaths_Click(sender As Object, e As EventArgs) Handles btnPCAceSetPaths.Click
        Dim Message As String = "BradaRen will update your report paths to the default locations used by PC-Ace Pro 32.  Are you sure you want to continue?"
        Dim Options As String = "&Yes, make the changes.|&No, leave my current settings."

        ' The options string is pipe-separated. A return of 1 means the first option, "Yes", was
        ' chosen.
        If frmFLMsgBox.FLMsgBox(Message, "Update Reports Locations", Options, True, False) = 1 Then
            UpdatePathsForPCAce()
        End If

    End Sub

    ''' <summary>
    ''' Finds the first fixed drive with a WINPCACE folder, checks that its 277 and 997 report
    ''' subfolders exist, and then points every listed submitter's "999" and "277" report types at
    ''' them. Entries are added or overwritten. DefaultReportPathsGroup and the other file types are
    ''' left untouched.
    ''' </summary>
    Private Sub UpdatePathsForPCAce()
        Dim Drives() As DriveInfo = {}
        Dim strPCAcePath As String = ""
        Dim strSubmitterNumber As String
        Dim psg As ReportPathsGroup
        Dim rpi As FileTypeItem

        Drives = DriveInfo.GetDrives()
        For i As Integer = 0 To Drives.Length - 1
            ' DriveInfo.Name already ends in a backslash, for example "C:\", so plain
            ' concatenation yields "C:\WINPCACE".
            If (Drives(i).DriveType And DriveType.Fixed) = DriveType.Fixed AndAlso IO.Directory.Exists(Drives(i).Name & "WINPCACE") Then
                strPCAcePath = Drives(i).Name & "WINPCACE\"
                Exit For
            End If
        Next

        Drives = Nothing

        ' Any missing folder aborts before any submitter group is changed, so the update is
        ' all-or-nothing.
        If strPCAcePath = "" Then
            frmFLMsgBox.FLMsgBox("Unable to find the PC-Ace Pro 32 Installation folder ""WINPCACE""", "", "OK", True, False)
            Exit Sub
        End If
        If Not IO.Directory.Exists(strPCAcePath & "Ansi277\Stat1500") Then
            frmFLMsgBox.FLMsgBox("Unable to find the PC-Ace Pro 32 277 Reports folder """ & strPCAcePath + "Ansi277\Stat1500""", "", "OK", True, False)
            Exit Sub
        End If
        If Not IO.Directory.Exists(strPCAcePath & "Ansi997\Ack1500") Then
            frmFLMsgBox.FLMsgBox("Unable to find the PC-Ace Pro 32 997/999 Reports folder """ & strPCAcePath + "Ansi997\Ack1500""", "", "OK", True, False)
            Exit Sub
        End If

        For i As Integer = 0 To ALMEDOR.g_SubmitterList.Count - 1

            ' Trimmed and upper-cased to match the key form that the rest of the form uses for the
            ' indexer.
            strSubmitterNumber = ALMEDOR.g_SubmitterList(i).SubmitterNumber.Trim().ToUpper
            psg = ALMEDOR.g_psPathSettings(strSubmitterNumber)
            ' The folder checked above as the 997/999 reports folder is assigned to code "999"
            ' only.
            rpi = CType("999", FileTypeItem)
            If Not psg.ReportPaths.ContainsKey(rpi.Code) Then
                psg.ReportPaths.Add(rpi.Code, New ReportPathItem(rpi, strPCAcePath & "Ansi997\Ack1500\"))
            Else
                psg.ReportPaths(rpi.Code).Path = strPCAcePath & "Ansi997\Ack1500\"
            End If

            rpi = CType("277", FileTypeItem)
            If Not psg.ReportPaths.ContainsKey(rpi.Code) Then
                psg.ReportPaths.Add(rpi.Code, New ReportPathItem(rpi, strPCAcePath + "Ansi277\Stat1500\"))
            Else
                psg.ReportPaths(rpi.Code).Path = strPCAcePath + "Ansi277\Stat1500\"
            End If

        Next

        ' Refreshes the panel, which shows the new paths only when an individual submitter is
        ' selected.
        UpdateReportControlsList()
    End Sub
#End Region 'DataGrid

#End Region

End Class
