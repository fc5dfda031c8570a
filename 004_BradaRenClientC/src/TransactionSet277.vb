''' <summary>
''' Parses one transaction set from its ST through its SE, keeping the ST and BHT segments and
''' handing HL levels to child parsers: code 20 builds the Header277, and each code 19 adds a
''' ServiceDetail277. The child constructors move the shared ByRef index forward, so the caller
''' finds it left on the SE, or at strLines.Length if no SE was found.
''' </summary>
Public Class TransactionSet277
	Protected Envelope As ControlSegmentsX12
	Protected m_strSegmentDelimiter As String
	Protected m_strBHTLine() As String
	Protected m_strSTLine() As String

	Public Property BHTLine As String
		Get
			Return Join(m_strBHTLine, m_strSegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strBHTLine = Split(value, m_strSegmentDelimiter)
		End Set
	End Property

	Public Property STLine As String
		Get
			Return Join(m_strSTLine, m_strSegmentDelimiter)
		End Get
		Protected Set(value As String)
			m_strSTLine = Split(value, m_strSegmentDelimiter)
		End Set
	End Property

	Public Header As Header277
	Public ServiceDetail As List(Of ServiceDetail277)

	Public Sub New(strLines() As String, ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim strElements() As String

		Dim intStartLine As Integer = intLineNumber

		Envelope = ControlSegments
		ServiceDetail = New List(Of ServiceDetail277)

		For intLineNumber = intStartLine To strLines.Length - 1
			strElements = Split(strLines(intLineNumber), Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "ST"
					STLine = strLines(intLineNumber)
				Case "BHT"
					BHTLine = strLines(intLineNumber)
				Case "HL"
					' HL levels with other codes are not dispatched here, and segments that reach
					' this loop outside the listed IDs fall through the Select unmatched.
					Select Case strElements(3)
						Case "20"
							Header = New Header277(strLines, Envelope, intLineNumber)
							' Stepping back one lets Next resume on the index the child left, so
							' the HL that ended the child is dispatched here.
							intLineNumber -= 1
						Case "19"
							ServiceDetail.Add(New ServiceDetail277(strLines, Envelope, intLineNumber))
							intLineNumber -= 1
					End Select
				Case "SE"
					Exit For
			End Select
		Next intLineNumber

	End Sub
End Class
