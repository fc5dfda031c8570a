''' <summary>
''' Holds the payer loop of an 835 remittance: N1, N3 and N4 lines, REF lines and PER contact lines.
''' Each line is split on ControlSegments.SegmentDelimiter when stored, so field 0 is the segment
''' tag. New must receive the ControlSegmentsX12 before any line is added, and it also sizes the PER
''' arrays to empty so their Length can be read. N1, N3, N4 and REF fields are read by position with
''' no guard, so their line must be set and long enough first. The PER fields instead catch any
''' failure and return an empty string, and two private lookups turn PER function and qualifier
''' codes into display text.
''' </summary>
Public Class PayerID835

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
            ' Split at assignment; the N1_ getters below read this array and throw while it is
            ' still Nothing.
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
    ''' Raw PER lines, kept in step with strArrPER by index; New makes it an empty array, so it is
    ''' never Nothing.
    ''' </summary>
    Private strPERLine() As String   'Payer contact information
    ''' <summary>
    ''' Index runs 0 To PER_LineCount - 1; an out-of-range index throws here, unlike the PER field
    ''' getters.
    ''' </summary>
    Public ReadOnly Property PER_Line(Index As Integer) As String
        Get
            Return strPERLine(Index)
        End Get
    End Property

    Public ReadOnly Property PER_LineCount As Integer
        Get
            ' A true count, unlike REFCount: 0 before any PER line, 1 after the first.
            Return strPERLine.Length   'Payer contact information
        End Get
    End Property

    Public Sub AddPER_Line(strValue As String)
        ' strArrPER is grown first, while strPERLine.Length still holds the old count; both arrays
        ' then end one slot longer. On a fresh instance both become length 1 and slot 0 takes the
        ' new line.
        ReDim Preserve strArrPER(0 To strPERLine.Length)
        ReDim Preserve strPERLine(0 To strPERLine.Length)
        ' Length - 1 is now the new last slot in both arrays.
        strPERLine(strPERLine.Length - 1) = strValue
        strArrPER(strPERLine.Length - 1) = Split(strValue, Me.ControlSegments.SegmentDelimiter)
    End Sub

    Private Structure REF_SEG

        Dim strLine As String
        Dim strArrData() As String

    End Structure

    Private Structure PAYER_REF
        Dim Arr() As REF_SEG
        Dim intCnt As Integer
    End Structure

    Private strArrN1() As String
    Private strArrN3() As String
    Private strArrN4() As String
    ''' <summary>
    ''' Jagged array holding one split field array per PER line, at the same index as strPERLine.
    ''' </summary>
    Private strArrPER()() As String
    ''' <summary>
    ''' Same REF store as in the payee class: intCnt is the last filled index, -1 when empty.
    ''' </summary>
    Private PAYER As PAYER_REF

    Public Sub AddREF_Line(strLine As String)

        ' Grows Arr by one; the first call after New moves intCnt from -1 to 0.
        PAYER.intCnt += 1
        ReDim Preserve PAYER.Arr(0 To PAYER.intCnt)

        PAYER.Arr(PAYER.intCnt).strLine = strLine
        PAYER.Arr(PAYER.intCnt).strArrData = Split(strLine, Me.ControlSegments.SegmentDelimiter)

    End Sub

    ''' <summary>
    ''' Last index rather than a count: -1 with no REF lines, so loop From 0 To REFCount.
    ''' </summary>
    Public ReadOnly Property REFCount As Integer
        Get
            Return PAYER.intCnt
        End Get
    End Property

    ''' <summary>
    ''' Default property returning raw REF text; intIndex outside 0..REFCount throws.
    ''' </summary>
    Default Public ReadOnly Property REF_Line(intIndex As Integer) As String
        Get
            Return PAYER.Arr(intIndex).strLine
        End Get
    End Property
