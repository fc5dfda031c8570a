''' <summary>
''' Parses one information-source level (HL level code 20) from the segment array, keeping its NM1,
''' TRN and DTP segments split on the envelope's SegmentDelimiter and exposing fixed element
''' positions as a name, an ID, a control ID and two dates. The constructor walks forward from the
''' caller's ByRef index until the next HL and returns with the index on that HL, so the caller
''' resumes there. Unlike the receiver, patient and service parsers, it has no SE case, so without a
''' later HL it runs to the end of the array.
''' </summary>
Public Class InformationSource277
	Protected m_Envelope As ControlSegmentsX12
	Protected m_strNM1Line() As String = New String() {}
	Protected m_strTRNLine() As String = New String() {}
	Protected m_strDTP050Line() As String = New String() {}
	Protected m_strDTP009Line() As String = New String() {}

	Public ReadOnly Property Name As String
		Get
			Return m_strNM1Line(3)
		End Get
	End Property

	Public ReadOnly Property ID As String
		Get
			Return m_strNM1Line(9)
		End Get
	End Property

	Public ReadOnly Property TransmissionReceiptControlID As String
		Get
			' Element 2 of TRN is returned, and a missing or short TRN gives an empty string.
			If m_strTRNLine.Length > 2 Then
				Return m_strTRNLine(2)
			Else
				Return ""
			End If
		End Get
	End Property

	Public ReadOnly Property ReceivedDate As Date?
		Get
			Dim dteTemp As Date
			' DTP with qualifier 050 supplies the date; element 3 is parsed as year-month-day
			' under en-US, and any value that fails to parse gives Nothing.
			If m_strDTP050Line.Length > 2 AndAlso Date.TryParseExact(m_strDTP050Line(3), "yyyyMMdd", New System.Globalization.CultureInfo("en-US"), System.Globalization.DateTimeStyles.None, dteTemp) Then
				Return dteTemp
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public ReadOnly Property ProcessDate As Date
		Get
			Dim dteTemp As Date
			' The return type is not nullable, so the Nothing returned on a failed parse arrives
			' as Date.MinValue rather than as a null.
			If m_strDTP009Line.Length > 2 AndAlso Date.TryParseExact(m_strDTP009Line(3), "yyyyMMdd", New System.Globalization.CultureInfo("en-US"), System.Globalization.DateTimeStyles.None, dteTemp) Then
				Return dteTemp
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Property NM1Line As String
		Get
			Return Join(m_strNM1Line, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strNM1Line = Split(value, m_Envelope.SegmentDelimiter)
			' Only elements 0 through 9 are kept, so ID at index 9 is the last element retained,
			' and the rejoined NM1Line drops anything after it.
			If m_strNM1Line.Length > 10 Then Array.Resize(m_strNM1Line, 10)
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

	Public Property DTP050Line As String
		Get
			Return Join(m_strDTP050Line, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strDTP050Line = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Public Property DTP009Line As String
		Get
			Return Join(m_strDTP009Line, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strDTP009Line = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

	Public Sub New(strLines() As String, ByVal ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim intStartLine As Integer = intLineNumber
		Dim strElements() As String

		m_Envelope = ControlSegments
		For intLineNumber = intStartLine To strLines.Length - 1
			strElements = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "HL"
					If intLineNumber <> intStartLine Then Exit For
					' Level code 20 at the start index is parsed; any other code returns at once
					' without moving the index.
					If strElements(3) = "20" Then Continue For
					Exit Sub
				Case "NM1"
					NM1Line = strLines(intLineNumber)
				Case "TRN"
					TRNLine = strLines(intLineNumber)
				Case "DTP"
					' Qualifier 050 feeds ReceivedDate and 009 feeds ProcessDate; other qualifiers
					' are dropped, and a repeat overwrites the earlier segment.
					Select Case strElements(1)
						Case "050"
							DTP050Line = strLines(intLineNumber)
						Case "009"
							DTP009Line = strLines(intLineNumber)
					End Select
			End Select
		Next
	End Sub

End Class
