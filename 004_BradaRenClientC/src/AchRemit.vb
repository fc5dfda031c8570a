''' <summary>
''' Holds the parsed pieces of an 835 remittance transaction set. Summary835 keeps each PLB line and
''' the SE line as raw text and as an array split on the delimiter from ControlSegments, and exposes
''' numbered elements through getters that return an empty string when an element is absent.
''' TransactionSets835 owns one Header835, a growable zero-based array of Detail835 and one
''' Summary835, all built with the same ControlSegments. ControlSegments must be assigned before any
''' line is added, since every split reads its delimiter; the constructors do this.
''' </summary>
Public Class Summary835
    ''' <summary>
    ''' Supplies the delimiter for AddPLB_Line and the SE_Line setter; if it is Nothing, those calls
    ''' throw.
    ''' </summary>
    Friend Property ControlSegments As ControlSegmentsX12

    ''' <summary>
    ''' intPlbCnt starts at the Integer default of 0 and is incremented before each store, so lines
    ''' sit at indices 1 through intPlbCnt and slot 0 is never filled. Example: after two adds the
    ''' array has indices 0 to 2 and PLBCount is 2.
    ''' </summary>
    Private Structure PLB_PARTS
        Dim ArrPLB() As PLB_SEG
        Dim intPlbCnt As Integer
    End Structure
    Private Structure PLB_SEG
        Dim strPLBLine As String
        Dim strArrPLBData() As String
    End Structure

    ''' <summary>
    ''' Appends one PLB line as raw text and split elements. ReDim Preserve copies the whole array
    ''' on every call, so adding n lines costs time proportional to n squared.
    ''' </summary>
    Sub AddPLB_Line(ByVal strLine As String)
        PLB.intPlbCnt += 1
        ReDim Preserve PLB.ArrPLB(PLB.intPlbCnt)
        PLB.ArrPLB(PLB.intPlbCnt).strPLBLine = strLine
        PLB.ArrPLB(PLB.intPlbCnt).strArrPLBData = Split(strLine, ControlSegments.SegmentDelimiter)
    End Sub

    ReadOnly Property PLBCount() As Integer
        Get
            PLBCount = PLB.intPlbCnt
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw PLB line at intIndex, valid from 1 to PLBCount. Index 0 yields Nothing. An
    ''' index past PLBCount throws, because this getter has no Try block, unlike the element getters
    ''' below.
    ''' </summary>
    Default ReadOnly Property PLB_Line(ByVal intIndex As Integer) As String
        Get
            PLB_Line = PLB.ArrPLB(intIndex).strPLBLine
        End Get
    End Property

    Private strSELine As String
    Private strArrSE() As String

    Private PLB As PLB_PARTS

    Property SE_Line As String
        Get
            SE_Line = strSELine
        End Get
        Set(ByVal value As String)
            strSELine = value
            strArrSE = Split(strSELine, ControlSegments.SegmentDelimiter)
        End Set
    End Property

    ''' <summary>
    ''' Element n of the split array is the nth element after the segment identifier at position 0.
    ''' Example with '*' as the delimiter: 'PLB*A*B' splits to {'PLB','A','B'}, so this returns 'A',
    ''' PLB_02_Date returns 'B', and PLB_03 onward return an empty string.
    ''' </summary>
    ReadOnly Property PLB_01_ReferenceIdent(ByVal intIndex As Integer) As String
        Get
            ' The Catch turns a short segment, an index outside 1 to PLBCount, or the unfilled
            ' slot 0 into an empty string. Callers therefore cannot tell a missing element from a
            ' bad index.
            Try
                PLB_01_ReferenceIdent = PLB.ArrPLB(intIndex).strArrPLBData(1)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_02_Date(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_02_Date = PLB.ArrPLB(intIndex).strArrPLBData(2)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_03_AdjustmentIdentifier_01(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_03_AdjustmentIdentifier_01 = PLB.ArrPLB(intIndex).strArrPLBData(3)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_04_MonetaryAmount_01(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_04_MonetaryAmount_01 = PLB.ArrPLB(intIndex).strArrPLBData(4)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_05_AdjustmentIdentifier_02(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_05_AdjustmentIdentifier_02 = PLB.ArrPLB(intIndex).strArrPLBData(5)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_06_MonetaryAmount_02(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_06_MonetaryAmount_02 = PLB.ArrPLB(intIndex).strArrPLBData(6)
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    ReadOnly Property PLB_07_AdjustmentIdentifier_03(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_07_AdjustmentIdentifier_03 = PLB.ArrPLB(intIndex).strArrPLBData(7)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_08_MonetaryAmount_03(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_08_MonetaryAmount_03 = PLB.ArrPLB(intIndex).strArrPLBData(8)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_09_AdjustmentIdentifier_04(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_09_AdjustmentIdentifier_04 = PLB.ArrPLB(intIndex).strArrPLBData(9)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_10_MonetaryAmount_04(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_10_MonetaryAmount_04 = PLB.ArrPLB(intIndex).strArrPLBData(10)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_11_AdjustmentIdentifier_05(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_11_AdjustmentIdentifier_05 = PLB.ArrPLB(intIndex).strArrPLBData(11)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_12_MonetaryAmount_05(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_12_MonetaryAmount_05 = PLB.ArrPLB(intIndex).strArrPLBData(12)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_13_AdjustmentIdentifier_06(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_13_AdjustmentIdentifier_06 = PLB.ArrPLB(intIndex).strArrPLBData(13)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property PLB_14_MonetaryAmount_06(ByVal intIndex As Integer) As String
        Get
            Try
                PLB_14_MonetaryAmount_06 = PLB.ArrPLB(intIndex).strArrPLBData(14)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Before SE_Line is set, strArrSE is Nothing; the resulting exception is caught, so this
    ''' getter and SE_02 return an empty string.
    ''' </summary>
    ReadOnly Property SE_01_NumberOfIncSegs As String
        Get
            Try
                SE_01_NumberOfIncSegs = strArrSE(1)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ReadOnly Property SE_02_TSControlNumber As String
        Get
            Try
                SE_02_TSControlNumber = strArrSE(2)

            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
    End Sub

End Class

Public Class TransactionSets835
    Friend Property ControlSegments As ControlSegmentsX12

    ''' <summary>
    ''' m_DetailCnt holds the highest used index of m_Detail, or -1 when there are no details;
    ''' Detail_Index returns it unchanged.
    ''' </summary>
    Private m_Detail() As Detail835
    Private m_DetailCnt As Integer
    Private m_Header As Header835
    Private m_Summary As Summary835

    Property Header() As Header835
        Get
            Header = m_Header
        End Get
        Set(ByVal value As Header835)
            m_Header = value
        End Set
    End Property

    ''' <summary>
    ''' Reads or replaces an existing detail only and never grows the array. Before the first
    ''' Detail_CreateNew, m_Detail is Nothing and any access throws.
    ''' </summary>
    Default Property Detail(intIndex As Integer) As Detail835
        Get
            Detail = m_Detail(intIndex)
        End Get
        Set(ByVal value As Detail835)
            m_Detail(intIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a new empty Detail835 as the last entry, so callers fill it through
    ''' Detail(Detail_Index()). First call: m_DetailCnt goes from -1 to 0, and ReDim Preserve
    ''' m_Detail(0) creates a one-element array.
    ''' </summary>
    Sub Detail_CreateNew()
        m_DetailCnt += 1
        ReDim Preserve m_Detail(m_DetailCnt)
        m_Detail(m_DetailCnt) = New Detail835(ControlSegments)
    End Sub

    Function Detail_Index() As Integer
        Detail_Index = m_DetailCnt
    End Function

    Property Summary() As Summary835
        Get
            Summary = m_Summary
        End Get
        Set(ByVal value As Summary835)
            m_Summary = value
        End Set
    End Property

    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        m_DetailCnt = -1
        ' Header and summary are created here with the shared ControlSegments, so both are ready
        ' before any caller assigns its own.
        m_Header = New Header835(ControlSegments)
        m_Summary = New Summary835(ControlSegments)
    End Sub

End Class
