''' <summary>
''' Parses a patient level (HL level code PT or 22): it keeps the NM1 segment for the patient name
''' and ID, and hands each TRN it meets to a new ClaimDetail277 that is collected in ClaimDetail.
''' The shared ByRef index moves forward through this constructor and through the ClaimDetail277
''' constructors until the next HL, an SE or the end of the array, where the caller resumes.
''' </summary>
Public Class PatientDetail277
	Protected m_Envelope As ControlSegmentsX12
	Protected m_strNM1Line() As String = New String() {}
	Public ClaimDetail As List(Of ClaimDetail277)

	Public Sub New(strLines() As String, ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim intStartLine As Integer = intLineNumber
		Dim strElements() As String
		m_Envelope = ControlSegments
		ClaimDetail = New List(Of ClaimDetail277)
		For intLineNumber = intStartLine To strLines.Length - 1
			strElements = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "HL"
					If intLineNumber <> intStartLine Then Exit For
					' Either PT or 22 in element 3 opens this level; any other code at the start
					' returns with nothing parsed.
					If strElements(3) = "PT" OrElse strElements(3) = "22" Then Continue For
					Exit Sub
				Case "NM1"
					NM1Line = strLines(intLineNumber)
				Case "TRN"
					ClaimDetail.Add(New ClaimDetail277(strLines, m_Envelope, intLineNumber))
					' The ClaimDetail277 constructor moves the shared index itself; stepping it
					' back one lets Next land on the index it left, so that segment is examined
					' here as well.
					intLineNumber -= 1
				Case "SE"
					Exit For
			End Select
		Next
	End Sub

	Public ReadOnly Property ClaimCount As Integer
		Get
			Return ClaimDetail.Count
		End Get
	End Property

	Public ReadOnly Property PatientName As String
		Get
			Dim strName As String
			' This follows the same rule as the receiver name: an element 2 of 1 joins elements 4,
			' 3 and 7 with spaces and trims the result, and any other value returns element 3.
			If m_strNM1Line(2) = "1" Then
				strName = Trim(m_strNM1Line(4) & " " & m_strNM1Line(3) & " " & m_strNM1Line(7))
			Else
				strName = m_strNM1Line(3)
			End If
			Return strName
		End Get
	End Property

	Public ReadOnly Property PatientID As String
		Get
			Return m_strNM1Line(9)
		End Get
	End Property

	Public Property NM1Line As String
		Get
			Return Join(m_strNM1Line, m_Envelope.SegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strNM1Line = Split(value, m_Envelope.SegmentDelimiter)
		End Set
	End Property

End Class
