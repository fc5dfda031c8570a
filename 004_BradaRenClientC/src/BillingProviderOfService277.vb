''' <summary>
''' Collects one billing-provider group from a list of segment texts, starting at its HL line and
''' stopping at any later HL or at SE. The constructor dispatches on each segment's tag. NM1, TRN,
''' QTY and AMT are stored as element arrays, and a repeat replaces the earlier one, while STC and
''' REF segments accumulate in lists. The properties then read fixed element positions, and all
''' splitting and rejoining use the envelope's SegmentDelimiter.
''' </summary>
Public Class BillingProviderOfService277
    Protected m_Envelope As ControlSegmentsX12
    ''' <summary>
    ''' Starts empty, so NM1Line yields "" until assigned, while Name and ID throw on the empty
    ''' array.
    ''' </summary>
    Protected m_strNM1Line() As String = New String() {}
    Protected m_strTRNLine() As String = New String() {}

    Protected m_lstSTCLines As List(Of String())
    Protected m_lstREFLines As List(Of String())
    Protected m_strQTYAcceptedLine() As String = New String() {}
    Protected m_strQTYRejectedLine() As String = New String() {}
    Protected m_strAMTAcceptedLine() As String = New String() {}
    Protected m_strAMTRejectedLine() As String = New String() {}

    Public ReadOnly Property Name As String
        Get
            ' When element 2 is "1", elements 4, 3 and 7 are joined with spaces: ANN, SMITH and an
            ' empty seventh give "ANN SMITH ", and Trim drops the trailing space. This branch
            ' needs at least eight elements.
            If m_strNM1Line(2) = "1" Then
                Return Trim(m_strNM1Line(4) & " " & m_strNM1Line(3) & " " & m_strNM1Line(7))
            Else
                Return m_strNM1Line(3)
            End If
        End Get

    End Property


    Public ReadOnly Property ID As String
        Get
            Return m_strNM1Line(9)
        End Get
    End Property

    Public ReadOnly Property AcceptedAmount As Single
        Get
            ' Val reads the leading number of element 2 and gives 0 for non-numeric text; an AMT
            ' never assigned leaves an empty array, and the Catch also returns 0.
            Try
                Return Val(m_strAMTAcceptedLine(2))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property RejectedAmount As Single
        Get
            Try
                Return Val(m_strAMTRejectedLine(2))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property AcceptedQuantity As Integer
        Get
            Try
                ' CInt rounds halves to even, so "12.5" gives 12 and "13.5" gives 14; a missing
                ' QTY segment gives 0 through the Catch.
                Return CInt(Val(m_strQTYAcceptedLine(2)))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property RejectedQuantity As Integer
        Get
            Try
                Return CInt(Val(m_strQTYRejectedLine(2)))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public Property NM1Line As String
        Get
            ' Joining with the same delimiter the setter split on rebuilds the stored segment
            ' text.
            Return Join(m_strNM1Line, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strNM1Line = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property TRNLine As String
        Get
            Return Join(m_strTRNLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strTRNLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Protected Sub AddSTCLine(ByVal strData As String)
        m_lstSTCLines.Add(Split(strData, m_Envelope.SegmentDelimiter))
    End Sub

    Public ReadOnly Property StatusCount() As Integer
        Get
            Return m_lstSTCLines.Count
        End Get
    End Property

    Default Public ReadOnly Property StatusCode(ByVal Index As Integer) As String
        Get
            ' Returns element 1 whole, component separators included; an index past the list or a
            ' tag-only segment gives "" rather than an exception.
            If m_lstSTCLines.Count > Index AndAlso m_lstSTCLines(Index).Length > 1 Then
                Return m_lstSTCLines(Index)(1)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property Status(ByVal Index As Integer) As String
        Get
            If m_lstSTCLines.Count > Index AndAlso m_lstSTCLines(Index).Length > 3 Then
                ' Only "U" and "WQ" in element 3 are mapped; other values, short segments and
                ' indexes past the list return "".
                Select Case m_lstSTCLines(Index)(3)
                    Case "U"
                        Return "REJECT"
                    Case "WQ"
                        Return "ACCEPT"
                End Select
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property REFLine(ByVal index As Integer) As String
        Get
            ' There is no bounds check, so an index outside the REF list throws
            ' ArgumentOutOfRangeException.
            Return Join(m_lstREFLines(index), m_Envelope.SegmentDelimiter)
        End Get
    End Property

    Protected Sub AddREFLine(ByVal strData As String)
        m_lstREFLines.Add(Split(strData, m_Envelope.SegmentDelimiter))
    End Sub

    Protected Property QTYAcceptedLine As String
        Get
            Return Join(m_strQTYAcceptedLine, m_Envelope.SegmentDelimiter)
        End Get
        Set(value As String)
            m_strQTYAcceptedLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property QTYRejectedLine As String
        Get
            Return Join(m_strQTYRejectedLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strQTYRejectedLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property AMTAcceptedLine As String
        Get
            Return Join(m_strAMTAcceptedLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strAMTAcceptedLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property AMTRejectedLine As String
        Get
            Return Join(m_strAMTRejectedLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strAMTRejectedLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property


    ''' <summary>
    ''' intLineNumber is ByRef and returns the index where scanning stopped: the ending HL or SE, or
    ''' the last line when input runs out.
    ''' </summary>
    Public Sub New(ByVal strLines() As String, ByVal ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
        Dim intStart As Integer = intLineNumber

        Dim i As Integer
        Dim arrSegments() As String
        m_Envelope = ControlSegments

        m_lstSTCLines = New List(Of String())
        m_lstREFLines = New List(Of String())

        For i = intStart To strLines.Length - 1
            intLineNumber = i

            arrSegments = Split(strLines(i), m_Envelope.SegmentDelimiter)

            Select Case arrSegments(0)
                Case "HL"
                    ' An HL with element 3 of "19" is accepted only as the first line; any other
                    ' HL ends the group with intLineNumber on it.
                    If arrSegments(3) = "19" Then
                        If i = intStart Then

                        Else
                            Exit For
                        End If
                    Else
                        Exit For
                    End If


                Case "NM1"
                    NM1Line = strLines(i)

                Case "TRN"
                    TRNLine = strLines(i)


                Case "STC"
                    AddSTCLine(strLines(i))

                Case "REF"
                    AddREFLine(strLines(i))

                Case "QTY"
                    ' QTY and AMT are routed by the qualifier in element 1, and other qualifiers
                    ' are ignored.
                    Select Case arrSegments(1)
                        Case "QA"
                            QTYAcceptedLine = strLines(i)

                        Case "QC"
                            QTYRejectedLine = strLines(i)

                    End Select


                Case "AMT"
                    Select Case arrSegments(1)
                        Case "YU"
                            AMTAcceptedLine = strLines(i)

                        Case "YY"
                            AMTRejectedLine = strLines(i)
                    End Select

                Case "SE"
                    ' SE is left unconsumed, so the caller sees it.
                    Exit For

            End Select
        Next

    End Sub

End Class
