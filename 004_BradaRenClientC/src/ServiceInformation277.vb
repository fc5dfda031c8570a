''' <summary>
''' Parses one service line, starting at its SVC segment and collecting the STC, REF and DTP
''' segments that follow, until the next SVC, an HL or an SE. Like the other 277 parsers, it
''' advances the caller's ByRef index and leaves it on the segment that ended the line. Properties
''' read fixed element positions from the SVC, the FJ reference and the DTP segment, and the status
''' values come from the first STC.
''' </summary>
Public Class ServiceInformation277
	Protected m_Envelope As ControlSegmentsX12
	Protected m_strSVCLine() As String
	Protected m_lstSTCLines As List(Of String())
	Protected m_strREFLineItemLine() As String
	Protected m_strREFRxNumberLine() As String
	Protected m_strDTPLine() As String

	Public Sub New(strLines() As String, ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim strElements() As String
		Dim intStartLine As Integer = intLineNumber
		m_lstSTCLines = New List(Of String())
		m_Envelope = ControlSegments
		For intLineNumber = intStartLine To strLines.Length - 1
			strElements = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "HL", "SE"
					Exit For
				Case "SVC"
					' Only the SVC at the start index belongs to this line; a later SVC starts the
					' next service line and ends this one.
					If intStartLine <> intLineNumber Then Exit For
					SVCLine = strLines(intLineNumber)
				Case "STC"
					AddSTCLine(strLines(intLineNumber))
				Case "REF"
					' REF qualifier FJ feeds LineNumber and XZ is stored separately; other
					' qualifiers are ignored.
					Select Case strElements(1)
						Case "FJ"
							REFLineItemLine = strLines(intLineNumber)
						Case "XZ"
							REFRxNumberLine = strLines(intLineNumber)
					End Select
				Case "DTP"
					' Every DTP is stored whatever its qualifier, so the last one before the line
					' ends is the one LineDateOfService reads.
					DTPLine = strLines(intLineNumber)
			End Select
		Next
	End Sub

	Public ReadOnly Property StatusCode As String
		Get
			Return m_lstSTCLines(0)(3)
		End Get
	End Property

	Public ReadOnly Property Quantity As String
		Get
			' At least eight elements are needed to reach element 7, which is returned as the
			' quantity; a shorter SVC gives an empty string.
			If m_strSVCLine.Length >= 8 Then
				Return m_strSVCLine(7)
			Else
				Return ""
			End If
		End Get
	End Property

	Public ReadOnly Property [Procedure] As String
		Get
			Return m_strSVCLine(1)
		End Get
	End Property

	Public ReadOnly Property LineNumber As String
		Get
			Return m_strREFLineItemLine(2)
		End Get
	End Property

	Public ReadOnly Property Amount As Single
		Get
			' Val reads the leading number in element 2, so "85.00" gives 85 and non-numeric text
			' gives 0.
			Return Val(m_strSVCLine(2))
		End Get
	End Property

	Default Public ReadOnly Property ClaimStatus(Index As Integer) As String
		Get
			' Index 0 reads element 1 of the first STC, while 1 and 2 read elements 10 and 11 when
			' the segment is long enough; any other index, or a segment that is too short, gives
			' an empty string.
			Select Case Index
				Case 0
					Return m_lstSTCLines(0)(1)
				Case 1
					If m_lstSTCLines(0).Length >= 11 Then
						Return m_lstSTCLines(0)(10)
					End If
				Case 2
					If m_lstSTCLines(0).Length >= 12 Then
						Return m_lstSTCLines(0)(11)
					End If
			End Select
			Return ""
		End Get
	End Property

	Public Property SVCLine As String
		Get
			Return Join(m_strSVCLine, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strSVCLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Public ReadOnly Property STCLine(index As Integer) As String
		Get
			Return Join(m_lstSTCLines(index), m_Envelope.SegmentDelimiter)
		End Get
	End Property

	Protected Sub AddSTCLine(strData As String)
		m_lstSTCLines.Add(Split(strData, m_Envelope.SegmentDelimiter))
	End Sub

	Public Property REFLineItemLine As String
		Get
			Return Join(m_strREFLineItemLine, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strREFLineItemLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Public Property REFRxNumberLine As String
		Get
			Return Join(m_strREFRxNumberLine, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strREFRxNumberLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected Property DTPLine As String
		Get
			Return Join(m_strDTPLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strDTPLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Public ReadOnly Property LineDateOfService As Date?
		Get
			Dim dteDate As Date
			' Only the first eight characters of element 3 are parsed, so a range value gives its
			' start date; a shorter segment or an unparsable value gives Nothing.
			If m_strDTPLine.Length > 3 AndAlso Date.TryParseExact(Mid(m_strDTPLine(3), 1, 8), "yyyyMMdd", New System.Globalization.CultureInfo("en-US"), System.Globalization.DateTimeStyles.None, dteDate) Then
				Return dteDate
			End If
			Return Nothing
		End Get
	End Property
End Class
