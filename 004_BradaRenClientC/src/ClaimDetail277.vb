''' <summary>
''' Gathers one claim from the segment list: its TRN, its status segments, three REF qualifiers, a
''' date segment and any number of service groups, each parsed by ServiceInformation277. The
''' constructor stops at any HL, at a second TRN or at SE. It reports the stopping index through its
''' ByRef argument so the caller can continue there. Apart from DateOfService, the positional
''' accessors index the stored arrays without bounds checks.
''' </summary>
Public Class ClaimDetail277
    Protected m_Envelope As ControlSegmentsX12

    Protected m_strTRNLine() As String = New String() {}
    Protected m_lstSTCLines As List(Of String())
    Protected m_strREFPayerLine() As String = New String() {}
    Protected m_strREFClaimIDLine() As String = New String() {}
    Protected m_strREFBillTypeLine() As String = New String() {}
    Protected m_strDTPLine() As String = New String() {}

    Public ServiceInfo As List(Of ServiceInformation277)

    Public Sub New(ByVal strLines() As String, ByVal ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
        Dim intStart As Integer = intLineNumber
        Dim i As Integer
        Dim arrSegments() As String

        m_lstSTCLines = New List(Of String())
        ServiceInfo = New List(Of ServiceInformation277)
        m_Envelope = ControlSegments
        For i = intStart To strLines.Length - 1
            intLineNumber = i
            arrSegments = Split(strLines(i), m_Envelope.SegmentDelimiter)

            Select Case arrSegments(0)
                Case "HL"
                    Exit For

                Case "TRN"
                    ' TRN is kept only when it is the first line; a later TRN starts the next
                    ' claim, so the scan ends on it. If the first line is not TRN, the array stays
                    ' empty and PatientControlNumber throws.
                    If i = intStart Then
                        TRNLine = strLines(i)
                    Else
                        Exit For
                    End If

                Case "STC"
                    AddSTCLine(strLines(i))

                Case "REF"
                    ' Only qualifiers 1K, D9 and BLT are kept, each in its own field where a
                    ' repeat replaces the earlier one; other REF segments are dropped.
                    Select Case arrSegments(1)
                        Case "1K"
                            REFPayerLine = strLines(i)

                        Case "D9"
                            REFClaimIDLine = strLines(i)

                        Case "BLT"
                            REFBillTypeLine = strLines(i)
                    End Select

                Case "DTP"
                    DTPLine = strLines(i)

                Case "SVC"
                    ' ServiceInformation277 advances intLineNumber past its group, and setting i
                    ' one lower makes Next resume at that line.
                    ServiceInfo.Add(New ServiceInformation277(strLines, m_Envelope, intLineNumber))
                    i = intLineNumber - 1

                Case "SE"
                    Exit For

            End Select
        Next
    End Sub

    Public ReadOnly Property StatusCount() As Integer
        Get
            Return m_lstSTCLines.Count
        End Get
    End Property

    ''' <summary>
    ''' StatusCode reads element 3 and ClaimStatus element 1. StatusAmount reads element 4 through
    ''' Val, so "125.50" gives 125.5 and non-numeric text gives 0. A short segment or a bad index
    ''' throws.
    ''' </summary>
    Default Public ReadOnly Property StatusCode(ByVal Index As Integer) As String
        Get
            Return m_lstSTCLines(Index)(3)
        End Get
    End Property

    Public ReadOnly Property StatusAmount(ByVal Index As Integer) As Single
        Get
            Return Val(m_lstSTCLines(Index)(4))
        End Get
    End Property

    Public ReadOnly Property ClaimStatus(ByVal Index As Integer) As String
        Get
            Return m_lstSTCLines(Index)(1)
        End Get
    End Property

    Public ReadOnly Property DateOfService As Date
        Get
            Dim dtmDate As Date

            ' Mid takes the first eight characters, so a range of two 8-digit dates joined by a
            ' hyphen yields its start. A missing or unparsable DTP returns Nothing, which becomes
            ' Date.MinValue.
            If m_strDTPLine.Length > 3 AndAlso Date.TryParseExact(Mid(m_strDTPLine(3), 1, 8), "yyyyMMdd", New System.Globalization.CultureInfo("en-US"), Globalization.DateTimeStyles.None, dtmDate) = True Then
                Return dtmDate
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PatientControlNumber As String
        Get
            ' Element 2 of the TRN; this throws if no TRN was stored.
            Return m_strTRNLine(2)
        End Get
    End Property

    Public ReadOnly Property STCLine(ByVal index As Integer) As String
        Get
            Return Join(m_lstSTCLines(index), m_Envelope.SegmentDelimiter)
        End Get
    End Property

    Protected Sub AddSTCLine(ByVal strData As String)
        m_lstSTCLines.Add(Split(strData, m_Envelope.SegmentDelimiter))
    End Sub

    Public Property TRNLine As String
        Get
            Return Join(m_strTRNLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strTRNLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property REFPayerLine As String
        Get
            Return Join(m_strREFPayerLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strREFPayerLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property REFClaimIDLine As String
        Get
            Return Join(m_strREFClaimIDLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strREFClaimIDLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

    Public Property REFBillTypeLine As String
        Get
            Return Join(m_strREFBillTypeLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strREFBillTypeLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property


    Public Property DTPLine As String
        Get
            Return Join(m_strDTPLine, m_Envelope.SegmentDelimiter)
        End Get
        Protected Set(value As String)
            m_strDTPLine = Split(value, m_Envelope.SegmentDelimiter)
        End Set
    End Property

End Class
