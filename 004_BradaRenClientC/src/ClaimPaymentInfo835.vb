''' <summary>
''' Holds one claim-level group of lines from an X12 835 remittance, keeping each raw segment line
''' together with its elements split on the delimiter supplied by ControlSegments. Segments that
''' occur once (CLP, the five NM_n lines, MIA and MOA) are stored through property setters that
''' split at once. Repeating segments (NM1_6, claim and provider REF, DTM, PER, AMT and QTY) are
''' appended through Add methods into SEGMENT buffers, and CAS lines go into a list of adjustment
''' lists. Positional read-only properties then return element n of a split array, where element 0
''' is the segment identifier, so element numbers match the two-digit numbers in most property
''' names. The constructor must run before anything else, because it sets the delimiter source and
''' the -1 starting counters that every Add method relies on.
''' </summary>
Public Class ClaimPaymentInfo835
    ''' <summary>
    ''' Supplies SegmentDelimiter for every Split and join in this class and is handed to each new
    ''' ServicePaymentInfo835. Lines that were already split keep their old elements if this is
    ''' changed later.
    ''' </summary>
    Friend Property ControlSegments As ControlSegmentsX12

    ''' <summary>
    ''' Raw line text, returned unchanged by the matching getter; the split form lives in the strArr
    ''' field of the same segment.
    ''' </summary>
    Private strCLPLine As String
    Private strNM_1Line As String
    Private strNM_2Line As String
    Private strNM_3Line As String
    Private strNM_4Line As String
    Private strNM_5Line As String

    Private strMIALine As String
    Private strMOALine As String
    ''' <summary>
    ''' Split element arrays, Nothing until the matching setter runs; element 0 holds the segment
    ''' identifier and element n the nth data element.
    ''' </summary>
    Private strArrCLP() As String
    Private strArrNM_1() As String
    Private strArrNM_2() As String
    Private strArrNM_3() As String
    Private strArrNM_4() As String
    Private strArrNM_5() As String
    Private strArrMIA() As String
    Private strArrMOA() As String

    ''' <summary>
    ''' One inner list per CAS line, in the order AddCAS_Line was called; item k of an inner list
    ''' feeds the (k+1)th reason, amount and quantity triplet in the CAS_ properties.
    ''' </summary>
    Private CAS As List(Of List(Of ClaimAdjustment835))
    ''' <summary>
    ''' Growable buffer for a repeating segment. intCnt is the index of the last filled slot, not
    ''' the number of lines, so -1 means empty and 0 means one line.
    ''' </summary>
    Private Structure SEGMENT
        Dim Arr() As SEG_PARTS
        Dim intCnt As Integer
    End Structure
    ''' <summary>
    ''' Pairs a raw line with its split elements so the line getters and the element getters read
    ''' the same entry.
    ''' </summary>
    Private Structure SEG_PARTS
        Dim strLine As String
        Dim strArrData() As String
    End Structure
    Private NM1_6 As SEGMENT
    Private REF_CLAIM As SEGMENT
    Private REF_PROV As SEGMENT
    Private DTM As SEGMENT
    Private PER As SEGMENT
    Private amt As SEGMENT
    Private Qty As SEGMENT

    ''' <summary>
    ''' Service-level children; m_ServiceCnt follows the same last-index convention as
    ''' SEGMENT.intCnt and starts at -1.
    ''' </summary>
    Private m_ServicePaymentInfo() As ServicePaymentInfo835
    Private m_ServiceCnt As Integer
    ''' <summary>
    ''' Default indexer; valid indexes run from 0 to ServicePaymentInfo_Index. Before the first
    ''' ServicePaymentInfo_CreateNew the array is Nothing, so any read raises
    ''' NullReferenceException.
    ''' </summary>
    Default Public ReadOnly Property ServicePaymentInfo(ByVal intIndex As Integer) As ServicePaymentInfo835
        Get
            Return (m_ServicePaymentInfo(intIndex))
        End Get
    End Property
    ''' <summary>
    ''' Appends one empty child and leaves it as the last index; callers fill it through the indexer
    ''' at ServicePaymentInfo_Index, so the two calls must be made in that order.
    ''' </summary>
    Public Sub ServicePaymentInfo_CreateNew()
        m_ServiceCnt += 1
        ' ReDim Preserve copies the existing array on every call, so each new child costs time in
        ' proportion to the number already held.
        ReDim Preserve m_ServicePaymentInfo(m_ServiceCnt)
        m_ServicePaymentInfo(m_ServiceCnt) = New ServicePaymentInfo835(ControlSegments)
    End Sub
    ''' <summary>
    ''' Returns the last valid index, not a count: -1 before any child, 2 after three calls to
    ''' ServicePaymentInfo_CreateNew.
    ''' </summary>
    Public Function ServicePaymentInfo_Index() As Integer
        ServicePaymentInfo_Index = m_ServiceCnt
    End Function

    ''' <summary>
    ''' Assigning splits the line at once, so every CLP_ property reflects the most recent
    ''' assignment.
    ''' </summary>
    Property CLP_Line() As String
        Set(ByVal Value As String)
            strCLPLine = Value
            ' With a delimiter of * the line CLP*A*1 splits into CLP, A and 1, so CLP_01 reads A
            ' and CLP_02 reads 1.
            strArrCLP = Split(strCLPLine, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strCLPLine)
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds one CAS line by joining the stored adjustments of entry intIndex with the
    ''' delimiter. An index at or above CASCount yields an empty string; only the upper end is
    ''' checked, so intIndex must not be negative.
    ''' </summary>
    Public ReadOnly Property CAS_LINE(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return (CAS(intIndex).JoinToString(ControlSegments.SegmentDelimiter))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' The new entry lands at index CASCount - 1, and that is the index to pass to CAS_LINE and the
    ''' CAS_ properties.
    ''' </summary>
    Public Sub AddCAS_Line(strLine As String)
        CAS.Add(ClaimAdjustment835.CreateCASPerLine(strLine))
    End Sub

    ''' <summary>
    ''' A true count, unlike the other _Count properties in this class, which return a last index.
    ''' </summary>
    Public ReadOnly Property CASCount() As Integer
        Get
            Return (CAS.Count)
        End Get
    End Property

    ''' <summary>
    ''' Assign before NM_3Line, because the NM_3Line setter writes into the array produced here.
    ''' </summary>
    Property NM_1Line() As String
        Set(ByVal Value As String)
            strNM_1Line = Value
            strArrNM_1 = Split(strNM_1Line, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strNM_1Line)
        End Get
    End Property
    Property NM_2Line() As String
        Set(ByVal Value As String)
            strNM_2Line = Value
            strArrNM_2 = Split(strNM_2Line, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strNM_2Line)
        End Get
    End Property
    ''' <summary>
    ''' Besides storing its own elements, the setter overlays the NM1 element array from element 3
    ''' upward, so NM1_03 through NM1_09 can show NM3 values while NM_1Line still returns the
    ''' original raw text.
    ''' </summary>
    Property NM_3Line() As String
        Set(ByVal Value As String)
            strNM_3Line = Value
            strArrNM_3 = Split(strNM_3Line, ControlSegments.SegmentDelimiter)
            ' A Split result always starts at 0, so this test is always true and the loop always
            ' runs from element 3 to the last NM3 element.
            If LBound(strArrNM_3) <= 3 Then
                For intPtr = 3 To UBound(strArrNM_3)
                    ' Only non-blank NM3 elements overwrite; for NM1 X*Y and NM3 Z** (after
                    ' NM1*QC*1 and NM1*74*1), element 3 becomes Z, element 4 keeps Y, and element
                    ' 5 is blank so nothing is written there. Any non-blank element past the end
                    ' of the NM1 array, or an unset NM1 array, raises an exception.
                    If strArrNM_3(intPtr).Trim.Length > 0 Then
                        strArrNM_1(intPtr) = strArrNM_3(intPtr)
                    End If
                Next
            End If
        End Set
        Get
            Return (strNM_3Line)
        End Get
    End Property

    Property NM_4Line() As String
        Set(ByVal Value As String)
            strNM_4Line = Value
            strArrNM_4 = Split(strNM_4Line, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strNM_4Line)
        End Get
    End Property

    Property NM_5Line() As String
        Set(ByVal Value As String)
            strNM_5Line = Value
            strArrNM_5 = Split(strNM_5Line, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strNM_5Line)
        End Get
    End Property
    ''' <summary>
    ''' Raises the last index, grows the array to that bound and stores both the raw line and its
    ''' split, so the first call fills slot 0. The REF, DTM, PER, AMT and QTY Add methods below
    ''' follow the same steps.
    ''' </summary>
    Public Sub AddNM1_6_Line(strLine As String)
        NM1_6.intCnt += 1
        ReDim Preserve NM1_6.Arr(NM1_6.intCnt)
        NM1_6.Arr(NM1_6.intCnt).strLine = strLine
        NM1_6.Arr(NM1_6.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index, one less than the number of lines added: -1 when empty and 1 after two adds, so
    ''' loops run from 0 To NM1_6Count.
    ''' </summary>
    Public ReadOnly Property NM1_6Count() As Integer
        Get
            Return (NM1_6.intCnt)
        End Get
    End Property
    ''' <summary>
    ''' No bounds check; an index outside 0 to NM1_6Count, or any index before the first add, raises
    ''' an exception.
    ''' </summary>
    Public ReadOnly Property NM1_6_Line(ByVal intIndex As Integer) As String
        Get
            Return (NM1_6.Arr(intIndex).strLine)
        End Get
    End Property

    ''' <summary>
    ''' Single MIA line; a later assignment replaces the earlier one, and each MIA_ property reads
    ''' the newest split.
    ''' </summary>
    Property MIA_Line() As String
        Set(ByVal Value As String)
            strMIALine = Value
            strArrMIA = Split(strMIALine, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strMIALine)
        End Get
    End Property

    ''' <summary>
    ''' Single MOA line; MOA_NewLineRefIdCount reads the array set here without a Nothing check, so
    ''' assign this before using that property.
    ''' </summary>
    Property MOA_Line() As String
        Set(ByVal Value As String)
            strMOALine = Value
            strArrMOA = Split(strMOALine, ControlSegments.SegmentDelimiter)
        End Set
        Get
            Return (strMOALine)
        End Get
    End Property
    ''' <summary>
    ''' Claim-level REF lines are kept in their own buffer, apart from provider REF lines, so the
    ''' two index ranges are independent.
    ''' </summary>
    Public Sub AddREF_CLAIM_Line(strLine As String)
        REF_CLAIM.intCnt += 1
        ReDim Preserve REF_CLAIM.Arr(REF_CLAIM.intCnt)
        REF_CLAIM.Arr(REF_CLAIM.intCnt).strLine = strLine
        REF_CLAIM.Arr(REF_CLAIM.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the claim REF buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property REF_CLAIM_Count() As Integer
        Get
            Return (REF_CLAIM.intCnt)
        End Get
    End Property
    Public ReadOnly Property REF_CLAIM_Line(ByVal intIndex As Integer) As String
        Get
            Return (REF_CLAIM.Arr(intIndex).strLine)
        End Get
    End Property
    ''' <summary>
    ''' Provider REF lines are buffered separately from claim REF lines and are read through the
    ''' REF_PROV_ properties.
    ''' </summary>
    Public Sub AddREF_PROV_Line(strLine As String)
        REF_PROV.intCnt += 1
        ReDim Preserve REF_PROV.Arr(REF_PROV.intCnt)
        REF_PROV.Arr(REF_PROV.intCnt).strLine = strLine
        REF_PROV.Arr(REF_PROV.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the provider REF buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property REF_PROV_Count() As Integer
        Get
            Return (REF_PROV.intCnt)
        End Get
    End Property
    Public ReadOnly Property REF_PROV_Line(ByVal intIndex As Integer) As String
        Get
            Return (REF_PROV.Arr(intIndex).strLine)
        End Get
    End Property
    ''' <summary>
    ''' Appends a DTM line at the next index; DTM_01 and DTM_02 read its elements by that index.
    ''' </summary>
    Public Sub AddDTM_Line(strLine As String)
        DTM.intCnt += 1
        ReDim Preserve DTM.Arr(DTM.intCnt)
        DTM.Arr(DTM.intCnt).strLine = strLine
        DTM.Arr(DTM.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the DTM buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property DTM_Count() As Integer
        Get
            Return (DTM.intCnt)
        End Get
    End Property
    Public ReadOnly Property DTM_Line(ByVal intIndex As Integer) As String
        Get
            Return (DTM.Arr(intIndex).strLine)
        End Get
    End Property
    ''' <summary>
    ''' Appends a PER line; PER_01 through PER_08 read elements 1 to 8 of the chosen entry.
    ''' </summary>
    Public Sub AddPER_Line(strLine As String)
        PER.intCnt += 1
        ReDim Preserve PER.Arr(PER.intCnt)
        PER.Arr(PER.intCnt).strLine = strLine
        PER.Arr(PER.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the PER buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property PER_Count() As Integer
        Get
            Return (PER.intCnt)
        End Get
    End Property
    Public ReadOnly Property PER_Line(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strLine)
        End Get
    End Property
    ''' <summary>
    ''' Appends an AMT line; the amt field is the buffer even though the Add method and properties
    ''' spell it AMT.
    ''' </summary>
    Public Sub AddAMT_Line(strLine As String)
        amt.intCnt += 1
        ReDim Preserve amt.Arr(amt.intCnt)
        amt.Arr(amt.intCnt).strLine = strLine
        amt.Arr(amt.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the AMT buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property AMT_Count() As Integer
        Get
            Return (amt.intCnt)
        End Get
    End Property
    Public ReadOnly Property AMT_Line(ByVal intIndex As Integer) As String
        Get
            Return (amt.Arr(intIndex).strLine)
        End Get
    End Property
    ''' <summary>
    ''' Appends a QTY line at the next index of the Qty buffer.
    ''' </summary>
    Public Sub AddQTY_Line(strLine As String)
        Qty.intCnt += 1
        ReDim Preserve Qty.Arr(Qty.intCnt)
        Qty.Arr(Qty.intCnt).strLine = strLine
        Qty.Arr(Qty.intCnt).strArrData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ''' <summary>
    ''' Last index of the QTY buffer, -1 when empty.
    ''' </summary>
    Public ReadOnly Property QTY_Count() As Integer
        Get
            Return (Qty.intCnt)
        End Get
    End Property
    Public ReadOnly Property QTY_Line(ByVal intIndex As Integer) As String
        Get
            Return (Qty.Arr(intIndex).strLine)
        End Get
    End Property

    ''' <summary>
    ''' The CLP_ properties have no guards: CLP_Line must be set and element n must exist. A CLP
    ''' line split into seven elements (0 to 6) serves CLP_01 through CLP_06, and CLP_07 raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property CLP_01_ClaimSubmitIdentifier() As String
        Get
            Return (strArrCLP(1))
        End Get
    End Property
    Public ReadOnly Property CLP_02_ClaimStatusCode() As String
        Get
            Return (strArrCLP(2))
        End Get
    End Property
    Public ReadOnly Property CLP_03_MonetaryAmount_01() As String
        Get
            Return (strArrCLP(3))
        End Get
    End Property
    Public ReadOnly Property CLP_04_MonetaryAmount_02() As String
        Get
            Return (strArrCLP(4))
        End Get
    End Property
    Public ReadOnly Property CLP_05_MonetaryAmount_03() As String
        Get
            Return (strArrCLP(5))
        End Get
    End Property
    Public ReadOnly Property CLP_06_ClaimFileIndCode() As String
        Get
            Return (strArrCLP(6))
        End Get
    End Property
    Public ReadOnly Property CLP_07_ReferenceIdent() As String
        Get
            Return (strArrCLP(7))
        End Get
    End Property
    Public ReadOnly Property CLP_08_FacilityCode() As String
        Get
            Return (strArrCLP(8))
        End Get
    End Property
    Public ReadOnly Property CLP_09_ClaimFrequencyTypeCode() As String
        Get
            Return (strArrCLP(9))
        End Get
    End Property
    Public ReadOnly Property CLP_10_DRGCode() As String
        Get
            Return (strArrCLP(10))
        End Get
    End Property
    Public ReadOnly Property CLP_11_Quantity() As String
        Get
            Return (strArrCLP(11))
        End Get
    End Property
    Public ReadOnly Property CLP_12_Percent() As String
        Get
            Return (strArrCLP(12))
        End Get
    End Property

    ''' <summary>
    ''' Entry intIndex is one CAS line; its first adjustment supplies the group code and the first
    ''' reason, amount and quantity, and an index at or above CASCount yields an empty string.
    ''' </summary>
    Public ReadOnly Property CAS_01_ClaimAdjGroupCode(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return (CAS(intIndex).Item(0).GroupCode)
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Each later triplet of properties moves to the next adjustment: 02 to 04 read item 0, 05 to
    ''' 07 item 1, and so on up to 17 to 19 reading item 5.
    ''' </summary>
    Public ReadOnly Property CAS_02_ClaimAdjReasonCode_01(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return (CAS(intIndex).Item(0).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_03_MonetaryAmount_01(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return (CAS(intIndex).Item(0).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_04_Quantity_01(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex Then
                Return (CAS(intIndex).Item(0).Quantity)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_05_ClaimAdjReasonCode_02(ByVal intIndex As Integer) As String
        Get
            ' The extra Count test yields an empty string when the CAS line carried only one
            ' adjustment, rather than indexing past the inner list.
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return (CAS(intIndex).Item(1).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_06_MonetaryAmount_02(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return (CAS(intIndex).Item(1).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_07_Quantity_02(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 1 Then
                Return (CAS(intIndex).Item(1).Quantity)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_08_ClaimAdjReasonCode_03(ByVal intIndex As Integer) As String
        Get
            ' The third adjustment exists only when the inner list holds more than two items;
            ' otherwise an empty string is returned.
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return (CAS(intIndex).Item(2).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_09_MonetaryAmount_03(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return (CAS(intIndex).Item(2).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_10_Quantity_03(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 2 Then
                Return (CAS(intIndex).Item(2).Quantity)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_11_ClaimAdjReasonCode_04(ByVal intIndex As Integer) As String
        Get
            ' Reached only when the CAS line produced at least four adjustments.
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return (CAS(intIndex).Item(3).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_12_MonetaryAmount_04(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return (CAS(intIndex).Item(3).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_13_Quantity_04(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 3 Then
                Return (CAS(intIndex).Item(3).Quantity)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_14_ClaimAdjReasonCode_05(ByVal intIndex As Integer) As String
        Get
            ' Reached only when the CAS line produced at least five adjustments.
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return (CAS(intIndex).Item(4).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_15_MonetaryAmount_05(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return (CAS(intIndex).Item(4).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_16_Quantity_05(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 4 Then
                Return (CAS(intIndex).Item(4).Quantity)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_17_ClaimAdjReasonCode_06(ByVal intIndex As Integer) As String
        Get
            ' The sixth adjustment is the last one exposed; adjustments beyond item 5 appear only
            ' through CAS_LINE.
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                Return (CAS(intIndex).Item(5).ReasonCode)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_18_MonetaryAmount_06(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                Return (CAS(intIndex).Item(5).MonetaryAmount)
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property CAS_19_Quantity_06(ByVal intIndex As Integer) As String
        Get
            If CAS.Count > intIndex AndAlso CAS(intIndex).Count > 5 Then
                Return (CAS(intIndex).Item(5).Quantity)
            End If
            Return ("")
        End Get
    End Property


    ''' <summary>
    ''' The NM1_ properties need the array length to exceed the element number, so an unset or short
    ''' NM1 line yields an empty string. Elements 3 and up may hold values copied from the NM3 line.
    ''' </summary>
    Public ReadOnly Property NM1_01_EntityIDCode() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 2 Then
                Return (strArrNM_1(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM1_02_EntityTypeQualifier() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 3 Then
                Return (strArrNM_1(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM1_03_LastNameOrgName() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 4 Then
                Return (strArrNM_1(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM1_04_FirstName() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 5 Then
                Return (strArrNM_1(4))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM1_05_MiddleName() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 6 Then
                Return (strArrNM_1(5))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Reads element 7; element 6 of the NM1 line has no property.
    ''' </summary>
    Public ReadOnly Property NM1_07_SuffixName() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 8 Then
                Return (strArrNM_1(7))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM1_08_IDCodeQualifier() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 9 Then
                Return (strArrNM_1(8))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Needs at least ten elements, so a line that ends at element 8 yields an empty string here.
    ''' </summary>
    Public ReadOnly Property NM1_09_IDCode() As String
        Get
            If strArrNM_1 IsNot Nothing AndAlso strArrNM_1.Length >= 10 Then
                Return (strArrNM_1(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' The NM2 properties read the NM2 line's own split and return an empty string when it is unset
    ''' or too short.
    ''' </summary>
    Public ReadOnly Property NM2_01_EntityIDCode() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 2 Then
                Return (strArrNM_2(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM2_02_EntityIDQualifier() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 3 Then
                Return (strArrNM_2(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM2_03_LastNameOrgName() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 4 Then
                Return (strArrNM_2(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM2_04_FirstName() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 5 Then
                Return (strArrNM_2(4))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM2_05_MiddleName() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 6 Then
                Return (strArrNM_2(5))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Unlike NM1, the NM2 suffix property reads element 6, and the qualifier reads element 7.
    ''' </summary>
    Public ReadOnly Property NM2_06_SuffixName() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 7 Then
                Return (strArrNM_2(6))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM2_07_IDCodeQualifier() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 8 Then
                Return (strArrNM_2(7))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Reads element 9 and needs ten elements, even though its name carries 08; element 8 of the
    ''' NM2 line has no property.
    ''' </summary>
    Public ReadOnly Property NM2_08_IDCode() As String
        Get
            If strArrNM_2 IsNot Nothing AndAlso strArrNM_2.Length >= 10 Then
                Return (strArrNM_2(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' Reads the NM3 array itself, which the overlay onto NM1 leaves unchanged.
    ''' </summary>
    Public ReadOnly Property NM3_01_EntityIDCode() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 2 Then
                Return (strArrNM_3(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_02_EntityTypeQualifier() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 3 Then
                Return (strArrNM_3(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_03_LastNameOrgName() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 4 Then
                Return (strArrNM_3(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_04_FirstName() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 5 Then
                Return (strArrNM_3(4))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_05_MiddleName() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 6 Then
                Return (strArrNM_3(5))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_06_SuffixName() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 7 Then
                Return (strArrNM_3(6))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM3_07_IDCodeQualifier() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 8 Then
                Return (strArrNM_3(7))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Like NM2_08, this reads element 9 and needs a length of ten.
    ''' </summary>
    Public ReadOnly Property NM3_08_IDCode() As String
        Get
            If strArrNM_3 IsNot Nothing AndAlso strArrNM_3.Length >= 10 Then
                Return (strArrNM_3(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' The NM4 properties follow the NM1 element layout, with element 6 skipped and elements 7 to 9
    ''' exposed.
    ''' </summary>
    Public ReadOnly Property NM4_01_EntityIDCode() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 2 Then
                Return (strArrNM_4(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_02_EntityTypeQualifier() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 3 Then
                Return (strArrNM_4(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_03_LastNameOrgName() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 4 Then
                Return (strArrNM_4(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_04_FirstName() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 5 Then
                Return (strArrNM_4(4))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_05_MiddleName() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 6 Then
                Return (strArrNM_4(5))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_07_SuffixName() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 8 Then
                Return (strArrNM_4(7))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_08_IDCodeQualifier() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 9 Then
                Return (strArrNM_4(8))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM4_09_IDCode() As String
        Get
            If strArrNM_4 IsNot Nothing AndAlso strArrNM_4.Length >= 10 Then
                Return (strArrNM_4(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' Only elements 1, 2, 3, 7 and 9 of the NM5 line are exposed.
    ''' </summary>
    Public ReadOnly Property NM5_01_EntityIDCode() As String
        Get
            If strArrNM_5 IsNot Nothing AndAlso strArrNM_5.Length >= 2 Then
                Return (strArrNM_5(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM5_02_EntityTypeQualifier() As String
        Get
            If strArrNM_5 IsNot Nothing AndAlso strArrNM_5.Length >= 3 Then
                Return (strArrNM_5(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM5_03_LastNameOrgName() As String
        Get
            If strArrNM_5 IsNot Nothing AndAlso strArrNM_5.Length >= 4 Then
                Return (strArrNM_5(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM5_07_IDCodeQualifier() As String
        Get
            If strArrNM_5 IsNot Nothing AndAlso strArrNM_5.Length >= 8 Then
                Return (strArrNM_5(7))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Reads element 9 with a length of at least ten, as NM2_08 and NM3_08 do.
    ''' </summary>
    Public ReadOnly Property NM5_08_IDCode() As String
        Get
            If strArrNM_5 IsNot Nothing AndAlso strArrNM_5.Length >= 10 Then
                Return (strArrNM_5(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' The guard compares against the array length, which is NM1_6Count + 1 after adds and Nothing
    ''' before the first one; the element count of the chosen line is not checked, so a line with
    ''' fewer than two elements raises an exception.
    ''' </summary>
    Public ReadOnly Property NM6_01_EntityIDCode(ByVal intIndex As Integer) As String
        Get
            If NM1_6.Arr IsNot Nothing AndAlso NM1_6.Arr.Length > intIndex Then
                Return (NM1_6.Arr(intIndex).strArrData(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM6_02_EntityTypeQualifier(ByVal intIndex As Integer) As String
        Get
            If NM1_6.Arr IsNot Nothing AndAlso NM1_6.Arr.Length > intIndex Then
                Return (NM1_6.Arr(intIndex).strArrData(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property NM6_03_LastNameOrgName(ByVal intIndex As Integer) As String
        Get
            If NM1_6.Arr IsNot Nothing AndAlso NM1_6.Arr.Length > intIndex Then
                Return (NM1_6.Arr(intIndex).strArrData(3))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Reads element 4 of the chosen NM1_6 line, not element 8 as the NM1 qualifier does.
    ''' </summary>
    Public ReadOnly Property NM6_04_IDCodeQualifier(ByVal intIndex As Integer) As String
        Get
            If NM1_6.Arr IsNot Nothing AndAlso NM1_6.Arr.Length > intIndex Then
                Return (NM1_6.Arr(intIndex).strArrData(4))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Reads element 5; the line must have at least six elements.
    ''' </summary>
    Public ReadOnly Property NM6_05_IDCode(ByVal intIndex As Integer) As String
        Get
            If NM1_6.Arr IsNot Nothing AndAlso NM1_6.Arr.Length > intIndex Then
                Return (NM1_6.Arr(intIndex).strArrData(5))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' The MIA_ properties are unguarded: MIA_Line must be set, and property n needs the split to
    ''' reach element n, up to element 24 for MIA_24.
    ''' </summary>
    Public ReadOnly Property MIA_01_Quantity_01() As String
        Get
            Return (strArrMIA(1))
        End Get
    End Property
    Public ReadOnly Property MIA_02_Quantity_02() As String
        Get
            Return (strArrMIA(2))
        End Get
    End Property
    Public ReadOnly Property MIA_03_Quantity_03() As String
        Get
            Return (strArrMIA(3))
        End Get
    End Property
    Public ReadOnly Property MIA_04_MonetaryAmount_01() As String
        Get
            Return (strArrMIA(4))
        End Get
    End Property
    Public ReadOnly Property MIA_05_ReferenceIdent_01() As String
        Get
            Return (strArrMIA(5))
        End Get
    End Property
    Public ReadOnly Property MIA_06_MonetaryAmount_02() As String
        Get
            Return (strArrMIA(6))
        End Get
    End Property
    Public ReadOnly Property MIA_07_MonetaryAmount_03() As String
        Get
            Return (strArrMIA(7))
        End Get
    End Property
    Public ReadOnly Property MIA_08_MonetaryAmount_04() As String
        Get
            Return (strArrMIA(8))
        End Get
    End Property
    Public ReadOnly Property MIA_09_MonetaryAmount_05() As String
        Get
            Return (strArrMIA(9))
        End Get
    End Property
    Public ReadOnly Property MIA_10_MonetaryAmount_06() As String
        Get
            Return (strArrMIA(10))
        End Get
    End Property
    Public ReadOnly Property MIA_11_MonetaryAmount_07() As String
        Get
            Return (strArrMIA(11))
        End Get
    End Property
    Public ReadOnly Property MIA_12_MonetaryAmount_08() As String
        Get
            Return (strArrMIA(12))
        End Get
    End Property
    Public ReadOnly Property MIA_13_MonetaryAmount_09() As String
        Get
            Return (strArrMIA(13))
        End Get
    End Property
    Public ReadOnly Property MIA_14_MonetaryAmount_10() As String
        Get
            Return (strArrMIA(14))
        End Get
    End Property
    ''' <summary>
    ''' Element 15 is the one quantity placed between the monetary amounts that run from element 6
    ''' to element 19.
    ''' </summary>
    Public ReadOnly Property MIA_15_Quantity_4() As String
        Get
            Return (strArrMIA(15))
        End Get
    End Property
    Public ReadOnly Property MIA_16_MonetaryAmount_11() As String
        Get
            Return (strArrMIA(16))
        End Get
    End Property
    Public ReadOnly Property MIA_17_MonetaryAmount_12() As String
        Get
            Return (strArrMIA(17))
        End Get
    End Property
    Public ReadOnly Property MIA_18_MonetaryAmount_13() As String
        Get
            Return (strArrMIA(18))
        End Get
    End Property
    Public ReadOnly Property MIA_19_MonetaryAmount_14() As String
        Get
            Return (strArrMIA(19))
        End Get
    End Property
    ''' <summary>
    ''' Elements 20 to 23 are read as reference identifiers and element 24 as a further amount.
    ''' </summary>
    Public ReadOnly Property MIA_20_ReferenceIdent_02() As String
        Get
            Return (strArrMIA(20))
        End Get
    End Property
    Public ReadOnly Property MIA_21_ReferenceIdent_03() As String
        Get
            Return (strArrMIA(21))
        End Get
    End Property
    Public ReadOnly Property MIA_22_ReferenceIdent_04() As String
        Get
            Return (strArrMIA(22))
        End Get
    End Property
    Public ReadOnly Property MIA_23_ReferenceIdent_05() As String
        Get
            Return (strArrMIA(23))
        End Get
    End Property
    Public ReadOnly Property MIA_24_MonetaryAmount_15() As String
        Get
            Return (strArrMIA(24))
        End Get
    End Property
    ''' <summary>
    ''' Counts the non-empty elements among positions 3 to 7, skipping positions beyond the end of
    ''' the array. For MOA**5*A**B the elements are MOA, empty, 5, A, empty, B, so A and B are
    ''' counted and the result is 2. Whitespace counts as non-empty because the length is tested
    ''' without trimming.
    ''' </summary>
    Public ReadOnly Property MOA_NewLineRefIdCount() As Integer
        Get
            Dim intCnt As Integer = 0
            If strArrMOA.Length > 3 AndAlso strArrMOA(3).Length > 0 Then
                intCnt += 1
            End If
            If strArrMOA.Length > 4 AndAlso strArrMOA(4).Length > 0 Then
                intCnt += 1
            End If
            If strArrMOA.Length > 5 AndAlso strArrMOA(5).Length > 0 Then
                intCnt += 1
            End If
            If strArrMOA.Length > 6 AndAlso strArrMOA(6).Length > 0 Then
                intCnt += 1
            End If
            If strArrMOA.Length > 7 AndAlso strArrMOA(7).Length > 0 Then
                intCnt += 1
            End If
            Return (intCnt)
        End Get
    End Property
    ''' <summary>
    ''' Unlike MIA, the MOA properties return an empty string when MOA_Line is unset or ends before
    ''' the requested element.
    ''' </summary>
    Public ReadOnly Property MOA_01_Percent() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 1 Then
                Return (strArrMOA(1))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_02_MonetaryAmount_01() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 2 Then
                Return (strArrMOA(2))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_03_ReferenceIdent_01() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 3 Then
                Return (strArrMOA(3))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_04_ReferenceIdent_02() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 4 Then
                Return (strArrMOA(4))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_05_ReferenceIdent_03() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 5 Then
                Return (strArrMOA(5))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_06_ReferenceIdent_04() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 6 Then
                Return (strArrMOA(6))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_07_ReferenceIdent_05() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 7 Then
                Return (strArrMOA(7))
            End If
            Return ("")
        End Get
    End Property
    ''' <summary>
    ''' Elements 8 and 9 follow the five reference identifiers and are read as amounts.
    ''' </summary>
    Public ReadOnly Property MOA_08_MonetaryAmount_02() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 8 Then
                Return (strArrMOA(8))
            End If
            Return ("")
        End Get
    End Property
    Public ReadOnly Property MOA_09_MonetaryAmount_03() As String
        Get
            If strArrMOA IsNot Nothing AndAlso strArrMOA.Length > 9 Then
                Return (strArrMOA(9))
            End If
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' The REF, DTM, PER, AMT and QTY element properties are unguarded: intIndex must lie between 0
    ''' and the matching _Count value, and the chosen line must reach the requested element.
    ''' </summary>
    Public ReadOnly Property REF_CLAIM_01_ReferenceIdentQual(ByVal intIndex As Integer) As String
        Get
            Return (REF_CLAIM.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property REF_CLAIM_02_ReferenceIdent(ByVal intIndex As Integer) As String
        Get
            Return (REF_CLAIM.Arr(intIndex).strArrData(2))
        End Get
    End Property
    ''' <summary>
    ''' Indexes the provider REF buffer, so intIndex counts only lines added through
    ''' AddREF_PROV_Line.
    ''' </summary>
    Public ReadOnly Property REF_PROV_01_ReferenceIdentQual(ByVal intIndex As Integer) As String
        Get
            Return (REF_PROV.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property REF_PROV_02_ReferenceIdent(ByVal intIndex As Integer) As String
        Get
            Return (REF_PROV.Arr(intIndex).strArrData(2))
        End Get
    End Property
    ''' <summary>
    ''' Element 1 is the qualifier and element 2 the date text, returned as stored with no parsing.
    ''' </summary>
    Public ReadOnly Property DTM_01_DateTimeQualifier(ByVal intIndex As Integer) As String
        Get
            Return (DTM.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property DTM_02_Date(ByVal intIndex As Integer) As String
        Get
            Return (DTM.Arr(intIndex).strArrData(2))
        End Get
    End Property
    ''' <summary>
    ''' The PER properties read elements 1 to 8 in order, with a number qualifier followed by its
    ''' number for each of three pairs.
    ''' </summary>
    Public ReadOnly Property PER_01_ContactFuncCode(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property PER_02_Name(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(2))
        End Get
    End Property
    Public ReadOnly Property PER_03_CommNumberQual_01(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(3))
        End Get
    End Property
    Public ReadOnly Property PER_04_CommNumber_01(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(4))
        End Get
    End Property
    Public ReadOnly Property PER_05_CommNumberQual_02(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(5))
        End Get
    End Property
    Public ReadOnly Property PER_06_CommNumber_02(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(6))
        End Get
    End Property
    Public ReadOnly Property PER_07_CommNumberQual_03(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(7))
        End Get
    End Property
    Public ReadOnly Property PER_08_CommNumber_03(ByVal intIndex As Integer) As String
        Get
            Return (PER.Arr(intIndex).strArrData(8))
        End Get
    End Property
    ''' <summary>
    ''' Both AMT properties read the amt buffer at the given index.
    ''' </summary>
    Public ReadOnly Property AMT_01_AmountQualCode(ByVal intIndex As Integer) As String
        Get
            Return (amt.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property AMT_02_MonetaryAmount(ByVal intIndex As Integer) As String
        Get
            Return (amt.Arr(intIndex).strArrData(2))
        End Get
    End Property
    ''' <summary>
    ''' Elements 1 and 2 of the chosen QTY line, returned as text.
    ''' </summary>
    Public ReadOnly Property QTY_01_QuantityQualifier(ByVal intIndex As Integer) As String
        Get
            Return (Qty.Arr(intIndex).strArrData(1))
        End Get
    End Property
    Public ReadOnly Property QTY_02_Quantity(ByVal intIndex As Integer) As String
        Get
            Return (Qty.Arr(intIndex).strArrData(2))
        End Get
    End Property

    ''' <summary>
    ''' ControlSegments is set first because every setter and Add method splits on its delimiter.
    ''' Each counter starts at -1 so that the first add lands in slot 0, and the CAS list is created
    ''' here so that CASCount returns 0 and AddCAS_Line works before any line arrives. The element
    ''' arrays stay Nothing until their setters run.
    ''' </summary>
    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        CAS = New List(Of List(Of ClaimAdjustment835))
        NM1_6.intCnt = -1
        REF_CLAIM.intCnt = -1
        REF_PROV.intCnt = -1
        DTM.intCnt = -1
        PER.intCnt = -1
        amt.intCnt = -1
        Qty.intCnt = -1
        m_ServiceCnt = -1
    End Sub
End Class
