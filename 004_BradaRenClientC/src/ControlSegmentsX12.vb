''' <summary>
''' Holds the four X12 envelope segments (ISA, IEA, GS, GE) as raw text and exposes each element by
''' its position. Setting a line property stores the raw string and splits it on SegmentDelimiter
''' into a private array. Index 0 of that array is the segment ID and index n is element n, so each
''' read-only element property returns one array slot. The ISA setter also takes the delimiters from
''' fixed positions in the ISA text, so ISA_Line should be set before the other three lines. Reading
''' an element before its line is set, or past the end of a short line, throws
''' IndexOutOfRangeException because the arrays start empty.
''' </summary>
Public Class ControlSegmentsX12
    'These x12 segments appear at the beginning or end of all x12 transmission records.
    'one entry should always exist in each outer array
    Private strISALine As String ' one should always exist
    Private strIEALine As String ' one should always exist
    Private strGELine As String ' one should always exist
    Private strGSLine As String ' one should always exist
    'these are in the ISA line!
    Private _LineDelimiter As String

    ''' <summary>
    ''' No setter here takes this from the ISA text, so it stays "~" unless a caller assigns it.
    ''' </summary>
    Public Property LineDelimiter() As String
        Get
            Return _LineDelimiter
        End Get
        Set(ByVal Value As String)
            _LineDelimiter = Value
        End Set
    End Property

    Private _SegmentDelimiter As String
    Public Property SegmentDelimiter() As String
        Get
            Return _SegmentDelimiter
        End Get
        Set(ByVal Value As String)
            _SegmentDelimiter = Value
        End Set
    End Property

    Private _CompositeDelimiter As String
    Public Property CompositeDelimiter() As String
        Get
            Return _CompositeDelimiter
        End Get
        Set(ByVal Value As String)
            _CompositeDelimiter = Value
        End Set
    End Property
    Private strArrISA() As String = New String() {}
    Private strArrIEA() As String = New String() {}
    Private strArrGE() As String = New String() {}
    Private strArrGS() As String = New String() {}


    ''' <summary>
    ''' These defaults are used until ISA_Line replaces SegmentDelimiter and CompositeDelimiter.
    ''' SegmentDelimiter is the character every setter splits a line on.
    ''' </summary>
    Sub New()
        LineDelimiter = "~"

        SegmentDelimiter = "*"
        CompositeDelimiter = ":"
    End Sub

    Public Property ISA_Line As String
        Get
            Return strISALine
        End Get
        Set(ByVal value As String)
            strISALine = value
            ' ISA is fixed-width, so the split character is the fourth character (index 3) and the
            ' composite character is the 105th (index 104). A value shorter than 105 characters
            ' throws ArgumentOutOfRangeException after strISALine has already been replaced.
            SegmentDelimiter = strISALine.Substring(3, 1)
            CompositeDelimiter = strISALine.Substring(104, 1)
            ' For example, "ISA*00*..." gives strArrISA(0) = "ISA" and strArrISA(1) = "00", so
            ' element numbers line up with array indexes.
            strArrISA = Split(strISALine, SegmentDelimiter)

        End Set
    End Property
    Public Property IEA_Line As String
        Get
            Return strIEALine
        End Get
        Set(ByVal value As String)
            strIEALine = value
            ' This splits on the current SegmentDelimiter. That is the ISA value only if ISA_Line
            ' was set first; otherwise it is the constructor default "*".
            strArrIEA = Split(strIEALine, SegmentDelimiter)
        End Set
    End Property
    Public Property GE_Line As String
        Get
            Return strGELine
        End Get
        Set(ByVal value As String)
            strGELine = value
            strArrGE = Split(strGELine, SegmentDelimiter)
        End Set
    End Property
    Public Property GS_Line As String
        Get
            Return strGSLine
        End Get
        Set(ByVal value As String)
            strGSLine = value
            strArrGS = Split(strGSLine, SegmentDelimiter)
        End Set
    End Property

    ''' <summary>
    ''' Values are returned untrimmed, so any padding from the fixed-width ISA text stays in them.
    ''' </summary>
    Public ReadOnly Property ISA_01_AuthorizationInformationQualifier() As String
        Get
            Return strArrISA(1)
        End Get
    End Property
    Public ReadOnly Property ISA_02_AuthorizationInformation() As String
        Get
            Return strArrISA(2)
        End Get
    End Property
    Public ReadOnly Property ISA_03_SecurityInformationQualifier() As String
        Get
            Return strArrISA(3)
        End Get
    End Property
    Public ReadOnly Property ISA_04_SecurityInformation() As String
        Get
            Return strArrISA(4)
        End Get
    End Property
    Public ReadOnly Property ISA_05_InterchangeIDQualifier() As String
        Get
            Return strArrISA(5)
        End Get
    End Property
    Public ReadOnly Property ISA_06_InterchangeSenderID() As String
        Get
            Return strArrISA(6)
        End Get
    End Property
    Public ReadOnly Property ISA_07_InterchangeIDQualifier() As String
        Get
            Return strArrISA(7)
        End Get
    End Property
    Public ReadOnly Property ISA_08_InterchangeReceiverID() As String
        Get
            Return strArrISA(8)
        End Get
    End Property
    Public ReadOnly Property ISA_09_InterchangeDate() As String
        Get
            Return strArrISA(9)
        End Get
    End Property
    Public ReadOnly Property ISA_10_InterchangeTime() As String
        Get
            Return strArrISA(10)
        End Get
    End Property
    Public ReadOnly Property ISA_11_RepetitionCharacter() As String
        Get
            Return strArrISA(11)
        End Get
    End Property
    Public ReadOnly Property ISA_12_InterchangeControlVersionNumber() As String
        Get
            Return strArrISA(12)
        End Get
    End Property
    Public ReadOnly Property ISA_13_InterchangeControlNumber() As String
        Get
            Return strArrISA(13)
        End Get
    End Property
    Public ReadOnly Property ISA_14_AcknowledgmentRequested() As String
        Get
            Return strArrISA(14)
        End Get
    End Property
    Public ReadOnly Property ISA_15_InterchangeUsageIndicator() As String
        Get
            Return strArrISA(15)
        End Get
    End Property
    ''' <summary>
    ''' Split only breaks on SegmentDelimiter, so this slot holds everything after the sixteenth
    ''' separator. If the line passed in still ends with the segment terminator, that terminator is
    ''' part of this value, unlike CompositeDelimiter.
    ''' </summary>
    Public ReadOnly Property ISA_16_ComponentElementSeparator() As String
        Get
            Return strArrISA(16)
        End Get
    End Property
    ''' <summary>
    ''' For example, "IEA*1*000000905" splits to {"IEA","1","000000905"}, so this returns "1" and
    ''' IEA_02 returns "000000905".
    ''' </summary>
    Public ReadOnly Property IEA_01_NumOfIncludedFunctionalGroups() As String
        Get
            Return strArrIEA(1)
        End Get
    End Property
    Public ReadOnly Property IEA_02_InterchangeControlNumber() As String
        Get
            Return strArrIEA(2)
        End Get
    End Property


    ''' <summary>
    ''' A GS line with fewer than eight elements makes the higher-numbered accessors throw.
    ''' </summary>
    Public ReadOnly Property GS_01_FunctionalIdentifierCode() As String
        Get
            Return strArrGS(1)
        End Get
    End Property
    Public ReadOnly Property GS_02_ApplicationSenderCode() As String
        Get
            Return strArrGS(2)
        End Get
    End Property
    Public ReadOnly Property GS_03_ApplicationReceiverCode() As String
        Get
            Return strArrGS(3)
        End Get
    End Property
    Public ReadOnly Property GS_04_Date() As String
        Get
            Return strArrGS(4)
        End Get
    End Property
    Public ReadOnly Property GS_05_Time() As String
        Get
            Return strArrGS(5)
        End Get
    End Property
    Public ReadOnly Property GS_06_GroupControlNumber() As String
        Get
            Return strArrGS(6)
        End Get
    End Property
    Public ReadOnly Property GS_07_ResponsibleAgencyCode() As String
        Get
            Return strArrGS(7)
        End Get
    End Property
    Public ReadOnly Property GS_08_VersionReleaseIndustryIdentifierCode() As String
        Get
            Return strArrGS(8)
        End Get
    End Property

    Public ReadOnly Property GE_01_NumberOfTransactionSetsIncluded() As String
        Get
            Return strArrGE(1)
        End Get
    End Property
    Public ReadOnly Property GE_02_GroupControlNumber() As String
        Get
            Return strArrGE(2)
        End Get
    End Property


End Class
