''' <summary>
''' Renders a parsed 277 claim acknowledgement as printed pages through the PrintBase page events,
''' followed by one code explanation page. OnPrintPage walks three cursors (transaction, service
''' detail and patient). It draws a report header once per transaction, then a billing provider
''' block or a continuation notice on each page, then patient claim and service lines until the
''' printable area, less a 25-unit footer reserve, is used up. A patient that does not fit is split
''' by PrintPatientDetailPartial, whose end indexes are kept in fields so the next page resumes
''' where the last one stopped. OnBeginPrint resets every cursor before the first page, and
''' OnEndPrint returns the job to all-pages mode.
''' </summary>
Public Class Print277
    Inherits PrintBase

    ' *************************************************************************************
    ' Module declarations
    ' *************************************************************************************

    Public Delegate Sub PageCountUpdatedEventHandler(ByVal intTotalPages As Integer)
    ''' <summary>
    ''' Raised with the running m_intTotalPages after each page laid out in all-pages mode, and
    ''' again before the glossary page is drawn, so a caller can show the page count as it grows.
    ''' </summary>
    Public Event PageCountUpdated As PageCountUpdatedEventHandler
    ''' <summary>
    ''' Parsed acknowledgement that every text builder reads; the cursor fields below index into its
    ''' TransactionSet, ServiceDetail and PatientDetail lists.
    ''' </summary>
    Protected m_ca277 As ClaimAcknowledgement277
    ''' <summary>
    ''' Pages laid out within the current transaction. The report header and receiver block print
    ''' only when it is 1, and it returns to 0 whenever the transaction changes.
    ''' </summary>
    Protected m_intSTPage As Integer
    ''' <summary>
    ''' Pages laid out within the current service detail. Page 1 prints the billing provider block,
    ''' and later pages print a continuation notice instead.
    ''' </summary>
    Protected m_intSDPage As Integer
    ''' <summary>
    ''' Cursors of the transaction, service detail and patient being printed. Each builder that
    ''' returns report text reads the record these three select.
    ''' </summary>
    Protected m_intCurrentST As Integer
    Protected m_intCurrentSD As Integer
    Protected m_intCurrentPT As Integer
    ''' <summary>
    ''' Resume point inside the current patient: the claim, status and service line indexes returned
    ''' by PrintPatientDetailPartial. When all three are 0 the patient has not been started, so
    ''' OnPrintPage first tries to print it whole.
    ''' </summary>
    Protected m_intCurrentPTClaimStart As Integer
    Protected m_intCurrentPTStatusStart As Integer
    Protected m_intCurrentPTServiceStart As Integer
    ''' <summary>
    ''' Set once the data pages are done; the next page laid out becomes the glossary page, and that
    ''' page ends the job.
    ''' </summary>
    Protected m_blnPrintGlossary As Boolean

    ' Dictionaries for code glossary
    Protected dcCat As Dictionary(Of String, String)
    ''' <summary>
    ''' Code-to-description maps for the glossary, filled by PrepareGlossary: dcCat holds status
    ''' categories, dcCode holds status codes and dcEnt holds entity codes, and each code appears
    ''' once.
    ''' </summary>
    Protected dcCode As Dictionary(Of String, String)
    Protected dcEnt As Dictionary(Of String, String)


    ' *************************************************************************************
    ' Constructor
    ' *************************************************************************************

    Public Sub New(ByVal ca277 As ClaimAcknowledgement277, ByVal blnUserInternalPrintDocument As Boolean)
        MyBase.New(blnUserInternalPrintDocument)
        m_ca277 = ca277
        ' Setup control for printing 277 claim acknowledgement report
        If m_blnUseInternalPrintDocument Then
            ' Events are wired only for the internal print document. Otherwise whatever drives
            ' printing has to call OnBeginPrint, OnPrintPage and OnEndPrint itself, in that order,
            ' because OnPrintPage relies on the state reset by OnBeginPrint.
            AddHandler PD.BeginPrint, AddressOf OnBeginPrint
            AddHandler PD.PrintPage, AddressOf OnPrintPage
            AddHandler PD.EndPrint, AddressOf OnEndPrint
        End If
    End Sub

    ' *************************************************************************************
    ' Formatted Text public methods
    ' *************************************************************************************

    Friend Overrides Sub OnPrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Lays out one report page per loop pass. In all-pages mode (m_intPageToPrint = -1) a
        ' single pass draws, and the method returns with HasMorePages set so the print system
        ' calls again. In single-page mode the loop keeps laying out pages but draws only when
        ' m_intTotalPages equals the requested page, and it stops when that page is reached or the
        ' data runs out. Every draw sits behind the same page test while intPos still advances, so
        ' skipped pages use space exactly as drawn ones do and the page breaks fall in the same
        ' places.
        Try
            Dim iCurPos As Integer
            Dim strData As String
            Dim objPrintFont As Drawing.Font
            Dim strPage As String
            Dim objSizeF As Drawing.SizeF
            Dim intPos As Integer
            Dim blnNeedMorePages As Boolean

            Dim intStatusEndIndex As Integer
            Dim intServiceEndIndex As Integer
            Dim intAvaliableLineHeight As Integer
            Dim blnIsComplete As Boolean
            Dim intClaimEndIndex As Integer

            ' Define the number of pages to print
            Do
                ' Don't need more pages until we see that we do with the current print request
                blnNeedMorePages = False
                ' Store current page position
                intPos = e.MarginBounds.Y
                ' Increment the page counters
                m_intTotalPages += 1
                ' Each page increments the overall counters and both section counters. The section
                ' counters are set back to 0 when a transaction or service detail ends, so a value
                ' of 1 here marks the first page of that section.
                m_intCurrentPage += 1
                m_intSTPage += 1
                m_intSDPage += 1

                ' If printing glossary, custom print that and exit
                If m_blnPrintGlossary Then
                    ' The glossary page is laid out after the data pages. When its turn comes it
                    ' is drawn, the footer is added, and the job ends with no further pages.
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        If m_intPageToPrint = -1 Then
                            ' In all-pages mode the final count, including the glossary page, is
                            ' reported before drawing.
                            RaiseEvent PageCountUpdated(m_intTotalPages)
                        End If
                        PrintGlossary(e)
                        PrintFooter(sender, e)
                        e.HasMorePages = False
                        Return
                    End If
                End If

                ' Title line carrying the overall page number, centred by measuring its width.
                strPage = "ANSI-277 CLAIM ACKNOWLEDGEMENT REPORT (Page " & m_intCurrentPage & ")"

                objPrintFont = New System.Drawing.Font("COURIER NEW", 11, System.Drawing.FontStyle.Bold)
                objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                    ' Centring offsets half of the spare margin width. For example, with a margin
                    ' area 650 wide starting at X 100 and a title 400 wide, drawing starts at (650
                    ' - 400) / 2 + 100 = 225.
                    e.Graphics.DrawString(strPage, objPrintFont, _
                    Brushes.Black, ((e.MarginBounds.Width - objSizeF.Width) / 2) + e.MarginBounds.X, _
                    intPos)
                End If
                ' Each text block moves intPos down by its measured height plus a small gap, and
                ' each rule moves it down by 4. This running position is how the space left for
                ' patient lines is known later.
                intPos = intPos + objSizeF.Height + 2


                ' Bold 8-point Courier New is monospaced, and the fixed-width column padding in
                ' every text builder depends on that.
                objPrintFont = New System.Drawing.Font("COURIER NEW", 8, System.Drawing.FontStyle.Bold)

                ' Only reprint the header and footer on the first page of the transaction
                If m_intSTPage = 1 Then
                    ' Print the header portion of the page
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                            e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4

                    ' Transaction header and receiver block are built by PrintHeader and
                    ' PrintReceiverInfo from the current transaction cursor.
                    strPage = PrintHeader()
                    objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                            e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + objSizeF.Height + 2
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                            e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                            e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4
                    strPage = PrintReceiverInfo()
                    objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                            e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + objSizeF.Height + 2

                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                            e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4
                End If

                ' A transaction with no service detail left prints only its header. The cursors
                ' then move to the next transaction, and another page is requested only if one
                ' exists.
                If HasMoreServiceDetail() = False Then
                    ' We finished the last service detail loop, switch to the next transaction
                    m_intCurrentST += 1
                    ' Resetting the section counters to 0 makes the next page's increment yield 1,
                    ' so the new transaction gets its header and provider block.
                    m_intSTPage = 0
                    m_intCurrentSD = 0
                    m_intSDPage = 0

                    If HasMoreTransactionSets() = True Then
                        blnNeedMorePages = True
                    Else
                        blnNeedMorePages = False
                    End If
                Else

                    ' Print the header portion for the service detail or some kind of continuation notice
                    If m_intSDPage = 1 Then
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                                e.MarginBounds.Width + e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + 4

                        ' The first page of this service detail shows the billing provider block;
                        ' later pages of the same detail take the Else branch and show a
                        ' continuation notice.
                        strPage = PrintServiceLevelDetail()
                        objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                                e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + objSizeF.Height + 2
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                                e.MarginBounds.Width + e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + 4
                    Else
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                                e.MarginBounds.Width + e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + 4

                        ' The notice names the previous overall page; for example, page 5 prints
                        ' "(Continued from Page 4)".
                        strPage = "(Continued from Page " & m_intCurrentPage - 1 & ")"
                        objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                                e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + objSizeF.Height + 2
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                            e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                                e.MarginBounds.Width + e.MarginBounds.X, intPos)
                        End If
                        intPos = intPos + 4
                    End If
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                            e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4

                    ' Print the header portion for the patient detail
                    strPage = PrintPatientHeader()
                    objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                            e.MarginBounds.X, intPos)
                    End If

                    ' No gap is added after the column headings, so the rule sits directly beneath
                    ' them.
                    intPos = intPos + objSizeF.Height
                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                           e.MarginBounds.Width + e.MarginBounds.X, intPos)
                    End If
                    intPos = intPos + 4

                    ' Patient loop. Each pass prints one whole patient or part of one, and it ends
                    ' early with blnNeedMorePages set once the page is full.
                    Do
                        Dim blnFullPatientPage As Boolean = False

                        ' Print the detail portion for all the patients
                        If HasMorePatients() = True Then
                            ' Print the patient detail portion
                            If m_intCurrentPTClaimStart = 0 AndAlso _
                               m_intCurrentPTStatusStart = 0 AndAlso _
                               m_intCurrentPTServiceStart = 0 Then
                                ' A patient not yet started is first built whole and drawn only if
                                ' its full height fits above the footer reserve. If it does not
                                ' fit, it falls through to the partial path with all start indexes
                                ' still at 0.
                                strPage = PrintPatientDetail()
                                objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)

                                ' NOTE: NEED TO LEAVE 25 POINTS FOR FOOTER AT BOTTOM OF PAGE
                                If objSizeF.Height + intPos < e.MarginBounds.Height + e.MarginBounds.Y - 25 Then
                                    If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                                        e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                                            e.MarginBounds.X, intPos)
                                    End If
                                    intPos = intPos + objSizeF.Height + 2
                                    ' Only a patient drawn whole advances the cursor here; split
                                    ' patients advance in the partial path when they complete.
                                    m_intCurrentPT += 1
                                Else
                                    ' Set the flag that patient does not fit full page
                                    blnFullPatientPage = True
                                End If
                            End If

                            ' Partial path, taken when resuming a split patient or when the whole
                            ' patient did not fit.
                            If m_intCurrentPTClaimStart > 0 OrElse _
                                m_intCurrentPTStatusStart > 0 OrElse _
                                m_intCurrentPTServiceStart > 0 OrElse _
                                blnFullPatientPage = True Then
                                ' See how many lines we can fit on this page
                                intAvaliableLineHeight = Math.Floor((e.MarginBounds.Height + e.MarginBounds.Y - 25 - intPos) / objPrintFont.Height)
                                ' Lines left equal the space above the footer reserve divided by
                                ' the font height, rounded down. With MarginBounds Y 100 and
                                ' height 900, intPos 800 and a font height of 13, (1000 - 25 -
                                ' 800) / 13 = 13.46 gives 13 lines. Below 2 the page counts as
                                ' full, because PrintPatientDetailPartial keeps one line back.
                                If intAvaliableLineHeight < 2 Then
                                    ' Page is full or only one line left, go to next page
                                    blnNeedMorePages = True
                                    Exit Do
                                Else
                                    ' Switch to printing partial data
                                    strPage = PrintPatientDetailPartial(m_intCurrentPTClaimStart, m_intCurrentPTStatusStart, m_intCurrentPTServiceStart, intAvaliableLineHeight, intClaimEndIndex, intStatusEndIndex, intServiceEndIndex, blnIsComplete)
                                    ' Nothing means the partial builder had no line budget left
                                    ' after its reserved line.
                                    If strPage Is Nothing Then
                                        ' Page is full, go to next page
                                        blnNeedMorePages = True
                                        Exit Do
                                    Else
                                        objSizeF = e.Graphics.MeasureString(strPage, objPrintFont)
                                        If objSizeF.Height + intPos < e.MarginBounds.Height + e.MarginBounds.Y - 25 Then
                                            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                                                e.Graphics.DrawString(strPage, objPrintFont, Brushes.Black, _
                                                    e.MarginBounds.X, intPos)
                                            End If
                                            intPos = intPos + objSizeF.Height + 2
                                            ' A completed patient advances the patient cursor and
                                            ' clears the resume point. An incomplete one stores
                                            ' the end indexes as the next page's start indexes and
                                            ' ends this page.
                                            If blnIsComplete = True Then
                                                m_intCurrentPT += 1
                                                m_intCurrentPTStatusStart = 0
                                                m_intCurrentPTServiceStart = 0
                                                m_intCurrentPTClaimStart = 0
                                            Else
                                                m_intCurrentPTStatusStart = intStatusEndIndex
                                                m_intCurrentPTServiceStart = intServiceEndIndex
                                                m_intCurrentPTClaimStart = intClaimEndIndex
                                                ' We are exiting loops now
                                                blnNeedMorePages = True
                                                Exit Do
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Loop While HasMorePatients() = True

                    ' Patients for this service detail are done, so the cursor moves to the next
                    ' service detail, or past it to the next transaction when none remain. Either
                    ' move requests another page, so each service detail and each transaction
                    ' starts on a fresh page.
                    If blnNeedMorePages = False Then
                        ' If we don't have anymore patient detail, see if we need to go back for more service data
                        m_intCurrentSD += 1
                        m_intSDPage = 0
                        m_intCurrentPT = 0

                        If HasMoreServiceDetail() = False Then
                            ' We finished the last service detail, switch to the next transaction
                            m_intCurrentST += 1
                            m_intSTPage = 0
                            m_intCurrentSD = 0
                            m_intSDPage = 0

                            If HasMoreTransactionSets() = True Then
                                blnNeedMorePages = True
                            End If
                        Else
                            blnNeedMorePages = True
                        End If
                    End If
                End If
                ' If we go past the margin bounds, it is not OK - need another page

                'Print the footer portion of the page
                PrintFooter(sender, e)

                ' Do event call to update total page count requirement as we go
                If m_intPageToPrint < 0 Then
                    ' Running count so far; in all-pages mode this fires on every data page.
                    RaiseEvent PageCountUpdated(m_intTotalPages)
                End If

                ' Once the data runs out, the glossary is queued as one more page. In single-page
                ' mode this happens only while the requested page lies beyond the pages laid out
                ' so far, so the glossary is reached when it is the page asked for.
                If blnNeedMorePages = False And m_blnPrintGlossary = False Then
                    If m_intPageToPrint < 0 Then
                        ' Standard printing for all remaining pages requested,
                        ' See if we want to print the glossary after the main data pages
                        m_blnPrintGlossary = True
                        blnNeedMorePages = True

                    ElseIf (m_intPageToPrint > m_intTotalPages) Then
                        ' One page printing and on subsequent page requested,
                        ' See if we want to print the glossary after the main data pages
                        m_blnPrintGlossary = True
                        blnNeedMorePages = True
                    End If
                End If
                ' More pages needed
                If blnNeedMorePages AndAlso m_intPageToPrint = -1 Then
                    ' All-pages mode hands control back to the print system after one page, and
                    ' the print system calls again for the next.
                    e.HasMorePages = True
                    Exit Sub
                End If
            Loop While blnNeedMorePages = True AndAlso m_intPageToPrint > -1 AndAlso m_intPageToPrint > m_intTotalPages

            ' No more pages printed
            e.HasMorePages = False

        Catch ex As Exception
            ' End print
            e.HasMorePages = False
        End Try
    End Sub
    ''' <summary>
    ''' Wraps strData into lines of at most intMaxLengthPerLine - intIndentLines characters,
    ''' breaking at the last space within that width. Lines after the first start with CrLf padded
    ''' to intIndentLines + 2 characters, which is CrLf followed by intIndentLines spaces, so they
    ''' line up under text the caller has already indented by that amount. An empty strData returns
    ''' an empty string.
    ''' </summary>
    Private Function FormatFixedText(ByVal strData As String, ByVal intMaxLengthPerLine As Integer, Optional ByVal intIndentLines As Integer = 5) As String
        Dim strResult As String
        Dim intCurrentPos As Integer

        strResult = ""
        Do
            If strData.Length <= intMaxLengthPerLine - intIndentLines Then
                If strResult <> "" Then
                    strResult = strResult & ControlChars.CrLf.PadRight(intIndentLines + 2)
                End If
                strResult = strResult & strData
                strData = ""
            Else
                ' Scans backwards from the width limit for a space. The text before the space
                ' becomes the line, and the rest, trimmed, is carried on. With width 73 and the
                ' last space at index 70, the line is 70 characters and the remainder loses its
                ' leading space.
                For intCurrentPos = intMaxLengthPerLine - intIndentLines To 1 Step -1
                    If strData.Substring(intCurrentPos, 1) = " " Then
                        If strResult <> "" Then
                            strResult = strResult & ControlChars.CrLf.PadRight(intIndentLines + 2)
                        End If
                        strResult = strResult & strData.Substring(0, intCurrentPos)
                        strData = Trim(strData.Substring(intCurrentPos))
                        Exit For
                    End If
                Next
                ' A For loop that runs to completion leaves its counter at 0 here, which signals
                ' that no space was found. The text is then broken at the width with a trailing
                ' hyphen.
                If intCurrentPos = 0 Then
                    If strResult <> "" Then
                        strResult = strResult & ControlChars.CrLf.PadRight(intIndentLines + 2)
                    End If
                    strResult = strResult & strData.Substring(0, intMaxLengthPerLine - intIndentLines - 1) & "-"
                    strData = Trim(strData.Substring(intMaxLengthPerLine - intIndentLines))
                End If
            End If
        Loop While strData <> ""
        Return strResult
    End Function
    ''' <summary>
    ''' Builds the three glossary dictionaries from the codes found in every transaction: the
    ''' receiver, each billing provider, each claim status with its STC03 code, and each service
    ''' line. The dictionaries are created anew on each call, so they reflect only the current
    ''' m_ca277.
    ''' </summary>
    Private Sub PrepareGlossary()
        Dim strCurCode As String
        Dim intST As Integer
        Dim intSD As Integer
        Dim intPT As Integer
        Dim intCL As Integer

        dcCat = New Dictionary(Of String, String)
        dcCode = New Dictionary(Of String, String)
        dcEnt = New Dictionary(Of String, String)
        ' Loop through all transaction data to build glossary from code list
        For intST = 0 To m_ca277.TransactionCount - 1
            ' Information receiver entity level
            For intCL = 0 To m_ca277(intST).Header.InformationReceiver.StatusCount - 1
                strCurCode = m_ca277(intST).Header.InformationReceiver(intCL)
                PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)
            Next

            ' Service level details
            For intSD = 0 To m_ca277(intST).ServiceDetail.Count - 1
                ' Billing provider of service entity level
                For intCL = 0 To m_ca277(intST).ServiceDetail(intSD).BillingProviderOfService.StatusCount - 1
                    strCurCode = m_ca277(intST).ServiceDetail(intSD).BillingProviderOfService(intCL)
                    PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)
                Next

                ' Patient's information
                For intPT = 0 To m_ca277(intST).ServiceDetail(intSD).PatientDetail.Count - 1

                    ' loop through all claims
                    For intCL = 0 To m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimCount - 1
                        ' Claim level status
                        For intCT = 0 To m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).StatusCount - 1
                            ' Claim status and STC03 code share the index intCT, so both come from
                            ' the same status entry.
                            strCurCode = m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).ClaimStatus(intCT)
                            PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)

                            strCurCode = m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).StatusCode(intCT)
                            PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)
                        Next

                        ' Service line details
                        For intSV = 0 To m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).ServiceInfo.Count - 1
                            ' Only ClaimStatus(0) of a service line is collected here;
                            ' ClaimStatus(1) and ClaimStatus(2), which the detail lines print when
                            ' present, are not added to the maps.
                            strCurCode = m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(0)
                            PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)

                            strCurCode = m_ca277(intST).ServiceDetail(intSD).PatientDetail(intPT).ClaimDetail(intCL).ServiceInfo(intSV).StatusCode
                            PopulateCodeLists(strCurCode, dcCat, dcCode, dcEnt)
                        Next
                    Next
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Splits one composite status on the envelope's composite delimiter and files up to three
    ''' parts: part 0 as a status category, part 1 as a status code and part 2 as an entity code. A
    ''' part is added only if its ClaimAcknowledgement277 table knows it and the map does not hold
    ''' it yet, so unknown codes are dropped and a repeat keeps the first entry. The maps arrive as
    ''' parameters named like the fields, so whichever maps the caller passes are filled.
    ''' </summary>
    Private Sub PopulateCodeLists(ByVal strCurCode As String, ByVal dcCat As Dictionary(Of String, String), _
                                  ByVal dcCode As Dictionary(Of String, String), ByVal dcEnt As Dictionary(Of String, String))
        Dim strParts() As String
        Dim strSearchCode As String
        ' An empty code, such as an absent status, adds nothing.
        If strCurCode <> "" Then
            strParts = Split(strCurCode, m_ca277.Envelope.CompositeDelimiter)
            strSearchCode = strParts(0)
            If Not (dcCat.ContainsKey(strSearchCode)) AndAlso _
                ClaimAcknowledgement277.m_CodeSet507_StatusCategoryCode.ContainsKey(strSearchCode) Then
                dcCat.Add(strSearchCode, ClaimAcknowledgement277.m_CodeSet507_StatusCategoryCode.Item(strSearchCode))
            End If

            ' With ":" as the delimiter, "A:B" has two parts and can fill dcCat and dcCode, while
            ' dcEnt is left untouched.
            If strParts.Length > 1 Then
                strSearchCode = strParts(1)
                If Not (dcCode.ContainsKey(strSearchCode)) AndAlso _
                    ClaimAcknowledgement277.m_CodeSet508_StatusCode.ContainsKey(strSearchCode) Then
                    dcCode.Add(strSearchCode, ClaimAcknowledgement277.m_CodeSet508_StatusCode.Item(strSearchCode))
                End If
            End If

            If strParts.Length > 2 Then
                strSearchCode = strParts(2)
                If Not (dcEnt.ContainsKey(strSearchCode)) AndAlso _
                    ClaimAcknowledgement277.m_CodeSetXXX_EntityCode.ContainsKey(strSearchCode) Then
                    dcEnt.Add(strSearchCode, ClaimAcknowledgement277.m_CodeSetXXX_EntityCode.Item(strSearchCode))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the current patient's lines from the given claim, status and service indexes,
    ''' spending one unit of intAvailableLineHeight per line. Claims are walked in order, and within
    ''' each claim the status lines come before the service lines. When the budget runs out
    ''' mid-claim it stops, leaving intClaimEndIndex at that claim and the other two end indexes at
    ''' the first line not printed; OnPrintPage passes these back as the next start indexes.
    ''' blnIsComplete is True only when every claim was finished.
    ''' </summary>
    Private Function PrintPatientDetailPartial(ByVal intClaimStartIndex As Integer, ByVal intStatusStartIndex As Integer, _
                                               ByVal intServiceStartIndex As Integer, ByVal intAvailableLineHeight As Integer, _
                                               ByRef intClaimEndIndex As Integer, ByRef intStatusEndIndex As Integer, _
                                               ByRef intServiceEndIndex As Integer, ByRef blnIsComplete As Boolean) As String
        ' One line kept for patient header, we will assume one available line is already spoken for
        intAvailableLineHeight = intAvailableLineHeight - 1
        If intAvailableLineHeight <= 0 Then
            Return Nothing
        End If

        Dim patDetail As PatientDetail277
        Dim sb As Text.StringBuilder
        Dim intCF As Integer
        Dim intIF As Integer
        Dim strValue As String
        Dim blnExitLoop As Boolean
        Dim blnAtStartOfClaim As Boolean

        sb = New Text.StringBuilder

        ' The patient is chosen by the cursor fields, not by the parameters, so those fields must
        ' still point at the patient being resumed.
        patDetail = m_ca277.TransactionSet(m_intCurrentST).ServiceDetail(m_intCurrentSD).PatientDetail(m_intCurrentPT)

        ' Initialize the status portion of the loop
        If intStatusStartIndex < 0 Then intStatusStartIndex = 0
        intStatusEndIndex = intStatusStartIndex
        intClaimEndIndex = intClaimStartIndex
        For intCL = intClaimStartIndex To patDetail.ClaimCount - 1
            If intAvailableLineHeight <= 0 Then
                Exit For
            End If

            ' Claim level status
            For intCT = intStatusStartIndex To patDetail.ClaimDetail(intCL).StatusCount - 1
                If intAvailableLineHeight <= 0 Then
                    blnExitLoop = True
                    Exit For
                End If
                ' Fixed columns for the monospaced font are: date 12, "name(ID)" 48, patient
                ' control number 22 and status 12. Next comes "$ " with the amount right-aligned
                ' in 8 characters plus two spaces, then the STC03 code. For example, 125.5 prints
                ' as "$   125.50". The widths match PrintPatientHeader.
                sb.AppendLine(String.Format("{0}{1}{2}{3}{4}{5}", _
                                            patDetail.ClaimDetail(intCL).DateOfService.ToString("MM/dd/yyyy").PadRight(12), _
                                            String.Concat(patDetail.PatientName, "(", patDetail.PatientID, ")").PadRight(48), _
                                            patDetail.ClaimDetail(intCL).PatientControlNumber.PadRight(22), _
                                            patDetail.ClaimDetail(intCL).ClaimStatus(intCT).PadRight(12), _
                                            String.Concat("$ ", Format(patDetail.ClaimDetail(intCL).StatusAmount(intCT), "0.00").PadLeft(8), "  "), _
                                            patDetail.ClaimDetail(intCL).StatusCode(intCT)))
                ' The end index points one past the last printed status, which is the next status
                ' to print.
                intStatusEndIndex = intCT + 1
                intAvailableLineHeight = intAvailableLineHeight - 1
            Next
            If blnExitLoop = True Then
                Exit For
            End If

            ' Service line details
            If intServiceStartIndex < 0 Then intServiceStartIndex = 0
            intServiceEndIndex = intServiceStartIndex
            For intSV = intServiceStartIndex To patDetail.ClaimDetail(intCL).ServiceInfo.Count - 1
                If intAvailableLineHeight <= 0 Then
                    blnExitLoop = True
                    Exit For
                End If
                ' Service lines are indented under the claim lines. The line number is padded to
                ' 5, and the line date fills 16 characters or 16 blanks when absent.
                sb.Append(String.Concat("   Line #", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineNumber.ToString.PadRight(5)))
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService IsNot Nothing AndAlso _
                    patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService.HasValue = True Then
                    sb.Append(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService.Value.ToString("MM/dd/yyyy").PadRight(16))
                Else
                    sb.Append("                ")
                End If
                ' Val reads the leading numeric part of Quantity, so a zero or non-numeric
                ' quantity leaves the column blank.
                If Val(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Quantity) > 0 Then
                    sb.Append(String.Concat(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Quantity.PadLeft(4), " "))
                Else
                    sb.Append("      ")
                End If
                sb.Append(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Procedure.PadRight(12))
                strValue = patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(0).PadRight(12)
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(1) <> "" Then
                    strValue = String.Concat(strValue, " ", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(1).PadRight(12))
                End If
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(2) <> "" Then
                    strValue = String.Concat(strValue, " ", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(2).PadRight(12))
                End If
                ' Each status code is padded to 12 and joined by one space, then right-aligned in
                ' 38. Three codes fill it exactly (12 + 1 + 12 + 1 + 12 = 38), and one or two
                ' leave leading blanks.
                sb.Append(strValue.PadLeft(38))
                sb.Append(String.Concat("$ ", Format(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Amount, "0.00").PadLeft(8), "  "))
                sb.AppendLine(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).StatusCode)
                intServiceEndIndex = intSV + 1
                intAvailableLineHeight = intAvailableLineHeight - 1
            Next
            If blnExitLoop = True Then
                Exit For
            End If
            ' Reload the start indexes for next possible data loop
            intStatusStartIndex = 0
            intStatusEndIndex = 0
            intServiceStartIndex = 0
            intServiceEndIndex = 0
            ' A claim printed in full moves the claim end index past it, so a page break after
            ' this point resumes at the next claim's first status.
            intClaimEndIndex = intCL + 1
        Next

        ' Set return flags
        blnIsComplete = (intClaimEndIndex >= patDetail.ClaimCount)

        Return sb.ToString

    End Function
    ''' <summary>
    ''' Builds every line of the current patient with no line budget. For each claim it writes one
    ''' line per status and then one line per service line, in the same column layout as
    ''' PrintPatientDetailPartial. OnPrintPage measures the result to decide whether the patient
    ''' fits whole; if it does not, the partial builder takes over from index 0.
    ''' </summary>
    Private Function PrintPatientDetail() As String
        Dim sb As Text.StringBuilder
        Dim intCF As Integer
        Dim intIF As Integer
        Dim strValue As String
        Dim patDetail As PatientDetail277

        sb = New Text.StringBuilder

        patDetail = m_ca277.TransactionSet(m_intCurrentST).ServiceDetail(m_intCurrentSD).PatientDetail(m_intCurrentPT)
        For intCL = 0 To patDetail.ClaimDetail.Count - 1
            For intCT = 0 To patDetail.ClaimDetail(intCL).StatusCount - 1
                sb.AppendLine(String.Format("{0}{1}{2}{3}{4}{5}", _
                                            patDetail.ClaimDetail(intCL).DateOfService.ToString("MM/dd/yyyy").PadRight(12), _
                                            String.Concat(patDetail.PatientName, "(", patDetail.PatientID, ")").PadRight(48), _
                                            patDetail.ClaimDetail(intCL).PatientControlNumber.PadRight(22), _
                                            patDetail.ClaimDetail(intCL).ClaimStatus(intCT).PadRight(12), _
                                            String.Concat("$ ", Format(patDetail.ClaimDetail(intCL).StatusAmount(intCT), "0.00").PadLeft(8), "  "), _
                                            patDetail.ClaimDetail(intCL).StatusCode(intCT)))
            Next

            ' Service Information
            For intSV = 0 To patDetail.ClaimDetail(intCL).ServiceInfo.Count - 1
                sb.Append(String.Concat("   Line #", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineNumber.ToString.PadRight(5)))
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService IsNot Nothing AndAlso _
                    patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService.HasValue = True Then
                    sb.Append(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).LineDateOfService.Value.ToString("MM/dd/yyyy").PadRight(16))
                Else
                    sb.Append("                ")
                End If

                If Val(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Quantity) > 0 Then
                    sb.Append(String.Concat(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Quantity.PadLeft(4), " "))
                Else
                    sb.Append("      ")
                End If
                sb.Append(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Procedure.PadRight(12))
                ' Up to three composite statuses are joined, with the second and third added only
                ' when non-empty, and the result is then right-aligned as in the partial builder.
                strValue = patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(0).PadRight(12)
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(1) <> "" Then
                    strValue = String.Concat(strValue, " ", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(1).PadRight(12))
                End If
                If patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(2) <> "" Then
                    strValue = String.Concat(strValue, " ", patDetail.ClaimDetail(intCL).ServiceInfo(intSV).ClaimStatus(2).PadRight(12))
                End If
                sb.Append(strValue.PadLeft(38))
                sb.Append(String.Concat("$ ", Format(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).Amount, "0.00").PadLeft(8), "  "))
                sb.AppendLine(patDetail.ClaimDetail(intCL).ServiceInfo(intSV).StatusCode)
            Next
        Next

        Return sb.ToString

    End Function
    ''' <summary>
    ''' Column headings are padded to the widths of the claim status lines: 12, 48, 22, 12 and 12.
    ''' The AMT width of 12 equals the amount field ("$ " plus 8 digits plus two spaces), so A/R
    ''' sits over the STC03 code.
    ''' </summary>
    Private Function PrintPatientHeader() As String
        Return String.Format("{0}{1}{2}{3}{4}{5}", "DATE SERV".PadRight(12), _
            "PATIENT IDENTIFICATION".PadRight(48), _
            "PATIENT ACCOUNT".PadRight(22), _
            "STATUS".PadRight(12), _
            "AMT".PadRight(12), _
            "A/R")
    End Function
    ''' <summary>
    ''' Each cursor test compares a cursor with the count of the list it indexes. This one and
    ''' HasMoreServiceDetail resolve TransactionSet(m_intCurrentST), so they need m_intCurrentST to
    ''' be below TransactionCount.
    ''' </summary>
    Private Function HasMorePatients() As Boolean
        Return (m_intCurrentPT < m_ca277.TransactionSet(m_intCurrentST).ServiceDetail(m_intCurrentSD).PatientDetail.Count)
    End Function

    ''' <summary>
    ''' A transaction whose ServiceDetail list is empty returns False at once, and OnPrintPage
    ''' treats that as a finished transaction.
    ''' </summary>
    Private Function HasMoreServiceDetail() As Boolean
        Return (m_intCurrentSD < m_ca277.TransactionSet(m_intCurrentST).ServiceDetail.Count)
    End Function

    ''' <summary>
    ''' False once m_intCurrentST has moved past the last transaction, which is what ends the data
    ''' pages.
    ''' </summary>
    Private Function HasMoreTransactionSets() As Boolean
        Return (m_intCurrentST < m_ca277.TransactionCount)
    End Function

    ''' <summary>
    ''' Builds the header printed once per transaction: interchange fields from m_ca277 and
    ''' information source fields from the current transaction. The first three labels are padded to
    ''' 60, so their values start in column 61 of the monospaced font.
    ''' </summary>
    Private Function PrintHeader() As String
        Dim sb As Text.StringBuilder
        sb = New Text.StringBuilder

        sb.AppendLine(String.Format("{0}{1}", "Acknowledgement Created:".PadRight(60), m_ca277.CreationDate.ToString("MM/dd/yyyy HH:mm:ss")))
        sb.AppendLine(String.Format("{0}{1}", "Sender Code/Submitter:".PadRight(60), m_ca277.SenderCode))
        sb.AppendLine(String.Format("{0}{1}", "Receiver Code:".PadRight(60), m_ca277.ReceiverCode))
        sb.AppendLine(String.Format("{0}{1}{2}{3}", "Information Source ID: ", m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.ID.PadRight(37), "Name: ", m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.Name))
        sb.AppendLine(String.Format("{0}{1}", "Transmission Receipt Control #: ", m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.TransmissionReceiptControlID))
        ' Received date is optional. When it is absent the line prints a placeholder, so the line
        ' count stays fixed.
        If m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.ReceivedDate IsNot Nothing AndAlso _
            m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.ReceivedDate.HasValue = True Then
            sb.AppendLine(String.Format("{0}{1}", "Received Date:", m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.ReceivedDate.Value.ToString("MM/dd/yyyy")))
        Else
            sb.AppendLine(String.Format("{0}{1}", "Received Date:", "<not specified>"))
        End If
        sb.AppendLine(String.Format("{0}{1}", "Process Date:", m_ca277.TransactionSet(m_intCurrentST).Header.InformationSource.ProcessDate.ToString("MM/dd/yyyy")))

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Summarises the current transaction's information receiver. The accepted and rejected lines
    ''' appear only when their quantity or amount is positive. The status line uses only the first
    ''' status and the first default-indexer value, the same composite string PrepareGlossary reads,
    ''' so its codes are explained in the glossary.
    ''' </summary>
    Private Function PrintReceiverInfo() As String
        Dim sb As Text.StringBuilder
        Dim infRecv As InformationReceiver277

        infRecv = m_ca277.TransactionSet(m_intCurrentST).Header.InformationReceiver
        sb = New Text.StringBuilder
        sb.AppendLine(String.Format("{0} {1}{2} {3}", "Receiver Name:", infRecv.Name.PadRight(45), "ETIN:", infRecv.ID))
        If infRecv.AcceptedQuantity > 0 OrElse infRecv.AcceptedAmount > 0 Then
            sb.AppendLine(String.Format("{0} {1}{2} {3}", "Total Accepted Quantity:", infRecv.AcceptedQuantity.ToString.PadRight(35), "Total Accepted Amount: $", Format(infRecv.AcceptedAmount, "0.00").PadLeft(9)))
        End If
        If infRecv.RejectedQuantity > 0 OrElse infRecv.RejectedAmount > 0 Then
            sb.AppendLine(String.Format("{0} {1}{2} {3}", "Total Rejected Quantity:", infRecv.RejectedQuantity.ToString.PadRight(35), "Total Rejected Amount: $", Format(infRecv.RejectedAmount, "0.00").PadLeft(9)))

        End If

        If infRecv.StatusCount > 0 Then
            sb.AppendLine(String.Format("{0} {1}{2} {3}", "Status:", infRecv.Status(0).ToString.PadRight(52), "Status Code:", infRecv(0)))
        End If
        If infRecv.StatusDate IsNot Nothing Then
            sb.AppendLine(String.Format("{0} {1}", "Status Date:", infRecv.StatusDate.Value.ToString("MM/dd/yyyy")))
        Else
            sb.AppendLine(String.Format("{0} {1}", "Status Date:", "<Not Specified>"))
        End If
        ' Submitted total is rebuilt as rejected plus accepted. For example, 25.5 and 100 give
        ' "125.50", which padding to 9 turns into "   125.50".
        sb.AppendLine(String.Format("{0}{1}", "Total Submitted Charges: $", Format(infRecv.RejectedAmount + _
            infRecv.AcceptedAmount, "0.00").PadLeft(9)))

        Return sb.ToString

    End Function
    ''' <summary>
    ''' Billing provider block for the current service detail, printed on the first page of each
    ''' service detail. It follows PrintReceiverInfo's pattern but has no status date or total line,
    ''' and its amounts are padded to 8 after "$ ".
    ''' </summary>
    Private Function PrintServiceLevelDetail() As String
        Dim sb As Text.StringBuilder
        Dim provSvc As BillingProviderOfService277

        ' Form a string with the billing provider info
        provSvc = m_ca277.TransactionSet(m_intCurrentST).ServiceDetail(m_intCurrentSD).BillingProviderOfService
        sb = New Text.StringBuilder
        sb.AppendLine(String.Format("{0}{1}{2}{3}", "Provider Name: ", provSvc.Name.PadRight(45), "ID: ", provSvc.ID))
        If provSvc.AcceptedQuantity > 0 OrElse provSvc.AcceptedAmount > 0 Then
            sb.AppendLine(String.Format("{0}{1}{2}{3}", "Total Accepted Quantity: ", provSvc.AcceptedQuantity.ToString.PadRight(35), "Total Accepted Amount: $ ", Format(provSvc.AcceptedAmount, "0.00").PadLeft(8)))
        End If
        If provSvc.RejectedQuantity > 0 OrElse provSvc.RejectedAmount > 0 Then
            sb.AppendLine(String.Format("{0}{1}{2}{3}", "Total Rejected Quantity: ", provSvc.RejectedQuantity.ToString.PadRight(35), "Total Rejected Amount: $ ", Format(provSvc.RejectedAmount, "0.00").PadLeft(8)))

        End If
        If provSvc.StatusCount > 0 Then
            sb.AppendLine(String.Format("{0} {1}{2} {3}", "Status:", provSvc.Status(0).ToString.PadRight(52), "Status Code:", provSvc(0)))
        End If
        Return sb.ToString

    End Function

    ''' <summary>
    ''' Runs at the start of each print job, so a reprint or preview starts from the first
    ''' transaction rather than where the last job stopped.
    ''' </summary>
    Friend Overrides Sub OnBeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        ResetPrint()
    End Sub
    ''' <summary>
    ''' Base reset runs first. Then every cursor, section page counter and resume index returns to 0
    ''' and the glossary flag to False, which is the state OnPrintPage expects on its first page.
    ''' </summary>
    Protected Overrides Sub ResetPrint()
        MyBase.ResetPrint()
        m_blnPrintGlossary = False
        m_intSTPage = 0
        m_intSDPage = 0
        m_intCurrentST = 0
        m_intCurrentSD = 0
        m_intCurrentPT = 0
        m_intCurrentPTClaimStart = 0
        m_intCurrentPTStatusStart = 0
        m_intCurrentPTServiceStart = 0
    End Sub


    ''' <summary>
    ''' Returns to all-pages mode after every job, so a single-page request applies to one job only.
    ''' </summary>
    Friend Overrides Sub OnEndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        m_intPageToPrint = -1
    End Sub

    ''' <summary>
    ''' Draws the code explanation page from scratch each time: PrepareGlossary rebuilds the three
    ''' maps from all transactions, and a centred title is followed by one section per non-empty
    ''' map. Each entry is the code padded to 27 and its description wrapped by FormatFixedText at
    ''' width 100 with indent 27, giving 73 characters per line under the description column.
    ''' Entries appear in dictionary enumeration order, not sorted.
    ''' </summary>
    Friend Sub PrintGlossary(e As System.Drawing.Printing.PrintPageEventArgs)
        Dim objPrintFont As Drawing.Font
        Dim objSizeF As Drawing.SizeF
        Dim intPos As Integer
        Dim strData As String

        ' Populate description dictionaries
        PrepareGlossary()

        objPrintFont = New System.Drawing.Font("COURIER NEW", 11, System.Drawing.FontStyle.Bold)
        intPos = e.MarginBounds.Y

        strData = "CODE EXPLANATIONS"
        objPrintFont = New System.Drawing.Font("COURIER NEW", 11, System.Drawing.FontStyle.Bold)
        objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
            e.Graphics.DrawString(strData, objPrintFont, _
                Brushes.Black, ((e.MarginBounds.Width - objSizeF.Width) / 2) + e.MarginBounds.X, _
                intPos)
        End If
        intPos = intPos + objSizeF.Height + 2

        objPrintFont = New System.Drawing.Font("COURIER NEW", 8, System.Drawing.FontStyle.Bold)

        ' Print Status Category
        If dcCat.Count > 0 Then
            ' An empty map skips its whole section, headings and rules included.
            intPos = intPos + 2
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            strData = "Category Status Codes      Description"
            objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                    e.MarginBounds.X, intPos)
            End If
            intPos = intPos + objSizeF.Height + 2
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            For Each curItem As KeyValuePair(Of String, String) In dcCat
                ' Example: a 150-character description whose last space within the first 73
                ' characters is at index 70 prints 70 characters here, then continues on a new
                ' line after CrLf and 27 spaces.
                strData = curItem.Key.PadRight(27) & FormatFixedText(curItem.Value, 100, 27)
                objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                    e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                        e.MarginBounds.X, intPos)
                End If
                ' A wrapped entry spans several lines, so intPos advances by its measured height
                ' rather than by one line.
                intPos = intPos + objSizeF.Height + 2
            Next
        End If

        ' Print Status Codes
        If dcCode.Count > 0 Then
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            strData = "Status Codes               Description"
            objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                    e.MarginBounds.X, intPos)
            End If
            intPos = intPos + objSizeF.Height + 2
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            For Each curItem As KeyValuePair(Of String, String) In dcCode
                strData = curItem.Key.PadRight(27) & FormatFixedText(curItem.Value, 100, 27)
                objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                    e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                        e.MarginBounds.X, intPos)
                End If
                intPos = intPos + objSizeF.Height + 2
            Next
        End If

        ' Print Entity Types
        If dcEnt.Count > 0 Then
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            strData = "Entity Codes               Description"
            objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                    e.MarginBounds.X, intPos)
            End If
            intPos = intPos + objSizeF.Height + 2
            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                e.Graphics.DrawLine(Pens.Black, e.MarginBounds.X, intPos, _
                    e.MarginBounds.Width + e.MarginBounds.X, intPos)
            End If
            intPos = intPos + 4
            For Each curItem As KeyValuePair(Of String, String) In dcEnt
                strData = curItem.Key.PadRight(27) & FormatFixedText(curItem.Value, 100, 27)
                objSizeF = e.Graphics.MeasureString(strData, objPrintFont)
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then
                    e.Graphics.DrawString(strData, objPrintFont, Brushes.Black, _
                        e.MarginBounds.X, intPos)
                End If
                intPos = intPos + objSizeF.Height + 2
            Next
        End If
    End Sub

End Class
