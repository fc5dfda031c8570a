' Reads X12 999 acknowledgements and checks 837 claim files before they are sent.
' TransactionSet999 walks an array of segment lines from a given index up to SE. It keeps the ST,
' AK1 and AK9 segments as split element arrays and passes each AK2 to TransactionResponse999; its
' read-only properties then pick elements out of those arrays and turn codes into text.
' Scrubber.ScrubFile sends 837 files to Scrub837, which finds the delimiters in the ISA header and
' makes one forward pass over the segments, carrying the current ST line, submitter ID and a loop
' marker from segment to segment. Problems are gathered into one message, and only an empty sender
' ID or a missing segment identifier fails the file.
Imports BradaRen.ClientC.Common.Core
#Region "SCRUBBER CLASSES"
''' <summary>
''' Represents a 999 transaction
''' </summary>
Public Class TransactionSet999

    ''' <summary>
    ''' Split element arrays of the ST, AK1 and AK9 segments. Each stays Nothing until the
    ''' constructor meets that segment, so the properties that read them need the segment to have
    ''' been present.
    ''' </summary>
    Protected m_csControlSegments As ControlSegmentsX12
    Protected m_strSTLine() As String
    Protected m_strAK1Line() As String
    Protected m_strAK9Line() As String

    ''' <summary>
    ''' One entry per AK2 segment met, in file order; the list stays empty when there is none.
    ''' </summary>
    Public Responses As List(Of TransactionResponse999)

    ''' <summary>
    ''' intLineNumber is ByRef and is also the loop counter. On return the caller's index points at
    ''' the SE line, or at strLines.Length when no SE follows, so the caller can resume from there.
    ''' </summary>
    Public Sub New(ByVal strLines() As String, ByVal csControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
        'We got a 999 - but this might be a transaction set inside a functional group.
        'This code might break if this TransactionSet999 object is ever
        'to be sent to a carrier inside a subgroup in a functional group
        Responses = New List(Of TransactionResponse999)

        Dim intBeginningOfThisTransactionSet999 As Integer = intLineNumber
        m_csControlSegments = csControlSegments
        For intLineNumber = intBeginningOfThisTransactionSet999 To strLines.Length - 1
            ' The segment ID is the first piece after splitting on SegmentDelimiter. A repeated
            ' ST, AK1 or AK9 overwrites the earlier one, so the last one wins.
            Select Case Split(strLines(intLineNumber), m_csControlSegments.SegmentDelimiter)(0)
                Case "ST"
                    STLine = strLines(intLineNumber)
                Case "SE" 'no need to do anything here
                    Exit For
                Case "AK1"
                    AK1Line = strLines(intLineNumber)
                Case "AK2"
                    ' The index goes by reference into TransactionResponse999. The decrement
                    ' cancels the For loop's own increment, so whatever index the call leaves in
                    ' intLineNumber is the next line examined here.
                    Responses.Add(New TransactionResponse999(strLines, m_csControlSegments, intLineNumber))
                    intLineNumber -= 1
                Case "AK9"
                    AK9Line = strLines(intLineNumber)
            End Select
        Next
    End Sub

    Public ReadOnly Property AcknowledgementCode() As String
        Get
            Return m_strAK9Line(1)
        End Get
    End Property

    Public ReadOnly Property AcknowledgementCodeText() As String
        Get
            Dim strReturn As String
            ' ToUpper lets lowercase codes match. Any other value, including an empty element,
            ' gives "UNKNOWN".
            Select Case m_strAK9Line(1).ToUpper
                Case "A"
                    strReturn = "Accepted"
                Case "E"
                    strReturn = "Accepted, But Errors Were Noted"
                Case "M"
                    strReturn = "Rejected, Message Authentication Code (MAC) Failed"
                Case "P"
                    strReturn = "Partially Accepted, At Least One Transaction Set Was Rejected"
                Case "R"
                    strReturn = "Rejected"
                Case Else
                    strReturn = "UNKNOWN"
            End Select
            Return strReturn
        End Get
    End Property

    Public ReadOnly Property TransactionSetsIncluded() As Integer
        Get
            ' Val reads the leading number in the element and gives 0 for empty or non-numeric
            ' text, e.g. "3" gives 3 and "" gives 0. The Double is then converted to Integer.
            Return Val(m_strAK9Line(2))
        End Get
    End Property

    Public ReadOnly Property TransactionSetsReceived() As Integer
        Get
            Return Val(m_strAK9Line(3))
        End Get
    End Property

    Public ReadOnly Property TransactionSetsAccepted() As Integer
        Get
            Return Val(m_strAK9Line(4))
        End Get
    End Property

    Public ReadOnly Property ErrorCode() As String
        Get
            ' Element 5 is optional. An AK9 with only elements 0 to 4 returns "" here instead of
            ' throwing.
            If m_strAK9Line.Length > 5 Then
                Return m_strAK9Line(5)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ErrorCodeText As String
        Get
            Dim strReturn As String
            ' Example: ErrorCode "5" gives the count-mismatch text followed by " (5)", and an
            ' unlisted "7" gives "UNKNOWN (7)". An empty code returns "" with no parentheses.
            Select Case ErrorCode
                Case "1"
                    strReturn = "Functional Group Not Supported"
                Case "2"
                    strReturn = "Functional Group Version Not Supported"""
                Case "3"
                    strReturn = "Functional Group Trailer Missing"
                Case "4"
                    strReturn = "Group Control Number in the Functional Group Header and Trailer Do Not Agree"
                Case "5"
                    strReturn = "Number of Included Transactrions Sets Does Not Match Actual Count"
                Case "6"
                    strReturn = "Group Control Number Violates Syntax"
                Case "10"
                    strReturn = "Authentication Key Name Unknown"
                Case "11"
                    strReturn = "Encryption Key Name Unknown"
                Case "12"
                    strReturn = "Requested Service (Authentication or Encryption) Not Available"
                Case "13"
                    strReturn = "Unknown Security Recipient"
                Case "14"
                    strReturn = "Unknown Security Originator"
                Case "15"
                    strReturn = "Syntax Error in Decrypted Text"
                Case "16"
                    strReturn = "Security Not Supported"
                Case "17"
                    strReturn = "Incorrect Message Length (Enryption Only)"
                Case "18"
                    strReturn = "Message Authentication Code Failed"
                Case "19"
                    strReturn = "Gunction Group Control Number not Unique within Interchange"
                Case "23"
                    strReturn = "S3E Security End Segment Missing for S3S Security Start Segment"
                Case "24"
                    strReturn = "S3S Security Start Segment Missing for S3E Security End Segment"
                Case "25"
                    strReturn = "S4E Security End Segment Missing for S4S Security Start Segment"
                Case "26"
                    strReturn = "S4S Security Start Segment Missing for S4E Security End Segment"
                Case ""
                    'We don't set a default because we will just show the error code
                    Return ""
                Case Else
                    strReturn = "UNKNOWN"
            End Select
            Return Trim(strReturn & " (" & ErrorCode & ")")
        End Get
    End Property

    ''' <summary>
    ''' The setter splits on the delimiter and the getter joins with the same one, so reading back
    ''' gives the line as it was stored.
    ''' </summary>
    Protected Property AK9Line() As String
        Get
            Return Join(m_strAK9Line, m_csControlSegments.SegmentDelimiter)
        End Get
        Set(ByVal Value As String)
            m_strAK9Line = Split(Value, m_csControlSegments.SegmentDelimiter)
        End Set
    End Property

    Public ReadOnly Property GroupControlNumber() As String
        Get
            ' AK1 element 2; an AK1 must have been read.
            Return m_strAK1Line(2)
        End Get
    End Property

    Protected Property AK1Line() As String
        Get
            Return Join(m_strAK1Line, m_csControlSegments.SegmentDelimiter)
        End Get
        Set(ByVal Value As String)
            m_strAK1Line = Split(Value, m_csControlSegments.SegmentDelimiter)
        End Set
    End Property

    Public ReadOnly Property ControlNumber() As String
        Get
            ' ST element 2; an ST must have been read.
            Return m_strSTLine(2)
        End Get
    End Property

    Protected Property STLine() As String
        Get
            Return Join(m_strSTLine, m_csControlSegments.SegmentDelimiter)
        End Get
        Set(ByVal Value As String)
            m_strSTLine = Split(Value, m_csControlSegments.SegmentDelimiter)
        End Set
    End Property
End Class
#End Region

''' <summary>
''' Holds the carrier and vendor ID. Scrub837 uses them only to decide whether the payer-ID rule on
''' NM1*PR applies.
''' </summary>
Public Class Scrubber
    Private m_cliCarrier As CarrierItem
    Private m_intVendorID As Integer
    ''' <summary>
    ''' The values are distinct powers of two, but each method here returns exactly one of them,
    ''' never a combination.
    ''' </summary>
    Public Enum SCRUB_RESULTS
        Success = 0
        SuccessWithWarnings = 1
        FailedFileRejected = 2
        FailedFileEmpty = 4
        Failed997Rejection = 8
        FailedValidationError = 16
        FailedTA1Rejection = 32
        FailedTRNRejection = 64
        FailedUnknown = 128
    End Enum


    Public Sub New(ByVal CurCarrier As CarrierItem, ByVal intVendorID As Integer)
        m_cliCarrier = CurCarrier
        m_intVendorID = intVendorID
    End Sub

    ''' <summary>
    ''' Returns True with strReturn set to "" for a valid NPI. Otherwise it returns False and
    ''' strReturn holds the first rule that failed, checked in order: digits only, length, leading
    ''' digit, then check digit.
    ''' </summary>
    Public Shared Function CheckNPI(ByVal strNPI As String, ByRef strReturn As String) As Boolean
        ' The input is compared with what AppUtil.StripChars returns for the digit set, and any
        ' difference is reported as non-numeric.
        If strNPI <> AppUtil.StripChars(strNPI, "0123456789") Then
            strReturn = "NPI contains non numeric characters"
            Return False
        End If

        ' A value longer than 10 that starts with 80840 loses those five characters. For example,
        ' "80840" + "1234567893" becomes "1234567893". Any other length over 10 fails the next
        ' test.
        If strNPI.Length > 10 Then
            If strNPI.Substring(0, 5) = "80840" Then strNPI = Mid(strNPI, 6)
        End If

        If strNPI.Length <> 10 Then
            strReturn = "NPI is not 10 characters in length"
            Return False
        End If

        If Mid(strNPI, 1, 1) <> "1" AndAlso Mid(strNPI, 1, 1) <> "2" Then
            strReturn = "NPI does not begin with 1 or 2"
            Return False
        End If

        ' This is the standard NPI Luhn check, where the starting 24 stands for the 80840 prefix.
        ' Odd positions are doubled and their digits summed; even positions, including the check
        ' digit in position 10, are added as they are. For 1234567893 the odd positions give
        ' 2+6+1+5+9 = 23 and the even ones give 2+4+6+8+3 = 23; 23+23+24 = 70, and 70 mod 10 = 0,
        ' so it passes.
        Dim intTemp As Integer = 0
        Dim intCheckDigitResult As Integer = 24
        For intCounter As Integer = 1 To 10
            If intCounter Mod 2 = 1 Then
                intTemp = CInt(Mid(strNPI, intCounter, 1)) * 2
                intTemp = (intTemp \ 10) + (intTemp Mod 10)
            Else
                intTemp = CInt(Mid(strNPI, intCounter, 1))
            End If
            intCheckDigitResult += intTemp
        Next
        intCheckDigitResult = intCheckDigitResult Mod 10
        If intCheckDigitResult <> 0 Then
            strReturn = "NPI failed digit check"
            Return False
        End If

        strReturn = ""

        Return True
    End Function

    ''' <summary>
    ''' Only the 837 file type is scrubbed. Any other type returns Success at once and leaves
    ''' excResponse as it was.
    ''' </summary>
    Public Function ScrubFile(ByVal strData As String, ByVal ft As String, ByRef excResponse As Exception) As SCRUB_RESULTS
        If 1 = If(ft = MX_FILE.FILE_TYPE_837, 1, 0) Then
            Return Scrub837(strData, excResponse)
        End If
        Return SCRUB_RESULTS.Success
    End Function

    ''' <summary>
    ''' Returns Success, SuccessWithWarnings (excResponse holds a non-critical ScrubberException
    ''' listing every problem), FailedValidationError (a critical problem) or FailedUnknown (any
    ''' other exception).
    ''' </summary>
    Private Function Scrub837(ByVal strData837 As String, ByRef excResponse As Exception) As SCRUB_RESULTS
        Scrub837 = SCRUB_RESULTS.Success
        Dim strLines() As String
        Dim strLineArray() As String
        Dim strOfficeProviderId837 As String = ""
        Dim strSubmitterID As String = ""
        Dim strProviderID As String = ""
        Dim intSTLineLast837 As Integer = 0
        Dim intTransactionsInFile As Integer = 0
        Dim strError As String = ""
        Dim strCurrentLoop As String = ""
        ' These defaults are replaced from the header before they are used.
        Dim strSegmentDelimiter As String = "~"
        Dim strElementDelimiter As String = "*"
        Dim blnHadCriticalError As Boolean = False
        Dim excScrubberException As ScrubberException = Nothing

        Try
            ' Line breaks are removed first so that the fixed header offsets count only header
            ' characters and no segment ID starts with a line break.
            strData837 = Replace(strData837, vbCr, "")
            strData837 = Replace(strData837, vbLf, "")
            ' In the fixed-width ISA header, zero-based offset 103 is the element separator before
            ' ISA16 and 105 is the segment terminator. Data shorter than 106 characters throws
            ' here, which gives FailedUnknown.
            strSegmentDelimiter = strData837.Substring(105, 1)
            strElementDelimiter = strData837.Substring(103, 1)
            strLines = Split(strData837, strSegmentDelimiter)
            ' Only the first ISA is looked at. If its receiver ID (ISA08) is one of these values,
            ' every check is skipped and the result is Success.
            For Each strLine As String In strLines
                strLineArray = Split(strLine, strElementDelimiter)
                If strLineArray(0) = "ISA" Then
                    Select Case strLineArray(8).Trim
                        Case "14004"
                            Return SCRUB_RESULTS.Success
                        Case "14101"
                            Return SCRUB_RESULTS.Success
                        Case "14201"
                            Return SCRUB_RESULTS.Success
                        Case "14301"
                            Return SCRUB_RESULTS.Success
                        Case "14501"
                            Return SCRUB_RESULTS.Success
                    End Select
                    Exit For
                End If
            Next

            ' A segment terminator followed directly by an element separator, spaces ignored,
            ' means a segment has no identifier. For example, "~ *" counts too. This rejects the
            ' file before any other check.
            If strData837.Replace(" ", "").Contains(strSegmentDelimiter & strElementDelimiter) Then
                blnHadCriticalError = True
                excScrubberException = New ScrubberException("FILE ERROR: '" & strSegmentDelimiter & strElementDelimiter & "' FOUND. MISSING SEGMENT IDENTIFIER. FILE REJECTED.", True, ScrubberException.ScrubberExceptionCode.FailedInvalidFileFormat)
                excResponse = excScrubberException
                Return SCRUB_RESULTS.FailedValidationError
            End If

            If strLines.Length > 0 Then
                For intLineCounter As Integer = 0 To strLines.Length - 1
                    strLineArray = Split(strLines(intLineCounter), strElementDelimiter)
                    If strLineArray.Length > 0 Then
                        Select Case strLineArray(0)
                            Case "ISA"
                                ' An empty ISA06 is the one critical error found during the pass.
                                ' It ends the pass, and the stored exception is returned after the
                                ' loop.
                                strOfficeProviderId837 = Trim(strLineArray(6))
                                If strOfficeProviderId837 = "" Then
                                    strError &= "LINE " & (intLineCounter + 1).ToString & " REJECTION: ENVELOPE WITHOUT SENDER ID (ISA06)" & vbCrLf
                                    blnHadCriticalError = True
                                    excScrubberException = New ScrubberException("LINE " & (intLineCounter + 1).ToString & " REJECTION: ISA06 IS EMPTY", True, ScrubberException.ScrubberExceptionCode.FailedInvalidFileFormat)
                                    Exit For
                                End If
                            Case "ST"
                                ' When the next ST starts, the transaction before it must have set
                                ' a submitter through NM1*41. The message cites that earlier ST
                                ' line.
                                If intTransactionsInFile > 0 AndAlso strSubmitterID = "" Then
                                    strError &= "LINE " & intSTLineLast837.ToString & " ERROR: TRANSACTION WITHOUT SUBMITTER (MISSING NM1" & strElementDelimiter & "41)" & vbCrLf
                                End If

                                ' Line numbers in messages are 1-based segment positions after the
                                ' split, not physical file lines.
                                intSTLineLast837 = intLineCounter + 1
                                If strLineArray.Length > 2 Then
                                    strProviderID = strLineArray(2)
                                Else
                                    strProviderID = ""
                                End If

                                intTransactionsInFile += 1
                                strSubmitterID = ""
                            Case "HL"
                                ' HL03 = 22 starts the subscriber loop. Any other HL clears the
                                ' marker.
                                If strLineArray.Length >= 4 AndAlso strLineArray(3) = "22" Then
                                    strCurrentLoop = "2000B"
                                Else
                                    strCurrentLoop = ""
                                End If
                            Case "CLM"
                                ' A claim clears the marker, so an NM1*PR inside claim data is
                                ' never checked as the subscriber's payer.
                                strCurrentLoop = ""

                            Case "NM1"
                                ' NM101 picks the rule. A bare "NM1" with no elements throws here,
                                ' which gives FailedUnknown.
                                Select Case strLineArray(1)
                                    Case "41"
                                        ' NM109 is index 9, so ten elements are needed. A shorter
                                        ' segment ends the whole pass (Exit For leaves the segment
                                        ' loop), but the result is still only SuccessWithWarnings.
                                        If strLineArray.Length <= 9 Then
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: NM1 IS MISSING SEGMENTS"
                                            Exit For
                                        End If
                                        strSubmitterID = strLineArray(9)
                                        If strLineArray(8) <> "46" Then
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: INVALID ID QUALIFIER FOR SUBMITTER: " & strLineArray(8) & vbCrLf & "ST LINE=" & intSTLineLast837.ToString & " 02=" & strProviderID & vbCrLf
                                        End If
                                        ' The submitter ID must equal ISA06, ignoring case and
                                        ' outer spaces, unless it starts with EDI.
                                        If Trim(strLineArray(9)).ToUpper <> Trim(strOfficeProviderId837).ToUpper AndAlso _
                                                         Trim(strLineArray(9)).ToUpper.StartsWith("EDI") = False Then
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: INVALID SUBMITTER ID FOR THIS FILE: " & strLineArray(9) & vbCrLf & "ISA 06=" & strOfficeProviderId837 & vbCrLf
                                        End If
                                    Case "85", "87", "82"
                                        ' A short NM1*82 is skipped and scanning goes on with the
                                        ' next segment, while a short 85 or 87 ends the pass.
                                        If strLineArray.Length <= 9 Then
                                            If strLineArray(1) = "82" Then
                                                Continue For
                                            End If
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: NM1 IS MISSING SEGMENTS"
                                            Exit For
                                        End If
                                        If strLineArray(8) <> "XX" Then
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: INVALID ID QUALIFIER FOR PROVIDER: " & strLineArray(8) & vbCrLf & "ST LINE=" & intSTLineLast837.ToString & " 02=" & strProviderID & vbCrLf
                                        End If
                                        Dim strNPIReturn As String = ""
                                        If CheckNPI(strLineArray(9), strNPIReturn) = False Then
                                            strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: INVALID NPI FOR PROVIDER: " & strLineArray(9) & ": " & strNPIReturn & vbCrLf & "ST LINE=" & intSTLineLast837.ToString & " 02=" & strProviderID & vbCrLf
                                        End If
                                    Case "PR"
                                        Try
                                            ' The payer rule applies only when the carrier code is
                                            ' 14 and the vendor ID is 2. If reading the carrier
                                            ' throws, for example when no carrier was given, the
                                            ' rule is turned off.
                                            If m_cliCarrier.Code <> 14 OrElse m_intVendorID <> 2 Then
                                                strCurrentLoop = ""
                                            End If
                                        Catch ex As Exception
                                            strCurrentLoop = ""
                                        End Try
                                        ' Only a PR reached while the marker is still 2000B,
                                        ' meaning after HL*22 with no HL, CLM or earlier PR
                                        ' between, is checked. The marker is cleared afterwards
                                        ' either way.
                                        If strCurrentLoop = "2000B" Then
                                            strCurrentLoop = "2010BB"
                                        Else
                                            strCurrentLoop = ""
                                        End If
                                        If strCurrentLoop = "2010BB" Then
                                            strCurrentLoop = ""
                                            If strLineArray.Length <= 9 Then
                                                strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: NM1 IS MISSING SEGMENTS"
                                            ElseIf strLineArray(8) = "PI" AndAlso Trim(strLineArray(9)) <> "00803" Then
                                                strError &= "LINE " & (intLineCounter + 1).ToString & " ERROR: INVALID ID FOR CARRIER: " & strLineArray(9) & " (MUST BE 00803) " & vbCrLf & "ST LINE=" & intSTLineLast837.ToString & " 02=" & strProviderID & vbCrLf
                                                Exit For
                                            End If
                                        End If
                                End Select
                        End Select
                    End If
                Next
            End If
            '-------------------------------------------------------------------
            If blnHadCriticalError Then
                ' A critical error wins over any warnings gathered so far; those warnings are
                ' dropped.
                excResponse = excScrubberException
                Return SCRUB_RESULTS.FailedValidationError
            End If
            If strError <> "" Then
                ' Non-critical problems still let the file through, but the caller gets the full
                ' message list.
                excResponse = New ScrubberException(strError, False)
                Return SCRUB_RESULTS.SuccessWithWarnings
            Else
                Return SCRUB_RESULTS.Success
            End If
        Catch ex As ScrubberException
            ' A ScrubberException from called code counts as a validation failure. Any other
            ' exception, such as a short ISA or a bad header offset, gives FailedUnknown.
            excResponse = ex
            Return SCRUB_RESULTS.FailedValidationError
        Catch ex As Exception
            excResponse = ex
            Return SCRUB_RESULTS.FailedUnknown
        End Try
    End Function
End Class
