''' <summary>
''' Stores one service line and the segment lines that follow it as raw text, and exposes their
''' delimited elements by position. Setting SVC_Line splits that line once into elements and
''' composite components. Each Add method appends a line to its own store and splits it with the
''' same shared delimiters, while CAS lines go to ClaimAdjustment835.CreateCASPerLine, which yields
''' one list of adjustments per line. Readers then pull fields by segment and index. Most SVC and
''' CAS readers return "" or "0" when an element is absent, while the DTM, REF, AMT, QTY and LQ
''' readers index directly and throw on a missing line or element.
''' </summary>
Public Class ServicePaymentInfo835
    ''' <summary>
    ''' Shared by every instance, and each constructor call replaces it, so all instances split with
    ''' the delimiters passed to the most recent constructor.
    ''' </summary>
    Friend Shared ControlSegments As ControlSegmentsX12

    Private strSVCLine As String
    ''' <summary>
    ''' SVC_Line split on SegmentDelimiter. Index 0 holds the segment ID, so element n of the
    ''' segment sits at index n.
    ''' </summary>
    Private strArrSVC As String()
    ''' <summary>
    ''' Components of element 1, split on CompositeDelimiter. This is Nothing until SVC_Line is
    ''' first set.
    ''' </summary>
    Private strArrSVCModifiers_1 As String()
    ''' <summary>
    ''' Components of element 6. The setter stores an empty array when the line has fewer than six
    ''' elements, and in some cases leaves this field as it was.
    ''' </summary>
    Private strArrSVCModifiers_6 As String()
    Public Property SVC_Line As String
        Get
            Return strSVCLine
        End Get
        Set(value As String)
            strSVCLine = value
            ' The next split reads element 1 without a bound check, so the line must contain at
            ' least two elements or the setter throws.
            strArrSVC = Split(strSVCLine, ControlSegments.SegmentDelimiter)
            Dim strCompositeDelimiter As String = ControlSegments.CompositeDelimiter
            strArrSVCModifiers_1 = Split(strArrSVC(1), strCompositeDelimiter)
            ' Example with "*" and ":" as delimiters: "SVC*HC:99213*100*80**1" splits into six
            ' elements, and Modifiers_1 becomes {"HC","99213"}. Because Length is 6, neither
            ' branch runs, so strArrSVCModifiers_6 keeps its previous value, which is Nothing on a
            ' first assignment. The same happens when element 6 exists but is empty.
            If strArrSVC.Length >= 7 AndAlso strArrSVC(6) <> "" Then
                strArrSVCModifiers_6 = Split(strArrSVC(6), strCompositeDelimiter)
            ElseIf strArrSVC.Length < 6 Then
                strArrSVCModifiers_6 = {}
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds one segment type's lines in the order they were added. intCnt is the index of the last
    ''' stored line, not a count, and it starts at -1 from the constructor so the first Add lands at
    ''' index 0.
    ''' </summary>
    Private Structure SEGMENT
        Dim Arr() As SEG_PARTS, intCnt As Integer
    End Structure
    ''' <summary>
    ''' One stored line: its raw text plus its split elements, with the segment ID at index 0.
    ''' </summary>
    Private Structure SEG_PARTS
        Dim strLine As String, strArrData As String()
    End Structure

    Private DTM As SEGMENT
    ''' <summary>
    ''' The counter is incremented first, then the array is resized to that upper bound, which is
    ''' inclusive in VB, so the first call from -1 gives Arr(0). Each call copies the whole array.
    ''' The REF_SERV, REF_PROV, AMT, QTY and LQ Add methods follow the same steps.
    ''' </summary>
    Public Sub AddDTM_Line(strLine As String)
        DTM.intCnt += 1
        ReDim Preserve DTM.Arr(DTM.intCnt)
        With DTM.Arr(DTM.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    ''' <summary>
    ''' Returns the last valid index, not the number of lines: -1 when none have been added and 0
    ''' after one. Callers therefore loop For i = 0 To DTM_Count. The REF, AMT, QTY and LQ Count
    ''' properties behave the same way.
    ''' </summary>
    Public ReadOnly Property DTM_Count As Integer
        Get
            Return DTM.intCnt
        End Get
    End Property
    ''' <summary>
    ''' Default property, so instance(i) returns the raw text of DTM line i. There is no bound
    ''' check, so an index outside 0 to DTM_Count throws.
    ''' </summary>
    Default Public ReadOnly Property DTM_Line(intIndex As Integer) As String
        Get
            Return DTM.Arr(intIndex).strLine
        End Get
    End Property

    ''' <summary>
    ''' One inner list per CAS line, as built by ClaimAdjustment835.CreateCASPerLine. This is a real
    ''' List, unlike the SEGMENT fields, so its Count is a true count.
    ''' </summary>
    Private CAS As New List(Of Generic.List(Of ClaimAdjustment835))
    ''' <summary>
    ''' Rebuilds the text by joining that line's adjustments with SegmentDelimiter, because no raw
    ''' CAS text is stored. Only the upper bound is checked: an index at or past CASCount returns
    ''' "", and a negative index throws.
    ''' </summary>
    Public ReadOnly Property CAS_LINE(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then Return CAS(intIndex).JoinToString(ControlSegments.SegmentDelimiter) Else Return ""
        End Get
    End Property
    Public Sub AddCAS_Line(strLine As String)
        CAS.Add(ClaimAdjustment835.CreateCASPerLine(strLine))
    End Sub
    ''' <summary>
    ''' Returns the number of CAS lines, so valid indexes run from 0 to CASCount - 1. This differs
    ''' from DTM_Count and the other Count properties, which return the last index.
    ''' </summary>
    Public ReadOnly Property CASCount As Integer
        Get
            Return CAS.Count
        End Get
    End Property

    ''' <summary>
    ''' Kept separate from REF_PROV. Which store a REF line goes to depends only on which Add method
    ''' the caller uses.
    ''' </summary>
    Private REF_SERV As SEGMENT
    Public Sub AddREF_SERV_Line(strLine As String)
        REF_SERV.intCnt += 1
        ReDim Preserve REF_SERV.Arr(REF_SERV.intCnt)
        With REF_SERV.Arr(REF_SERV.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    ''' <summary>
    ''' Uses the same last-index meaning as DTM_Count, so it is -1 when empty.
    ''' </summary>
    Public ReadOnly Property REF_SERV_Count As Integer
        Get
            Return REF_SERV.intCnt
        End Get
    End Property
    ''' <summary>
    ''' There is no bound check, so the index must be in 0 to REF_SERV_Count.
    ''' </summary>
    Public ReadOnly Property REF_SERV_Line(intIndex As Integer) As String
        Get
            Return REF_SERV.Arr(intIndex).strLine
        End Get
    End Property

    ''' <summary>
    ''' Same layout and -1 start as REF_SERV, but kept as a separate store.
    ''' </summary>
    Private REF_PROV As SEGMENT
    Public Sub AddREF_PROV_Line(strLine As String)
        REF_PROV.intCnt += 1
        ReDim Preserve REF_PROV.Arr(REF_PROV.intCnt)
        With REF_PROV.Arr(REF_PROV.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    Public ReadOnly Property REF_PROV_Count As Integer
        Get
            Return REF_PROV.intCnt
        End Get
    End Property
    ''' <summary>
    ''' Throws for an index outside 0 to REF_PROV_Count.
    ''' </summary>
    Public ReadOnly Property REF_PROV_Line(intIndex As Integer) As String
        Get
            Return REF_PROV.Arr(intIndex).strLine
        End Get
    End Property

    ''' <summary>
    ''' AMT, QTY and LQ each keep their own SEGMENT. Their Count properties return the last index,
    ''' and their Line readers index without bound checks.
    ''' </summary>
    Private AMT As SEGMENT
    Public Sub AddAMT_Line(strLine As String)
        AMT.intCnt += 1
        ReDim Preserve AMT.Arr(AMT.intCnt)
        With AMT.Arr(AMT.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    Public ReadOnly Property AMT_Count As Integer
        Get
            Return AMT.intCnt
        End Get
    End Property
    ''' <summary>
    ''' Valid indexes run from 0 to AMT_Count.
    ''' </summary>
    Public ReadOnly Property AMT_Line(intIndex As Integer) As String
        Get
            Return AMT.Arr(intIndex).strLine
        End Get
    End Property

    Private Qty As SEGMENT
    Public Sub AddQTY_Line(strLine As String)
        Qty.intCnt += 1
        ReDim Preserve Qty.Arr(Qty.intCnt)
        With Qty.Arr(Qty.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    Public ReadOnly Property QTY_Count As Integer
        Get
            Return Qty.intCnt
        End Get
    End Property
    ''' <summary>
    ''' Valid indexes run from 0 to QTY_Count.
    ''' </summary>
    Public ReadOnly Property QTY_Line(intIndex As Integer) As String
        Get
            Return Qty.Arr(intIndex).strLine
        End Get
    End Property

    Private LQ As SEGMENT
    Public Sub AddLQ_Line(strLine As String)
        LQ.intCnt += 1
        ReDim Preserve LQ.Arr(LQ.intCnt)
        With LQ.Arr(LQ.intCnt)
            .strLine = strLine
            .strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
        End With
    End Sub
    Public ReadOnly Property LQ_Count As Integer
        Get
            Return LQ.intCnt
        End Get
    End Property
    ''' <summary>
    ''' Valid indexes run from 0 to LQ_Count.
    ''' </summary>
    Public ReadOnly Property LQ_Line(intIndex As Integer) As String
        Get
            Return LQ.Arr(intIndex).strLine
        End Get
    End Property


    ''' <summary>
    ''' Each SVC element reader returns element n, or "" when SVC_Line was never set or the line is
    ''' too short. An element that is present but empty also comes back as "".
    ''' </summary>
    Public ReadOnly Property SVC_01_CompMedProcID_01 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 1 Then
                Return strArrSVC(1)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_02_MonetaryAmount_01 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 2 Then
                Return strArrSVC(2)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_03_MonetaryAmount_02 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 3 Then
                Return strArrSVC(3)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_04_ProductServiceID As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 4 Then
                Return strArrSVC(4)
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' The only SVC reader that treats an empty element as missing. It defaults to "0", so
    ''' "SVC*HC:99213*100*80**" (index 5 empty) and a five-element line both return "0".
    ''' </summary>
    Public ReadOnly Property SVC_05_Quantity_01 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 5 AndAlso strArrSVC(5).Length > 0 Then
                Return strArrSVC(5)
            Else
                Return "0"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the whole element 6. Its components are read through the SVC_06_Modifiers readers.
    ''' </summary>
    Public ReadOnly Property SVC_06_CompMedProcID_02 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 6 Then
                Return strArrSVC(6)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_07_Quantity_02 As String
        Get
            If strArrSVC IsNot Nothing AndAlso strArrSVC.Length > 7 Then
                Return strArrSVC(7)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads component 0 without a length check. Before SVC_Line is set the array is Nothing, which
    ''' returns "".
    ''' </summary>
    Public ReadOnly Property SVC_01_Modifiers_01 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing Then
                Return strArrSVCModifiers_1(0)
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' When element 1 has no second component, this returns "0" rather than "" as the other
    ''' component readers do.
    ''' </summary>
    Public ReadOnly Property SVC_01_Modifiers_02 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 1 Then
                Return strArrSVCModifiers_1(1)
            Else
                Return "0"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Components 3 to 7 of element 1 each fall back to "" when the composite has fewer parts.
    ''' </summary>
    Public ReadOnly Property SVC_01_Modifiers_03 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 2 Then
                Return strArrSVCModifiers_1(2)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_01_Modifiers_04 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 3 Then
                Return strArrSVCModifiers_1(3)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_01_Modifiers_05 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 4 Then
                Return strArrSVCModifiers_1(4)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_01_Modifiers_06 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 5 Then
                Return strArrSVCModifiers_1(5)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_01_Modifiers_07 As String
        Get
            If strArrSVCModifiers_1 IsNot Nothing AndAlso strArrSVCModifiers_1.Length > 6 Then
                Return strArrSVCModifiers_1(6)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Readers 01 and 02 guard against Nothing and short arrays, so they also return "" when the
    ''' setter stored an empty array.
    ''' </summary>
    Public ReadOnly Property SVC_06_Modifiers_01 As String
        Get
            If strArrSVCModifiers_6 IsNot Nothing AndAlso strArrSVCModifiers_6.Length > 0 Then
                Return strArrSVCModifiers_6(0)
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property SVC_06_Modifiers_02 As String
        Get
            If strArrSVCModifiers_6 IsNot Nothing AndAlso strArrSVCModifiers_6.Length > 1 Then
                Return strArrSVCModifiers_6(1)
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Readers 03 to 07 index without checks. They throw when element 6 had fewer components than
    ''' the one requested, and also when no array was ever stored, for example after a six-element
    ''' first SVC_Line.
    ''' </summary>
    Public ReadOnly Property SVC_06_Modifiers_03 As String
        Get
            Return strArrSVCModifiers_6(2)
        End Get
    End Property
    Public ReadOnly Property SVC_06_Modifiers_04 As String
        Get
            Return strArrSVCModifiers_6(3)
        End Get
    End Property
    Public ReadOnly Property SVC_06_Modifiers_05 As String
        Get
            Return strArrSVCModifiers_6(4)
        End Get
    End Property
    Public ReadOnly Property SVC_06_Modifiers_06 As String
        Get
            Return strArrSVCModifiers_6(5)
        End Get
    End Property
    Public ReadOnly Property SVC_06_Modifiers_07 As String
        Get
            Return strArrSVCModifiers_6(6)
        End Get
    End Property


    ''' <summary>
    ''' Both DTM field readers take element 1 or 2 of the stored line. They assume that the index
    ''' was added and that the line has at least three elements, and they throw otherwise.
    ''' </summary>
    Public ReadOnly Property DTM_01_DateTimeQualifier(intIndex As Integer) As String
        Get
            Return DTM.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property DTM_02_Date(intIndex As Integer) As String
        Get
            Return DTM.Arr(intIndex).strArrData(2)
        End Get
    End Property


    ''' <summary>
    ''' The group code comes only from the first adjustment of the line. The following reason,
    ''' amount and quantity readers take adjustments 0 to 5 in turn. CAS_01 to CAS_04 check only the
    ''' outer index, so the inner list must hold at least one adjustment.
    ''' </summary>
    Public ReadOnly Property CAS_01_ClaimAdjGroupCode(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return CAS(intIndex)(0).GroupCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_02_ClaimAdjReasonCode_01(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return CAS(intIndex)(0).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_03_MonetaryAmount_01(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return CAS(intIndex)(0).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_04_Quantity_01(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return CAS(intIndex)(0).Quantity
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' From the second adjustment onward, the inner count is checked as well. For example, a line
    ''' with two adjustments returns values for readers _02 and "" for readers _03 to _06.
    ''' </summary>
    Public ReadOnly Property CAS_05_ClaimAdjReasonCode_02(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return CAS(intIndex)(1).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_06_MonetaryAmount_02(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return CAS(intIndex)(1).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_07_Quantity_02(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return CAS(intIndex)(1).Quantity
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_08_ClaimAdjReasonCode_03(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return CAS(intIndex)(2).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_09_MonetaryAmount_03(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return CAS(intIndex)(2).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_10_Quantity_03(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return CAS(intIndex)(2).Quantity
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_11_ClaimAdjReasonCode_04(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return CAS(intIndex)(3).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_12_MonetaryAmount_04(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return CAS(intIndex)(3).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_13_Quantity_04(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return CAS(intIndex)(3).Quantity
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_14_ClaimAdjReasonCode_05(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return CAS(intIndex)(4).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_15_MonetaryAmount_05(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return CAS(intIndex)(4).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_16_Quantity_05(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return CAS(intIndex)(4).Quantity
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_17_ClaimAdjReasonCode_06(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                Return CAS(intIndex)(5).ReasonCode
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_18_MonetaryAmount_06(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                Return CAS(intIndex)(5).MonetaryAmount
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property CAS_19_Quantity_06(intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                ' Adjustments beyond the sixth in a line have no reader.
                Return CAS(intIndex)(5).Quantity
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' The REF, AMT, QTY and LQ field readers return element 1 or element 2 of the stored line.
    ''' They have no checks, so both the index and the element must exist.
    ''' </summary>
    Public ReadOnly Property REF_SERV_01_ReferenceIdentQual(intIndex As Integer) As String
        Get
            Return REF_SERV.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property REF_SERV_02_ReferenceIdent(intIndex As Integer) As String
        Get
            Return REF_SERV.Arr(intIndex).strArrData(2)
        End Get
    End Property

    ''' <summary>
    ''' Reads from the REF_PROV store, which is indexed independently of REF_SERV.
    ''' </summary>
    Public ReadOnly Property REF_PROV_01_ReferenceIdentQual(intIndex As Integer) As String
        Get
            Return REF_PROV.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property REF_PROV_02_ReferenceIdent(intIndex As Integer) As String
        Get
            Return REF_PROV.Arr(intIndex).strArrData(2)
        End Get
    End Property

    Public ReadOnly Property AMT_01_AmountQualCode(intIndex As Integer) As String
        Get
            Return AMT.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property AMT_02_MonetaryAmount(intIndex As Integer) As String
        Get
            Return AMT.Arr(intIndex).strArrData(2)
        End Get
    End Property
    ''' <summary>
    ''' The quantity is returned as raw text, with no "0" default as in SVC_05.
    ''' </summary>
    Public ReadOnly Property QTY_01_QuantityQualifier(intIndex As Integer) As String
        Get
            Return Qty.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property QTY_02_Quantity(intIndex As Integer) As String
        Get
            Return Qty.Arr(intIndex).strArrData(2)
        End Get
    End Property
    Public ReadOnly Property LQ_01_CodeListQualCode(intIndex As Integer) As String
        Get
            Return LQ.Arr(intIndex).strArrData(1)
        End Get
    End Property
    Public ReadOnly Property LQ_02_IndustryCode(intIndex As Integer) As String
        Get
            Return LQ.Arr(intIndex).strArrData(2)
        End Get
    End Property


    ''' <summary>
    ''' Replaces the shared delimiters for every instance, then sets each SEGMENT to -1. This makes
    ''' the Count properties read -1 while empty and makes the first Add store at index 0. If the
    ''' counters were left at the default of 0, the first line would land at index 1 and Arr(0)
    ''' would be left empty.
    ''' </summary>
    Public Sub New(xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        DTM.intCnt = -1
        REF_SERV.intCnt = -1
        REF_PROV.intCnt = -1
        AMT.intCnt = -1
        Qty.intCnt = -1
        LQ.intCnt = -1
    End Sub

End Class
