''' <summary>
''' Holds the header of one 835 transaction set: the ST, BPR, TRN, CUR, REF and DTM lines and the
''' payer and payee blocks. Each line is kept both as raw text and split into fields.
''' </summary>
Public Class Header835
    Friend Property ControlSegments As ControlSegmentsX12

    Private strSTLine As String
    Private strBPRLine As String
    Private strTRNLine As String
    Private strCURLine As String
    Private strREFRECLine As String
    Private strREFVERLine As String
    Private strDTMLine As String

    Private strArrBPR() As String
    Private strArrTRN() As String

    Public Property PayerID As PayerID835
    Public Property PayeeID As PayeeID835

    Property ST_Line As String
        Get
            ST_Line = strSTLine
        End Get
        Set(ByVal value As String)
            strSTLine = value
        End Set
    End Property

    Property BPR_Line As String
        Get
            BPR_Line = strBPRLine
        End Get
        Set(ByVal value As String)
            strBPRLine = value
            ' Element 0 is the segment identifier, so element n holds field BPRnn.
            strArrBPR = Split(strBPRLine, ControlSegments.SegmentDelimiter)
        End Set
    End Property

    ''' <summary>
    ''' Nothing until BPR_Line is set.
    ''' </summary>
    ReadOnly Property BPR_Line_Array As String()
        Get
            BPR_Line_Array = strArrBPR
        End Get
    End Property

    Property TRN_Line As String
        Get
            TRN_Line = strTRNLine
        End Get
        Set(ByVal value As String)
            strTRNLine = value
            strArrTRN = Split(strTRNLine, ControlSegments.SegmentDelimiter)
        End Set
    End Property

    Property CUR_Line As String
        Get
            CUR_Line = strCURLine
        End Get
        Set(ByVal value As String)
            strCURLine = value
        End Set
    End Property

    ''' <summary>
    ''' REF*EV, the receiver identification.
    ''' </summary>
    Property REFREC_Line As String
        Get
            REFREC_Line = strREFRECLine
        End Get
        Set(ByVal value As String)
            strREFRECLine = value
        End Set
    End Property

    ''' <summary>
    ''' REF*F2, the version identification.
    ''' </summary>
    Property REFVER_Line As String
        Get
            REFVER_Line = strREFVERLine
        End Get
        Set(ByVal value As String)
            strREFVERLine = value
        End Set
    End Property

    Property DTM_Line As String
        Get
            DTM_Line = strDTMLine
        End Get
        Set(ByVal value As String)
            strDTMLine = value
        End Set
    End Property

    ''' <summary>
    ''' The check or EFT issue date as CCYYMMDD. A missing line or field yields "".
    ''' </summary>
    ReadOnly Property BPR_16_Date As String
        Get
            Try
                BPR_16_Date = strArrBPR(16)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The check or EFT trace number.
    ''' </summary>
    ReadOnly Property TRN_02_ReferenceID As String
        Get
            Try
                TRN_02_ReferenceID = strArrTRN(2)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
        ' The payer and payee share this ControlSegments, as the rest of the transaction set does.
        PayerID = New PayerID835(ControlSegments)
        PayeeID = New PayeeID835(ControlSegments)
    End Sub

End Class
