''' <summary>
''' Turns the error-reporting part of an X12 999 acknowledgment, held as an array of segment lines,
''' into objects. TransactionResponse999 starts on an AK2 line, builds one ResponseErrors999 per IK3
''' group and keeps the IK5 line. ResponseErrors999 starts on an IK3 line, keeps its CTX lines and
''' passes each IK4 line to DataElementNotes999. Every constructor shares the line index ByRef,
''' moves it to the line where its loop stopped, and the caller resumes its own loop from that
''' index. Segments are split on SegmentDelimiter and composite values on
''' ISA_16_ComponentElementSeparator, and properties read the pieces by position.
''' </summary>
Public Class ResponseErrors999
	Protected m_csControlSegments As ControlSegmentsX12
	Public DataElementNotes As New List(Of DataElementNotes999)

	''' <summary>
	''' Holds each CTX line whose element 1 is "SITUATIONAL TRIGGER", already split; the
	''' Situational* properties index into this list, so entry order is file order.
	''' </summary>
	Protected m_lstSegmentDataErrors As List(Of String()) = New List(Of String())

	''' <summary>
	''' Expects intLineNumber on an IK3 line, and on return leaves it on the line that ended the
	''' loop, which the caller then reads next.
	''' </summary>
	Sub New(ByVal strLines() As String, ByVal csControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim i As Integer
		Dim strLine() As String
		Dim intStartLine As Integer = intLineNumber

		' Must be assigned before the IK3Line setter below runs, because the setter splits with
		' this object's SegmentDelimiter.
		m_csControlSegments = csControlSegments

		For i = intStartLine To strLines.Length - 1
			intLineNumber = i
			strLine = Split(strLines(intLineNumber), m_csControlSegments.SegmentDelimiter)

			Select Case strLine(0)
				Case "IK3"
					' Only the starting IK3 belongs to this object; a later IK3 begins the next
					' error group, so the loop stops and leaves intLineNumber on it for
					' TransactionResponse999.
					If i = intStartLine Then
						IK3Line = strLines(intLineNumber)
					Else
						Exit For
					End If

				Case "CTX"
					' Any CTX without the trigger text is kept as the business unit context; if
					' several appear, the last one wins.
					If strLine(1) = "SITUATIONAL TRIGGER" Then
						m_lstSegmentDataErrors.Add(strLine)
					Else
						m_strBusinessUnitCTXLine = strLine
					End If

				Case "IK4"
					DataElementNotes.Add(New DataElementNotes999(strLines, m_csControlSegments, intLineNumber))
					' The nested constructor moved intLineNumber to where it stopped; for an IK4
					' at index 10 that stops at 13, i becomes 12 and Next i resumes at 13.
					i = intLineNumber - 1

				Case Else
					' Any other segment, such as IK5 or the next AK2, ends this group.
					Exit For
			End Select
		Next i
	End Sub

	''' <summary>
	''' With separator ":", an element 1 of "ABC:123" gives "ABC"; without a separator the whole
	''' element is the name, and a missing CTX gives "".
	''' </summary>
	Public ReadOnly Property BusinessUnitIdentifierName() As String
		Get
			If m_strBusinessUnitCTXLine IsNot Nothing AndAlso m_strBusinessUnitCTXLine.Length > 1 Then
				If m_strBusinessUnitCTXLine(1).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
					BusinessUnitIdentifierName = Split(m_strBusinessUnitCTXLine(1), m_csControlSegments.ISA_16_ComponentElementSeparator)(0)
				Else
					BusinessUnitIdentifierName = m_strBusinessUnitCTXLine(1)
				End If
			Else
				BusinessUnitIdentifierName = ""
			End If
		End Get
	End Property

	''' <summary>
	''' Only a composite element 1 has a value part; "ABC:123" gives "123", while a plain "ABC"
	''' gives "".
	''' </summary>
	Public ReadOnly Property BusinessUnitIdentifierValue() As String
		Get
			If m_strBusinessUnitCTXLine IsNot Nothing AndAlso m_strBusinessUnitCTXLine.Length > 1 AndAlso m_strBusinessUnitCTXLine(1).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
				BusinessUnitIdentifierValue = Split(m_strBusinessUnitCTXLine(1), m_csControlSegments.ISA_16_ComponentElementSeparator)(1)
			Else
				BusinessUnitIdentifierValue = ""
			End If
		End Get
	End Property

	Public ReadOnly Property SegmentCode() As String
		Get
			' Requires the IK3 line to have been set; elements 1 and 2 are read without a length
			' check.
			SegmentCode = m_strIK3Line(1)
		End Get
	End Property

	Public ReadOnly Property SegmentPosition() As Integer
		Get
			' Val stops at the first non-numeric character, so "12" gives 12 and a non-numeric
			' element gives 0.
			SegmentPosition = Val(m_strIK3Line(2))
		End Get
	End Property

	Public ReadOnly Property SegmentLoop() As String
		Get
			' Trailing IK3 elements may be left off, so the length is checked before reading index
			' 3 or 4.
			If m_strIK3Line.Length > 3 Then
				SegmentLoop = m_strIK3Line(3)
			Else
				SegmentLoop = ""
			End If
		End Get
	End Property

	Public ReadOnly Property SegmentErrorCode() As String
		Get
			If m_strIK3Line.Length > 4 Then
				SegmentErrorCode = m_strIK3Line(4)
			Else
				SegmentErrorCode = ""
			End If
		End Get
	End Property

	Public ReadOnly Property SegmentErrorText() As String
		Get
			' An absent error code becomes "" here rather than "Unknown".
			SegmentErrorText = GetSegmentErrorText(SegmentErrorCode)
		End Get
	End Property

	Public ReadOnly Property SituationalSegmentCount() As Integer
		Get
			SituationalSegmentCount = m_lstSegmentDataErrors.Count
		End Get
	End Property

	''' <summary>
	''' As the Default property, obj(n) returns this; an index outside the list returns "" instead
	''' of throwing.
	''' </summary>
	Default Public ReadOnly Property SituationalSegmentCode(Index As Integer) As String
		Get
			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentCode = ""
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 2 Then
				SituationalSegmentCode = DirectCast(m_lstSegmentDataErrors(Index), String())(2)
			Else
				SituationalSegmentCode = ""
			End If
		End Get
	End Property

	Public ReadOnly Property SituationalSegmentPosition(Index As Integer) As Integer
		Get
			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentPosition = 0
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 3 Then
				SituationalSegmentPosition = Val(DirectCast(m_lstSegmentDataErrors(Index), String())(3))
			Else
				SituationalSegmentPosition = 0
			End If
		End Get
	End Property

	Public ReadOnly Property SituationalSegmentLoop(Index As Integer) As String
		Get
			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentLoop = ""
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 4 Then
				SituationalSegmentLoop = DirectCast(m_lstSegmentDataErrors(Index), String())(4)
			Else
				SituationalSegmentLoop = ""
			End If
		End Get
	End Property

	''' <summary>
	''' Element 5 of a trigger CTX may be composite; with ":" as separator, "3:2:1" gives element
	''' position 3, composite position 2 and repeating position 1, while a plain "3" gives 3, 0 and
	''' 0.
	''' </summary>
	Public ReadOnly Property SituationalSegmentElementPosition(Index As Integer) As Integer
		Get
			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentElementPosition = 0
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 5 Then
				If DirectCast(m_lstSegmentDataErrors(Index), String())(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
					SituationalSegmentElementPosition = Val(Split(DirectCast(m_lstSegmentDataErrors(Index), String())(5), m_csControlSegments.ISA_16_ComponentElementSeparator)(0))
				Else
					SituationalSegmentElementPosition = Val(DirectCast(m_lstSegmentDataErrors(Index), String())(5))
				End If
			Else
				SituationalSegmentElementPosition = 0
			End If
		End Get
	End Property

	''' <summary>
	''' Only a composite element 5 carries a composite position; a plain value gives 0.
	''' </summary>
	Public ReadOnly Property SituationalSegmentElementCompositePosition(Index As Integer) As Integer
		Get
			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentElementCompositePosition = 0
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 5 Then
				If DirectCast(m_lstSegmentDataErrors(Index), String())(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
					SituationalSegmentElementCompositePosition = Val(Split(DirectCast(m_lstSegmentDataErrors(Index), String())(5), m_csControlSegments.ISA_16_ComponentElementSeparator)(1))
				Else
					SituationalSegmentElementCompositePosition = 0
				End If
			Else
				SituationalSegmentElementCompositePosition = 0
			End If
		End Get
	End Property

	Public ReadOnly Property SituationalSegmentElementRepeatingPosition(Index As Integer) As Integer
		Get
			Dim strTemp() As String

			If Index < 0 OrElse Index >= m_lstSegmentDataErrors.Count Then
				SituationalSegmentElementRepeatingPosition = 0
			ElseIf (m_lstSegmentDataErrors(Index)).Length > 5 Then
				If DirectCast(m_lstSegmentDataErrors(Index), String())(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
					strTemp = Split(DirectCast(m_lstSegmentDataErrors(Index), String())(5), m_csControlSegments.ISA_16_ComponentElementSeparator)
					' A two-part composite such as "3:2" has no repeating part, so 0 is returned.
					If strTemp.Length > 2 Then
						SituationalSegmentElementRepeatingPosition = Val(strTemp(2))
					Else
						SituationalSegmentElementRepeatingPosition = 0
					End If
				Else
					SituationalSegmentElementRepeatingPosition = 0
				End If
			Else
				SituationalSegmentElementRepeatingPosition = 0
			End If
		End Get
	End Property

	Protected Function GetSegmentErrorText(ByVal strErrorCode As String) As String
		If strErrorCode Is Nothing Then
			GetSegmentErrorText = ""

		Else
			' ToUpper lets a lowercase "i4" match "I4"; any unlisted code returns "Unknown".
			Select Case strErrorCode.ToUpper
				Case ""
					GetSegmentErrorText = ""

				Case "1"
					GetSegmentErrorText = "Unrecognized Segment ID"

				Case "2"
					GetSegmentErrorText = "Unexpected Segment"

				Case "3"
					GetSegmentErrorText = "Required Segment Missing"

				Case "4"
					GetSegmentErrorText = "Loop Occurs Over Maximum Times"

				Case "5"
					GetSegmentErrorText = "Segment Exceeds Maximum Use"

				Case "6"
					GetSegmentErrorText = "Segment No in Defined Transaction Set"

				Case "7"
					GetSegmentErrorText = "Segment Not in Proper Sequence"

				Case "8"
					GetSegmentErrorText = "Segment Has Data Element Errors"

				Case "I4"
					GetSegmentErrorText = "Implementation ""Not Used"" Segment Present"

				Case "I6"
					GetSegmentErrorText = "Implementation Dependent Segment Missing"

				Case "I7"
					GetSegmentErrorText = "Implementation Loop Occurs Under Minimum Times"

				Case "I8"
					GetSegmentErrorText = "Implementation Segment Below Minimum Use"

				Case "I9"
					GetSegmentErrorText = "Implementation Dependent ""Not Used"" Segment Present"

				Case Else
					GetSegmentErrorText = "Unknown"

			End Select
		End If
	End Function

	''' <summary>
	''' The getter joins the split array with the same delimiter, so reading back returns the line
	''' as it was set.
	''' </summary>
	Protected Property IK3Line() As String
		Get
			IK3Line = Join(m_strIK3Line, m_csControlSegments.SegmentDelimiter)
		End Get

		Set(value As String)
			m_strIK3Line = Split(value, m_csControlSegments.SegmentDelimiter)
		End Set
	End Property
	Protected m_strBusinessUnitCTXLine() As String
	Protected m_strIK3Line() As String
	Protected m_strIK4Line() As String

End Class

''' <summary>
''' Represents one AK2 transaction response together with its IK3 error groups and its IK5 status
''' line.
''' </summary>
Public Class TransactionResponse999
	Protected m_csControlSegments As ControlSegmentsX12
	Public ResponseErrors As New List(Of ResponseErrors999)

	''' <summary>
	''' Expects intLineNumber on an AK2 line; stops at the next AK2 or at any segment other than IK3
	''' or IK5, leaving intLineNumber there for the caller.
	''' </summary>
	Sub New(ByVal strLines() As String, ByVal csControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
		Dim i As Integer
		Dim strLine() As String
		Dim intStartLine As Integer = intLineNumber

		m_csControlSegments = csControlSegments

		For i = intStartLine To strLines.Length - 1
			intLineNumber = i
			strLine = Split(strLines(intLineNumber), m_csControlSegments.SegmentDelimiter)

			Select Case strLine(0)
				Case "AK2"
					' A second AK2 starts the next transaction response, so this loop ends without
					' consuming it.
					If i = intStartLine Then
						AK2Line = strLines(intLineNumber)
					Else
						Exit For
					End If

				Case "IK3"
					ResponseErrors.Add(New ResponseErrors999(strLines, m_csControlSegments, intLineNumber))
					' Same hand-off as for IK4 in ResponseErrors999: i is set one below the
					' returned index so Next i resumes on the line that stopped the nested parse.
					i = intLineNumber - 1

				Case "IK5"
					' IK5 does not end the loop; the following line is still examined, and a later
					' IK5 would replace this one.
					IK5Line = strLines(intLineNumber)

				Case Else
					Exit For
			End Select
		Next i
	End Sub

	Protected Property AK2Line() As String
		Get
			AK2Line = Join(m_strAK2Line, m_csControlSegments.SegmentDelimiter)
		End Get

		Set(value As String)
			m_strAK2Line = Split(value, m_csControlSegments.SegmentDelimiter)
		End Set
	End Property

	Protected Property IK5Line() As String
		Get
			IK5Line = Join(m_strIK5Line, m_csControlSegments.SegmentDelimiter)
		End Get

		Set(value As String)
			m_strIK5Line = Split(value, m_csControlSegments.SegmentDelimiter)
		End Set
	End Property

	Public ReadOnly Property TransactionSetID() As String
		Get
			' Both AK2 reads assume the line was set and has at least three elements.
			TransactionSetID = m_strAK2Line(1)
		End Get
	End Property

	Public ReadOnly Property TransactionSetControlNumber() As String
		Get
			TransactionSetControlNumber = m_strAK2Line(2)
		End Get
	End Property

	Public ReadOnly Property ErrorCount() As Integer
		Get
			' Element 1 of IK5 is the acknowledgment code and elements 2 onward are error codes; a
			' line split into ["IK5","R","5","I5"] gives a count of 2.
			If m_strIK5Line.Length > 2 Then
				ErrorCount = m_strIK5Line.Length - 2
			Else
				ErrorCount = 0
			End If
		End Get
	End Property

	Default Public ReadOnly Property ErrorCode(Index As Integer) As String
		Get
			' Index 0 reads element 2, the first error code; past the end, "" is returned.
			If m_strIK5Line.Length > Index + 2 Then
				ErrorCode = m_strIK5Line(Index + 2)
			Else
				ErrorCode = ""
			End If
		End Get
	End Property

	Public ReadOnly Property ErrorCodeText(Index As Integer) As String
		Get
			Dim strError As String = Me.ErrorCode(Index)

			Select Case strError
				' An empty code returns "" at once so no empty parentheses are appended below.
				Case ""
					ErrorCodeText = ""
					Exit Property
				Case "1"
					ErrorCodeText = "Transaction Set Not Supported"
				Case "2"
					ErrorCodeText = "Transaction Set Trailer Missing"
				Case "3"
					ErrorCodeText = "Transaction Set Control Number in Header and Trailer Do Not Match"
				Case "4"
					ErrorCodeText = "Number of Included Segments Does Not Match Actual Count"
				Case "5"
					ErrorCodeText = "One or More Segments in Error"
				Case "6"
					ErrorCodeText = "Missing or Invalid Transaction Set Identifier"
				Case "7"
					ErrorCodeText = "Missing or Invalid Transaction Set Control Number"
				Case "8"
					ErrorCodeText = "Authentication Key Name Unknown"
				Case "9"
					ErrorCodeText = "Encryption Key Name Unknown"
				Case "10"
					ErrorCodeText = "Requested Service (Authentication or Encryption) Not Available"
				Case "11"
					ErrorCodeText = "Unknown Security Recipient"
				Case "12"
					ErrorCodeText = "Incorrect Message Length (Enryption Only)"
				Case "13"
					ErrorCodeText = "Message Authentication Code Failed"
				Case "15"
					ErrorCodeText = "Unknown Security Originator"
				Case "16"
					ErrorCodeText = "Syntax Error in Decrypted Text"
				Case "17"
					ErrorCodeText = "Security Not Supported"
				Case "18"
					ErrorCodeText = "Transaction Set not in Functional Group"
				Case "19"
					ErrorCodeText = "Invalid Transaction Set Implementation Convention Reference"
				Case "23"
					ErrorCodeText = "Transaction Set Control Number Not Unique within the Functional Group"
				Case "24"
					ErrorCodeText = "S3E Security End Segment Missing for S3S Security Start Segment"
				Case "25"
					ErrorCodeText = "S3S Security Start Segment Missing for S3E Security End Segment"
				Case "26"
					ErrorCodeText = "S4E Security End Segment Missing for S4S Security Start Segment"
				Case "27"
					ErrorCodeText = "S4S Security Start Segment Missing for S4E Security End Segment"
				Case "I5"
					ErrorCodeText = "Implementation One or More Segments in Error"
				Case "I6"
					ErrorCodeText = "Implementation Convention Not Supported"
				Case Else
					ErrorCodeText = "Unknown"
			End Select

			' Appends the raw code, so "5" becomes "One or More Segments in Error (5)" and an
			' unlisted "99" becomes "Unknown (99)".
			ErrorCodeText = Trim(ErrorCodeText & " (" & Me.ErrorCode(Index) & ")")
		End Get
	End Property

	Public ReadOnly Property AcknowledgementCode() As String
		Get
			AcknowledgementCode = m_strIK5Line(1)
		End Get
	End Property

	Public ReadOnly Property AcknowledgementCodeText() As String
		Get
			' Reads element 1 without a length check, so the IK5 line must be present; ToUpper
			' lets lowercase codes match.
			Select Case m_strIK5Line(1).ToUpper
				Case "A"
					AcknowledgementCodeText = "Accepted"
				Case "E"
					AcknowledgementCodeText = "Accepted, But Errors Were Noted"
				Case "M"
					AcknowledgementCodeText = "Rejected, Message Authentication Code (MAC) Failed"
				Case "R"
					AcknowledgementCodeText = "Rejected"
				Case "W"
					AcknowledgementCodeText = "Rejected, Assurance Failed Validity Tests"
				Case "X"
					AcknowledgementCodeText = "Rejected, Content After Decryption Could Not Be Analyzed"
				Case Else
					AcknowledgementCodeText = "Unknown"
			End Select
		End Get
	End Property

	Protected m_strAK2Line() As String
	Protected m_strIK5Line() As String

End Class