#Region "N1 - SEGMENT - PAYER IDENTIFICATION"

    ''' <summary>
    ''' Reads strArrN1 directly: it throws NullReferenceException before N1_Line is set and
    ''' IndexOutOfRangeException if the segment is too short. Every N1, N3 and N4 getter follows
    ''' this rule for its own index.
    ''' </summary>
    Public ReadOnly Property N1_01_EntityIDCode As String    'Entity Identifier Code

        Get
            Return strArrN1(1)
        End Get

    End Property

    Public ReadOnly Property N1_02_Name As String    'Name

        Get
            Return strArrN1(2)
        End Get

    End Property

    Public ReadOnly Property N1_03_IDCodeQualifier As String    '  Identification Code Qualifier

        Get
            Return strArrN1(3)
        End Get

    End Property

    Public ReadOnly Property N1_04_IDCode As String    '  Identification Code

        Get
            Return strArrN1(4)
        End Get

    End Property

#End Region

#Region "N3 - SEGMENT - PAYER ADDRESS"

    Public ReadOnly Property N3_01_AddressInformation As String    'Address Information

        Get
            Return strArrN3(1)
        End Get

    End Property

    Public ReadOnly Property N3_02_AdditionalAddressInformation As String    'Additional Address Information

        Get
            Return strArrN3(2)
        End Get

    End Property

#End Region

#Region "N4 - SEGMENT - PAYER city/state zip"

    Public ReadOnly Property N4_01_CityName As String    'City name

        Get
            Return strArrN4(1)
        End Get

    End Property

    Public ReadOnly Property N4_02_StateOrProvinceCode As String   'State or Province Code

        Get
            Return strArrN4(2)
        End Get

    End Property

    Public ReadOnly Property N4_03_PostalCode As String    'Postal Code

        Get
            Return strArrN4(3)
        End Get

    End Property


#End Region

#Region "REF SEGMENT - Payer TAX ID "

    ''' <summary>
    ''' Needs intIndex in 0..REFCount and a stored REF line with at least one element after its tag;
    ''' REF_02 needs two.
    ''' </summary>
    Public ReadOnly Property REF_01_ReferenceIdentQual(intIndex As Integer) As String

        Get
            Return PAYER.Arr(intIndex).strArrData(1)

        End Get

    End Property

    Public ReadOnly Property REF_02_ReferenceIdent(intIndex As Integer) As String

        Get
            Return PAYER.Arr(intIndex).strArrData(2)
        End Get

    End Property

#End Region

#Region "PER - ADMINISTRATIVE COMMUNICATION CONTACT"

    ''' <summary>
    ''' Maps a PER function code to a heading, ignoring case; any code not listed, including an
    ''' empty one, gets the generic payer contact heading.
    ''' </summary>
    Private Function GetContactTypeFromCode(strCode As String) As String

        Select Case strCode.ToUpper
            Case "CX"           '  Business Contact
                Return "PAYER BUSINESS CONTACT INFORMATION"

            Case "BL"           '  Payer Technical Contact
                Return "PAYER TECHNICAL CONTACT INFORMATION"

            Case "IC"           '  Information Contact - Contact within the organization able to provide information about claim status and payment inquires.
                Return "PAYER INFORMATION CONTACT INFORMATION"

            Case Else
                Return "PAYER CONTACT INFORMATION"

        End Select

    End Function

    Public ReadOnly Property PER_01_ContactFunctCode(intIndex As Integer) As String    '  Contact Function Code

        Get
            ' Any failure yields an empty string, whether the index is beyond PER_LineCount or the
            ' PER line has no element 1. The same Try/Catch pattern guards every PER getter.
            Try
                Return strArrPER(intIndex)(1)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_01_ContactFunctText(intIndex As Integer) As String    '  Contact Function Code

        Get
            Try
                ' Example: a PER line whose element 1 is "bl" gives "PAYER TECHNICAL CONTACT
                ' INFORMATION"; "ZZ" gives the generic heading.
                Return GetContactTypeFromCode(strArrPER(intIndex)(1))
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_02_Name(intIndex As Integer) As String    '  Name

        Get
            Try
                Return strArrPER(intIndex)(2)
            Catch ex As Exception
                Return ""
            End Try
        End Get

    End Property

    Public ReadOnly Property PER_03_CommNumberQual(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return strArrPER(intIndex)(3)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    ''' <summary>
    ''' Case-insensitive label map for the qualifiers in elements 3, 5 and 7; a blank code and an
    ''' unknown code both return an empty string, so callers cannot tell them apart.
    ''' </summary>
    Private Function GetContactQualifierText(strValue As String) As String

        Select Case strValue.ToUpper

            Case ""         '  Blank
                Return ""

            Case "UR"       '  Web URL
                Return "URL"

            Case "TE"       '  Telephone
                Return "TELEPHONE"

            Case "FX"       '  Fax
                Return "FAX"

            Case "EM"       '  E-Mail
                Return "E-MAIL"

            Case "EX"       '  Extension
                Return "EXTENSION"

            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' Pairs with PER_04_CommNumber: the qualifier in element 3 labels the number in element 4,
    ''' e.g. TE gives TELEPHONE.
    ''' </summary>
    Public ReadOnly Property PER_03_CommNumberQualText(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return GetContactQualifierText(strArrPER(intIndex)(3))
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_04_CommNumber(intIndex As Integer) As String    '  Communication Number

        Get

            Try
                Return strArrPER(intIndex)(4)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property


    ''' <summary>
    ''' Second qualifier/number pair, elements 5 and 6; a PER line carrying only one pair gives
    ''' empty strings here.
    ''' </summary>
    Public ReadOnly Property PER_05_CommNumberQualText(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return GetContactQualifierText(strArrPER(intIndex)(5))
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_05_CommNumberQual(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return strArrPER(intIndex)(5)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_06_CommNumber(intIndex As Integer) As String    '  Communication Number

        Get

            Try
                Return strArrPER(intIndex)(6)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    ''' <summary>
    ''' Third qualifier/number pair, elements 7 and 8, with the same empty-string fallback when
    ''' absent.
    ''' </summary>
    Public ReadOnly Property PER_07_CommNumberQualText(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return GetContactQualifierText(strArrPER(intIndex)(7))
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_07_CommNumberQual(intIndex As Integer) As String    '  Communication Number Qualifier

        Get

            Try
                Return strArrPER(intIndex)(7)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

    Public ReadOnly Property PER_08_CommNumber(intIndex As Integer) As String    '  Communication Number

        Get

            Try
                Return strArrPER(intIndex)(8)
            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property

#End Region

    Public Sub New(xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        ' ReDim to -1 gives zero-length arrays, not Nothing, so AddPER_Line and PER_LineCount can
        ' read Length on a fresh instance.
        ReDim strPERLine(-1)
        ReDim strArrPER(-1)
        ' -1 marks an empty REF store so the first AddREF_Line lands at index 0.
        PAYER.intCnt = -1
    End Sub

End Class
