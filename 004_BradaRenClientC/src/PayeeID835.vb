''' <summary>
''' Holds the payee loop of an 835 remittance: the N1 name, N3 address and N4 city/state lines, plus
''' any number of REF lines. Each line is kept as raw text and also as fields split on
''' ControlSegments.SegmentDelimiter. The split happens when a line is assigned, so the
''' ControlSegmentsX12 passed to New must be in place before any line is stored. The numbered
''' read-only properties then pick fields by position: index 0 of each split array is the segment
''' tag and index 1 is the first element. N1, N3 and N4 fields fall back to an empty string when
''' their line is unset or too short; REF fields do not.
''' </summary>
Public Class PayeeID835

    ''' <summary>
    ''' Delimiter source for every split in this class; replacing it through the property does not
    ''' re-split lines already stored.
    ''' </summary>
    Private _ControlSegments As ControlSegmentsX12
    Friend Property ControlSegments As ControlSegmentsX12
        Get
            Return _ControlSegments
        End Get
        Set(value As ControlSegmentsX12)
            _ControlSegments = value
        End Set
    End Property

    Private strN1Line As String
    Public Property N1_Line As String
        Get
            Return strN1Line
        End Get
        Set(value As String)
            strN1Line = value
            ' Re-split on each assignment so the N1_ getters read the latest line; with '*' as
            ' delimiter, "N1*PE*NAME*XX*123" yields N1, PE, NAME, XX, 123, so N1_01 is PE and
            ' N1_04 is 123.
            strArrN1 = Split(strN1Line, Me.ControlSegments.SegmentDelimiter)
        End Set
    End Property

    Private strN3Line As String
    Public Property N3_Line As String
        Get
            Return strN3Line
        End Get
        Set(value As String)
            strN3Line = value
            strArrN3 = Split(strN3Line, Me.ControlSegments.SegmentDelimiter)
        End Set
    End Property

    Private strN4Line As String
    Public Property N4_Line As String
        Get
            Return strN4Line
        End Get
        Set(value As String)
            strN4Line = value
            strArrN4 = Split(strN4Line, Me.ControlSegments.SegmentDelimiter)
        End Set
    End Property

    ''' <summary>
    ''' One REF line kept twice: raw for REF_Line and split for the REF_01 and REF_02 getters.
    ''' </summary>
    Private Structure REF_SEG

        Dim strLine As String
        Dim strArrData() As String

    End Structure
    ''' <summary>
    ''' Growable REF store; intCnt is the highest filled index of Arr, not a count, and New starts
    ''' it at -1.
    ''' </summary>
    Private Structure PAYEE_REF
        Dim Arr() As REF_SEG
        Dim intCnt As Integer
    End Structure

    Private strArrN1() As String
    Private strArrN3() As String
    Private strArrN4() As String
    Private PAYEE As PAYEE_REF

    Public Sub AddREF_Line(strLine As String)

        ' Bump the index first so the ReDim below grows Arr by exactly one: from -1 the first call
        ' makes Arr(0 To 0), the second Arr(0 To 1).
        PAYEE.intCnt += 1
        ' Preserve keeps earlier REF lines; the array is copied on every call.
        ReDim Preserve PAYEE.Arr(0 To PAYEE.intCnt)

        PAYEE.Arr(PAYEE.intCnt).strLine = strLine
        PAYEE.Arr(PAYEE.intCnt).strArrData = Split(strLine, Me.ControlSegments.SegmentDelimiter)

    End Sub

    ''' <summary>
    ''' Returns the last index rather than a count: -1 with no REF lines, 0 after one, so callers
    ''' loop From 0 To REFCount.
    ''' </summary>
    Public ReadOnly Property REFCount As Integer

        Get
            Return PAYEE.intCnt
        End Get

    End Property

    ''' <summary>
    ''' Default property, so indexing an instance directly returns the raw REF text; intIndex must
    ''' lie in 0..REFCount or the access throws.
    ''' </summary>
    Default Public ReadOnly Property REF_Line(intIndex As Integer) As String

        Get
            Return PAYEE.Arr(intIndex).strLine
        End Get

    End Property

