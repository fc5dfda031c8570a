''' <summary>
''' Parses one information-receiver level of a 277 response from an array of segment lines, keeping
''' the NM1, TRN, STC, QTY and AMT segments it meets as element arrays split on the envelope's
''' SegmentDelimiter. The constructor starts at the caller's index, which it takes ByRef, and moves
''' it forward until the next HL, an SE or the end of the array, so a parent parser can carry on
''' from where this level stopped. Public properties then read fixed element positions out of the
''' stored arrays; the ones that check lengths turn a missing element into an empty string, zero or
''' Nothing.
''' </summary>
Public Class InformationReceiver277
	Protected m_Envelope As ControlSegmentsX12
	''' <summary>
	''' The single-segment fields start as empty arrays, so the Length checks in the getters see
	''' zero elements rather than Nothing when a segment never appeared.
	''' </summary>
	Protected m_strNM1Line() As String = New String() {}
	Protected m_strTRNLine() As String = New String() {}
	''' <summary>
	''' Every STC segment is kept in file order, so index 0 is the first one read.
	''' </summary>
	Protected m_lstSTCLines As List(Of String())
	Protected m_strQTYAcceptedLine() As String = New String() {}
	Protected m_strQTYRejectedLine() As String = New String() {}
	Protected m_strAMTAcceptedLine() As String = New String() {}
	Protected m_strAMTRejectedLine() As String = New String() {}

	''' <summary>
	''' On return intLineNumber holds the index of the segment that ended this level (the next HL or
	''' the SE), or strLines.Length if the array ran out, and that is where the caller resumes.
	''' </summary>
	Public Sub New(strLines() As String, ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim intStartLine As Integer = intLineNumber
		Dim strElements() As String
		m_lstSTCLines = New List(Of String())
		m_Envelope = ControlSegments
		For intLineNumber = intStartLine To strLines.Length - 1
			' Each line is split afresh, so element 0 is the segment ID used to choose a case.
			strElements = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "HL"
					' The HL that opens this level sits at the start index; any later HL belongs
					' to another level, so parsing stops with the index pointing at it.
					If intLineNumber <> intStartLine Then Exit For
					' Only level code 21 in element 3 is parsed; any other code at the start
					' returns at once, with the index unchanged and nothing stored.
					If strElements(3) = "21" Then Continue For
					Exit Sub
				Case "NM1"
					' A repeated NM1 or TRN replaces the earlier one, so the last one seen wins.
					NM1Line = strLines(intLineNumber)
				Case "TRN"
					TRNLine = strLines(intLineNumber)
				Case "STC"
					AddSTCLine(strLines(intLineNumber))
				Case "QTY"
					' Element 1 is the qualifier: 90 fills the accepted quantity and AA the
					' rejected one, other qualifiers are ignored, and a repeat overwrites the
					' earlier value.
					Select Case strElements(1)
						Case "90"
							QTYAcceptedLine = strLines(intLineNumber)
						Case "AA"
							QTYRejectedLine = strLines(intLineNumber)
					End Select
				Case "AMT"
					' AMT qualifier YU is the accepted amount and YY the rejected amount; any
					' other qualifier is dropped.
					Select Case strElements(1)
						Case "YU"
							AMTAcceptedLine = strLines(intLineNumber)
						Case "YY"
							AMTRejectedLine = strLines(intLineNumber)
					End Select
				Case "SE"
					' SE closes the transaction set, so nothing after it belongs to this level.
					Exit For
			End Select
		Next intLineNumber
	End Sub

	Public ReadOnly Property StatusCount As Integer
		Get
			Return m_lstSTCLines.Count
		End Get
	End Property

	Default Public ReadOnly Property StatusCode(Index As Integer) As String
		Get
			If m_lstSTCLines(Index).Length > 1 Then
				Return m_lstSTCLines(Index)(1)
			Else
				Return ""
			End If
		End Get
	End Property

	Public ReadOnly Property Status(Index As Integer) As String
		Get
			Dim strStatus As String

			' Unlike StatusCode, an Index at or past the count yields an empty string; element 3
			' maps U to REJECT and WQ to ACCEPT, and anything else, or a segment too short to have
			' element 3, gives an empty string.
			If Not m_lstSTCLines.Count <= Index Then
				If m_lstSTCLines(Index).Length > 3 Then
					Select Case m_lstSTCLines(Index)(3)
						Case "U"
							strStatus = "REJECT"
						Case "WQ"
							strStatus = "ACCEPT"
						Case Else
							strStatus = ""
					End Select
				Else
					strStatus = ""
				End If
			Else
				strStatus = ""
			End If
			Return strStatus
		End Get
	End Property

	Public ReadOnly Property Name As String
		Get
			Dim strName As String
			' An element 2 of 1 builds a person name from elements 4, 3 and 7, so FIRST, LAST and
			' an empty element 7 give "FIRST LAST ", which is trimmed to "FIRST LAST"; any other
			' value returns element 3 alone.
			If m_strNM1Line(2) = "1" Then
				strName = Trim(m_strNM1Line(4) & " " & m_strNM1Line(3) & " " & m_strNM1Line(7))
			Else
				strName = m_strNM1Line(3)
			End If
			Return strName
		End Get
	End Property

	Public ReadOnly Property ID As String
		Get
			' Element 9 is the ID; a segment too short to reach it reports the literal placeholder
			' text instead.
			If m_strNM1Line.Length > 9 Then
				Return m_strNM1Line(9)
			Else
				Return "<Missing ID>"
			End If
		End Get
	End Property

	Public ReadOnly Property ApplicationTraceID As String
		Get
			Return m_strTRNLine(2)
		End Get

	End Property

	Public ReadOnly Property AcceptedAmount As Single
		Get
			Try
				' Element 2 holds the amount; Val reads the leading numeric text, so "150.25"
				' gives 150.25, non-numeric text gives 0, and a segment without element 2 also
				' gives 0.
				If m_strAMTAcceptedLine.Length > 2 Then
					Return Val(m_strAMTAcceptedLine(2))
				Else
					Return 0
				End If
			Catch ex As Exception
				Return 0.0
			End Try
		End Get
	End Property

	Public ReadOnly Property RejectedAmount As Single
		Get
			Try
				If m_strAMTRejectedLine.Length > 2 Then
					Return Val(m_strAMTRejectedLine(2))
				Else
					Return 0
				End If
			Catch ex As Exception
				Return 0.0
			End Try
		End Get
	End Property


	Public ReadOnly Property AcceptedQuantity As Integer
		Get
			Try
				If m_strQTYAcceptedLine.Length > 2 Then
					' Val returns a Double that is converted to Integer on return, rounding halves
					' to even ("12.5" gives 12); a value too large for Integer throws on that
					' conversion, and the Catch turns it into 0.
					Return Val(m_strQTYAcceptedLine(2))
				Else
					Return 0
				End If
			Catch ex As Exception
				Return 0
			End Try
		End Get
	End Property

	Public ReadOnly Property RejectedQuantity As Integer
		Get
			Try
				If m_strQTYRejectedLine.Length > 2 Then
					Return Val(m_strQTYRejectedLine(2))
				Else
					Return 0
				End If
			Catch ex As Exception
				Return 0
			End Try
		End Get
	End Property


	Public ReadOnly Property StatusDate As Date?
		Get
			Dim dteDate As Date
			' Only the first STC segment is consulted; its element 2 must be exactly eight digits
			' in year-month-day order under the en-US culture, and otherwise, or with no STC at
			' all, the result is Nothing.
			If m_lstSTCLines.Count > 0 AndAlso m_lstSTCLines(0).Length > 2 AndAlso Date.TryParseExact(m_lstSTCLines(0)(2), "yyyyMMdd", New System.Globalization.CultureInfo("en-US"), System.Globalization.DateTimeStyles.None, dteDate) Then
				Return dteDate
			End If
			Return Nothing
		End Get

	End Property

	Protected Property NM1Line As String
		Get
			' Joining the stored elements with the same delimiter rebuilds the segment text as it
			' was split, empty elements included.
			Return Join(m_strNM1Line, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strNM1Line = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected Property TRNLine As String
		Get
			Return Join(m_strTRNLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strTRNLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected ReadOnly Property STCLine(index As Integer) As String
		Get
			Return Join(m_lstSTCLines(index), m_Envelope.SegmentDelimiter)
		End Get
	End Property

	Protected Sub AddSTCLine(strData As String)
		' Each call appends a new element array; the list is created in the constructor before the
		' loop can reach this call.
		m_lstSTCLines.Add(Split(strData, m_Envelope.SegmentDelimiter))
	End Sub

	Protected Property QTYAcceptedLine As String
		Get
			Return Join(m_strQTYAcceptedLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strQTYAcceptedLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected Property QTYRejectedLine As String
		Get
			Return Join(m_strQTYRejectedLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strQTYRejectedLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected Property AMTAcceptedLine As String
		Get
			Return Join(m_strAMTAcceptedLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strAMTAcceptedLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Protected Property AMTRejectedLine As String
		Get
			Return Join(m_strAMTRejectedLine, m_Envelope.SegmentDelimiter)
		End Get
		Set(value As String)
			m_strAMTRejectedLine = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property
End Class
