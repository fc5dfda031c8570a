' Lays out a printable report of an Acknowledgement999 through PrintDocument events. In print-all
' mode it draws one page per PrintPage call; when a single page is targeted, it lays out the
' earlier pages without drawing them. Text blocks are built as strings by PrintHeader,
' PrintSTHeader, PrintResponseHeader and PrintResponseDetails, then measured and drawn in a
' fixed-width font, so labels padded to 60 characters line their values up in one column. A cursor
' of transaction set, response and error detail indices lives in fields, so each page resumes
' where the previous one stopped; ResetPrint, run from BeginPrint, puts it back at the start.
' FormatFixedText wraps long descriptions, and PrintGlossary draws code lists from dictionaries
' that PopulateCodeLists fills by looking codes up in ClaimAcknowledgement277's code sets.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Drawing.Printing

''' <summary>
''' Shares m_intPageToPrint, m_intTotalPages, m_intCurrentPage, PD and PrintFooter with PrintBase.
''' An m_intPageToPrint of -1 means every page is drawn; a value of zero or more means pages are
''' laid out silently up to that number and only that page is drawn.
''' </summary>
Public Class Print999
    Inherits PrintBase

    ''' <summary>
    ''' The acknowledgement being printed, indexed by transaction set; each set holds Responses and
    ''' each response holds ResponseErrors, which the cursor fields below walk through.
    ''' </summary>
    Protected m_x12_999 As Acknowledgement999
    ''' <summary>
    ''' Index of the next error detail within the current response; it goes back to 0 whenever the
    ''' response or the transaction set advances.
    ''' </summary>
    Protected m_intCurrentResponseDetail As Integer
    ''' <summary>
    ''' Index of the next response within the current transaction set.
    ''' </summary>
    Protected m_intCurrentResponse As Integer
    ''' <summary>
    ''' Page number within the current transaction set, counted from 1. A value of 0 means the set's
    ''' first page has not started yet, and only that first page gets the interchange and set
    ''' headers.
    ''' </summary>
    Protected m_intSTPage As Integer
    Protected m_intRespPage As Integer
    ''' <summary>
    ''' Index of the transaction set being printed; once it reaches TransactionCount the report
    ''' ends.
    ''' </summary>
    Protected m_intCurrentST As Integer
    Protected m_blnPrintGlossary As Boolean
    ''' <summary>
    ''' Glossary lists keyed by code with their description text; PrepareGlossary replaces them and
    ''' PrintGlossary draws one section for each list that is not empty.
    ''' </summary>
    Protected dcCat As Dictionary(Of String, String)
    Protected dcCode As Dictionary(Of String, String)
    Protected dcEnt As Dictionary(Of String, String)
    ''' <summary>
    ''' Raised after every page in print-all mode, carrying the running total of pages laid out so
    ''' far.
    ''' </summary>
    Public Event PageCountUpdated(ByVal intTotalPages As Integer)

    ''' <summary>
    ''' When blnUserInternalPrintDocument is true, the base class's PD drives printing through the
    ''' three handlers wired here; otherwise nothing in this class connects them, and the Friend
    ''' handlers are left for whoever owns the document to call.
    ''' </summary>
    Public Sub New(ByVal x12_999 As Acknowledgement999, ByVal blnUserInternalPrintDocument As Boolean)

        MyBase.New(blnUserInternalPrintDocument)

        m_x12_999 = x12_999

        If m_blnUseInternalPrintDocument Then
            AddHandler PD.BeginPrint, AddressOf OnBeginPrint
            AddHandler PD.PrintPage, AddressOf OnPrintPage
            AddHandler PD.EndPrint, AddressOf OnEndPrint
        End If
    End Sub

    ''' <summary>
    ''' Draws a "CODE EXPLANATIONS" page: a centred title, then up to three sections (category,
    ''' status and entity codes), each with a ruled heading and one line per dictionary entry in the
    ''' dictionary's enumeration order. Each line is the key padded to 27 characters followed by its
    ''' description wrapped to 73 characters, with continuation lines indented 27 spaces so they sit
    ''' under the Description column. Drawing uses the same page gate as the rest of the report, so
    ''' y still advances when the page is only being counted.
    ''' </summary>
    Private Sub PrintGlossary(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim y As Integer
        Dim strText As String
        Dim fntPrint As Font
        Dim sfSize As SizeF
        Dim kvp As KeyValuePair(Of String, String)

        ' Rebuilds the three dictionaries first, so each glossary page is drawn from freshly
        ' created lists.
        Call PrepareGlossary()

        y = ev.MarginBounds.Y
        strText = "CODE EXPLANATIONS"
        fntPrint = New Font("COURIER NEW", 11, FontStyle.Bold)
        sfSize = ev.Graphics.MeasureString(strText, fntPrint)
        ' only display page header when actually printing this page
        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ((ev.MarginBounds.Width - sfSize.Width) / 2) + ev.MarginBounds.X, y)
        y = CInt(y + sfSize.Height) + 2
        fntPrint = New Font("COURIER NEW", 8, FontStyle.Bold)

        ' A section and its heading are skipped entirely when its dictionary is empty, so no empty
        ' table is drawn.
        If dcCat.Count > 0 Then

            y += 2

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            ' "Category Status Codes" plus its padding comes to 27 characters, matching
            ' kvp.Key.PadRight(27), so codes and descriptions line up in the fixed-width font.
            strText = "Category Status Codes      Description"
            sfSize = ev.Graphics.MeasureString(strText, fntPrint)
            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
            y = CInt(y + sfSize.Height) + 2

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            For Each kvp In dcCat

                ' FormatFixedText with 100 and 27 gives at most 73 characters per line and indents
                ' wrapped lines by 27 spaces. A key longer than 27 characters is not cut and
                ' pushes its description to the right.
                strText = kvp.Key.PadRight(27) + FormatFixedText(kvp.Value, 100, 27)
                sfSize = ev.Graphics.MeasureString(strText, fntPrint)
                ' only display page header when actually printing this page
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
                y = CInt(y + sfSize.Height) + 2

            Next


        End If

        ' Same layout as the category section, except its opening rule is drawn at the current y
        ' without the extra 2-unit gap.
        If dcCode.Count > 0 Then

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            strText = "Status Codes               Description"
            sfSize = ev.Graphics.MeasureString(strText, fntPrint)
            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
            y = CInt(y + sfSize.Height) + 2

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            For Each kvp In dcCode

                strText = kvp.Key.PadRight(27) + FormatFixedText(kvp.Value, 100, 27)
                sfSize = ev.Graphics.MeasureString(strText, fntPrint)
                ' only display page header when actually printing this page
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
                y = CInt(y + sfSize.Height) + 2

            Next


        End If
        If dcEnt.Count > 0 Then

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            strText = "Entity Codes               Description"
            sfSize = ev.Graphics.MeasureString(strText, fntPrint)
            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
            y = CInt(y + sfSize.Height) + 2

            ' only display page header when actually printing this page
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawLine(Pens.Black, ev.MarginBounds.X, y, ev.MarginBounds.Width + ev.MarginBounds.X, y)

            y += 4

            For Each kvp In dcEnt

                strText = kvp.Key.PadRight(27) + FormatFixedText(kvp.Value, 100, 27)
                sfSize = ev.Graphics.MeasureString(strText, fntPrint)
                ' only display page header when actually printing this page
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then ev.Graphics.DrawString(strText, fntPrint, Brushes.Black, ev.MarginBounds.X, y)
                y = CInt(y + sfSize.Height) + 2

            Next


        End If

    End Sub

    ''' <summary>
    ''' Wraps strData into lines of at most intMaxLengthPerLine - intIndentLines characters,
    ''' breaking at the last space at or before that index. Each later line starts with vbNewLine
    ''' padded out, which gives CR LF followed by intIndentLines spaces. Example with 100 and 27:
    ''' the limit is 73, so a 90-character text whose only space sits at index 60 yields its first
    ''' 60 characters, then a newline, 27 spaces and the trimmed remaining 29 characters. Empty
    ''' input returns an empty string.
    ''' </summary>
    Private Function FormatFixedText(ByVal strData As String, ByVal intMaxLengthPerLine As Integer, Optional ByVal intIndentLines As Integer = 5) As String
        Dim strNewData As String
        Dim c As Integer

        strNewData = ""

        Do
            ' The rest fits on one line, so it is appended and strData is emptied, which ends the
            ' loop.
            If strData.Length <= (intMaxLengthPerLine - intIndentLines) Then
                If strNewData <> "" Then
                    strNewData = strNewData + vbNewLine.PadRight(intIndentLines + 2)
                End If
                strNewData = strNewData + strData
                strData = ""
            Else

                ' Scans from the cut index down to 1, so index 0 is never tried. Because the text
                ' is longer than the cut index, Substring(c, 1) stays in range. The space found at
                ' c goes with the remainder, and Trim then removes it.
                For c = (intMaxLengthPerLine - intIndentLines) To 1 Step -1
                    If strData.Substring(c, 1) = " " Then
                        If strNewData <> "" Then
                            strNewData = strNewData + vbNewLine.PadRight(intIndentLines + 2)
                        End If
                        strNewData = strNewData + strData.Substring(0, c)
                        strData = Trim(strData.Substring(c))
                        Exit For
                    End If
                Next

                ' shouldn't get here, but just in case, cut the string in the middle of a word
                If c = 0 Then
                    If strNewData <> "" Then
                        strNewData = strNewData + vbNewLine.PadRight(intIndentLines + 2)
                    End If
                    strNewData = strNewData + strData.Substring(0, intMaxLengthPerLine - intIndentLines - 1) + "-"
                    strData = Trim(strData.Substring(intMaxLengthPerLine - intIndentLines - 1))
                End If

            End If
        Loop While strData <> ""

        Return strNewData
    End Function

    ''' <summary>
    ''' Replaces the three glossary dictionaries with new empty ones, so nothing collected on an
    ''' earlier call carries over.
    ''' </summary>
    Private Sub PrepareGlossary()
        Dim intQty As Integer
        Dim intId As Integer

        dcCat = New Dictionary(Of String, String)
        dcCode = New Dictionary(Of String, String)
        dcEnt = New Dictionary(Of String, String)

        intQty = m_x12_999.TransactionCount - 1
        For intId = 0 To intQty


        Next

    End Sub

    ''' <summary>
    ''' Splits a colon-separated code string and adds its first, second and third parts to the
    ''' category, status and entity dictionaries passed in, which shadow the fields of the same
    ''' names. Each code is added only when it is found in the matching ClaimAcknowledgement277 code
    ''' set and is not already present, so it appears once with its description. For example, "A:B"
    ''' touches at most the category and status lists, and an empty string adds nothing.
    ''' </summary>
    Private Sub PopulateCodeLists(ByVal strCurCode As String, ByVal dcCat As Dictionary(Of String, String), ByVal dcCode As Dictionary(Of String, String), ByVal dcEnt As Dictionary(Of String, String))
        Dim strCodes As String()

        If strCurCode <> "" Then
            strCodes = Split(strCurCode, ":")
            ' The ContainsKey check before Add is needed because Dictionary.Add throws on a
            ' duplicate key.
            If Not dcCat.ContainsKey(strCodes(0)) AndAlso ClaimAcknowledgement277.m_CodeSet507_StatusCategoryCode.ContainsKey(strCodes(0)) Then
                dcCat.Add(strCodes(0), ClaimAcknowledgement277.m_CodeSet507_StatusCategoryCode(strCodes(0)))
            End If
            If strCodes.Length > 1 AndAlso Not dcCode.ContainsKey(strCodes(1)) AndAlso ClaimAcknowledgement277.m_CodeSet508_StatusCode.ContainsKey(strCodes(1)) Then
                dcCode.Add(strCodes(1), ClaimAcknowledgement277.m_CodeSet508_StatusCode(strCodes(1)))
            End If
            If strCodes.Length > 2 AndAlso Not dcEnt.ContainsKey(strCodes(2)) AndAlso ClaimAcknowledgement277.m_CodeSetXXX_EntityCode.ContainsKey(strCodes(2)) Then
                dcEnt.Add(strCodes(2), ClaimAcknowledgement277.m_CodeSetXXX_EntityCode(strCodes(2)))
            End If
        End If

    End Sub

    ''' <summary>
    ''' True while the transaction set cursor is still inside the acknowledgement; OnPrintPage
    ''' checks it after each page to decide whether another page follows.
    ''' </summary>
    Private Function HasMoreTransactionSets() As Boolean
        Return m_intCurrentST < m_x12_999.TransactionCount
    End Function

    ''' <summary>
    ''' Indexes the acknowledgement with m_intCurrentST, so that cursor must be in range when this
    ''' is called.
    ''' </summary>
    Private Function HasMoreResponses() As Boolean
        Return m_intCurrentResponse < m_x12_999(m_intCurrentST).Responses.Count
    End Function

    ''' <summary>
    ''' Counts the ResponseErrors of the current response, so both m_intCurrentST and
    ''' m_intCurrentResponse must be in range.
    ''' </summary>
    Private Function HasMoreResponseDetails() As Boolean
        Return m_intCurrentResponseDetail < m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).ResponseErrors.Count
    End Function


    ''' <summary>
    ''' Builds the interchange-level lines: the creation date as MM/dd/yyyy HH:mm:ss in 24-hour
    ''' time, then the sender and receiver codes. Each label is padded to 60 characters, so every
    ''' value starts after column 60.
    ''' </summary>
    Private Function PrintHeader() As String
        Dim sb As New StringBuilder

        sb.AppendLine(String.Format("{0}{1}", "Acknowledgement Created:".PadRight(60), m_x12_999.CreationDate.ToString("MM/dd/yyyy HH:mm:ss")))
        sb.AppendLine(String.Format("{0}{1}", "Sender Code/Submitter:".PadRight(60), m_x12_999.SenderCode))
        sb.AppendLine(String.Format("{0}{1}", "Receiver Code:".PadRight(60), m_x12_999.ReceiverCode))

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the block for the current transaction set. On the set's first page it adds the
    ''' acknowledgement code with its text and the included, received and accepted counts; on any
    ''' later page it adds "(continued: n)" with the page number within the set instead.
    ''' </summary>
    Private Function PrintSTHeader() As String
        Dim sb As New StringBuilder

        sb.AppendLine(String.Format("{0}{1}", "Transaction Set Control Number:".PadRight(60), m_x12_999(m_intCurrentST).ControlNumber))
        sb.AppendLine(String.Format("{0}{1}", "Group Control Number (GS06):".PadRight(60), m_x12_999(m_intCurrentST).GroupControlNumber))

        sb.AppendLine("")

        If m_intSTPage = 1 Then
            sb.AppendLine(String.Format("{0}", "Functional Group Acknowledgement Status:"))
            sb.AppendLine(String.Format("{0} {1} ({2})", "                 Code (AK901):".PadRight(60), m_x12_999(m_intCurrentST).AcknowledgementCode, m_x12_999(m_intCurrentST).AcknowledgementCodeText))
            sb.AppendLine(String.Format("{0} {1}", "    Transaction Sets Included:".PadRight(60), m_x12_999(m_intCurrentST).TransactionSetsIncluded))
            sb.AppendLine(String.Format("{0} {1}", "    Transaction Sets Received:".PadRight(60), m_x12_999(m_intCurrentST).TransactionSetsReceived))
            sb.AppendLine(String.Format("{0} {1}", "    Transaction Sets Accepted:".PadRight(60), m_x12_999(m_intCurrentST).TransactionSetsAccepted))

            If m_x12_999(m_intCurrentST).ErrorCode <> "" Then
                ' Printed only when ErrorCode is not empty, but it shows ErrorCodeText, wrapped at
                ' 88 characters per line (120 - 32) with continuation lines indented 32 spaces.
                sb.AppendLine(String.Format("{0} {1}", "  Functional Group Error Code:".PadRight(60), FormatFixedText(m_x12_999(m_intCurrentST).ErrorCodeText, 120, 32)))
            End If

        Else
            sb.AppendLine(String.Format("(continued: {0})", m_intSTPage))
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the header for the current response: the originating set ID and control number, its
    ''' acknowledgement code and text, one wrapped line for each non-empty error code, and a closing
    ''' blank line. OnPrintPage prepends it to the first error detail, so the two are placed on a
    ''' page together.
    ''' </summary>
    Private Function PrintResponseHeader() As String
        Dim sb As New StringBuilder
        Dim intQty As Integer
        Dim intId As Integer

        sb.AppendLine(String.Format("{0}{1}", "             Originating Transaction Set ID (ST01):".PadRight(60), m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).TransactionSetID))
        sb.AppendLine(String.Format("{0}{1}", "Originating Transaction Set Control Number  (ST02):".PadRight(60), m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).TransactionSetControlNumber))

        sb.AppendLine("")

        sb.AppendLine(String.Format("{0}", "Transaction Set Acknowledgement Status:"))
        sb.AppendLine(String.Format("{0} {1} ({2})", "                  Acknowledgement Code:".PadRight(60), m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).AcknowledgementCode, m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).AcknowledgementCodeText))

        ' An ErrorCount of 0 makes the range 0 To -1, so the loop body never runs.
        intQty = m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).ErrorCount - 1
        For intId = 0 To intQty
            If m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).ErrorCode(intId) <> "" Then
                sb.AppendLine(String.Format("{0} {1}", "            Transaction Set Error Code:".PadRight(60), FormatFixedText(m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).ErrorCodeText(intId), 120, 32)))
            End If
        Next

        sb.AppendLine("")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the text for the error detail selected by m_intCurrentResponseDetail: its 1-based
    ''' number, segment error, segment and position, loop, related segments, business unit and data
    ''' element notes, followed by a blank line. Each optional part is skipped when its code is
    ''' empty or its count is zero.
    ''' </summary>
    Private Function PrintResponseDetails() As String
        Dim sb As New StringBuilder
        Dim e999 As ResponseErrors999
        Dim intQty As Integer
        Dim intId As Integer

        e999 = m_x12_999(m_intCurrentST).Responses(m_intCurrentResponse).ResponseErrors(m_intCurrentResponseDetail)

        ' The number is shown 1-based and right-aligned in 3 characters, so detail index 0 prints
        ' as "  1".
        sb.AppendLine(String.Format("{0} {1}", "             Error Details:".PadRight(60), (m_intCurrentResponseDetail + 1).ToString.PadLeft(3)))

        If e999.SegmentErrorCode <> "" Then
            sb.AppendLine(String.Format("{0} {1}", "                   Error Code & Text:".PadRight(60), FormatFixedText(e999.SegmentErrorText + "(" + e999.SegmentErrorCode + ")", 120, 37)))
        End If

        sb.AppendLine(String.Format("{0} {1}", "            Segment Causing An Error:".PadRight(60), e999.SegmentCode))

        ' The position is padded to 4 characters, so 7 becomes "   7".
        sb.AppendLine(String.Format("{0} {1}", " Segment Position in Transaction Set: Line #".PadRight(60), e999.SegmentPosition.ToString.PadLeft(4)))

        If e999.SegmentLoop <> "" Then
            sb.AppendLine(String.Format("{0} {1}", "             Loop Containing Segment:".PadRight(60), e999.SegmentLoop))
        End If

        If e999.SituationalSegmentCount > 0 Then
            sb.AppendLine("              Additional Related Segments:")
        End If
        intQty = e999.SituationalSegmentCount - 1
        For intId = 0 To intQty
            sb.AppendLine(String.Format("{0} {1}", "                                           Segment:".PadRight(60), e999.SituationalSegmentCode(intId)))
            sb.AppendLine(String.Format("{0} {1}", "               Segment Position in Transaction Set: Line #".PadRight(60), e999.SituationalSegmentPosition(intId).ToString.PadLeft(4)))
            If e999.SituationalSegmentLoop(intId) <> "" Then
                sb.AppendLine(String.Format("{0} {1}", "                  Loop Containing Segment:".PadRight(60), e999.SituationalSegmentLoop(intId)))
            End If
            If e999.SituationalSegmentElementPosition(intId) > 0 Then
                ' An element reference reads as the segment code, a two-digit position,
                ' ":composite" when that value is above 0 and "-repeat" when that value is above
                ' 0. For example, code AB with position 5, composite 2 and repeat 0 gives "AB
                ' 05:2". IIf evaluates both branches, which is harmless here because each branch
                ' is a plain concatenation.
                sb.AppendLine(String.Format("{0} {1} {2}{3}{4}", "               Data Element Position In Segment:".PadRight(60), e999.SituationalSegmentCode(intId), Format(e999.SituationalSegmentElementPosition(intId), "00"), IIf(e999.SituationalSegmentElementCompositePosition(intId) > 0, ":" & e999.SituationalSegmentElementCompositePosition(intId), ""), IIf(e999.SituationalSegmentElementRepeatingPosition(intId) > 0, "-" & e999.SituationalSegmentElementRepeatingPosition(intId), "")))
            End If
        Next

        If e999.BusinessUnitIdentifierName <> "" Then
            sb.AppendLine(String.Format("{0} {1} - {2}", "     Business Unit (ID - Value):".PadRight(60), e999.BusinessUnitIdentifierName, e999.BusinessUnitIdentifierValue))
        End If

        If e999.DataElementNotes.Count > 0 Then
            sb.AppendLine("")
            sb.AppendLine("                       Data Element Notes:")
        End If
        intQty = e999.DataElementNotes.Count - 1
        For intId = 0 To intQty
            ' Each note is labelled with the error detail's own SegmentCode, in the same
            ' position:composite-repeat form.
            sb.AppendLine(String.Format("{0} {1} {2}{3}{4}", "                               Data Element:".PadRight(60), e999.SegmentCode, Format(e999.DataElementNotes(intId).ElementPosition, "00"), IIf(e999.DataElementNotes(intId).ElementCompositePosition > 0, ":" & e999.DataElementNotes(intId).ElementCompositePosition, ""), IIf(e999.DataElementNotes(intId).ElementRepeatingPosition > 0, "-" & e999.DataElementNotes(intId).ElementRepeatingPosition, "")))
            sb.AppendLine(String.Format("{0} {1}", "                           Element Contents:".PadRight(60), e999.DataElementNotes(intId).DataContents))
            If e999.DataElementNotes(intId).ErrorCode <> "" Then
                sb.AppendLine(String.Format("{0} {1}", "                          Error Code & Text:".PadRight(60), FormatFixedText(e999.DataElementNotes(intId).ErrorCodeText + "(" + e999.DataElementNotes(intId).ErrorCode + ")", 120, 37)))
            End If
            If e999.DataElementNotes(intId).SituationalSegmentCount > 0 Then
                sb.AppendLine("           Additional Element Related Segments:")
            End If
            ' Each note's related segments repeat the layout of the detail-level related segments,
            ' indented further.
            For x As Integer = 0 To e999.DataElementNotes(intId).SituationalSegmentCount - 1
                sb.AppendLine(String.Format("{0} {1}", "                                                Segment:".PadRight(60), e999.DataElementNotes(intId).SituationalSegmentCode(x)))
                sb.AppendLine(String.Format("{0} {1}", "                    Segment Position in Transaction Set: Line #".PadRight(60), e999.DataElementNotes(intId).SituationalSegmentPosition(x).ToString.PadLeft(4)))
                If e999.DataElementNotes(intId).SituationalSegmentLoop(x) <> "" Then
                    sb.AppendLine(String.Format("{0} {1}", "                       Loop Containing Segment:".PadRight(60), e999.DataElementNotes(intId).SituationalSegmentLoop(x)))
                End If
                If e999.DataElementNotes(intId).SituationalSegmentElementPosition(x) > 0 Then
                    sb.AppendLine(String.Format("{0} {1} {2}{3}{4}", "                    Data Element Position In Segment:".PadRight(60), e999.DataElementNotes(intId).SituationalSegmentCode(x), Format(e999.DataElementNotes(intId).SituationalSegmentElementPosition(x), "00"), IIf(e999.DataElementNotes(intId).SituationalSegmentElementCompositePosition(x) > 0, ":" & e999.DataElementNotes(intId).SituationalSegmentElementCompositePosition(x), ""), IIf(e999.DataElementNotes(intId).SituationalSegmentElementRepeatingPosition(x) > 0, "-" & e999.DataElementNotes(intId).SituationalSegmentElementRepeatingPosition(x), "")))
                End If
            Next
        Next

        sb.AppendLine("")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Lays out one page per pass of the outer loop. With m_intPageToPrint at -1, it draws the
    ''' page, raises PageCountUpdated and returns with HasMorePages set when more remains. With a
    ''' target page, it keeps looping inside this one call, measuring pages without drawing them
    ''' until m_intTotalPages reaches the target, then draws only that page and ends the job. Each
    ''' page holds the report title on the first page only, the headers on a set's first page, then
    ''' responses and their details until the page fills or the set ends.
    ''' </summary>
    Friend Overrides Sub OnPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim sngY As Integer
        Dim strText As String
        Dim fntPrint As Font
        Dim sfSize As SizeF
        ' intMargin1 marks that a block did not fit and the page must end. blnSkipSTData marks
        ' that a detail of the current response has been drawn; being a local, it starts False on
        ' each call.
        Dim intMargin1 As Boolean
        Dim blnHasMoreData As Boolean
        Dim blnSkipSTData As Boolean

        Try
            Do

                blnHasMoreData = False
                intMargin1 = False

                ' The overall count and the within-set count both rise before layout, so the
                ' drawing gate compares the target with this page's own number.
                m_intTotalPages += 1
                m_intCurrentPage += 1
                m_intSTPage += 1

                sngY = e.MarginBounds.Y

                If m_intCurrentPage = 1 Then
                    strText = "ANSI-999 ACKNOWLEDGEMENT REPORT"
                    fntPrint = New Font("COURIER NEW", 11, FontStyle.Bold)
                    sfSize = e.Graphics.MeasureString(strText, fntPrint)
                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, fntPrint, Brushes.Black, ((e.MarginBounds.Width - sfSize.Width) / 2) + e.MarginBounds.X, sngY)
                    sngY = CInt(sngY + sfSize.Height) + 2

                End If

                fntPrint = New Font("COURIER NEW", 8, FontStyle.Bold)

                ' Only a set's first page carries the interchange and set headers; later pages of
                ' the set go straight to the response where layout stopped.
                If m_intSTPage = 1 Then

                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, sngY, e.MarginBounds.Width + e.MarginBounds.X, sngY)

                    sngY += 4

                    strText = PrintHeader()
                    sfSize = e.Graphics.MeasureString(strText, fntPrint)
                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, fntPrint, Brushes.Black, e.MarginBounds.X, sngY)
                    sngY = CInt(sngY + sfSize.Height) + 2

                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, sngY, e.MarginBounds.Width + e.MarginBounds.X, sngY)

                    sngY += 4

                    strText = PrintSTHeader()
                    sfSize = e.Graphics.MeasureString(strText, fntPrint)
                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, fntPrint, Brushes.Black, e.MarginBounds.X, sngY)
                    sngY = CInt(sngY + sfSize.Height) + 2

                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, sngY, e.MarginBounds.Width + e.MarginBounds.X, sngY)

                    sngY += 4

                    ' only display page header when actually printing this page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, sngY, e.MarginBounds.Width + e.MarginBounds.X, sngY)

                    sngY += 4

                End If

                Do

                    strText = ""

                    If HasMoreResponses() Then


                        ' The header is built for a response starting at its first detail. When
                        ' layout resumes at a later detail, the header is dropped at the next
                        ' step, so it is printed only once, together with the first detail.
                        If m_intCurrentResponseDetail = 0 Or blnSkipSTData = False Then
                            strText = PrintResponseHeader()
                        End If

                        Do

                            If HasMoreResponseDetails() Then


                                ' Only the first detail carries the header with it; every later
                                ' detail starts from an empty block.
                                If m_intCurrentResponseDetail <> 0 Then
                                    strText = ""
                                End If

                                strText = strText + PrintResponseDetails()

                                ' Determine if there is room for this text
                                sfSize = e.Graphics.MeasureString(strText, fntPrint)
                                ' The bottom of the text must end strictly above the bottom
                                ' margin. Otherwise the whole block moves to the next page; it
                                ' is never split. A block taller than the page is drawn at the
                                ' top of a page of its own, as no page would hold it.
                                If (sfSize.Height + sngY) < (e.MarginBounds.Height + e.MarginBounds.Y) OrElse sngY = e.MarginBounds.Y Then

                                    ' only display page header when actually printing this page
                                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, fntPrint, Brushes.Black, e.MarginBounds.X, sngY)
                                    sngY = CInt(sngY + sfSize.Height) + 2

                                    ' Records that this response has drawn a detail, so when its
                                    ' details run out the loop ends without drawing the header
                                    ' again on its own.
                                    blnSkipSTData = True

                                    ' The cursor advances only after drawing; a block that does
                                    ' not fit leaves the cursor pointing at it for the next page.
                                    m_intCurrentResponseDetail += 1
                                Else
                                    ' no room for this text
                                    ' skip rest of processing and force a new page
                                    intMargin1 = True
                                    blnHasMoreData = True

                                    Exit Do
                                End If
                            Else
                                ' The details are exhausted. If any were drawn, the response is
                                ' finished; otherwise the header built above is placed by itself.
                                If blnSkipSTData Then
                                    Exit Do
                                End If

                                ' Determine if there is room for this text
                                sfSize = e.Graphics.MeasureString(strText, fntPrint)
                                ' Same fit test as for details, but with no top-of-page allowance:
                                ' the header-only block must fit below sngY or it moves to the
                                ' next page.
                                If (sfSize.Height + sngY) < (e.MarginBounds.Height + e.MarginBounds.Y) Then
                                    ' only display page header when actually printing this page
                                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, fntPrint, Brushes.Black, e.MarginBounds.X, sngY)
                                    sngY = CInt(sngY + sfSize.Height) + 2
                                Else
                                    ' no room: the header moves to the next page
                                    intMargin1 = True
                                    blnHasMoreData = True
                                End If

                                Exit Do

                            End If

                            ' only display page header when actually printing this page
                            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X + 100, sngY, e.MarginBounds.Width + e.MarginBounds.X - 200, sngY)
                            sngY = sngY + 2
                        Loop

                        ' A detail, or a response header without details, did not fit. The
                        ' response and detail counters stay put, so the next page resumes there.
                        If intMargin1 Then
                            Exit Do
                        End If

                        m_intCurrentResponse += 1
                        m_intCurrentResponseDetail = 0

                    Else

                        ' The set is finished, so the cursor moves to the next set and the
                        ' within-set counters are reset. Exiting here ends the page, so each
                        ' transaction set starts on a new page whose m_intSTPage becomes 1.
                        m_intCurrentST += 1
                        m_intSTPage = 0
                        m_intCurrentResponse = 0
                        m_intCurrentResponseDetail = 0

                        Exit Do
                    End If

                    ' Cleared so the next response builds its header and can take the header-only
                    ' path.
                    blnSkipSTData = False

                Loop

                ' Decides whether another page follows. When printing everything, or while the
                ' target page is still ahead, this depends on whether a transaction set remains,
                ' which is also true while the current set is unfinished after a block failed to
                ' fit. Once the target page has been laid out, nothing more follows.
                If m_intPageToPrint < 0 OrElse m_intPageToPrint > m_intTotalPages Then
                    If HasMoreTransactionSets() Then
                        blnHasMoreData = True
                    Else
                        blnHasMoreData = False
                    End If
                Else
                    blnHasMoreData = False
                End If

                ' The footer is drawn for every laid-out page, including pages that are only being
                ' counted.
                PrintFooter(sender, e)

                If m_intPageToPrint = -1 Then
                    RaiseEvent PageCountUpdated(m_intTotalPages)
                End If

                ' In print-all mode each page is its own PrintPage event; returning here lets the
                ' print system call back for the next page.
                If blnHasMoreData AndAlso m_intPageToPrint = -1 Then
                    e.HasMorePages = True
                    Exit Sub
                End If

            Loop While blnHasMoreData AndAlso (m_intPageToPrint > -1 AndAlso m_intPageToPrint > m_intTotalPages)

            ' Reached only in target mode or when nothing is left, so the document ends after this
            ' page.
            e.HasMorePages = False
        Catch ex As Exception
            ' Any exception during layout ends the job instead of propagating out of the print
            ' event.
            e.HasMorePages = False
        End Try


    End Sub

    ''' <summary>
    ''' Rewinds the cursor before each print run, so every run starts from the first transaction
    ''' set.
    ''' </summary>
    Friend Overrides Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ResetPrint()
    End Sub

    ''' <summary>
    ''' Lets the base class reset first, then restores every cursor field this class owns and clears
    ''' the glossary flag.
    ''' </summary>
    Protected Overrides Sub ResetPrint()
        MyBase.ResetPrint()

        m_blnPrintGlossary = False
        m_intSTPage = 0
        m_intCurrentST = 0
        m_intCurrentResponse = 0
        m_intCurrentResponseDetail = 0
    End Sub

    ''' <summary>
    ''' Clears any target page after each run, so the next run prints all pages unless a target is
    ''' set again.
    ''' </summary>
    Friend Overrides Sub OnEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        m_intPageToPrint = -1
    End Sub
End Class
