' Parses the text of an X12 835 remittance into transaction sets and renders each claim as a
' fixed-width text report. Either constructor runs ParseEOB, which takes its delimiters from the
' ISA segment and files each segment by its ID and by the loop last opened. It then runs
' FormatClaims, which walks every claim once. FormatClaims appends report text to the open slot of
' m_Claims, adds a ClaimEntry for the claim grid, and clears the shared per-claim totals before
' the next claim. ServiceInfoLine and the claim helpers both write text and change those totals
' and the glossary list, so they must run in FormatClaims' order; GetSummary re-runs them for
' file-wide totals.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Permissions

''' <summary>
''' Demands unrestricted file I/O permission through code access security for callers of this
''' class's members.
''' </summary>
<FileIOPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class Remittance835
    ''' <summary>
    ''' Shared by every instance and set only through SetCodeSource. GetGlossary calls it for every
    ''' code description, so it must be assigned before any glossary is built, or that call has no
    ''' object to work on.
    ''' </summary>
    Private Shared CodeSource As CodeSource835
    ''' <summary>
    ''' Receives the Val of element 4 of each CLP segment as ParseEOB meets it, so after parsing it
    ''' holds only the value from the last claim in the data.
    ''' </summary>
    Private m_dblNetAmountCommercial As Double
    Public Shared APP_PATH As String

    ''' <summary>
    ''' Replaces the description source for all instances at once, because the field it sets is
    ''' Shared.
    ''' </summary>
    Public Shared Sub SetCodeSource(csSource As CodeSource835)
        CodeSource = csSource
    End Sub

    'This could be moved to a more general library routine.
    Public Function ToCurrency(ParamArray o() As Object) As String
        Dim nCnt As Integer
        Dim dTemp As Double

        dTemp = 0
        For nCnt = 0 To o.Length - 1
            Select Case o(nCnt).GetType.ToString
                Case Is = "System.String"
                    If o(nCnt).ToString.Length > 0 Then
                        dTemp += CDbl(o(nCnt))
                    End If
                Case Is = "System.Double", "System.Single"
                    dTemp += CDbl(o(nCnt))
                Case Else
                    Throw New Exception("Unknown type " & o(nCnt).GetType.ToString)
            End Select
        Next
        ' The "0.00" format rounds to two places and adds no currency sign or thousands
        ' separators, so callers pad the result to their column widths themselves. A negative sum
        ' keeps its minus sign, as in "-5.00".
        Return Format(dTemp, "0.00")
    End Function

    ''' <summary>
    ''' Outcome of ParseEOB. Ok means the data holds a single ST transaction set; DoSplit or
    ''' DontSplit follows the user's answer when it holds several.
    ''' </summary>
    Enum ParseEOBResult
        Ok
        DoSplit
        DontSplit
        [Error]
    End Enum

    ''' <summary>
    ''' Chooses both the field ClaimEntry.CompareTo sorts on and the field ClaimEntry.ToString
    ''' shows. The PlateOfService member selects the PlaceOfService field.
    ''' </summary>
    Enum ClaimEntrySortType
        Index
        Number
        [Date]
        Balance
        PlateOfService
    End Enum

    ''' <summary>
    ''' The numeric values are used as multipliers on each comparison result, so Down (-1) turns an
    ''' ascending comparison into a descending one.
    ''' </summary>
    Enum ClaimSortOrder
        Up = 1
        Down = -1
    End Enum

    ''' <summary>
    ''' Set once by a constructor from ParseEOB and not assigned anywhere else. DoSplit means the
    ''' user asked for the data to be split into one file per check.
    ''' </summary>
    Public ReadOnly Property ParseStatus As ParseEOBResult
        Get
            Return m_ParseStatus
        End Get
    End Property

    ''' <summary>
    ''' Sum of element 2 of every BPR segment whose element 1 is "I", across all transaction sets.
    ''' For BPR amounts of 100.50 and 20 it returns 120.5; BPR segments with any other element 1 add
    ''' nothing.
    ''' </summary>
    Public ReadOnly Property TotalPaid As Double
        Get
            Return m_RemitTotal
        End Get
    End Property

    ''' <summary>
    ''' Name of the file read, empty for string input. m_strData keeps the full text as received,
    ''' because ParseEOB strips line breaks only from its own parameter copy.
    ''' </summary>
    Private m_strFileName As String
    Private m_strData As String

    ''' <summary>
    ''' Holds the delimiters ParseEOB reads from the ISA segment, plus the envelope lines. The same
    ''' object is handed to every TransactionSets835 created, so all sets share those delimiters.
    ''' </summary>
    Private m_ControlSegments As ControlSegmentsX12 = New ControlSegmentsX12()

    ''' <summary>
    ''' Grown by one slot for each ST segment. m_TransCnt is the index of the last slot and starts
    ''' at -1, so the first ST makes it 0; every loop over the sets runs from 0 through m_TransCnt.
    ''' </summary>
    Private m_TransactionSets() As TransactionSets835
    Private m_TransCnt As Integer = -1
    ''' <summary>
    ''' Report text, one slot per claim. CLAIM_Add appends to slot m_ClaimsCnt and CLAIM_Increment
    ''' opens the next one, so after N claims m_ClaimsCnt is N and the array has N + 1 slots, the
    ''' last still open.
    ''' </summary>
    Private m_Claims() As String = {""}
    Private m_ClaimsCnt As Integer = 0
    ''' <summary>
    ''' Per-claim running totals. ClaimPayInfoLine, ServiceInfoLine and ApplyClaimLevelAdjustments
    ''' add to them; PatientRespLine, PrintAdjToTotals and the ClaimEntry read them; ResetValues
    ''' zeroes them before the next claim. m_RemitTotal is outside that reset.
    ''' </summary>
    Private m_CurInterest As Double
    Private m_CurTotalAllowed As Double
    Private m_CurTotalDeduct As Double
    Private m_CurTotalCoins As Double
    Private m_CurTotalRcAmt As Double
    Private m_CurTotalProvPd As Double
    Private m_RemitTotal As Double
    Private m_CurLateFilingChg As Double
    Private m_patientResp As Double = 0
    ''' <summary>
    ''' Glossary entries, each a code plus the claim index current when the code was seen.
    ''' AddToCodeLib keeps one entry per code and claim, and GetGlossary sorts and filters this
    ''' list.
    ''' </summary>
    Private m_algeCodes As System.Collections.ArrayList = New System.Collections.ArrayList ' codes used in claims
    Private m_sGlossary As Microsoft.VisualBasic.Collection
    Private m_bMustInsertSubRemProc As Boolean
    Private m_nInsertSubRemProcLoc As Integer
    ''' <summary>
    ''' ClaimEntry values for the claim grid, keyed by the claim index as a string, filled by
    ''' FormatClaims and returned by GetClaimList.
    ''' </summary>
    Private m_cClaimEntries As New Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Last place-of-service value found on an LU REF among the current claim's services. It is
    ''' copied into the ClaimEntry and cleared by ResetValues.
    ''' </summary>
    Private m_CurPOS As String = ""

    Private m_ParseStatus As ParseEOBResult

    ''' <summary>
    ''' Keeps codes "1", "2" and the empty string out of the glossary. Under group PR, "1" and "2"
    ''' are the reason codes that ServiceInfoLine prints in the DEDUCT and COINS columns rather than
    ''' as adjustment lines.
    ''' </summary>
    Private Shared Function SkipCode(ByVal sCode As String) As Boolean
        SkipCode = False
        Select Case sCode
            Case "1", "2", ""
                SkipCode = True
        End Select
        Return SkipCode
    End Function
    ''' <summary>
    ''' Records a code against the claim currently being built, identified by m_ClaimsCnt, so
    ''' GetGlossary can list only the codes a given claim used. The scan checks every entry without
    ''' stopping early. A code already recorded for the same claim is not added again, while the
    ''' same code under another claim gets its own entry.
    ''' </summary>
    Private Sub AddToCodeLib(ByVal sCode As String)
        Dim pNew As GlossaryEntry = Nothing
        Dim bExists As Boolean = False

        If SkipCode(sCode) Then
            Return
        End If

        For Each obj As GlossaryEntry In m_algeCodes
            If obj.Code = sCode And obj.ClaimIndex = m_ClaimsCnt Then
                bExists = True
            End If
        Next

        ' The debug trace is written for every call that passes SkipCode, whether or not the code
        ' is a duplicate.
        RemitDebug.Print("Adding: " & m_ClaimsCnt.ToString & "." & sCode)

        If Not bExists Then
            pNew = New GlossaryEntry
            pNew.Code = sCode.ToUpper
            pNew.ClaimIndex = m_ClaimsCnt
            m_algeCodes.Add(pNew)
        Else
            RemitDebug.Print("Exists")
        End If

    End Sub

    ''' <summary>
    ''' Reads the whole file as text, then parses and formats it, so a built instance already holds
    ''' every claim's report text. A missing file raises FileNotFoundException, and data that is not
    ''' an 835 raises InvalidFileTypeException from ParseEOB. A file with several checks shows a
    ''' modal question dialog before construction finishes.
    ''' </summary>
    Public Sub New(filReportFile As FileInfo)

        If Not filReportFile.Exists Then
            Throw New FileNotFoundException("The file " & filReportFile.Name & " does not exist.", filReportFile.Name)
        End If

        ' StreamReader detects the encoding from a byte order mark and otherwise reads UTF-8. The
        ' Using block disposes the reader and its stream.
        Using sr As New StreamReader(filReportFile.OpenRead())
            m_strData = sr.ReadToEnd
            sr.Close()
        End Using
        ' Only the bare file name is kept; CLAIM_PrintTopHeader right-aligns it on the first
        ' header line.
        m_strFileName = filReportFile.Name
        ' Parsing must finish before FormatClaims, which walks the transaction sets ParseEOB
        ' builds. FormatClaims runs whatever ParseEOB returned, including DoSplit and DontSplit.
        m_ParseStatus = ParseEOB(m_strData)
        FormatClaims()

    End Sub

    ''' <summary>
    ''' One element of a claim that appears in the claim/transaction grid.
    ''' </summary>
    Public Structure ClaimEntry
        Implements IComparable

        ''' <summary>
        ''' The sort settings are Shared, so they apply to every ClaimEntry at once and must be set
        ''' before a sort. They also decide which field ToString shows.
        ''' </summary>
        Public Shared SortType As ClaimEntrySortType
        Public Shared SortOrder As ClaimSortOrder

        ''' <summary>
        ''' All fields are strings. Index is the claim index as text, Date is MM/DD/YYYY from
        ''' FormatDosDate, and Balance is the FormatCurrency text of the claim's provider-paid
        ''' total.
        ''' </summary>
        Public Number As String
        Public Index As String
        Public [Date] As String
        Public Balance As String
        Public PlaceOfService As String
        Public SortRow As Boolean

        ''' <summary>
        ''' An entry whose SortRow is True reports itself smaller than anything, regardless of sort
        ''' order; only this entry's SortRow is checked, not the other's. Otherwise fields compare
        ''' as strings, except Balance. So Index "10" sorts before "9", and Date "12/01/2019" sorts
        ''' after "01/15/2020" because the text compares month first.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim other As ClaimEntry
            Dim nResult As Integer

            ' CType throws InvalidCastException when obj is not a ClaimEntry.
            other = CType(obj, ClaimEntry)
            If SortRow = True Then
                ' Place the entry with the PAT RESP PD at the bottom.
                nResult = -1
            Else
                Select Case SortType
                    Case ClaimEntrySortType.Balance
                        ' Balance is converted with CSng on both sides, so this comparison is
                        ' numeric; text CSng cannot read throws InvalidCastException.
                        nResult = CSng(Balance).CompareTo(CSng(other.Balance)) * SortOrder
                    Case ClaimEntrySortType.Date
                        nResult = [Date].CompareTo(other.Date) * SortOrder
                    Case ClaimEntrySortType.Index
                        nResult = Index.CompareTo(other.Index) * SortOrder
                    Case ClaimEntrySortType.Number
                        nResult = Number.CompareTo(other.Number) * SortOrder
                    Case ClaimEntrySortType.PlateOfService
                        nResult = PlaceOfService.CompareTo(other.PlaceOfService) * SortOrder
                    Case Else
                        nResult = Index.CompareTo(other.Index) * SortOrder
                End Select
            End If


            Return nResult
        End Function

        ''' <summary>
        ''' Returns whichever field the shared SortType selects, so a list showing these entries
        ''' displays the column currently sorted on. A SortRow entry shows as blank.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sResult As String

            If SortRow = True Then
                sResult = ""
            Else
                Select Case SortType
                    Case ClaimEntrySortType.Balance
                        sResult = Balance
                    Case ClaimEntrySortType.Date
                        sResult = [Date]
                    Case ClaimEntrySortType.Index
                        sResult = Index
                    Case ClaimEntrySortType.Number
                        sResult = Number
                    Case ClaimEntrySortType.PlateOfService
                        sResult = PlaceOfService
                    Case Else
                        sResult = ""
                End Select
            End If


            Return sResult
        End Function

    End Structure

    ''' <summary>
    ''' Wraps a date so it sorts chronologically and prints in the current culture's short date
    ''' form. The constructor uses CDate, which reads the text in the current culture and throws
    ''' InvalidCastException when it cannot.
    ''' </summary>
    Public Class CEDate
        Implements IComparable
        Public dt As Date
        Public Overrides Function ToString() As String
            Return dt.ToShortDateString
        End Function
        ''' <summary>
        ''' Compares by the underlying Date value; obj must be another CEDate, or CType throws.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim cd As CEDate
            cd = CType(obj, CEDate)
            Return dt.CompareTo(cd.dt)
        End Function
        Public Sub New(ByVal d As String)
            dt = CDate(d)
        End Sub
    End Class
    ''' <summary>
    ''' Wraps an amount held as Single so it sorts numerically and prints as a dollar figure
    ''' right-aligned in 11 characters.
    ''' </summary>
    Public Class CECurrency
        Implements IComparable
        Public crcy As Single
        Public Overrides Function ToString() As String
            Dim sFields, sDecimal, sDollars As String
            Dim nDecimal As Integer

            'Format the number.
            sFields = crcy.ToString
            ' Cents come from the default ToString text. For 12.5, the text "12.5" has its dot at
            ' index 2, giving dollars "12" and decimals "5" padded to "50", so it prints "$12.50".
            ' For 7 there is no dot, so ".00" is added and it prints "$7.00". PadRight only adds
            ' digits, so 1.234 prints "$1.234".
            nDecimal = sFields.IndexOf(".")
            If nDecimal = -1 Then
                nDecimal = sFields.Length
                sFields = sFields & ".00"
            End If
            sDecimal = sFields.Substring(nDecimal + 1).PadRight(2, "0"c)
            sDollars = sFields.Substring(0, nDecimal)

            Return ("$" & sDollars & "." & sDecimal).PadLeft(11)
        End Function
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim cd As CECurrency
            cd = CType(obj, CECurrency)
            Return crcy.CompareTo(cd.crcy)
        End Function
        ''' <summary>
        ''' CType from String to Single parses in the current culture and throws
        ''' InvalidCastException for text it cannot read.
        ''' </summary>
        Public Sub New(ByVal c As String)
            crcy = CType(c, Single)
        End Sub
    End Class

    Private Property ControlSegments As ControlSegmentsX12
        Get
            Return m_ControlSegments
        End Get
        Set(value As ControlSegmentsX12)
            m_ControlSegments = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the same parse-then-format sequence as the file constructor on text already in memory.
    ''' The file name stays empty, so CLAIM_PrintTopHeader pads the payer name to the full 114
    ''' columns.
    ''' </summary>
    Public Sub New(strReportData As String)
        m_strFileName = ""
        m_strData = strReportData
        m_ParseStatus = ParseEOB(m_strData)
        FormatClaims()

    End Sub

    ''' <summary>
    ''' Called for each ST segment. It moves m_TransCnt to a new index, grows the array with ReDim
    ''' Preserve so earlier sets survive, and gives the new set the shared ControlSegments. Every
    ''' later segment of that check is stored in the set at m_TransCnt.
    ''' </summary>
    Public Sub TransactionSet_CreateNew()
        m_TransCnt += 1
        ReDim Preserve m_TransactionSets(m_TransCnt)
        m_TransactionSets(m_TransCnt) = New TransactionSets835(ControlSegments)
    End Sub

    ''' <summary>
    ''' Walks the segments once in file order and files each into the set at m_TransCnt, using
    ''' SingleLine to remember the loop last opened. ST opens HEADER, N1 with PR or PE opens 1000A
    ''' or 1000B, LX opens 2000, CLP opens 2100, SVC opens 2110 and PLB opens SUMMARY. REF, DTM, N3,
    ''' N4, PER, CAS, AMT and QTY are placed by that state and dropped when no case matches. Segment
    ''' IDs not listed are skipped, and ST segments are counted to detect several checks.
    ''' </summary>
    Private Function ParseEOB(strRemitData As String) As ParseEOBResult
        Dim SingleLine = ""
        Dim strLineData() As String
        Dim strElementData() As String
        Dim nCnt As Integer = 0
        Dim nNumChecks As Integer = 0

        ' Line breaks are removed before anything is indexed. This keeps the fixed ISA offsets
        ' below valid and leaves no leading CR or LF on the IDs split from each segment.
        strRemitData = Replace(strRemitData, vbCr, "")
        strRemitData = Replace(strRemitData, vbLf, "")

        ' Substring(0, 3) needs at least three characters; shorter input throws
        ' ArgumentOutOfRangeException rather than the file-type exception.
        If Not strRemitData.Substring(0, 3).CompareTo("ISA") = 0 Then
            Throw New InvalidFileTypeException("File data does not contain a valid ERA 835 response.")
        End If

        ' The ISA segment has fixed-width elements, so once line breaks are gone, index 3 holds
        ' the element separator, index 104 the component separator and index 105 the segment
        ' terminator. The property names differ from this: LineDelimiter holds the segment
        ' terminator and SegmentDelimiter the element separator.
        ControlSegments.LineDelimiter = strRemitData.Substring(105, 1)
        ControlSegments.SegmentDelimiter = strRemitData.Substring(3, 1)
        ControlSegments.CompositeDelimiter = strRemitData.Substring(104, 1)

        ' Confirms an 835 transaction by looking for a segment terminator followed by ST, the
        ' element separator and 835, for example "~ST*835" with the common delimiters.
        If Not strRemitData.Contains(ControlSegments.LineDelimiter & "ST" & ControlSegments.SegmentDelimiter & "835") Then
            Throw New InvalidFileTypeException("File data does not contain a valid ERA 835 response.")
        End If

        ' After splitting by the terminator, element 0 of each segment is its ID; the empty piece
        ' after the final terminator has ID "" and matches no case. Each segment other than ISA,
        ' GS, GE and IEA expects an ST to have created a transaction set already.
        strLineData = Strings.Split(strRemitData, ControlSegments.LineDelimiter)
        For nCnt = 0 To strLineData.Length() - 1
            strElementData = Strings.Split(strLineData(nCnt), ControlSegments.SegmentDelimiter)
            Select Case strElementData(0)
                Case Is = "ISA"
                    ControlSegments.ISA_Line = strLineData(nCnt)
                Case Is = "GS"
                    ControlSegments.GS_Line = strLineData(nCnt)
                Case Is = "ST"
                    SingleLine = "HEADER"
                    TransactionSet_CreateNew()
                    With m_TransactionSets(m_TransCnt).Header
                        .ST_Line = strLineData(nCnt)
                    End With

                    ' Each ST counts as one check for the split question at the end.
                    nNumChecks += 1
                Case Is = "BPR"
                    With m_TransactionSets(m_TransCnt).Header
                        .BPR_Line = strLineData(nCnt)
                        ' Only a BPR whose element 1 is "I" adds its element 2 to m_RemitTotal.
                        ' Val reads the leading number and gives 0 for empty or non-numeric text.
                        If .BPR_Line_Array(1) = "I" Then
                            m_RemitTotal += Val(.BPR_Line_Array(2))
                        End If
                    End With
                Case Is = "TRN"
                    m_TransactionSets(m_TransCnt).Header.TRN_Line = strLineData(nCnt)
                Case Is = "CUR"
                    m_TransactionSets(m_TransCnt).Header.CUR_Line = strLineData(nCnt)
                Case Is = "REF"
                    ' A REF is placed by the current loop state. In 2000 and SUMMARY, and for
                    ' qualifiers outside the lists below, the segment is dropped.
                    Select Case SingleLine
                        Case "HEADER"
                            With m_TransactionSets(m_TransCnt).Header
                                ' In the header only the EV and F2 qualifiers are kept; any other
                                ' header REF is dropped.
                                If strElementData(1) = "EV" Then .REFREC_Line = strLineData(nCnt)
                                If strElementData(1) = "F2" Then .REFVER_Line = strLineData(nCnt)
                            End With
                        Case "1000A"
                            With m_TransactionSets(m_TransCnt).Header.PayerID
                                .AddREF_Line(strLineData(nCnt))
                            End With
                        Case "1000B"
                            With m_TransactionSets(m_TransCnt).Header.PayeeID
                                .AddREF_Line(strLineData(nCnt))
                            End With

                        Case "2100"
                            With m_TransactionSets(m_TransCnt)
                                ' Qualifiers in this list go to the claim's REF list and those in
                                ' the next go to its provider REF list, both on the most recent
                                ' claim of the current LX group.
                                If strElementData(1) = "1L" Or strElementData(1) = "1W" Or
                                strElementData(1) = "9A" Or strElementData(1) = "9C" Or
                                strElementData(1) = "A6" Or strElementData(1) = "BB" Or
                                strElementData(1) = "CE" Or strElementData(1) = "EA" Or
                                strElementData(1) = "F8" Or strElementData(1) = "G1" Or
                                strElementData(1) = "G3" Or strElementData(1) = "IG" Or
                                strElementData(1) = "SY" Then
                                    .Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).AddREF_CLAIM_Line(strLineData(nCnt))
                                End If
                                If strElementData(1) = "1A" Or strElementData(1) = "1B" Or
                            strElementData(1) = "1C" Or strElementData(1) = "1D" Or
                            strElementData(1) = "1G" Or strElementData(1) = "1H" Or
                            strElementData(1) = "D3" Or strElementData(1) = "G2" Then
                                    .Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).AddREF_PROV_Line(strLineData(nCnt))
                                End If
                            End With

                        Case "2110"
                            With m_TransactionSets(m_TransCnt)
                                ' The same split for a service line, filed on the latest service
                                ' of the latest claim. Here SY belongs to the provider list,
                                ' unlike at claim level.
                                If strElementData(1) = "1S" Or strElementData(1) = "6R" Or
                          strElementData(1) = "BB" Or strElementData(1) = "E9" Or
                          strElementData(1) = "G1" Or strElementData(1) = "G3" Or
                          strElementData(1) = "LU" Or strElementData(1) = "RB" Then
                                    .Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddREF_SERV_Line(strLineData(nCnt))
                                End If
                                If strElementData(1) = "1A" Or strElementData(1) = "1B" Or
                            strElementData(1) = "1C" Or strElementData(1) = "1D" Or
                            strElementData(1) = "1G" Or strElementData(1) = "1H" Or
                            strElementData(1) = "1J" Or strElementData(1) = "HPI" Or
                            strElementData(1) = "SY" Or strElementData(1) = "TJ" Then
                                    .Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo(.Detail(.Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddREF_PROV_Line(strLineData(nCnt))
                                End If
                            End With
                    End Select
                ' DTM follows the state as well; in 1000A, 1000B, 2000 or SUMMARY it is dropped.
                Case Is = "DTM"
                    Select Case SingleLine
                        Case "HEADER"
                            m_TransactionSets(m_TransCnt).Header.DTM_Line = strLineData(nCnt)
                        Case "2100"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddDTM_Line(strLineData(nCnt))
                        Case "2110"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddDTM_Line(strLineData(nCnt))
                    End Select
                Case Is = "N1"
                    ' Only N1 qualifiers PR and PE change state. Any other N1 leaves the state,
                    ' and so the placement of following N3 or N4 segments, as it was.
                    If strElementData(1) = "PR" Then
                        SingleLine = "1000A"
                        m_TransactionSets(m_TransCnt).Header.PayerID.N1_Line = strLineData(nCnt)
                    End If
                    If strElementData(1) = "PE" Then
                        SingleLine = "1000B"
                        m_TransactionSets(m_TransCnt).Header.PayeeID.N1_Line = strLineData(nCnt)
                    End If
                Case Is = "N3"
                    Select Case SingleLine

                        Case "1000A"
                            m_TransactionSets(m_TransCnt).Header.PayerID.N3_Line = strLineData(nCnt)
                        Case "1000B"
                            m_TransactionSets(m_TransCnt).Header.PayeeID.N3_Line = strLineData(nCnt)
                    End Select
                Case Is = "N4"
                    Select Case SingleLine

                        Case "1000A"
                            m_TransactionSets(m_TransCnt).Header.PayerID.N4_Line = strLineData(nCnt)
                        Case "1000B"
                            m_TransactionSets(m_TransCnt).Header.PayeeID.N4_Line = strLineData(nCnt)
                    End Select
                ' PER is kept only for the payer and for claims; a PER in 1000B or at service
                ' level is dropped.
                Case Is = "PER"
                    Select Case SingleLine

                        Case "1000A"
                            m_TransactionSets(m_TransCnt).Header.PayerID.AddPER_Line(strLineData(nCnt))
                        Case "2100"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddPER_Line(strLineData(nCnt))
                    End Select
                ' LX starts a new detail group; the CLP, TS3 and TS2 segments that follow attach
                ' to it.
                Case Is = "LX"
                    SingleLine = "2000"
                    m_TransactionSets(m_TransCnt).Detail_CreateNew()
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).HeaderNumber.LX_Line = strLineData(nCnt)
                Case Is = "TS3"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).HeaderNumber.TS3_Line = strLineData(nCnt)
                Case Is = "TS2"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).HeaderNumber.TS2_Line = strLineData(nCnt)
                ' A new claim payment record opens on the current detail group, and later
                ' claim-level segments go to it until the next CLP.
                Case Is = "CLP"
                    SingleLine = "2100"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_CreateNew()
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).CLP_Line = strLineData(nCnt)
                    ' strClpElements repeats the split already held in strElementData; its element
                    ' 4 feeds m_dblNetAmountCommercial.
                    Dim strClpElements = Split(strLineData(nCnt), ControlSegments.SegmentDelimiter)
                    m_dblNetAmountCommercial = Val(strClpElements(4))
                Case Is = "CAS"
                    Select Case SingleLine

                        Case "2100"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddCAS_Line(strLineData(nCnt))
                        Case "2110"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddCAS_Line(strLineData(nCnt))
                    End Select
                ' NM1 is placed by its entity code alone, not by loop state, always on the latest
                ' claim. QC, IL, 74, 82 and TT each fill one slot, PR adds to a list, and other
                ' codes are dropped.
                Case Is = "NM1"
                    Select Case strElementData(1)
                        Case Is = "QC"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).NM_1Line = strLineData(nCnt)
                        Case Is = "IL"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).NM_2Line = strLineData(nCnt)
                        Case Is = "74"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).NM_3Line = strLineData(nCnt)
                        Case Is = "82"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).NM_4Line = strLineData(nCnt)
                        Case Is = "TT"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).NM_5Line = strLineData(nCnt)
                        Case Is = "PR"
                            m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddNM1_6_Line(strLineData(nCnt))
                    End Select
                ' MIA and MOA go to the latest claim whatever the current state.
                Case Is = "MIA"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).MIA_Line = strLineData(nCnt)
                Case Is = "MOA"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).MOA_Line = strLineData(nCnt)
                ' AMT and QTY are kept only when the qualifier is in the list for the current
                ' loop. Others are dropped, as is any AMT or QTY outside 2100 and 2110.
                Case Is = "AMT"
                    Select Case SingleLine

                        Case "2100"
                            If strElementData(1) = "AU" Or strElementData(1) = "D8" Or
                            strElementData(1) = "DY" Or strElementData(1) = "F5" Or
                            strElementData(1) = "I" Or strElementData(1) = "NL" Or
                            strElementData(1) = "T" Or strElementData(1) = "T2" Or
                            strElementData(1) = "ZK" Or strElementData(1) = "ZL" Or
                            strElementData(1) = "ZM" Or strElementData(1) = "ZN" Or
                            strElementData(1) = "ZO" Or strElementData(1) = "ZZ" Then
                                m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddAMT_Line(strLineData(nCnt))
                            End If

                        Case "2110"
                            If strElementData(1) = "B6" Or strElementData(1) = "DY" Or
                       strElementData(1) = "KH" Or strElementData(1) = "NE" Or
                       strElementData(1) = "T" Or strElementData(1) = "T2" Or
                       strElementData(1) = "ZK" Or strElementData(1) = "ZL" Or
                       strElementData(1) = "ZM" Or strElementData(1) = "ZN" Or
                       strElementData(1) = "ZO" Then
                                m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddAMT_Line(strLineData(nCnt))
                            End If

                    End Select
                Case Is = "QTY"
                    Select Case SingleLine

                        Case "2100"
                            If strElementData(1) = "CA" Or
            strElementData(1) = "CD" Or
            strElementData(1) = "LA" Or
            strElementData(1) = "LE" Or
            strElementData(1) = "NA" Or
            strElementData(1) = "NE" Or
            strElementData(1) = "NR" Or
            strElementData(1) = "OU" Or
            strElementData(1) = "PS" Or
            strElementData(1) = "VS" Or
            strElementData(1) = "ZK" Or
            strElementData(1) = "ZL" Or
            strElementData(1) = "ZM" Or
            strElementData(1) = "ZN" Or
            strElementData(1) = "ZO" Then
                                m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).AddQTY_Line(strLineData(nCnt))
                            End If

                        Case "2110"
                            If strElementData(1) = "NE" Or
                           strElementData(1) = "ZK" Or
                           strElementData(1) = "ZL" Or
                           strElementData(1) = "ZM" Or
                           strElementData(1) = "ZN" Or
                           strElementData(1) = "ZO" Then
                                m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddQTY_Line(strLineData(nCnt))
                            End If
                    End Select

                ' SVC opens a service record on the latest claim; the following DTM, CAS, REF,
                ' AMT, QTY and LQ segments attach to it.
                Case Is = "SVC"
                    SingleLine = "2110"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_CreateNew()
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).SVC_Line = strLineData(nCnt)

                ' LQ always goes to the latest service record, whatever the state.
                Case Is = "LQ"
                    m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo(m_TransactionSets(m_TransCnt).Detail(m_TransactionSets(m_TransCnt).Detail_Index).ClaimPaymentInfo_Index).ServicePaymentInfo_Index).AddLQ_Line(strLineData(nCnt))
                ' PLB entries build up on the transaction set's summary; SE closes the set.
                Case Is = "PLB"
                    SingleLine = "SUMMARY"
                    m_TransactionSets(m_TransCnt).Summary.AddPLB_Line(strLineData(nCnt))
                Case Is = "SE"
                    m_TransactionSets(m_TransCnt).Summary.SE_Line = strLineData(nCnt)
                Case Is = "GE"
                    ControlSegments.GE_Line = strLineData(nCnt)
                Case Is = "IEA"
                    ControlSegments.IEA_Line = strLineData(nCnt)
            End Select
        Next

        strLineData = Nothing
        strElementData = Nothing

        ' More than one ST means several checks in one file. The user is asked, with No as the
        ' default button, and the answer becomes the return value. The dialog is modal, so parsing
        ' and the constructor wait for it.
        If nNumChecks > 1 Then
            ' A file that concatenates a number of remittances must be split into one file per check.
            If MessageBox.Show("This remittance file was found to have " & nNumChecks.ToString & " checks in it. It must be split into one file per check or it cannot be displayed. Would you like to do this now?",
                                     "Split Remittance",
                                      MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Question,
                                        MessageBoxDefaultButton.Button2) =
                    Windows.Forms.DialogResult.Yes Then
                Return ParseEOBResult.DoSplit
            Else
                Return ParseEOBResult.DontSplit
            End If
        Else

            Return ParseEOBResult.Ok

        End If
    End Function

    ''' <summary>
    ''' Rebuilds the raw text of one claim for LoadData. It writes the detail group's LX, TS3 and
    ''' TS2, then the claim's segments grouped by type in a fixed order, each followed by a literal
    ''' "~". Empty segments add neither text nor separator, and because of the grouping the text
    ''' need not match the source order.
    ''' </summary>
    Private Function GetClaim(ByRef Det As Detail835, ByRef Clm As ClaimPaymentInfo835) As String
        Dim sResult As New System.Text.StringBuilder

        sResult.Append(Det.HeaderNumber.LX_Line)
        sResult.Append(IIf(Det.HeaderNumber.LX_Line = "", "", "~").ToString)
        sResult.Append(Det.HeaderNumber.TS3_Line)
        sResult.Append(IIf(Det.HeaderNumber.TS3_Line = "", "", "~").ToString)
        sResult.Append(Det.HeaderNumber.TS2_Line)
        sResult.Append(IIf(Det.HeaderNumber.TS2_Line = "", "", "~").ToString)

        sResult.Append(Clm.CLP_Line)
        sResult.Append(IIf(Clm.CLP_Line = "", "", "~").ToString)
        ' The repeating segments run from index 0 through each count inclusive. Entries left empty
        ' add nothing, because the separator depends on the text.
        For nCnt As Integer = 0 To Clm.CASCount
            sResult.Append(Clm.CAS_LINE(nCnt))
            sResult.Append(IIf(Clm.CAS_LINE(nCnt) = "", "", "~").ToString)
        Next
        sResult.Append(Clm.NM_1Line)
        sResult.Append(IIf(Clm.NM_1Line = "", "", "~").ToString)
        sResult.Append(Clm.NM_2Line)
        sResult.Append(IIf(Clm.NM_2Line = "", "", "~").ToString)
        sResult.Append(Clm.NM_3Line)
        sResult.Append(IIf(Clm.NM_3Line = "", "", "~").ToString)
        sResult.Append(Clm.NM_4Line)
        sResult.Append(IIf(Clm.NM_4Line = "", "", "~").ToString)
        sResult.Append(Clm.NM_5Line)
        sResult.Append(IIf(Clm.NM_5Line = "", "", "~").ToString)
        For nCnt As Integer = 0 To Clm.NM1_6Count
            sResult.Append(Clm.NM1_6_Line(nCnt))
            sResult.Append(IIf(Clm.NM1_6_Line(nCnt) = "", "", "~").ToString)
        Next
        sResult.Append(Clm.MIA_Line)
        sResult.Append(IIf(Clm.MIA_Line = "", "", "~").ToString)
        sResult.Append(Clm.MOA_Line)
        sResult.Append(IIf(Clm.MOA_Line = "", "", "~").ToString)
        For nCnt As Integer = 0 To Clm.REF_CLAIM_Count
            sResult.Append(Clm.REF_CLAIM_Line(nCnt))
            sResult.Append(IIf(Clm.REF_CLAIM_Line(nCnt) = "", "", "~").ToString)
        Next
        For nCnt As Integer = 0 To Clm.REF_PROV_Count
            sResult.Append(Clm.REF_PROV_Line(nCnt))
            sResult.Append(IIf(Clm.REF_PROV_Line(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Clm.DTM_Count
            sResult.Append(Clm.DTM_Line(nCnt))
            sResult.Append(IIf(Clm.DTM_Line(nCnt) = "", "", "~").ToString)
        Next
        For nCnt As Integer = 0 To Clm.PER_Count
            sResult.Append(Clm.PER_Line(nCnt))
            sResult.Append(IIf(Clm.PER_Line(nCnt) = "", "", "~").ToString)
        Next
        For nCnt As Integer = 0 To Clm.AMT_Count
            sResult.Append(Clm.AMT_Line(nCnt))
            sResult.Append(IIf(Clm.AMT_Line(nCnt) = "", "", "~").ToString)
        Next
        For nCnt As Integer = 0 To Clm.QTY_Count
            sResult.Append(Clm.QTY_Line(nCnt))
            sResult.Append(IIf(Clm.QTY_Line(nCnt) = "", "", "~").ToString)
        Next


        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Returns the index of the first claim whose report text yields sNumber through
    ''' GetClaimNumber, or -1 when none does. The search is linear and parses each claim's text
    ''' until a match.
    ''' </summary>
    Public Function GetClaimIndexByNumber(ByVal sNumber As String) As Integer
        Dim nClaimIndex As Integer = -1

        For nCnt As Integer = 0 To m_ClaimsCnt - 1
            If sNumber.CompareTo(GetClaimNumber(nCnt)) = 0 Then
                nClaimIndex = nCnt
                Exit For
            End If
        Next

        Return nClaimIndex
    End Function

    ''' <summary>
    ''' Extracts a claim number from text containing ACNT ... ICN. When the account is six digits,
    ''' "00", six digits and "000", it returns the larger six-digit number without leading zeros:
    ''' "ACNT 01234500123460000 ICN" gives Max(12345, 123460) = "123460". Otherwise it returns the
    ''' trimmed text between ACNT and ICN. Without an ICN after that point, Substring gets a
    ''' negative length and throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetClaimNumber(ByVal sText As String) As String
        Dim r As New Regex("ACNT[ ]*([0-9]{6})00([0-9]{6})000[ ]*ICN")
        Dim m As Match
        Dim nFrom As Integer = 0    ' Start of the claim number.
        Dim nTo As Integer = 0        ' One char past end of the claim number.

        m = r.Match(sText)
        If Not m.Success Then
            ' The identity line pads the account to 18 characters before ICN, so the fallback
            ' trims the result.
            nFrom = sText.IndexOf("ACNT") + 4
            nTo = sText.IndexOf("ICN")
            GetClaimNumber = sText.Substring(nFrom, nTo - nFrom).Trim
        Else
            Dim n1 As Integer = CInt(m.Groups(1).ToString)
            Dim n2 As Integer = CInt(m.Groups(2).ToString)
            GetClaimNumber = Math.Max(n1, n2).ToString
        End If

        Return GetClaimNumber
    End Function

    ''' <summary>
    ''' Reads the stored report text through the default CLAIM property; nId must lie within the
    ''' m_Claims array.
    ''' </summary>
    Public Function GetClaimNumber(ByVal nId As Integer) As String
        Return GetClaimNumber(Me(nId))
    End Function

    ''' <summary>
    ''' Rebuilds the raw header segments of one transaction set for LoadData, each ended with "~"
    ''' unless empty; ST always gets its separator. Payer and payee REF lists run from 0 through
    ''' REFCount inclusive, the payer PER list runs from 0 to PER_LineCount - 1, and no payee PER is
    ''' included.
    ''' </summary>
    Private Function GetHeader(ByRef Header As Header835) As String
        Dim sResult As New System.Text.StringBuilder

        sResult.Append(Header.ST_Line)
        sResult.Append("~")
        sResult.Append(Header.BPR_Line)
        sResult.Append(IIf(Header.BPR_Line = "", "", "~").ToString)

        sResult.Append(Header.TRN_Line)
        sResult.Append(IIf(Header.TRN_Line = "", "", "~").ToString)

        sResult.Append(Header.CUR_Line)
        sResult.Append(IIf(Header.CUR_Line = "", "", "~").ToString)
        sResult.Append(Header.REFREC_Line)
        sResult.Append(IIf(Header.REFREC_Line = "", "", "~").ToString)
        sResult.Append(Header.REFVER_Line)
        sResult.Append(IIf(Header.REFVER_Line = "", "", "~").ToString)
        sResult.Append(Header.DTM_Line)
        sResult.Append(IIf(Header.DTM_Line = "", "", "~").ToString)

        sResult.Append(Header.PayerID.N1_Line)
        sResult.Append(IIf(Header.PayerID.N1_Line = "", "", "~").ToString)
        sResult.Append(Header.PayerID.N3_Line)
        sResult.Append(IIf(Header.PayerID.N3_Line = "", "", "~").ToString)
        sResult.Append(Header.PayerID.N4_Line)
        sResult.Append(IIf(Header.PayerID.N4_Line = "", "", "~").ToString)

        For nCnt As Integer = 0 To Header.PayerID.REFCount
            sResult.Append(Header.PayerID(nCnt))
            sResult.Append(IIf(Header.PayerID(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Header.PayerID.PER_LineCount - 1
            sResult.Append(Header.PayerID.PER_Line(nCnt))
            sResult.Append(IIf(Header.PayerID.PER_Line(nCnt) = "", "", "~").ToString)
        Next

        sResult.Append(Header.PayeeID.N1_Line)
        sResult.Append(IIf(Header.PayeeID.N1_Line = "", "", "~").ToString)
        sResult.Append(Header.PayeeID.N3_Line)
        sResult.Append(IIf(Header.PayeeID.N3_Line = "", "", "~").ToString)
        sResult.Append(Header.PayeeID.N4_Line)
        sResult.Append(IIf(Header.PayeeID.N4_Line = "", "", "~").ToString)

        For nCnt As Integer = 0 To Header.PayeeID.REFCount
            sResult.Append(Header.PayeeID(nCnt))
            sResult.Append(IIf(Header.PayeeID(nCnt) = "", "", "~").ToString)
        Next

        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Rebuilds one service line's raw segments for LoadData in a fixed order, with DTM lines read
    ''' through the record's default property. CAS runs from 0 to CASCount - 1 and always appends
    ''' "~". The other lists run through their counts inclusive and skip the separator for empty
    ''' entries.
    ''' </summary>
    Public Function GetService(ByRef Svc As ServicePaymentInfo835) As String
        Dim sResult As New System.Text.StringBuilder

        sResult.Append(Svc.SVC_Line)
        sResult.Append(IIf(Svc.SVC_Line = "", "", "~").ToString)

        For nCnt As Integer = 0 To Svc.DTM_Count
            sResult.Append(Svc(nCnt))
            sResult.Append(IIf(Svc(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Svc.CASCount - 1
            sResult.Append(Svc.CAS_LINE(nCnt))
            sResult.Append("~")
        Next

        For nCnt As Integer = 0 To Svc.REF_SERV_Count
            sResult.Append(Svc.REF_SERV_Line(nCnt))
            sResult.Append(IIf(Svc.REF_SERV_Line(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Svc.REF_PROV_Count
            sResult.Append(Svc.REF_PROV_Line(nCnt))
            sResult.Append(IIf(Svc.REF_PROV_Line(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Svc.AMT_Count
            sResult.Append(Svc.AMT_Line(nCnt))
            sResult.Append(IIf(Svc.AMT_Line(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Svc.QTY_Count
            sResult.Append(Svc.QTY_Line(nCnt))
            sResult.Append(IIf(Svc.QTY_Line(nCnt) = "", "", "~").ToString)
        Next

        For nCnt As Integer = 0 To Svc.LQ_Count
            sResult.Append(Svc.LQ_Line(nCnt))
            sResult.Append(IIf(Svc.LQ_Line(nCnt) = "", "", "~").ToString)
        Next

        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Fills the list box with one ClaimLines835 per claim across all transaction sets. Each item
    ''' gets its check's envelope and header text as Header, GE and IEA as Footer, and as Claim the
    ''' claim's own segments plus every service's segments. Each item therefore carries the raw text
    ''' needed to stand alone.
    ''' </summary>
    Public Sub LoadData(ByRef lstList As ListBox)
        Dim sDOS As String = ""
        Dim sHeader As String = ""
        Dim sFooter As String = ""
        Dim nLineIndex As Integer

        Dim sClaim As String = ""

        Dim cClaimLine As ClaimLines835

        lstList.Items.Clear()
        For nCount As Integer = 0 To m_TransCnt
            With m_TransactionSets(nCount).Header
                ' Header and footer are rebuilt for every transaction set, and each claim item of
                ' that set receives the same strings.
                sHeader = m_ControlSegments.ISA_Line & "~" & m_ControlSegments.GS_Line & "~"
                sHeader &= GetHeader(m_TransactionSets(nCount).Header)           'header
                sFooter = m_ControlSegments.GE_Line & "~" & m_ControlSegments.IEA_Line & "~"
            End With
            For nCntBatchNum As Integer = 0 To m_TransactionSets(nCount).Detail_Index
                With m_TransactionSets(nCount).Detail(nCntBatchNum)
                    For nLineIndex = 0 To m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo_Index
                        cClaimLine = New ClaimLines835
                        cClaimLine.Header = sHeader
                        cClaimLine.Footer = sFooter
                        With m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo(nLineIndex)
                            ' Names are tried in the order QC, IL, 74. Each replaces the previous
                            ' only when both last and first names are present, so the last
                            ' qualifying record wins.
                            If .NM1_01_EntityIDCode = "QC" Then
                                If (.NM1_03_LastNameOrgName <> "") And (.NM1_04_FirstName <> "") Then
                                    cClaimLine.LastName = .NM1_03_LastNameOrgName
                                    cClaimLine.FirstName = .NM1_04_FirstName
                                End If
                            End If
                            If .NM2_01_EntityIDCode = "IL" Then
                                If (.NM2_03_LastNameOrgName <> "") And (.NM2_04_FirstName <> "") Then
                                    cClaimLine.LastName = .NM2_03_LastNameOrgName
                                    cClaimLine.FirstName = .NM2_04_FirstName
                                End If
                            End If
                            If .NM3_01_EntityIDCode = "74" Then
                                If (.NM3_03_LastNameOrgName <> "") And (.NM3_04_FirstName <> "") Then
                                    cClaimLine.LastName = .NM3_03_LastNameOrgName
                                    cClaimLine.FirstName = .NM3_04_FirstName
                                End If
                            End If

                            cClaimLine.AccountNumber = .CLP_01_ClaimSubmitIdentifier
                            sClaim = GetClaim(m_TransactionSets(nCount).Detail(nCntBatchNum), m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo(nLineIndex))
                            sDOS = ""
                            For nCntSvc As Integer = 0 To m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo(nLineIndex).ServicePaymentInfo_Index
                                With m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo(nLineIndex).ServicePaymentInfo(nCntSvc)
                                    ' The date of service is the first service date found, with a
                                    ' single "+" added when any later date differs: dates
                                    ' 20200105, 20200105 and 20200110 give "01/05/2020+". Once "+"
                                    ' is added, sDOS never equals a formatted date, so the
                                    ' last-character test is what stops a "+" being added for each
                                    ' further date.
                                    For nDate As Integer = 0 To .DTM_Count
                                        If sDOS = "" Then
                                            sDOS = FormatDosDate(.DTM_02_Date(nDate))
                                        Else
                                            If (sDOS <> FormatDosDate(.DTM_02_Date(nDate))) Then
                                                If Mid(sDOS, sDOS.Length, 1) <> "+" Then   ' needed this test
                                                    sDOS &= "+"
                                                End If
                                            End If
                                        End If
                                    Next
                                    sClaim &= GetService(m_TransactionSets(nCount).Detail(nCntBatchNum).ClaimPaymentInfo(nLineIndex).ServicePaymentInfo(nCntSvc))


                                End With
                            Next
                            cClaimLine.DateOfService = sDOS
                            cClaimLine.Claim = sClaim
                            lstList.Items.Add(cClaimLine)
                        End With
                    Next
                End With
            Next
        Next
    End Sub

    ''' <summary>
    ''' Column title and a 114-character rule. The widths used by ServiceInfoLine, PatientRespLine
    ''' and PrintAdjToTotals follow this title.
    ''' </summary>
    Private Function ClaimTitle() As String
        Dim sResult As New System.Text.StringBuilder

        sResult.Append(vbCrLf)
        sResult.Append("REND PROV  SERV DATE   POS NOS   PROC   MODS      BILLED    ALLOWED  DEDUCT    COINS   GRP/RC-AMT         PROV PD")
        sResult.Append(vbCrLf)
        sResult.Append(StrDup(114, "_"))
        sResult.Append(vbCrLf)

        Return sResult.ToString
    End Function
    ''' <summary>
    ''' Appends to the open slot; text moves to the next claim only after CLAIM_Increment is called.
    ''' </summary>
    Public Sub CLAIM_Add(ByVal strClaim As String)
        m_Claims(m_ClaimsCnt) &= strClaim
    End Sub
    ''' <summary>
    ''' Turns CCYYMMDD into MMDDYY: "20200315" gives year "20", month "03" and day "15", so
    ''' "031520". Mid returns what is available, so short input gives a shorter string rather than
    ''' an error.
    ''' </summary>
    Public Function FormatClaimDate(ByVal strDate As String) As String
        Dim strYear As String
        Dim strMonth As String
        Dim strDay As String
        Dim strTemp As String

        'Returns date in the format MMDDYY
        strYear = Mid(Mid(strDate, 1, 4), 3, 2)
        strMonth = Mid(Mid(strDate, 5, 4), 1, 2)
        strDay = Mid(Mid(strDate, 7, 2), 1, 2)
        strTemp = strMonth & strDay & strYear
        FormatClaimDate = strTemp
    End Function
    ''' <summary>
    ''' Turns CCYYMMDD into MM/DD/CCYY, for example "20200315" into "03/15/2020". Short input gives
    ''' shorter parts instead of an error.
    ''' </summary>
    Public Function FormatRemitDate(ByVal strDate As String) As String
        Dim strYear As String
        Dim strMonth As String
        Dim strDay As String
        Dim strTemp As String

        'Returns date in the format MM/DD/YYYY
        strYear = Mid(strDate, 1, 4)
        strMonth = Mid(Mid(strDate, 5, 4), 1, 2)
        strDay = Mid(Mid(strDate, 7, 2), 1, 2)
        strTemp = strMonth & "/" & strDay & "/" & strYear
        FormatRemitDate = strTemp
    End Function
    ''' <summary>
    ''' Builds the claim's identity line: NAME and the patient name, HIC when a patient ID exists,
    ''' ACNT from CLP01, up to 19 characters of CLP07 after ICN, then ASG and MOA. It also adds the
    ''' claim's AMT "I" amounts to m_CurInterest, so it must run once per claim between ResetValues
    ''' calls.
    ''' </summary>
    Private Function ClaimPayInfoLine(ByRef CurClaimInfo As ClaimPaymentInfo835) As String
        Dim sResult As New System.Text.StringBuilder
        Dim sName As String = ""

        sResult.Append("NAME".PadRight(5))
        ' The name depends only on the entity code of the first name record: QC uses the first
        ' record, IL the second and 74 the third. A name prints only when both its last and first
        ' parts are present; otherwise 23 blanks hold the column.
        Select Case CurClaimInfo.NM1_01_EntityIDCode
            Case Is = "QC"
                If (CurClaimInfo.NM1_03_LastNameOrgName <> "") And (CurClaimInfo.NM1_04_FirstName <> "") Then
                    sName = CurClaimInfo.NM1_03_LastNameOrgName & ", " & CurClaimInfo.NM1_04_FirstName
                End If
            Case Is = "IL"
                If (CurClaimInfo.NM2_03_LastNameOrgName <> "") And (CurClaimInfo.NM2_04_FirstName <> "") Then
                    sName = CurClaimInfo.NM2_03_LastNameOrgName & ", " & CurClaimInfo.NM2_04_FirstName
                End If
            Case Is = "74"
                If (CurClaimInfo.NM3_03_LastNameOrgName <> "") And (CurClaimInfo.NM3_04_FirstName <> "") Then
                    sName = CurClaimInfo.NM3_03_LastNameOrgName & ", " & CurClaimInfo.NM3_04_FirstName
                End If
        End Select
        sResult.Append(sName.PadRight(23))
        ' Without a patient ID the line uses a combined "HIC  ACNT" label, and MOA codes are
        ' neither printed nor added to the glossary. With an ID, it is printed after HIC and the
        ' MOA codes follow.
        If CurClaimInfo.NM1_09_IDCode = "" Then
            sResult.Append("HIC  ACNT".PadRight(10))
            sResult.Append(CurClaimInfo.CLP_01_ClaimSubmitIdentifier.PadRight(18))
            sResult.Append("ICN".PadRight(4))
            sResult.Append(Strings.Left(CurClaimInfo.CLP_07_ReferenceIdent, 19).PadRight(20))
            sResult.Append("ASG".PadRight(4))
            ' ASG prints N when any of the five MOA reference codes equals "MA28", and Y
            ' otherwise.
            If CurClaimInfo.MOA_03_ReferenceIdent_01 = "MA28" Or
               CurClaimInfo.MOA_04_ReferenceIdent_02 = "MA28" Or
                CurClaimInfo.MOA_05_ReferenceIdent_03 = "MA28" Or
                CurClaimInfo.MOA_06_ReferenceIdent_04 = "MA28" Or
                CurClaimInfo.MOA_07_ReferenceIdent_05 = "MA28" Then
                sResult.Append("N".PadRight(4))
            Else
                sResult.Append("Y".PadRight(4))
            End If
            sResult.Append("MOA".PadRight(4))
            sResult.Append(vbCrLf)
        Else
            sResult.Append("HIC".PadRight(4))
            sResult.Append(CurClaimInfo.NM1_09_IDCode.PadRight(13))
            sResult.Append("ACNT".PadRight(5))
            sResult.Append(CurClaimInfo.CLP_01_ClaimSubmitIdentifier.PadRight(18))
            sResult.Append("ICN".PadRight(4))
            sResult.Append(Strings.Left(CurClaimInfo.CLP_07_ReferenceIdent, 19).PadRight(20))
            sResult.Append("ASG".PadRight(4))
            If CurClaimInfo.MOA_03_ReferenceIdent_01 = "MA28" Or
               CurClaimInfo.MOA_04_ReferenceIdent_02 = "MA28" Or
                CurClaimInfo.MOA_05_ReferenceIdent_03 = "MA28" Or
                CurClaimInfo.MOA_06_ReferenceIdent_04 = "MA28" Or
                CurClaimInfo.MOA_07_ReferenceIdent_05 = "MA28" Then
                sResult.Append("N".PadRight(4))
            Else
                sResult.Append("Y".PadRight(4))
            End If
            sResult.Append("MOA".PadRight(4))
            ' The first two MOA codes stay on this line, padded to 6 and 4, and are recorded in
            ' the glossary.
            If CurClaimInfo.MOA_03_ReferenceIdent_01.Length > 0 Then
                sResult.Append(CurClaimInfo.MOA_03_ReferenceIdent_01.PadRight(6))
                AddToCodeLib(CurClaimInfo.MOA_03_ReferenceIdent_01)
            End If
            If CurClaimInfo.MOA_04_ReferenceIdent_02.Length > 0 Then
                sResult.Append(CurClaimInfo.MOA_04_ReferenceIdent_02.PadRight(4))
                AddToCodeLib(CurClaimInfo.MOA_04_ReferenceIdent_02)
            End If
            ' A non-zero Length converts to True. The third to fifth MOA codes then go onto a new
            ' line, space-separated and right-aligned to 102 characters plus MOA_NewLineRefIdCount
            ' - 1.
            If CurClaimInfo.MOA_05_ReferenceIdent_03.Length Then
                sResult.Append(vbCrLf)
                Dim sNewLine As New System.Text.StringBuilder
                Dim nCnt As Integer = CurClaimInfo.MOA_NewLineRefIdCount - 1

                If CurClaimInfo.MOA_05_ReferenceIdent_03.Length > 0 Then
                    sNewLine.Append(CurClaimInfo.MOA_05_ReferenceIdent_03)
                    AddToCodeLib(CurClaimInfo.MOA_05_ReferenceIdent_03)
                End If
                If CurClaimInfo.MOA_06_ReferenceIdent_04.Length > 0 Then
                    sNewLine.Append(" ")
                    sNewLine.Append(CurClaimInfo.MOA_06_ReferenceIdent_04)
                    AddToCodeLib(CurClaimInfo.MOA_06_ReferenceIdent_04)
                End If
                If CurClaimInfo.MOA_07_ReferenceIdent_05.Length > 0 Then
                    sNewLine.Append(" ")
                    sNewLine.Append(CurClaimInfo.MOA_07_ReferenceIdent_05)
                    AddToCodeLib(CurClaimInfo.MOA_07_ReferenceIdent_05)
                End If
                sResult.Append(sNewLine.ToString.PadLeft(102 + nCnt))
            End If
            sResult.Append(vbCrLf)
        End If

        ' Claim-level AMT amounts with qualifier "I" are summed for the INTEREST figure that
        ' PrintAdjToTotals prints; amounts 1.25 and 0.75 total 2, printed as 2.00.
        For nCnt As Integer = 0 To CurClaimInfo.AMT_Count
            If CurClaimInfo.AMT_01_AmountQualCode(nCnt) = "I" Then        ' in interest cell
                m_CurInterest += Val((CurClaimInfo.AMT_02_MonetaryAmount(nCnt)))
            End If
        Next


        ClaimPayInfoLine = sResult.ToString

    End Function

    ''' <summary>
    ''' Decides whether an adjustment gets its own GRP/RC-AMT line. PR with reason 1 or 2 is left to
    ''' the DEDUCT and COINS columns, and an empty group or reason prints nothing. A printable group
    ''' code is recorded in the glossary, where AddToCodeLib's own check keeps out duplicates for
    ''' the same claim.
    ''' </summary>
    Private Function PrintableCAS(ByVal sGroup As String, ByVal sReason As String) As Boolean
        ' By design, EFT data contains CLML-derived data. No provider pmts will show
        ' in REMIT cell (not on grid and not on detail claim report). Only from EFT data.
        ' The "1" and "2" amounts from the earlier design/implementation have been backed out.

        If sGroup.CompareTo("PR") = 0 And (sReason.CompareTo("2") = 0 Or sReason.CompareTo("1") = 0) = True Then   ' This is the patient resp portion
            Return False
        ElseIf sGroup.Length = 0 Or sReason.Length = 0 Then
            Return False
        Else
            If Not m_algeCodes.Contains(sGroup) Then
                AddToCodeLib(sGroup)
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Marks that the SUB NOS, modifier and REM texts must overwrite an existing line instead of
    ''' being appended, and sets nPos to the last LF in sbText. ServiceInfoLine calls it just after
    ''' appending the second adjustment, before that line's CRLF. The LF found therefore ends the
    ''' service row, which carries the first adjustment, and nPos + 1 is the first of the second
    ''' line's 86 blanks. sbText must already contain an LF.
    ''' </summary>
    Private Sub SetSubRemProcPos(ByRef bMust As Boolean, ByRef nPos As Integer, sbText As System.Text.StringBuilder)
        bMust = True
        ' Locate last CRLF in the string builder.
        Dim nIndex As Integer = sbText.Length - 1
        While CStr(sbText(nIndex)) <> vbLf
            nIndex -= 1
        End While
        nPos = nIndex
    End Sub

    ''' <summary>
    ''' Overwrites characters in place, so the builder's length does not change and the text must
    ''' fit inside it. After the loop, nIndex is one past the last write and nFrom becomes the last
    ''' written position. With nFrom 10 and "abc", positions 10 to 12 change and nFrom becomes 12,
    ''' which the caller's next += 1 turns into 13.
    ''' </summary>
    Private Sub InsertIntoSB(ByRef sbDest As System.Text.StringBuilder, sSrc As String, ByRef nFrom As Integer)
        ' Insert sSrc into sbDest overwriting chars at nFrom.
        ' On exit, nFrom is set past last char of sSrc.
        Dim nIndex As Integer

        For nIndex = nFrom To (nFrom + sSrc.Length - 1)
            sbDest(nIndex) = sSrc(nIndex - nFrom)
        Next
        nFrom = nIndex - 1
    End Sub

    ''' <summary>
    ''' Renders one service as a report row plus any adjustment, SUB NOS, modifier and REM lines.
    ''' Along the way it adds to the per-claim totals, the patient responsibility sum, m_CurPOS and
    ''' the glossary. Calling it twice for one service doubles those totals, which GetSummary relies
    ''' on when it re-runs it over all claims. Provider and payee data always come from the first
    ''' transaction set's header.
    ''' </summary>
    Private Function ServiceInfoLine(ByRef CurClaimInfo As ClaimPaymentInfo835, ByRef CurServiceInfo As ServicePaymentInfo835) As String
        Dim sResult As New System.Text.StringBuilder
        Dim hdr As Header835 = m_TransactionSets(0).Header
        Dim bSubRemProcExists As Boolean = False      ' Whether the modifiers line is output
        Dim bRemittanceExists As Boolean = False
        ' These are locals, so each service starts with no in-place insertion pending.
        Dim bMustInsertSubRemProc As Boolean
        Dim nInsertSubRemProcLoc As Integer
        Dim bProcessedCode As Boolean = False

        ' The provider column comes from the claim's entity 82 name record when present: its ID
        ' for qualifier XX, or the service's provider REF values for FI. Without that record, the
        ' payee N1 decides in the same way. Any other qualifier adds no provider column.
        If CurClaimInfo.NM4_01_EntityIDCode = "82" Then     ' Model 2 using NM4
            If CurClaimInfo.NM4_08_IDCodeQualifier = "XX" Then
                sResult.Append(CurClaimInfo.NM4_09_IDCode.PadRight(11))
            ElseIf CurClaimInfo.NM4_08_IDCodeQualifier = "FI" Then ' Model 2 Provider taxID in REF is just a repeat of nm109 in N4 for the taxID.
                ' bProcessedCode is overwritten on every pass, so whether the payee REF values are
                ' appended depends on the last provider REF entry checked.
                bProcessedCode = False
                For nCode As Integer = 0 To CurServiceInfo.REF_PROV_Count
                    If CurServiceInfo.REF_PROV_02_ReferenceIdent(nCode) <> "" Then
                        sResult.Append(CurServiceInfo.REF_PROV_02_ReferenceIdent(nCode).PadRight(11))
                        bProcessedCode = True
                    Else
                        bProcessedCode = False
                    End If

                Next
                If Not bProcessedCode Then
                    For nCntR As Integer = 0 To hdr.PayeeID.REFCount
                        sResult.Append(hdr.PayeeID.REF_02_ReferenceIdent(nCntR).PadRight(11))
                    Next
                End If
            End If
        ElseIf hdr.PayeeID.N1_03_IDCodeQualifier = "XX" Then     ' told provider format
            sResult.Append(hdr.PayeeID.N1_04_IDCode.PadRight(11))
        ElseIf m_TransactionSets(0).Header.PayeeID.N1_03_IDCodeQualifier = "FI" Then
            bProcessedCode = False
            For nCnt As Integer = 0 To CurServiceInfo.REF_PROV_Count
                If CurServiceInfo.REF_PROV_02_ReferenceIdent(nCnt) <> "" Then
                    sResult.Append(CurServiceInfo.REF_PROV_02_ReferenceIdent(nCnt).PadRight(11))
                    bProcessedCode = True
                Else
                    bProcessedCode = False
                End If
            Next
            If Not bProcessedCode Then
                For nCntR As Integer = 0 To hdr.PayeeID.REFCount
                    sResult.Append(hdr.PayeeID.REF_02_ReferenceIdent(nCntR).PadRight(11))
                Next
            End If
        End If

        ' The first date column is the last four characters of the first service date, the MMDD of
        ' CCYYMMDD. The second uses the date at index 1 when DTM_Count is at least 1, and
        ' otherwise the first date again. With 20200301 and 20200305 the row starts "0301 " then
        ' "030520 ".
        Dim nStartingFormNo As Integer = Math.Min(CurServiceInfo.DTM_Count, 1)
        sResult.Append(Strings.Right(CurServiceInfo.DTM_02_Date(0), 4).PadRight(5))
        sResult.Append(FormatClaimDate(CurServiceInfo.DTM_02_Date(nStartingFormNo)).PadRight(7))

        bRemittanceExists = False          ' "LU" carries the place of service
        ' Every LU REF with a value is printed, padded to 4, and m_CurPOS keeps the last one. With
        ' none, four blanks hold the POS column.
        For nCnt As Integer = 0 To CurServiceInfo.REF_SERV_Count
            If CurServiceInfo.REF_SERV_01_ReferenceIdentQual(nCnt) = "LU" AndAlso CurServiceInfo.REF_SERV_02_ReferenceIdent(nCnt) <> "" Then
                m_CurPOS = CurServiceInfo.REF_SERV_02_ReferenceIdent(nCnt).PadRight(4)
                sResult.Append(m_CurPOS)
                bRemittanceExists = True
            End If
        Next
        If Not bRemittanceExists Then sResult.Append(Space(4))

        ' Units are rounded to three decimals away from zero and right-aligned in 3 plus a space,
        ' so "1" prints "  1 ". An empty SVC05 leaves five blanks.
        If Trim(CurServiceInfo.SVC_05_Quantity_01) <> "" Then
            sResult.Append((Math.Round(Val(Trim(CurServiceInfo.SVC_05_Quantity_01)), 3, MidpointRounding.AwayFromZero).ToString.PadLeft(3)) & " ")    'number of units, often "1"
        Else
            sResult.Append("     ")
        End If
        ' Composite parts 02 to 06 of SVC01 fill the PROC column (7 wide) and the four MODS
        ' columns (2 each).
        sResult.Append(CurServiceInfo.SVC_01_Modifiers_02.PadRight(7))
        sResult.Append(CurServiceInfo.SVC_01_Modifiers_03.PadRight(2))
        sResult.Append(CurServiceInfo.SVC_01_Modifiers_04.PadRight(2))
        sResult.Append(CurServiceInfo.SVC_01_Modifiers_05.PadRight(2))
        sResult.Append(CurServiceInfo.SVC_01_Modifiers_06.PadRight(2))
        ' Billed amount from SVC02, right-aligned in 11; an empty value prints 0.00.
        If CurServiceInfo.SVC_02_MonetaryAmount_01 = "" Then
            sResult.Append("0.00".PadLeft(11))
        Else
            Dim strTemp As String
            strTemp = ToCurrency(CurServiceInfo.SVC_02_MonetaryAmount_01)
            sResult.Append((strTemp).PadLeft(11))   'billed amount
        End If


        Dim bProcessedB6 As Boolean = False
        ' Each AMT B6 prints an ALLOWED column and adds to m_CurTotalAllowed; with none, 0.00
        ' holds the column. Several B6 entries print several columns and shift the rest of the
        ' row.
        For nCnt As Integer = 0 To CurServiceInfo.AMT_Count
            If CurServiceInfo.AMT_01_AmountQualCode(nCnt) = "B6" Then
                bProcessedB6 = True
                If CurServiceInfo.AMT_02_MonetaryAmount(nCnt) = "" Then
                    sResult.Append("0.00".PadLeft(11))
                Else
                    Dim strTemp As String
                    strTemp = ToCurrency(CurServiceInfo.AMT_02_MonetaryAmount(nCnt))
                    sResult.Append((strTemp).PadLeft(11))
                    m_CurTotalAllowed += Val(CurServiceInfo.AMT_02_MonetaryAmount(nCnt))            'allowed amount
                End If
            End If
        Next
        If Not bProcessedB6 Then sResult.Append("0.00".PadLeft(11))
        ' DEDUCT: every PR reason 1, in any of a CAS segment's six slots, prints its amount in 8
        ' characters and adds it to m_CurTotalDeduct. An empty amount prints 0.00 and adds
        ' nothing, and with no match 0.00 is printed once.
        Dim bProcessedPR1 As Boolean = False
        For nCnt As Integer = 0 To CurServiceInfo.CASCount - 1
            If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) = "PR" Then
                If CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt))).PadLeft(8)) 'deductible line 1
                        'Deductable only in service line
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_05_ClaimAdjReasonCode_02(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt))).PadLeft(8)) 'deductible line 2
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_08_ClaimAdjReasonCode_03(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt))).PadLeft(8)) 'deductible line 3
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_11_ClaimAdjReasonCode_04(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt))).PadLeft(8)) 'deductible line 4
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_14_ClaimAdjReasonCode_05(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt))).PadLeft(8)) 'deductible line 5
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_17_ClaimAdjReasonCode_06(nCnt) = "1" Then
                    bProcessedPR1 = True
                    If CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(8))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt))).PadLeft(8)) 'deductible line 6
                        m_CurTotalDeduct += Val((CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt)))
                    End If
                End If
            End If

        Next
        If Not bProcessedPR1 Then sResult.Append("0.00".PadLeft(8))

        ' COINS works the same way for PR reason 2, in 9 characters, feeding m_CurTotalCoins.
        Dim bProcessedPR2 As Boolean = False
        For nCnt As Integer = 0 To CurServiceInfo.CASCount - 1
            If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) = "PR" Then
                If CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt))).PadLeft(9)) 'coinsurance line 1
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_05_ClaimAdjReasonCode_02(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt))).PadLeft(9)) 'coinsurance line 2
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_08_ClaimAdjReasonCode_03(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt))).PadLeft(9)) 'coinsurance line 3
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_11_ClaimAdjReasonCode_04(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt))).PadLeft(9)) 'coinsurance line 4
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_14_ClaimAdjReasonCode_05(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt))).PadLeft(9)) 'coinsurance line 5
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt)))
                    End If
                End If
                If CurServiceInfo.CAS_17_ClaimAdjReasonCode_06(nCnt) = "2" Then
                    bProcessedPR2 = True
                    If CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt) = "" Then
                        sResult.Append("0.00".PadLeft(9))
                    Else
                        sResult.Append((ToCurrency(CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt))).PadLeft(9)) 'coinsurance line 6
                        m_CurTotalCoins += Val((CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt)))
                    End If
                End If

            End If
        Next
        If Not bProcessedPR2 Then sResult.Append("0.00".PadLeft(9))

        ' With one provider value, one POS, one allowed, one deductible and one coinsurance
        ' column, the row so far is 11+5+7+4+4+7+8+11+11+8+9 = 85 characters. The first printed
        ' adjustment continues the row, its group padded to 3 so a two-letter group sits at
        ' columns 87-88; its amount and the SVC03 paid amount follow, ending at column 114. Each
        ' later adjustment starts a new line of 86 blanks, putting its group at the same columns.
        Dim bProcessedClaimAdjustment As Boolean = False  ' There is at least 1 line with a group code, etc.
        Dim nNumNonPR_CAS As Integer = 0
        ' Account for every set of adjustments in the service line and generate the appropriate text.
        ' Note that unconditionally displayed values (such as Total Allowed (for header), Provider Paid (for header), etc. are handled
        ' outside this sequence of separate IF statements.
        For nCnt As Integer = 0 To CurServiceInfo.CASCount - 1
            ' The six reason slots are handled in turn. Printable ones are written, every reason
            ' code is offered to the glossary, and every amount is summed: into m_CurTotalRcAmt
            ' for groups other than PR, and into m_patientResp for PR, including PR reasons 1 and
            ' 2.
            If (CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) <> "") Then
                'Process 1
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt)) Then
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                        sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                                    "-" &
                                    CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt).PadRight(4) &
                                    ToCurrency(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt)).PadLeft(10))
                    Else
                        'this is the first non-PR adjustment to display
                        'The padding matches the alignment of the printed remit line column by column.
                        sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).PadLeft(3) &
                                    "-" &
                                    CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt).PadRight(3) &
                                    ToCurrency(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt)).PadLeft(11))
                    End If
                    bProcessedClaimAdjustment = True

                    nNumNonPR_CAS += 1
                    ' Only the first printed adjustment carries the paid amount. The second marks
                    ' its line for the later SUB NOS, modifier and REM text through
                    ' SetSubRemProcPos.
                    If nNumNonPR_CAS = 1 Then     'In the first line, this could be trouble if there were extra things. Gets complicated
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_02_ClaimAdjReasonCode_01(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_03_MonetaryAmount_01(nCnt))
                End If
                ' Process 2
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_05_ClaimAdjReasonCode_02(nCnt)) Then
                    ' From the second slot on, a printed adjustment always uses the continuation
                    ' layout, reason padded to 4 and amount to 10. This holds even when it is the
                    ' first one printed, in which case no 86-blank lead is added.
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                               "-" &
                               CurServiceInfo.CAS_05_ClaimAdjReasonCode_02(nCnt).PadRight(4) &
                               ToCurrency(CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt)).PadLeft(10))
                    bProcessedClaimAdjustment = True
                    nNumNonPR_CAS += 1
                    If nNumNonPR_CAS = 1 Then
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_05_ClaimAdjReasonCode_02(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_06_MonetaryAmount_02(nCnt))
                End If
                ' Process 3
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_08_ClaimAdjReasonCode_03(nCnt)) Then
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                    End If
                    sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                               "-" &
                               CurServiceInfo.CAS_08_ClaimAdjReasonCode_03(nCnt).PadRight(4) &
                               ToCurrency(CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt)).PadLeft(10))
                    bProcessedClaimAdjustment = True
                    nNumNonPR_CAS += 1
                    If nNumNonPR_CAS = 1 Then
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_08_ClaimAdjReasonCode_03(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_09_MonetaryAmount_03(nCnt))
                End If
                ' Process 4
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_11_ClaimAdjReasonCode_04(nCnt)) Then
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                    End If
                    sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                               "-" &
                               CurServiceInfo.CAS_11_ClaimAdjReasonCode_04(nCnt).PadLeft(4) &
                               ToCurrency(CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt)).PadLeft(10))
                    bProcessedClaimAdjustment = True
                    nNumNonPR_CAS += 1
                    If nNumNonPR_CAS = 1 Then
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_11_ClaimAdjReasonCode_04(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_12_MonetaryAmount_04(nCnt))
                End If
                ' Process 5
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_14_ClaimAdjReasonCode_05(nCnt)) Then
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                    End If
                    sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                               "-" &
                               CurServiceInfo.CAS_14_ClaimAdjReasonCode_05(nCnt).PadLeft(4) &
                               ToCurrency(CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt)).PadLeft(10))
                    bProcessedClaimAdjustment = True
                    nNumNonPR_CAS += 1
                    If nNumNonPR_CAS = 1 Then
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_14_ClaimAdjReasonCode_05(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_15_MonetaryAmount_05(nCnt))
                End If
                ' Process 6
                If PrintableCAS(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt), CurServiceInfo.CAS_17_ClaimAdjReasonCode_06(nCnt)) Then
                    If nNumNonPR_CAS > 0 Then
                        sResult.Append(Space(86))
                    End If
                    sResult.Append(CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt) &
                               "-" &
                               CurServiceInfo.CAS_17_ClaimAdjReasonCode_06(nCnt).PadLeft(4) &
                               ToCurrency(CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt)).PadLeft(10))
                    bProcessedClaimAdjustment = True
                    nNumNonPR_CAS += 1
                    If nNumNonPR_CAS = 1 Then
                        sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(11))

                    ElseIf nNumNonPR_CAS = 2 Then                   ' This requires a change to GetService().
                        SetSubRemProcPos(bMustInsertSubRemProc, nInsertSubRemProcLoc, sResult)
                    End If
                    sResult.Append(vbCrLf)
                End If
                AddToCodeLib(CurServiceInfo.CAS_17_ClaimAdjReasonCode_06(nCnt))
                If CurServiceInfo.CAS_01_ClaimAdjGroupCode(nCnt).CompareTo("PR") <> 0 Then
                    m_CurTotalRcAmt += Val(CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt))
                Else
                    m_patientResp += Val(CurServiceInfo.CAS_18_MonetaryAmount_06(nCnt))
                End If
            End If
        Next
        ' With no printed adjustment, the paid amount is padded to 29, the 18 of GRP/RC-AMT plus
        ' 11, so it still ends at column 114 after an 85-character row.
        If Not bProcessedClaimAdjustment Then
            sResult.Append(ToCurrency(CurServiceInfo.SVC_03_MonetaryAmount_02).PadLeft(29))
            sResult.Append(vbCrLf)

        End If
        ' Every service's SVC03 adds to the provider-paid total, whether printed or not;
        ' ApplyClaimLevelAdjustments later takes the claim-level adjustments off it.
        m_CurTotalProvPd += Val(CurServiceInfo.SVC_03_MonetaryAmount_02)

        Dim bCrLfPutOut As Boolean = False   ' Whether cr/lf is output with the item on same line as service
        Dim bCrLfPutOutForREMLine As Boolean = False   ' Whether cr/lf is output with the item on same line as service
        Dim sTempText As String
        Dim Idx As Integer

        ' A SUB NOS line is written when SVC07 is present and its whole-number value differs from
        ' SVC05's. SVC05 1 and SVC07 3 give "SUB NOS:" padded to 25, followed by "    3", 30
        ' characters in all.
        If CurServiceInfo.SVC_07_Quantity_02 <> "" And (CInt(Val(CurServiceInfo.SVC_07_Quantity_02)) <> CInt(Val(CurServiceInfo.SVC_05_Quantity_01))) Then
            ' This is the subsequent Number of Services line.
            sTempText = "SUB NOS:".PadLeft(25) & CurServiceInfo.SVC_07_Quantity_02.PadLeft(5)
            ' When the second adjustment line was marked, the text overwrites that line's leading
            ' blanks, starting one past the preceding LF, instead of starting a new line.
            If bMustInsertSubRemProc Then
                ' Jump back and build the string.
                nInsertSubRemProcLoc += 1
                InsertIntoSB(sbDest:=sResult, sSrc:=sTempText, nFrom:=nInsertSubRemProcLoc)
            Else
                sResult.Append(sTempText)
            End If
            bCrLfPutOut = True
        End If
        ' The modifier text follows the SUB NOS text after one blank, or after 31 blanks when
        ' there is none; 31 is the 30 characters of the SUB NOS text plus one.
        If CurServiceInfo.SVC_06_CompMedProcID_02.Length > 0 Then
            ' This is the subsequent Modifiers line.
            If bCrLfPutOut Then
                sTempText = Space(1)
            Else
                sTempText = Space(31)
            End If
            sTempText &= "(" & CurServiceInfo.SVC_06_Modifiers_02 & ")"
            If bMustInsertSubRemProc Then
                ' Jump back and build the string.
                nInsertSubRemProcLoc += 1
                InsertIntoSB(sbDest:=sResult, sSrc:=sTempText, nFrom:=nInsertSubRemProcLoc)
            Else
                sResult.Append(sTempText)
            End If
            bSubRemProcExists = True
        End If
        sTempText = ""
        ' REM codes come from LQ segments qualified HE, and each is added to the glossary. The "
        ' REM:" label is set only when the first LQ is HE. It is padded to 5, 13 or 43 characters
        ' according to whether a modifier text, only SUB NOS, or nothing came before, so after the
        ' 30-character SUB NOS text it still ends at 43.
        For Idx = 0 To CurServiceInfo.LQ_Count
            If CurServiceInfo.LQ_01_CodeListQualCode(Idx) = "HE" Then
                If Idx = 0 Then
                    'Place /cr/lf at front
                    If bSubRemProcExists Then
                        sTempText = " REM:".PadLeft(2)
                    ElseIf bCrLfPutOut Then
                        sTempText = " REM:".PadLeft(13)
                    Else
                        sTempText = " REM:".PadLeft(43)
                    End If
                    bCrLfPutOutForREMLine = True
                End If
                sTempText &= " " & CurServiceInfo.LQ_02_IndustryCode(Idx)
                AddToCodeLib(CurServiceInfo.LQ_02_IndustryCode(Idx))
            End If
        Next

        ' REM text is inserted only when a second adjustment line was marked and the label was
        ' set; in every other case it is appended at the end.
        If bMustInsertSubRemProc And bCrLfPutOutForREMLine Then
            nInsertSubRemProcLoc += 1
            InsertIntoSB(sbDest:=sResult, sSrc:=sTempText, nFrom:=nInsertSubRemProcLoc)
        Else
            sResult.Append(sTempText)
        End If

        ' A closing CRLF is added only for appended sub-lines; inserted text sits on a line that
        ' already has its own CRLF.
        If Not bMustInsertSubRemProc And (bCrLfPutOut Or bSubRemProcExists Or bCrLfPutOutForREMLine) Then sResult.Append(vbCrLf)

        ' AMT KH amounts accumulate in m_CurLateFilingChg for the LATE FILING CHARGE figure.
        For nCnt As Integer = 0 To CurServiceInfo.AMT_Count
            If CurServiceInfo.AMT_01_AmountQualCode(nCnt) = "KH" Then
                m_CurLateFilingChg += Val(CurServiceInfo.AMT_02_MonetaryAmount(nCnt))

            End If
        Next
        hdr = Nothing
        ServiceInfoLine = sResult.ToString
    End Function
    ''' <summary>
    ''' PT RESP is CLP05, which already holds the PR amounts of the claim and its service lines; the
    ''' PR amounts gathered from the service lines print only when CLP05 is blank. The totals follow
    ''' the title columns: 7 + 10 + 26 + 14 = 57, where BILLED ends on a service line, then 11, 8, 9,
    ''' 18 and 11 end at column 114. Must run after ServiceInfoLine for every service of the claim
    ''' and after ApplyClaimLevelAdjustments.
    ''' </summary>
    Private Function PatientRespLine(ByRef CurClaimInfo As ClaimPaymentInfo835) As String
        Dim sResult As New System.Text.StringBuilder

        sResult.Append("PT RESP")
        If CurClaimInfo.CLP_05_MonetaryAmount_03 <> "" Then
            sResult.Append(ToCurrency(CurClaimInfo.CLP_05_MonetaryAmount_03).PadLeft(10))    'patient responsiblilty.
        Else
            sResult.Append(ToCurrency(m_patientResp).PadLeft(10))
        End If


        sResult.Append("CLAIM TOTALS".PadLeft(26))
        If CurClaimInfo.CLP_03_MonetaryAmount_01 = "" Then
            sResult.Append("0.00".PadLeft(14))
        Else
            sResult.Append((ToCurrency(CurClaimInfo.CLP_03_MonetaryAmount_01)).PadLeft(14))    'billed amount - claim
        End If
        sResult.Append((ToCurrency(m_CurTotalAllowed)).PadLeft(11))           'total allowed
        sResult.Append((ToCurrency(m_CurTotalDeduct)).PadLeft(8))          'deductible amount
        sResult.Append((ToCurrency(m_CurTotalCoins)).PadLeft(9))           'total coinsurance
        sResult.Append((ToCurrency(m_CurTotalRcAmt)).PadLeft(18))           'total group-RC
        sResult.Append((ToCurrency(m_CurTotalProvPd)).PadLeft(11))
        sResult.Append(vbCrLf)

        PatientRespLine = sResult.ToString
    End Function

    ''' <summary>
    ''' Takes every claim-level CAS amount, in all six slots and whatever the group, off the
    ''' provider-paid total, then rounds to cents. Services paying 100.00 and 50.00 with a
    ''' claim-level adjustment of 10.00 leave 140.00. The rounding also trims binary fractions left
    ''' by repeated Double sums, and empty amounts read as 0 through Val.
    ''' </summary>
    Private Sub ApplyClaimLevelAdjustments(ByRef CurClaimInfo As ClaimPaymentInfo835)

        Dim nCnt As Integer
        For nCnt = 0 To CurClaimInfo.CASCount
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_03_MonetaryAmount_01(nCnt))
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_06_MonetaryAmount_02(nCnt))
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_09_MonetaryAmount_03(nCnt))
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_12_MonetaryAmount_04(nCnt))
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_15_MonetaryAmount_05(nCnt))
            m_CurTotalProvPd -= Val(CurClaimInfo.CAS_18_MonetaryAmount_06(nCnt))
        Next
        m_CurTotalProvPd = Math.Round(m_CurTotalProvPd, 2)
    End Sub

    ''' <summary>
    ''' Lists each claim-level adjustment that has a reason on its own line: 94 blanks, the group
    ''' and reason padded to 8, and the amount in 9, ending at column 111. It prints only and
    ''' changes no total.
    ''' </summary>
    Private Function PrintClaimLevelAdjustments(ByRef CurClaimInfo As ClaimPaymentInfo835) As String
        ' claims level adjustment
        Dim sResult As String = ""
        Dim nCnt As Integer
        For nCnt = 0 To CurClaimInfo.CASCount
            If CurClaimInfo.CAS_02_ClaimAdjReasonCode_01(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_02_ClaimAdjReasonCode_01(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_03_MonetaryAmount_01(nCnt)).PadLeft(9) & vbCrLf
            End If
            If CurClaimInfo.CAS_05_ClaimAdjReasonCode_02(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_05_ClaimAdjReasonCode_02(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_06_MonetaryAmount_02(nCnt)).PadLeft(9) & vbCrLf
            End If
            If CurClaimInfo.CAS_08_ClaimAdjReasonCode_03(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_08_ClaimAdjReasonCode_03(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_09_MonetaryAmount_03(nCnt)).PadLeft(9) & vbCrLf
            End If
            If CurClaimInfo.CAS_11_ClaimAdjReasonCode_04(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_11_ClaimAdjReasonCode_04(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_12_MonetaryAmount_04(nCnt)).PadLeft(9) & vbCrLf
            End If
            If CurClaimInfo.CAS_14_ClaimAdjReasonCode_05(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_14_ClaimAdjReasonCode_05(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_15_MonetaryAmount_05(nCnt)).PadLeft(9) & vbCrLf
            End If
            If CurClaimInfo.CAS_17_ClaimAdjReasonCode_06(nCnt) <> "" Then
                sResult &= "".PadLeft(94) & (CurClaimInfo.CAS_01_ClaimAdjGroupCode(nCnt) & "-" & CurClaimInfo.CAS_17_ClaimAdjReasonCode_06(nCnt)).PadRight(8) & ToCurrency(CurClaimInfo.CAS_18_MonetaryAmount_06(nCnt)).PadLeft(9) & vbCrLf
            End If
        Next
        PrintClaimLevelAdjustments = sResult
    End Function

    ''' <summary>
    ''' Prints the claim's adjustments to totals: the running interest and late filing sums, and the
    ''' net amount from CLP04; PREV PD is only a label. The widths add up to 22+23+11+26+12+7+10 =
    ''' 111 columns.
    ''' </summary>
    Private Function PrintAdjToTotals(ByRef CurClaimInfo As ClaimPaymentInfo835) As String
        ' calls totals
        Dim sResult As New System.Text.StringBuilder


        sResult.Append("ADJ TO TOTALS: PREV PD".PadRight(22))
        sResult.Append("INTEREST".PadLeft(23))
        sResult.Append(ToCurrency(m_CurInterest).PadLeft(11))
        sResult.Append("LATE FILING CHARGE".PadLeft(26))
        sResult.Append(ToCurrency(m_CurLateFilingChg).PadLeft(12))
        sResult.Append("NET".PadLeft(7))
        ' Net to provider as reported in the claim payment line.
        sResult.Append(ToCurrency(CurClaimInfo.CLP_04_MonetaryAmount_02).PadLeft(10))
        sResult.Append(vbCrLf)

        PrintAdjToTotals = sResult.ToString()
    End Function
    ''' <summary>
    ''' Zeroes the per-claim accumulators and m_CurPOS. FormatClaims calls it after the ClaimEntry
    ''' has read them. m_RemitTotal, the glossary and the claim count are untouched, and calling it
    ''' in the middle of a claim loses the totals gathered so far.
    ''' </summary>
    Public Sub ResetValues()
        m_CurTotalAllowed = 0
        m_CurTotalDeduct = 0
        m_CurTotalCoins = 0
        m_CurTotalProvPd = 0
        m_CurTotalRcAmt = 0
        m_CurInterest = 0
        m_CurLateFilingChg = 0
        m_CurPOS = ""
        m_patientResp = 0
    End Sub

    ''' <summary>
    ''' Adds a forwarding line, naming the organisation, only when the claim has a TT name record;
    ''' otherwise returns empty text.
    ''' </summary>
    Private Function ClaimInfoForwardedTo(ByRef CurClaimInfo As ClaimPaymentInfo835) As String

        Dim sResult As String = ""
        If CurClaimInfo.NM5_01_EntityIDCode <> "" Then
            If CurClaimInfo.NM5_01_EntityIDCode = "TT" Then
                sResult = "CLAIM INFORMATION FORWARDED TO: " & CurClaimInfo.NM5_03_LastNameOrgName
                sResult = sResult & vbCrLf
            End If
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Builds every claim's report in one pass over all transaction sets, detail groups and claims.
    ''' For each claim it appends the title, the identity line and one row per service, and applies
    ''' claim-level adjustments to the paid total. It then appends the totals, adjustments-to-totals
    ''' and claim-level adjustment lines, stores a ClaimEntry, resets the accumulators, appends any
    ''' forwarding line and moves to the next slot. The order matters because the totals lines read
    ''' what the service rows accumulated, and running it again appends a second copy of every
    ''' claim.
    ''' </summary>
    Public Sub FormatClaims()
        Dim nCount As Integer
        Dim nClaimCount As Integer
        Dim ClaimIDRec As ClaimPaymentInfo835
        Dim ServicePaymentRec As ServicePaymentInfo835
        Dim ClaimInfo As String


        For nCount = 0 To m_TransCnt                        ' number of checks

            For nDetailCount As Integer = 0 To m_TransactionSets(nCount).Detail_Index
                For nClaimCount = 0 To m_TransactionSets(nCount).Detail(nDetailCount).ClaimPaymentInfo_Index                  ' CLP segments, bunch per check
                    CLAIM_Add(ClaimTitle)
                    ClaimIDRec = m_TransactionSets(nCount).Detail(nDetailCount).ClaimPaymentInfo(nClaimCount)
                    CLAIM_Add(ClaimPayInfoLine(ClaimIDRec))

                    For nIndex As Integer = 0 To ClaimIDRec.ServicePaymentInfo_Index         ' SVC segments per CLP
                        ServicePaymentRec = m_TransactionSets(nCount).Detail(nDetailCount).ClaimPaymentInfo(nClaimCount).ServicePaymentInfo(nIndex)
                        ClaimInfo = ServiceInfoLine(ClaimIDRec, ServicePaymentRec)
                        CLAIM_Add(ClaimInfo)
                    Next

                    ' Must follow all ServiceInfoLine calls for the claim, since it subtracts from
                    ' the paid total they built, and precede PatientRespLine, which prints that
                    ' total.
                    ApplyClaimLevelAdjustments(ClaimIDRec)
                    Dim sTemp As String = PatientRespLine(ClaimIDRec)
                    CLAIM_Add(sTemp)
                    CLAIM_Add(PrintAdjToTotals(ClaimIDRec))
                    CLAIM_Add(PrintClaimLevelAdjustments(ClaimIDRec))

                    ' Put the ClaimEntry into the collection/grid
                    Dim ce As New ClaimEntry
                    With ce
                        ' Pull the claim number out of the account number.
                        .Number = GetClaimNumber("ACNT " & ClaimIDRec.CLP_01_ClaimSubmitIdentifier & " ICN")
                        .Index = m_ClaimsCnt.ToString
                        ' The grid date is the first claim-level DTM date as MM/DD/YYYY, used only
                        ' when DTM_Count is above zero.
                        If ClaimIDRec.DTM_Count > 0 Then
                            .Date = FormatDosDate(ClaimIDRec.DTM_02_Date(0))
                        Else
                            .Date = ""
                        End If
                        ' FormatCurrency applies the current culture's currency format, for
                        ' example "$140.00" in US English, and the value already reflects
                        ' claim-level adjustments.
                        .Balance = FormatCurrency(m_CurTotalProvPd.ToString)
                        .PlaceOfService = m_CurPOS.Trim
                        .SortRow = False
                    End With
                    ' The key is the claim index as text; it is unique because m_ClaimsCnt only
                    ' grows.
                    m_cClaimEntries.Add(ce, m_ClaimsCnt.ToString)

                    ' The reset comes after the entry is built, because Balance and PlaceOfService
                    ' read the values being cleared.
                    ResetValues()
                    CLAIM_Add(ClaimInfoForwardedTo(ClaimIDRec))


                    ' Opens the next report slot so the following claim's text lands there.
                    CLAIM_Increment()
                Next
            Next

        Next
        ClaimIDRec = Nothing
    End Sub

    ''' <summary>
    ''' The Static flag is kept per instance for its lifetime, so only the first call ever made on
    ''' an instance builds the full line. That line is sText padded to 104, with sPractice inserted
    ''' at index 55 and REMITTANCE at index 104. With a 12-character practice name, the label fills
    ''' indexes 104-113, and the 12 blanks pushed past it are trimmed; Trim also removes leading
    ''' blanks.
    ''' </summary>
    Private Function PracLine(sText As String, sPractice As String) As String
        ' Build either a whole 104 width line with right aligned "REMITTANCE"
        ' or just the text (for later lines on the header).

        Static bWhole As Boolean = True        ' Build the whole line only the first time
        Dim sbLine As New System.Text.StringBuilder

        If bWhole Then
            sbLine.Append(sText.PadRight(104))
            sbLine.Insert(55, sPractice)
            sbLine.Insert(104, "REMITTANCE")
        Else
            sbLine.Append(sText)
        End If
        bWhole = False
        Return sbLine.ToString.Trim & vbCrLf                     ' Trailing space problem at logo had to be fixed
    End Function

    ''' <summary>
    ''' Builds a shorter page header from the first transaction set: the payer name, provider lines
    ''' through PracLine, then the check number, payment date and NOTICE. PracLine builds its full
    ''' line only on its first call for the instance, so each further provider REF, and any later
    ''' call of PageHeader, gets plain text.
    ''' </summary>
    Public Function PageHeader() As String
        Dim sbPractice As New System.Text.StringBuilder
        Dim hdr As Header835 = m_TransactionSets(0).Header
        Dim sPractice As String = hdr.PayeeID.N1_02_Name

        sbPractice.Append(hdr.PayerID.N1_02_Name)
        sbPractice.Append(vbCrLf)
        If hdr.PayeeID.N1_03_IDCodeQualifier = "XX" Then
            sbPractice.Append(PracLine("NPI #:" & hdr.PayeeID.N1_04_IDCode, sPractice))
        Else
            ' Without an XX payee qualifier there is one provider line per payee REF entry, from 0
            ' through REFCount, using the N1 ID when the REF value is empty.
            For nCnt As Integer = 0 To hdr.PayeeID.REFCount
                If hdr.PayeeID.REF_02_ReferenceIdent(nCnt) = "" Then
                    sbPractice.Append(PracLine("PROVIDER  #:" & hdr.PayeeID.N1_04_IDCode, sPractice))
                Else
                    sbPractice.Append(PracLine("PROVIDER  #:" & hdr.PayeeID.REF_02_ReferenceIdent(nCnt), sPractice))
                End If
            Next
        End If

        sbPractice.Append("CHECK/EFT #:")
        sbPractice.Append(hdr.TRN_02_ReferenceID.PadRight(21))
        ' BPR16 is read as CCYYMMDD and rearranged with Substring, so "20200315" gives
        ' "03/15/2020". Fewer than eight characters throw ArgumentOutOfRangeException.
        sPractice = hdr.BPR_16_Date.Substring(4, 2) & "/" & hdr.BPR_16_Date.Substring(6, 2) & "/" & hdr.BPR_16_Date.Substring(0, 4)
        sbPractice.Append(sPractice.PadRight(75))
        sbPractice.Append("NOTICE")
        sbPractice.Append(vbCrLf)
        sbPractice.Append(vbCrLf)

        Return sbPractice.ToString


    End Function
    ''' <summary>
    ''' Ordered by Code only, so sorting m_algeCodes places equal codes from different claims next
    ''' to each other. ArrayList.Sort reaches CompareTo through the IComparable interface even
    ''' though the method is Private.
    ''' </summary>
    Private Class GlossaryEntry
        Implements IComparable
        Public Code As String
        Public ClaimIndex As Integer

        Private Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Dim pE1 As GlossaryEntry = CType(obj, GlossaryEntry)

            Return Code.CompareTo(pE1.Code)
        End Function
    End Class

    ''' <summary>
    ''' Lists descriptions, in code order, for the codes recorded for one claim index, or for all
    ''' claims when nClaimIndex is -1. Each code appears once, de-duplicated through a keyed
    ''' Collection. A description is looked up for the code itself, then with "c" appended, then
    ''' with "p", so for "45" it tries "45", "45c" and "45p". A code with none of these is left out,
    ''' and SetCodeSource must have been called first.
    ''' </summary>
    Public Function GetGlossary(nClaimIndex As Integer) As String
        Dim sCode As String
        Dim pEntry As GlossaryEntry
        Dim cCodes = New Collection()


        Dim sResult As New System.Text.StringBuilder
        ' Sorting reorders the shared list in place, which AddToCodeLib tolerates because it scans
        ' the whole list.
        m_algeCodes.Sort()

        sResult.Append("GLOSSARY:")
        sResult.Append(vbCrLf)
        sResult.Append(vbCrLf)
        For Each pEntry In m_algeCodes
            If pEntry.ClaimIndex = nClaimIndex Or nClaimIndex = -1 Then   ' walk through codes used
                If Not cCodes.Contains(pEntry.Code) Then
                    cCodes.Add(pEntry.Code, pEntry.Code)

                    sCode = CodeSource.GetDescForCode(pEntry.Code)
                    If sCode.Length = 0 Then
                        sCode = CodeSource.GetDescForCode(pEntry.Code & "c")
                        If sCode.Length = 0 Then
                            sCode = CodeSource.GetDescForCode(pEntry.Code & "p")
                        End If
                    End If
                    If sCode.Length = 0 Then
                        RemitDebug.Print("Unknown code " & pEntry.Code)
                    Else
                        ' Descriptions wrap at 109 columns with continuation lines indented 10,
                        ' keeping them aligned after the code, which is padded to 10.
                        sCode = WrapToLen(sCode, 109, 10)
                        sResult.Append(pEntry.Code.PadRight(10))
                        sResult.Append(sCode)
                        sResult.Append(vbCrLf)
                    End If
                End If
            End If
        Next
        Return sResult.ToString

    End Function

    ''' <summary>
    ''' Builds file-wide totals by re-running ServiceInfoLine and ApplyClaimLevelAdjustments over
    ''' every claim of every transaction set, discarding their text and keeping the accumulated
    ''' figures. It then adds claim-level CAS and PLB data. It expects the per-claim accumulators at
    ''' zero on entry, as FormatClaims leaves them, and nothing here clears them afterwards.
    ''' ServiceInfoLine also records glossary codes, here under the final claim count.
    ''' </summary>
    Public Function GetSummary() As String
        Dim sResult As System.Text.StringBuilder

        sResult = New System.Text.StringBuilder("")

        Dim billedAmount As Double

        sResult.Append("TOTAL CLAIMS          : ")
        sResult.AppendLine(ClaimCount.ToString)

        Dim totRedAmount As Double = 0
        Dim totalCoinsurance As Double = 0
        Dim totalDeductible As Double = 0
        Dim totalOthers As Double = 0
        Dim SumOtherAdjs As String = ""
        Dim nAutoIncrement As Integer       ' autoincrement by 1.


        Dim ClaimInfo As ClaimPaymentInfo835
        For nIndex As Integer = 0 To m_TransactionSets.Length - 1

            For nDetailIndex As Integer = 0 To m_TransactionSets(nIndex).Detail_Index
                For nClaimCount As Integer = 0 To m_TransactionSets(nIndex).Detail(nDetailIndex).ClaimPaymentInfo_Index                  ' CLP segments, bunch per check
                    ClaimInfo = m_TransactionSets(nIndex).Detail(nDetailIndex).ClaimPaymentInfo(nClaimCount)

                    For nCount As Integer = 0 To ClaimInfo.ServicePaymentInfo_Index         ' SVC segments per CLP
                        Dim serviceInfo As ServicePaymentInfo835 = ClaimInfo.ServicePaymentInfo(nCount)

                        ServiceInfoLine(ClaimInfo, serviceInfo)
                    Next
                    ApplyClaimLevelAdjustments(ClaimInfo)
                    ' Claim-level AMT "I" amounts are added directly, because ClaimPayInfoLine,
                    ' which would otherwise add them, is not run here.
                    For nAmt As Integer = 0 To ClaimInfo.AMT_Count
                        If ClaimInfo.AMT_01_AmountQualCode(nAmt) = "I" Then
                            m_CurInterest += Val(ClaimInfo.AMT_02_MonetaryAmount(nAmt))
                        End If
                    Next
                    billedAmount += Val(ClaimInfo.CLP_03_MonetaryAmount_01)
                    ' For claim-level CAS, PR reason 1 adds to the deductible and PR reason 2 to
                    ' coinsurance, in any slot. Every other group adds all six of its amounts to
                    ' totalOthers. These sums sit beside the service-level ones in the
                    ' accumulators and are combined below.
                    For i As Integer = 0 To ClaimInfo.CASCount - 1
                        If ClaimInfo.CAS_01_ClaimAdjGroupCode(i) = "PR" Then  'Patient Responsibility
                            If ClaimInfo.CAS_02_ClaimAdjReasonCode_01(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_03_MonetaryAmount_01(i))
                            End If
                            If ClaimInfo.CAS_05_ClaimAdjReasonCode_02(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_06_MonetaryAmount_02(i))
                            End If
                            If ClaimInfo.CAS_08_ClaimAdjReasonCode_03(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_09_MonetaryAmount_03(i))
                            End If
                            If ClaimInfo.CAS_11_ClaimAdjReasonCode_04(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_12_MonetaryAmount_04(i))
                            End If
                            If ClaimInfo.CAS_14_ClaimAdjReasonCode_05(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_15_MonetaryAmount_05(i))
                            End If
                            If ClaimInfo.CAS_17_ClaimAdjReasonCode_06(i) = "1" Then
                                totalDeductible += Val(ClaimInfo.CAS_18_MonetaryAmount_06(i))
                            End If

                            'Coinsurance
                            If ClaimInfo.CAS_02_ClaimAdjReasonCode_01(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_03_MonetaryAmount_01(i))
                            End If
                            If ClaimInfo.CAS_05_ClaimAdjReasonCode_02(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_06_MonetaryAmount_02(i))
                            End If
                            If ClaimInfo.CAS_08_ClaimAdjReasonCode_03(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_09_MonetaryAmount_03(i))
                            End If
                            If ClaimInfo.CAS_11_ClaimAdjReasonCode_04(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_12_MonetaryAmount_04(i))
                            End If
                            If ClaimInfo.CAS_14_ClaimAdjReasonCode_05(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_15_MonetaryAmount_05(i))
                            End If
                            If ClaimInfo.CAS_17_ClaimAdjReasonCode_06(i) = "2" Then
                                totalCoinsurance += Val(ClaimInfo.CAS_18_MonetaryAmount_06(i))
                            End If
                        Else
                            totalOthers += Val(ClaimInfo.CAS_03_MonetaryAmount_01(i))
                            totalOthers += Val(ClaimInfo.CAS_06_MonetaryAmount_02(i))
                            totalOthers += Val(ClaimInfo.CAS_09_MonetaryAmount_03(i))
                            totalOthers += Val(ClaimInfo.CAS_12_MonetaryAmount_04(i))
                            totalOthers += Val(ClaimInfo.CAS_15_MonetaryAmount_05(i))
                            totalOthers += Val(ClaimInfo.CAS_18_MonetaryAmount_06(i))

                        End If
                    Next
                Next
            Next
            With m_TransactionSets(nIndex).Summary
                ' PLB adjustments are read from index 1 through PLBCount. Each non-empty
                ' identifier is split on the ISA component separator into a code, an FCN part and
                ' a HIC part, and missing parts print as blank padded fields. Each line shows the
                ' PLB index, formatted with "###", and the matching amount.
                For nCount As Integer = 1 To .PLBCount
                    If .PLB_03_AdjustmentIdentifier_01(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_03_AdjustmentIdentifier_01(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_04_MonetaryAmount_01(nCount)).PadLeft(10) & vbCrLf
                    End If
                    If .PLB_05_AdjustmentIdentifier_02(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_05_AdjustmentIdentifier_02(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_06_MonetaryAmount_02(nCount)).PadLeft(10) & vbCrLf
                    End If
                    If .PLB_07_AdjustmentIdentifier_03(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_07_AdjustmentIdentifier_03(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_08_MonetaryAmount_03(nCount)).PadLeft(10) & vbCrLf
                    End If
                    If .PLB_09_AdjustmentIdentifier_04(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_09_AdjustmentIdentifier_04(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_10_MonetaryAmount_04(nCount)).PadLeft(10) & vbCrLf
                    End If
                    If .PLB_11_AdjustmentIdentifier_05(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_11_AdjustmentIdentifier_05(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_12_MonetaryAmount_05(nCount)).PadLeft(10) & vbCrLf
                    End If
                    If .PLB_13_AdjustmentIdentifier_06(nCount) <> "" Then
                        nAutoIncrement += 1
                        Dim sTemp() As String = Split(.PLB_13_AdjustmentIdentifier_06(nCount), m_ControlSegments.ISA_16_ComponentElementSeparator)
                        SumOtherAdjs &= "PROV ADJ CODE " & Format(nCount, "###") & ": " & sTemp(0).PadRight(8)
                        If sTemp.Length > 1 Then
                            SumOtherAdjs &= "FCN: " & sTemp(1).PadRight(25)
                        Else
                            SumOtherAdjs &= "FCN: ".PadRight(30)
                        End If
                        If sTemp.Length > 2 Then
                            SumOtherAdjs &= "HIC: " & sTemp(2).PadRight(15)
                        Else
                            SumOtherAdjs &= "HIC: ".PadRight(20)
                        End If
                        SumOtherAdjs &= "AMT: " & ToCurrency(.PLB_14_MonetaryAmount_06(nCount)).PadLeft(10) & vbCrLf
                    End If

                Next
            End With
        Next

        ' Reason-code adjustments are the billed total, less the allowed total, plus the
        ' claim-level non-PR adjustments. Billed 300.00, allowed 220.00 and a claim-level
        ' adjustment of 5.00 give 85.00.
        totRedAmount = billedAmount - m_CurTotalAllowed

        totRedAmount += totalOthers

        sResult.AppendLine("")
        sResult.AppendLine("")
        sResult.Append("".PadRight(21))
        sResult.Append("BILLED AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(billedAmount).PadLeft(11))

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL REASON CODE ADJUSTMENT AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(totRedAmount).PadLeft(11))

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL ALLOWED AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(m_CurTotalAllowed).PadLeft(11))

        sResult.AppendLine("")

        ' Deductible and coinsurance add the service-level sums from ServiceInfoLine to the
        ' claim-level PR sums gathered above.
        totalDeductible += m_CurTotalDeduct

        totalCoinsurance += m_CurTotalCoins

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL COINSURANCE AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(totalCoinsurance).PadLeft(11))

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL DEDUCTIBLE AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(totalDeductible).PadLeft(11))


        sResult.AppendLine("")

        ' TOTAL PAID TO PROVIDER is the provider-paid accumulator after every claim's claim-level
        ' adjustments. TOTAL CHECK/EFT comes from the BPR sums collected during parsing.
        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL PAID TO PROVIDER".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(m_CurTotalProvPd).PadLeft(11))
        sResult.AppendLine("")

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL INTEREST AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(m_CurInterest).PadLeft(11))

        sResult.Append("".PadRight(21))
        sResult.Append("TOTAL CHECK/EFT AMOUNT".PadRight(37))
        sResult.Append(":")
        sResult.AppendLine(ToCurrency(m_RemitTotal).PadLeft(11))
        sResult.AppendLine("")


        sResult.Append(SumOtherAdjs)

        Return sResult.ToString()
    End Function

    ''' <summary>
    ''' Breaks sText into lines of at most nLen - nLeftPad characters at the last blank before the
    ''' limit, drops that blank, and starts each new line with nLeftPad blanks. With nLen 7 and no
    ''' pad, "ABC DEF GHI" finds the blank at index 7, emits "ABC DEF", continues from index 8 and
    ''' ends with "GHI". The first line carries no pad, since the caller has already written a
    ''' column before it.
    ''' </summary>
    Private Shared Function WrapToLen(ByVal sText As String, nLen As Integer, Optional nLeftPad As Integer = 0) As String
        ' Take whatever length it is and make strings at whatever char is the least separator
        Dim nFrom As Integer
        Dim nThru As Integer
        Dim sResult As New System.Text.StringBuilder
        nLen -= nLeftPad

        Dim nTempLen As Integer
        nFrom = 0
        nThru = nLen
        sResult.EnsureCapacity(sText.Length * 2)
        While nThru < sText.Length
            While (sText.Substring(nThru, 1) <> " " And (nThru > nFrom))
                nThru -= 1
            End While
            nTempLen = nThru - nFrom
            sResult.Append(sText.Substring(nFrom, nTempLen))
            nFrom += nTempLen + 1
            nThru = nFrom + nLen
            sResult.Append(vbCrLf)
            sResult.Append(Space(nLeftPad))
        End While
        sResult.Append(sText.Substring(nFrom))
        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Number of claims completed by CLAIM_Increment; report indexes run from 0 to ClaimCount - 1.
    ''' </summary>
    Public ReadOnly Property ClaimCount() As Integer
        Get
            Return m_ClaimsCnt

        End Get
    End Property
    ''' <summary>
    ''' Moves to the next slot and grows the array by one with ReDim Preserve, so earlier claims
    ''' keep their text.
    ''' </summary>
    Public Sub CLAIM_Increment()
        m_ClaimsCnt += 1
        ReDim Preserve m_Claims(m_ClaimsCnt)
    End Sub

    ''' <summary>
    ''' Default property, so instance(i) returns claim i's report text; an index outside the array
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property CLAIM(ByVal intIndex As Integer) As String

        Get
            Return m_Claims(intIndex)

        End Get

    End Property
    ''' <summary>
    ''' Builds the full report header from the first transaction set only, in fixed columns up to
    ''' 114. It writes the payer name with the file name at the end, the payer address with
    ''' REMITTANCE, the city line with NOTICE and the payer contacts. Then comes the payee block,
    ''' with NPI or provider numbers, date, check number and page number starting at column 81.
    ''' </summary>
    Public Function CLAIM_PrintTopHeader() As String
        Dim sResult As New System.Text.StringBuilder()
        Dim hdr As Header835 = m_TransactionSets(0).Header
        'line1
        sResult.Append(hdr.PayerID.N1_02_Name.PadRight(114 - Len(m_strFileName)))
        sResult.Append(m_strFileName)
        sResult.Append(vbCrLf)

        'separate all 4 elements
        sResult.Append(hdr.PayerID.N3_01_AddressInformation.PadRight(104) & "REMITTANCE")
        sResult.Append(vbCrLf)
        sResult.Append((hdr.PayerID.N4_01_CityName & ", " & hdr.PayerID.N4_02_StateOrProvinceCode & " " & hdr.PayerID.N4_03_PostalCode).PadRight(108) & "NOTICE")
        sResult.AppendLine(vbCrLf)
        ' Each payer PER becomes a labelled contact block. The second and third numbers start a
        ' new line unless their qualifier is EX, which keeps them on the current line.
        For nCnt As Integer = 0 To hdr.PayerID.PER_LineCount - 1
            sResult.AppendLine(hdr.PayerID.PER_01_ContactFunctText(nCnt) & ":")
            sResult.AppendLine(hdr.PayerID.PER_02_Name(nCnt))
            sResult.Append(hdr.PayerID.PER_03_CommNumberQualText(nCnt) & ": " & hdr.PayerID.PER_04_CommNumber(nCnt))
            If hdr.PayerID.PER_06_CommNumber(nCnt) <> "" Then
                If hdr.PayerID.PER_05_CommNumberQual(nCnt).ToUpper <> "EX" Then
                    sResult.Append(vbCrLf)
                End If
                sResult.Append(hdr.PayerID.PER_05_CommNumberQualText(nCnt) & ": " & hdr.PayerID.PER_06_CommNumber(nCnt))
            End If
            If hdr.PayerID.PER_08_CommNumber(nCnt) <> "" Then
                If hdr.PayerID.PER_07_CommNumberQual(nCnt).ToUpper <> "EX" Then
                    sResult.Append(vbCrLf)
                End If
                sResult.Append(hdr.PayerID.PER_07_CommNumberQualText(nCnt) & ": " & hdr.PayerID.PER_08_CommNumber(nCnt))
            End If
            sResult.AppendLine(vbCrLf)
        Next

        sResult.Append(vbCrLf)

        sResult.Append(hdr.PayeeID.N1_02_Name.PadRight(80))
        ' An XX qualifier prints the N1 ID after "NPI #:". Otherwise there is one "PROVIDER #:"
        ' entry per payee REF, from 0 through REFCount, using the N1 ID when the REF value is
        ' empty; these entries run on without line breaks.
        If hdr.PayeeID.N1_03_IDCodeQualifier = "XX" Then
            sResult.Append("NPI #:".PadRight(17))
            sResult.Append(hdr.PayeeID.N1_04_IDCode)
        Else
            For nCnt As Integer = 0 To hdr.PayeeID.REFCount
                If hdr.PayeeID.REF_02_ReferenceIdent(nCnt) = "" Then
                    sResult.Append("PROVIDER #:".PadRight(17))
                    sResult.Append(hdr.PayeeID.N1_04_IDCode)
                Else
                    sResult.Append("PROVIDER #:".PadRight(17))
                    sResult.Append(hdr.PayeeID.REF_02_ReferenceIdent(nCnt))
                End If
            Next
        End If

        sResult.Append(vbCrLf)
        ' With no second address line, DATE, CHECK/EFT and PAGE sit beside the address, the city
        ' line and a blank line. With one, the second address line takes CHECK/EFT, the city line
        ' stands alone padded to 114, and PAGE moves below it. The page number is always 1.
        If hdr.PayeeID.N3_02_AdditionalAddressInformation = "" Then
            sResult.Append(hdr.PayeeID.N3_01_AddressInformation.PadRight(80))
            sResult.Append("DATE:".PadRight(17))
            sResult.Append(FormatRemitDate(hdr.BPR_16_Date))
            sResult.Append(vbCrLf)

            sResult.Append((hdr.PayeeID.N4_01_CityName & ", " & hdr.PayeeID.N4_02_StateOrProvinceCode & " " & hdr.PayeeID.N4_03_PostalCode).PadRight(80))
            sResult.Append("CHECK/EFT #:".PadRight(17))
            sResult.Append(hdr.TRN_02_ReferenceID)
            sResult.Append(vbCrLf)

            sResult.Append(Space(80))
            sResult.Append("PAGE #:".PadRight(17))
            sResult.Append("1")
        Else
            sResult.Append(hdr.PayeeID.N3_01_AddressInformation.PadRight(80))
            sResult.Append("DATE:".PadRight(17))
            sResult.Append(FormatRemitDate(hdr.BPR_16_Date))
            sResult.Append(vbCrLf)

            sResult.Append(hdr.PayeeID.N3_02_AdditionalAddressInformation.PadRight(80))
            sResult.Append("CHECK/EFT #:".PadRight(17))
            sResult.Append(hdr.TRN_02_ReferenceID)
            sResult.Append(vbCrLf)

            sResult.Append((hdr.PayeeID.N4_01_CityName & ", " & hdr.PayeeID.N4_02_StateOrProvinceCode & " " & hdr.PayeeID.N4_03_PostalCode).PadRight(114))
            sResult.Append(vbCrLf)
            sResult.Append(Space(80))
            sResult.Append("PAGE #:".PadRight(17))
            sResult.Append("1")
        End If

        sResult.Append(vbCrLf)
        hdr = Nothing
        Return sResult.ToString
    End Function

    ''' <summary>
    ''' Returns the collection object itself, so changes the caller makes show up in this instance's
    ''' claim list.
    ''' </summary>
    Public Function GetClaimList() As Collection
        Return m_cClaimEntries
    End Function

    ''' <summary>
    ''' Rearranges CCYYMMDD as MM/DD/CCYY, for example "20200315" into "03/15/2020". Left and Mid
    ''' tolerate short input and return shorter parts.
    ''' </summary>
    Private Function FormatDosDate(ByVal strDate As String) As String
        Dim strYear As String
        Dim strMonth As String
        Dim strDay As String
        Dim strTemp As String

        strYear = Strings.Left(strDate, 4)
        strMonth = Mid(strDate, 5, 2)
        strDay = Mid(strDate, 7, 2)
        strTemp = strMonth & "/" & strDay & "/" & strYear
        FormatDosDate = strTemp
    End Function

End Class