#Region "N1 - SEGMENT - PAYEE IDENTIFICATION"

    Public ReadOnly Property N1_01_EntityIDCode As String    'Entity Identifier Code

        Get

            ' strArrN1 stays Nothing until N1_Line is set; this guard and the length check turn a
            ' missing line or a short segment into an empty string instead of an exception.
            If strArrN1 IsNot Nothing Then
                If strArrN1.Length > 1 Then
                    Return strArrN1(1)
                End If
            End If

            Return ""

        End Get

    End Property

    Public ReadOnly Property N1_02_Name As String    'Name

        Get

            If strArrN1 IsNot Nothing Then
                If strArrN1.Length > 2 Then
                    Return strArrN1(2)
                End If
            End If

            Return ""

        End Get

    End Property

    Public ReadOnly Property N1_03_IDCodeQualifier As String    '  Identification Code Qualifier

        Get

            If strArrN1 IsNot Nothing Then
                If strArrN1.Length > 3 Then
                    Return strArrN1(3)
                End If
            End If

            Return ""

        End Get

    End Property


    Public ReadOnly Property N1_04_IDCode As String    '  Identification Code

        Get

            If strArrN1 IsNot Nothing Then
                If strArrN1.Length > 4 Then
                    Return strArrN1(4)
                End If
            End If

            Return ""

        End Get

    End Property

#End Region

#Region "N3 - SEGMENT - Payee Address"

    ''' <summary>
    ''' Same fallback as the N1 getters: an unset N3_Line or a segment without this element gives an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property N3_01_AddressInformation As String    'Address Information
        Get
            If strArrN3 IsNot Nothing Then
                If strArrN3.Length > 1 Then
                    Return strArrN3(1)
                End If
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property N3_02_AdditionalAddressInformation As String    'Additional Address Information
        Get
            If strArrN3 IsNot Nothing Then
                If strArrN3.Length > 2 Then
                    Return strArrN3(2)
                End If
            End If
            Return ""
        End Get
    End Property

#End Region

#Region "N4 - SEGMENT - Payee city/state zip"

    ''' <summary>
    ''' N4 getters follow the same rule; N4_04 returns an empty string for the common three-element
    ''' N4 line.
    ''' </summary>
    Public ReadOnly Property N4_01_CityName As String    'City name
        Get
            If strArrN4 IsNot Nothing Then
                If strArrN4.Length > 1 Then
                    Return strArrN4(1)
                End If
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property N4_02_StateOrProvinceCode As String   'State or Province Code
        Get
            If strArrN4 IsNot Nothing Then
                If strArrN4.Length > 2 Then
                    Return strArrN4(2)
                End If
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property N4_03_PostalCode As String    'Postal Code
        Get
            If strArrN4 IsNot Nothing Then
                If strArrN4.Length > 3 Then
                    Return strArrN4(3)
                End If
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property N4_04_CountryCode As String    'Country Code
        Get
            If strArrN4 IsNot Nothing Then
                If strArrN4.Length > 4 Then
                    Return strArrN4(4)
                End If
            End If
            Return ""
        End Get
    End Property

#End Region

#Region "REF SEGMENT - Payee TAX ID "

    ''' <summary>
    ''' No guard here: intIndex must be in 0..REFCount and the stored REF line must have at least
    ''' one element after its tag, or the access throws.
    ''' </summary>
    Public ReadOnly Property REF_01_ReferenceIdentQual(intIndex As Integer) As String

        Get
            Return PAYEE.Arr(intIndex).strArrData(1)

        End Get

    End Property

    ''' <summary>
    ''' Needs a REF line with at least two elements after its tag; a shorter line throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property REF_02_ReferenceIdent(intIndex As Integer) As String

        Get
            Return PAYEE.Arr(intIndex).strArrData(2)
        End Get

    End Property

#End Region

    Public Sub New(xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        ' -1 marks an empty REF store so the first AddREF_Line lands at index 0.
        PAYEE.intCnt = -1
    End Sub


End Class
