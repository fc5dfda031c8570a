' Shows a modal preview of an EDI or plain-text report file and lets the user print it. ShowInApp
' makes a fresh form, fills in a default font, stores the options and calls ShowReport. ShowReport
' loads the text, parses it into a typed document chosen by FileType, then calls DrawFile.
' DrawFile builds the matching printer object and binds that object's begin, page and end
' callbacks to the preview control, and page counts flow back through PageCountUpdated. For
' remittance files, a claim picker is built in code, and its answer comes back through the shared
' m_claimSelectResult field.
Imports System.Drawing.Printing
Imports BradaRen.Controls

<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Public Class frmPreviewReport

    Private Const FONT_NAME As String = "Courier New"
    Private Const FONT_SIZE As Single = 7.5
    Private Const FONT_BOLD As Boolean = True
    ''' <summary>
    ''' Picker results: this value means cancelled, -1 means OK with no row selected, and any other
    ''' value is the hidden Index cell of the chosen row.
    ''' </summary>
    Private Const CLAIMSELECTRESULT_CANCEL As Integer = -2

    Public Enum FormMode
        View
        [Select]
    End Enum
    Private Enum INIT_TYPE
        Invalid
        InApp
        Standalone
    End Enum
    Private m_intPageToPrint As Integer = 0

    Private m_options As PreviewOptions
    Private m_closeMe As Boolean
    ''' <summary>
    ''' Holds the parsed document, typed as Object because its class depends on FileType; it stays
    ''' Nothing for unlisted types, and DrawFile then prints the raw text.
    ''' </summary>
    Private m_X12 As Object
    Private m_glossOnPage As Boolean
    Private m_blnProperlyInitialized As Boolean
    Private m_firstPageHeader As String
    Private m_restPageHeader As String
    Private m_claimDataSource As List(Of MX_FILE)
    ''' <summary>
    ''' Set by the picker buttons so that frmSelect_Closing does not overwrite the result they
    ''' stored.
    ''' </summary>
    Private m_selectFormCloseOk As Boolean
    ''' <summary>
    ''' Shared, so every instance of this form sees the last picker result.
    ''' </summary>
    Private Shared m_claimSelectResult As Integer

    ''' <summary>
    ''' The printer object for the current file; DrawFile replaces it, and Print hands the chosen
    ''' page to it.
    ''' </summary>
    Private pb As PrintBase


    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ShowSelectDialog()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub ShowReport()

        ' The Select button takes the Print button's position and starts hidden, so the picker
        ' opens only once the button is shown.
        Me.btnSelect.Left = Me.btnPrint.Left
        Me.btnSelect.Visible = False
        ' Comparing a Point to Nothing tests for (0,0), so an unset centre becomes the middle of
        ' the working area. For example, 1920x1040 gives (960,520), and an 800x600 form is then
        ' placed at (560,220).
        If m_options.CenterPoint = Nothing Then Me.m_options.CenterPoint = New Point(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width \ 2, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height \ 2)
        Me.Location = New Point(m_options.CenterPoint.X - (Me.Width \ 2), m_options.CenterPoint.Y - (Me.Height \ 2))

        ' In-memory FileData wins; the file is read only when FileData is empty and the path
        ' exists on disk.
        If m_options.FileData Is Nothing OrElse m_options.FileData.Length <= 0 Then
            If m_options.FileName IsNot Nothing AndAlso m_options.FileName.Length > 0 AndAlso IO.File.Exists(m_options.FileName) Then _
                m_options.FileData = IO.File.ReadAllText(m_options.FileName)
        End If
        ' This check is outside the Try, so a missing or empty file raises to the caller instead
        ' of showing the error box.
        If m_options.FileData Is Nothing OrElse m_options.FileData.Length <= 0 Then
            Throw New InvalidOperationException("File is not valid.")
        End If

        Try
            ' Parsing happens inside the Try, so a malformed file is logged and reported like a
            ' drawing error.
            Select Case m_options.FileType
                Case PreviewOptions.PRINT_FILE_TYPE.ERA
                    Me.m_X12 = New Remittance835(m_options.FileData)
                Case PreviewOptions.PRINT_FILE_TYPE.ca277
                    Me.m_X12 = New ClaimAcknowledgement277(m_options.FileData)
                Case PreviewOptions.PRINT_FILE_TYPE.ACK999
                    Me.m_X12 = New Acknowledgement999(m_options.FileData)
                Case PreviewOptions.PRINT_FILE_TYPE.MXC702
                    Me.m_X12 = New MXConnectResponseReport702(m_options.FileData)
                Case Else
                    Me.m_X12 = Nothing
            End Select



            ' DrawFile must run before ShowDialog, because the preview control needs the printer
            ' delegates before the window appears.
            Me.DrawFile()
            Me.ShowDialog()
        Catch ex As Exception
            AppUtil.WriteLog("ShowReportError - " & ex.ToString)
            MessageBox.Show("There was an error displaying this report.  " & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Please contact support about this error if this is a valid file.", "Error Loading report")
            Me.Close()
        End Try

    End Sub

    Private Sub frmSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmdSel As Button = CType(sender, Button)
        ' Walks from the button to its panel and then to the picker form, relying on the layout
        ' and control names set in ShowSelectDialog.
        Dim frmSelect As Form = CType(cmdSel.Parent, Panel).Parent
        Dim dgv As DataGridView = CType(CType(frmSelect.Controls("pnlList"), Panel).Controls("dgvClaims"), DataGridView)
        Dim selRow As DataGridViewRow = Nothing
        ' OK and Cancel share this handler, and the button caption tells them apart.
        If cmdSel.Text.CompareTo("Ok") = 0 Then
            'Let's get the selected row
            m_claimSelectResult = -1
            For Each selRow In dgv.Rows
                If (selRow.Selected = True) Then
                    ' Column 0 is the hidden Index column, and its value is converted to Integer
                    ' here.
                    m_claimSelectResult = selRow.Cells(0).Value
                    Exit For
                End If
            Next
        Else
            m_claimSelectResult = CLAIMSELECTRESULT_CANCEL
        End If
        m_selectFormCloseOk = True
        frmSelect.Close()
    End Sub

    Private Sub frmSelect_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Reached when the picker closes some other way than its buttons, such as the title-bar
        ' close box; that counts as a cancel.
        If m_selectFormCloseOk = False Then
            m_claimSelectResult = CLAIMSELECTRESULT_CANCEL
        End If

    End Sub
    ''' <summary>
    ''' Returns 0 when no remittance is loaded, or the picker result: -2 on cancel, -1 on OK with
    ''' nothing selected, otherwise the chosen claim's Index.
    ''' </summary>
    Private Function ShowSelectDialog() As Integer
        Dim frmSelect As New Form
        Dim cmdOk As New Button
        Dim cmdCancel As New Button
        Dim pnlList As New Panel
        Dim pnlButtons As New Panel
        Dim oneRow As Remittance835.ClaimEntry
        Dim dgvClaims As New DataGridView
        Dim intRowNo As Integer

        ' GetType must equal Remittance835 exactly, so a subclass is rejected as well.
        If (m_X12 Is Nothing OrElse Not m_X12.GetType Is GetType(Remittance835)) Then
            ShowSelectDialog = 0
            Exit Function
        End If


        frmSelect.Text = "Select a Claim..."
        cmdOk.Text = "Ok"
        cmdCancel.Text = "Cancel"
        pnlList.Name = "pnlList"
        pnlButtons.Name = "pnlButtons"
        dgvClaims.Name = "dgvClaims"
        frmSelect.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AddOwnedForm(frmSelect)
        frmSelect.StartPosition = FormStartPosition.CenterParent
        dgvClaims.Dock = DockStyle.Fill
        pnlList.Dock = DockStyle.Fill
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = cmdOk.Height
        ' Uses the panel's default width before docking. With 200-pixel panels and 75-pixel
        ' buttons, OK sits at 21 and Cancel at 104. Because neither button is anchored left or
        ' right, both keep that relative spot as the panel resizes.
        cmdOk.Left = pnlButtons.Width / 2 - cmdOk.Width - 4
        cmdCancel.Left = pnlButtons.Width / 2 + 4

        cmdOk.Top = 0
        cmdCancel.Top = 0
        cmdOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top

        AddHandler cmdOk.Click, AddressOf frmSelect_Click
        AddHandler cmdCancel.Click, AddressOf frmSelect_Click
        AddHandler frmSelect.FormClosing, AddressOf frmSelect_Closing
        oneRow = New Remittance835.ClaimEntry
        oneRow.SortRow = True
        oneRow.Balance = "Balance"
        oneRow.Date = "Date"
        oneRow.Index = "Index"
        oneRow.Number = "Number"
        oneRow.PlaceOfService = "Place Of Service"

        dgvClaims.ColumnCount = 5
        dgvClaims.Font = New Font(FONT_NAME, 8, FontStyle.Regular)
        ' Rows are preallocated from ClaimCount and filled by position, so GetClaimList must not
        ' yield more entries than ClaimCount.
        dgvClaims.RowCount = CType(Me.m_X12, Remittance835).ClaimCount
        intRowNo = 0
        For Each cl In CType(Me.m_X12, Remittance835).GetClaimList()
            ' Just Write a Line
            If cl Is Nothing Then
                Dim x As New Remittance835.ClaimEntry
                oneRow = x
            Else
                oneRow = CType(cl, Remittance835.ClaimEntry)
            End If

            dgvClaims.Rows(intRowNo).SetValues(
                               oneRow.Index,
                               oneRow.Number,
                               New Remittance835.CECurrency(oneRow.Balance),
                               New Remittance835.CEDate(oneRow.Date),
                               oneRow.PlaceOfService)
            intRowNo = intRowNo + 1

        Next
        dgvClaims.RowHeadersVisible = False
        dgvClaims.ReadOnly = True
        dgvClaims.Columns(0).HeaderText = "Index"
        dgvClaims.Columns(0).Visible = False
        dgvClaims.Columns(1).HeaderText = "Number"
        dgvClaims.Columns(1).Width = 55
        dgvClaims.Columns(2).HeaderText = "Balance"
        dgvClaims.Columns(2).Width = 90
        dgvClaims.Columns(3).HeaderText = "Date"
        dgvClaims.Columns(3).Width = 85
        dgvClaims.Columns(4).HeaderText = "PoS"
        dgvClaims.Columns(4).Width = 45

        dgvClaims.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvClaims.MultiSelect = False
        dgvClaims.AllowUserToAddRows = False
        dgvClaims.AllowUserToDeleteRows = False
        dgvClaims.AllowUserToResizeColumns = False
        dgvClaims.AllowUserToResizeRows = False

        pnlButtons.Controls.Add(cmdOk)
        pnlButtons.Controls.Add(cmdCancel)
        pnlList.Controls.Add(dgvClaims)

        frmSelect.Controls.Add(pnlList)
        frmSelect.Controls.Add(pnlButtons)
        ' The form width follows the grid's current width plus a small allowance for the dialog
        ' border.
        frmSelect.Width = dgvClaims.Width + 12
        frmSelect.MaximizeBox = False
        frmSelect.AcceptButton = cmdOk
        frmSelect.CancelButton = cmdCancel
        frmSelect.ShowDialog()
        ' Read after the modal dialog returns, by which time the click or closing handler has
        ' stored the result.
        ShowSelectDialog = m_claimSelectResult
        ' The grid font is taken before the form is disposed so it can be freed separately
        ' afterwards.
        Dim fntGrid As Font = dgvClaims.Font
        Me.RemoveOwnedForm(frmSelect)
        frmSelect.Dispose()
        fntGrid.Dispose()

    End Function

    Private Function PrintText(ByVal strText As String,
                               ByVal fntFont As System.Drawing.Font) As PrintPlain
        ' Nothing for a Boolean is False.
        Dim blnProcessAsX12 As Boolean = Nothing
        Dim strPrefix As String = ""

        ' A single-line file that starts with "1", then a run of spaces, then "~" is treated as
        ' "~"-separated records, which are split into CRLF lines and flagged as X12.
        If strText.StartsWith("1                                                                                                                                    ~") AndAlso Not strText.Contains(vbCrLf) Then
            strText = strText.Replace("~", vbCrLf)
            blnProcessAsX12 = True
        End If

        ' At most the first 15 characters are kept as a prefix, and then the first character is
        ' dropped whether the form feed or the "H99RAR0" test matched.
        If (strText.Substring(0, 1) = vbFormFeed) Or (strText.Substring(0, Math.Min(15, strText.Length)).Contains("H99RAR0")) Then
            ' Skip first character in file if formfeed
            strPrefix = strText.Substring(0, Math.Min(15, strText.Length))
            ' strText must be non-empty here, because Substring(0, 1) runs on every call.
            blnProcessAsX12 = True
            strText = strText.Substring(1)
        End If

        ' Lets format the text
        If m_options.FormattedEDI Then
            ' Line breaks are removed first because PrintFormatEDI splits only on the segment
            ' terminator and adds its own breaks.
            strText = strText.Replace(vbCrLf, "")
            strText = PrintFormatEDI(strText)
        End If

        Return New PrintPlain(strText, blnProcessAsX12, strPrefix, False)
    End Function


    ''' <summary>
    ''' Splits on the segment terminator and numbers each segment whose tag is 2 or 3 characters.
    ''' For example, "ST*835*0001" becomes "001:    ST*835*0001". Other pieces longer than one
    ''' character are indented, and the text gets a "Line #  Content" heading.
    ''' </summary>
    Private Function PrintFormatEDI(ByVal sText As String) As String
        Dim iLine As Integer = 1
        Dim sLines() As String
        Dim i As Integer
        Dim j As Integer
        Dim sSepChar As String = "~"
        Dim sElement As String = "*"

        If sText.StartsWith("ISA") Then
            ' The ISA segment has a fixed length in X12, so its 4th character is the element
            ' separator and character 106 is the segment terminator; other text keeps the "~" and
            ' "*" defaults.
            sSepChar = sText.Substring(105, 1)
            sElement = sText.Substring(3, 1)
        End If

        sLines = Split(sText, sSepChar)

        For i = 0 To sLines.Length - 1
            j = sLines(i).IndexOf(sElement)
            If (j = 2 Or j = 3) AndAlso sLines(i).Length >= 4 Then
                sLines(i) = Format(iLine, "000") & ":    " & sLines(i)
                iLine = iLine + 1
            Else
                If sLines(i).Length > 1 Then sLines(i) = "       " & sLines(i)
            End If
        Next

        ' Each segment keeps its terminator and ends with CRLF.
        sText = Join(sLines, sSepChar & vbCrLf)

        sText = "Line #  Content" & vbCrLf & sText

        Return sText
    End Function

    Private Sub DrawFile()
        ' Each branch hooks PageCountUpdated through the concrete printer class.
        Select Case m_options.FileType
            Case PreviewOptions.PRINT_FILE_TYPE.ERA
                Me.pb = New Print835(CType(Me.m_X12, Remittance835), m_options.ClaimIndex, m_options.Font, False)
                AddHandler CType(Me.pb, Print835).PageCountUpdated, AddressOf pp_OnPageCountUpdated
            Case PreviewOptions.PRINT_FILE_TYPE.ca277
                Me.pb = New Print277(CType(Me.m_X12, ClaimAcknowledgement277), False)
                AddHandler CType(Me.pb, Print277).PageCountUpdated, AddressOf pp_OnPageCountUpdated
            Case PreviewOptions.PRINT_FILE_TYPE.ACK999
                Me.pb = New Print999(CType(Me.m_X12, Acknowledgement999), True)
                AddHandler CType(Me.pb, Print999).PageCountUpdated, AddressOf pp_OnPageCountUpdated
            Case PreviewOptions.PRINT_FILE_TYPE.MXC702
                Me.pb = New Print702(CType(Me.m_X12, MXConnectResponseReport702), True)
                AddHandler CType(Me.pb, Print702).PageCountUpdated, AddressOf pp_OnPageCountUpdated
            Case Else
                Me.pb = PrintText(m_options.FileData, m_options.Font)
                AddHandler CType(Me.pb, PrintPlain).PageCountUpdated, AddressOf pp_OnPageCountUpdated
        End Select

        Me.PrintPreview1.Printer.DefaultPageSettings.Margins.Bottom = 50
        Me.PrintPreview1.Printer.DefaultPageSettings.Margins.Top = 50
        Me.PrintPreview1.Printer.DefaultPageSettings.Margins.Left = 50
        Me.PrintPreview1.Printer.DefaultPageSettings.Margins.Right = 50

        ' The delegates are bound to the pb created above, so they always match the file being
        ' shown.
        Me.PrintPreview1.BeginPrintDelegate = AddressOf Me.pb.OnBeginPrint
        Me.PrintPreview1.PrintPageDelegate = AddressOf Me.pb.OnPrintPage
        Me.PrintPreview1.EndPrintDelegate = AddressOf Me.pb.OnEndPrint
        Me.PrintPreview1.PrintPreview()

    End Sub

    ''' <summary>
    ''' Called by the printer object when it knows the page total, so the preview control can show
    ''' that many pages.
    ''' </summary>
    Private Sub pp_OnPageCountUpdated(intPageCount As Integer)
        Me.PrintPreview1.PageCount = intPageCount
    End Sub

    ''' <summary>
    ''' Fills in a default 7.5-point bold Courier New font on the caller's Options when none is
    ''' given. The viewer is disposed only after the modal ShowDialog inside ShowReport returns.
    ''' </summary>
    Public Sub ShowInApp(Options As PreviewOptions)
        If Options.Font Is Nothing Then Options.Font = New Font(FONT_NAME, FONT_SIZE, If(FONT_BOLD, FontStyle.Bold, FontStyle.Regular))
        Using oneViewer = New frmPreviewReport
            oneViewer.m_options = Options
            oneViewer.ShowReport()
        End Using

    End Sub
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        ' Passes the page currently shown in the preview to the printer object before printing.
        Me.pb.PageToPrint = Me.PrintPreview1.CurrentPreviewPage
        Me.PrintPreview1.Print()
    End Sub


End Class
