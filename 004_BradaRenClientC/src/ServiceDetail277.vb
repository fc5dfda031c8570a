''' <summary>
''' Groups one provider level (HL code 19) with the patient levels that follow it. Each level is
''' handed to BillingProviderOfService277 or PatientDetail277 through the shared ByRef index, and
''' the group ends at the next HL 19 or an SE.
''' </summary>
Public Class ServiceDetail277
	Protected m_Envelope As ControlSegmentsX12
	Public BillingProviderOfService As BillingProviderOfService277
	Public PatientDetail As List(Of PatientDetail277)

	Public Sub New(strLines() As String, ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim intStartLine As Integer = intLineNumber
		Dim strElements() As String
		PatientDetail = New List(Of PatientDetail277)
		m_Envelope = ControlSegments
		For intLineNumber = intStartLine To strLines.Length - 1
			strElements = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)
			Select Case strElements(0)
				Case "HL"
					Select Case strElements(3)
						Case "19"
							' An HL 19 at the start index opens this group; a later one begins the
							' next group, so the loop exits with the index on it for the caller.
							If intLineNumber <> intStartLine Then Exit For
							BillingProviderOfService = New BillingProviderOfService277(strLines, m_Envelope, intLineNumber)
							' Stepping back one makes Next revisit the index the child constructor
							' left.
							intLineNumber -= 1
						Case "PT", "22"
							PatientDetail.Add(New PatientDetail277(strLines, m_Envelope, intLineNumber))
							intLineNumber -= 1
					End Select
				Case "SE"
					Exit For
			End Select
		Next
	End Sub

End Class
