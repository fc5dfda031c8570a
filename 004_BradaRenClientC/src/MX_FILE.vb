' Builds a description of one claim, remittance, acknowledgement or report file for a file list:
' its type code, carrier, date, X12 version, EFT number and validation colour. The first
' constructor calls GetFileInfo. That method reads the file's data when the file is local and
' sniffs its type and carrier with DetectAndSetCarrier and GetTypeFromFileData, which hands
' ISA-headed data to GetFileTypeFromISA. If no carrier is found that way it falls back to
' CarrierGrab and then to file-name patterns through TryNameMatch and the FillFromRegExp methods,
' and finally normalises DateTime and pulls the EFT number for 835 files. The shared soSort and
' UseShortForm fields govern CompareTo and ToString for every instance at once.
Imports System.IO
Imports LANTAVIA.Storage
Imports BradaRen.ClientC.Common.Core
Imports MedXPressClientC
Imports BradaRen.Controls
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' Demands unrestricted file I/O permission of every caller under code access security before the
''' class can be used.
''' </summary>
<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Public Class MX_FILE
    Implements IComparable

    ''' <summary>
    ''' Type codes stored in FileType, taken either from the file's content or from the type part of
    ''' the file name.
    ''' </summary>
    Public Const FILE_TYPE_837 As String = "837"
    Public Const FILE_TYPE_835 As String = "835"
    Public Const FILE_TYPE_270 As String = "270"
    Public Const FILE_TYPE_271 As String = "271"
    Public Const FILE_TYPE_276 As String = "276"
    Public Const FILE_TYPE_277 As String = "277"
    Public Const FILE_TYPE_997 As String = "997"
    Public Const FILE_TYPE_VAL As String = "VAL"
    Public Const FILE_TYPE_TRN As String = "TRN"
    Public Const FILE_TYPE_TA1 As String = "TA1"
    Public Const FILE_TYPE_GEN As String = "GEN"
    Public Const FILE_TYPE_UNKNOWN As String = "OTH"
    Public Const FILE_TYPE_RECEIPT As String = "RPT"
    Public Const FILE_TYPE_999 As String = "999"
    ''' <summary>
    ''' Holds the same value as FILE_TYPE_277, so any Select Case branch that lists either code
    ''' catches both.
    ''' </summary>
    Public Const FILE_TYPE_277ca As String = "277"
    Public Const FILE_TYPE_HL7_2XX As String = "MSH"
    Public Const FILE_TYPE_MX_DATA As String = "MDT"
    Public Const FILE_TYPE_702 As String = "702"

    ''' <summary>
    ''' Display names used by GetTypeNameFromType; codes without a branch there are shown as
    ''' "&lt;code&gt; File".
    ''' </summary>
    Public Const FILE_TYPE_NAME_837 As String = "Health Claim For Professionals"
    Public Const FILE_TYPE_NAME_835 As String = "Electronic Remittance Advice"
    Public Const FILE_TYPE_NAME_270 As String = "Eligibility & Benefits Request"
    Public Const FILE_TYPE_NAME_271 As String = "Eligibility & Benefits Response"
    Public Const FILE_TYPE_NAME_276 As String = "Claim Status Request"
    Public Const FILE_TYPE_NAME_277 As String = "277 Claim Status Response"
    Public Const FILE_TYPE_NAME_997 As String = "997 Functional Acknowledgement"
    Public Const FILE_TYPE_NAME_VAL As String = "Validation Report"
    Public Const FILE_TYPE_NAME_TRN As String = "Transaction Acknowledgement Report"
    Public Const FILE_TYPE_NAME_TA1 As String = "X12 Transaction Acknowledgement"
    Public Const FILE_TYPE_NAME_GEN As String = "Generated Confirmation Report"
    Public Const FILE_TYPE_NAME_UNKNOWN As String = "Unknown File Type"
    Public Const FILE_TYPE_NAME_RECEIPT As String = "Receipt Report"
    Public Const FILE_TYPE_NAME_999 As String = "999 5010 Functional Acknowledgement"
    Public Const FILE_TYPE_NAME_277ca As String = "277ca Claim Acknowledgement"
    Public Const FILE_TYPE_NAME_HL7 As String = "Lab Results"
    Public Const FILE_TYPE_NAME_MDT As String = "MedXpress Data Transfer"

    ''' <summary>
    ''' Backing field for ValidStatus; write it through the property so that BackColor follows.
    ''' </summary>
    Private m_fvrStatus As ALMEDOR.FileValidationResults = ALMEDOR.FileValidationResults.Success
    ''' <summary>
    ''' Matches the red that the ValidStatus setter uses for Failed.
    ''' </summary>
    Public ReadOnly COLOR_REJECTED As Color = Color.FromArgb(255, 92, 92) 'FF5C5C

    ''' <summary>
    ''' Sort key that SortCarrierName and SortType return for unknown values, so unknown entries
    ''' compare after ordinary names.
    ''' </summary>
    Public Const BOTTOM_VALUE As String = "zzzzzzzzzz"

    Public RejectReason As String = ""

    ''' <summary>
    ''' Matches names of the form NNN.TTT.&lt;14 digits&gt;[_R]. — group 1 is a three-digit carrier
    ''' code, group 2 a three-character type, group 3 a yyyyMMddHHmmss stamp and group 4 the
    ''' optional "_R" reject marker.
    ''' </summary>
    Private Shared reCarrierTypeDate As New Regex("^([0-9]{3})\.([0-9A-Za-z]{3})\.([0-9]{14})(_R)?\.", RegexOptions.Compiled)
    ''' <summary>
    ''' Weakest form: only a three-digit carrier code and a dot at the start of the name.
    ''' </summary>
    Private Shared reStartCarrier As New Regex("^([0-9]{3})\.", RegexOptions.Compiled)
    ''' <summary>
    ''' Carrier code sits near the end instead, as ".NNN.&lt;letters, digits, spaces or
    ''' underscores&gt;" closing the name.
    ''' </summary>
    Private Shared reEndCarrier As New Regex("\.([0-9]{3})\.([A-Z0-9a-z _]+)$", RegexOptions.Compiled)
    ''' <summary>
    ''' ToString passes this to SetDateTime when DateTime is empty; SetDateTime does nothing with
    ''' Nothing.
    ''' </summary>
    Private regexpDateTime As Group
    ''' <summary>
    ''' Row colour; the ValidStatus setter and SetRejectedByRegExp change it.
    ''' </summary>
    Public BackColor As Color = Color.Transparent
    Public Property View() As ViewType = ViewType.vtDashes
    Public Property Name() As String = ""
    Public Property FullPath() As String = ""
    Public Property ExpectedPath() As String = ""
    Public Property Status() As String = ""
    Public Property Successful() As Boolean = False
    Public Property SegmentDelimiter() As String = Nothing
    Public Property LineDelimiter() As String = Nothing
    Public Property FileType() As String = ""
    Public Property Submitter() As String = ""
    ''' <summary>
    ''' Kept as text, normally "MM/dd/yyyy HH:mm:ss" or "Unknown Date"; SortDateTime parses it back
    ''' for sorting.
    ''' </summary>
    Public Property DateTime() As String = ""
    ''' <summary>
    ''' Gates every read of file content; when False, only the file name can supply a carrier and
    ''' type.
    ''' </summary>
    Public Property IsLocal() As Boolean = False
    ''' <summary>
    ''' Passed ByRef to GetTypeFromFileData, which resets it to None before it can set Version5010,
    ''' so a sniffed file never keeps the 4010 default.
    ''' </summary>
    Public Property FileVersion() As FileVersions = FileVersions.Version4010
    ''' <summary>
    ''' Nothing means the carrier is unknown; CarrierName and CarrierCode then report "Unknown
    ''' Carrier" and 0.
    ''' </summary>
    Private Property m_cliCarrier As CarrierItem
    ''' <summary>
    ''' Filled only for local 835 files, by GetFileEFTNumber at the end of GetFileInfo.
    ''' </summary>
    Public EftNumber As String = ""
    ''' <summary>
    ''' Passed to FileUtil.GetFileData by GetFileInfo; when True, ToString prefixes the text with
    ''' "*".
    ''' </summary>
    Public ErrorLoading As Boolean = False

    ''' <summary>
    ''' Shared by all instances and raised by New() and by each GetFileInfo call, so it counts
    ''' initialisations.
    ''' </summary>
    Public Shared nFileIdCount As Integer = 0

    ''' <summary>
    ''' Values are the character codes of the letters, so each character of soSort can be matched
    ''' directly, for example "CTD" sorts by carrier, then type, then date.
    ''' </summary>
    Public Enum SortOrder
        Carrier = Asc("C")
        Type = Asc("T")
        [Date] = Asc("D")
    End Enum

    Public Enum ViewType
        vtDashes
        vtSpaces
    End Enum

    Private Enum FileMatchType
        CarrierTypeDate
        StartCarrier
        EndCarrier
        NoMatch
    End Enum

    ''' <summary>
    ''' Setting the status also recolours the row: yellow for Warnings, red for Failed, transparent
    ''' for Success; any other value leaves BackColor unchanged.
    ''' </summary>
    Friend Property ValidStatus() As ALMEDOR.FileValidationResults
        Get
            Return m_fvrStatus
        End Get
        Set(value As ALMEDOR.FileValidationResults)
            m_fvrStatus = value

            Select Case m_fvrStatus
                Case ALMEDOR.FileValidationResults.Warnings
                    BackColor = Color.FromArgb(255, 255, 0)

                Case ALMEDOR.FileValidationResults.Failed
                    BackColor = Color.FromArgb(255, 92, 92)

                Case ALMEDOR.FileValidationResults.Success
                    BackColor = Color.Transparent
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Write-only; callers read the carrier back through CarrierName and CarrierCode.
    ''' </summary>
    Public WriteOnly Property Carrier() As CarrierItem
        Set(value As CarrierItem)
            m_cliCarrier = value
        End Set
    End Property

    Public ReadOnly Property CarrierName() As String
        Get
            If m_cliCarrier Is Nothing Then
                Return "Unknown Carrier"
            Else
                Return m_cliCarrier.Name
            End If
        End Get
    End Property

    Public ReadOnly Property CarrierCode() As Integer
        Get
            If m_cliCarrier Is Nothing Then
                Return 0
            Else
                Return m_cliCarrier.Code
            End If
        End Get
    End Property

    'Examples:    VNSNY - 835 - ERA
    '5.16.10     VNSNY - 837 - 2010-45-15-03-46
    Public Overrides Function ToString() As String
        Dim strNewView As String = ""
        Dim strPre As String = ""
        Dim strSpace As String

        ' The "*" prefix flags a file whose data failed to load.
        If ErrorLoading Then
            strPre = "*"
        End If

        Select Case View
            Case ViewType.vtDashes
                strSpace = " - "

            Case Else
                strSpace = " "
        End Select

        'Use DateTime first, then Extract from file name.
        If DateTime.Length = 0 Then SetDateTime(regexpDateTime)

        ' The " 5010" suffix appears only in the long form; the short form shows the raw type code
        ' instead of a name.
        If FileVersion = FileVersions.Version5010 Then
            strNewView = " 5010"
        End If

        If UseShortForm Then
            Select Case FileType
                Case FILE_TYPE_835
                    If Not String.IsNullOrWhiteSpace(EftNumber) Then
                        strPre &= CarrierName & strSpace & FileType & strSpace & "EFT #" & EftNumber
                    Else
                        strPre &= CarrierName & strSpace & FileType
                    End If
                Case Else
                    strPre &= CarrierName & strSpace & FileType
            End Select

            ' An empty FullPath, which happens for bare file names, leaves the trailing file-name
            ' part blank.
            strPre &= strSpace & DateTime & strSpace & Path.GetFileName(FullPath)

        Else
            ' The long form gives, for example, "<carrier> - Electronic Remittance Advice 5010 -
            ' EFT #12345 - <date>".
            Select Case FileType
                Case FILE_TYPE_835
                    If Not String.IsNullOrWhiteSpace(EftNumber) Then
                        strPre &= CarrierName & strSpace & FILE_TYPE_NAME_835 & strNewView & strSpace & "EFT #" & EftNumber
                    Else
                        strPre &= CarrierName & strSpace & FILE_TYPE_NAME_835 & strNewView
                    End If
                Case Else
                    strPre &= CarrierName & strSpace & GetTypeNameFromType(FileType) & strNewView
            End Select

            strPre &= strSpace & DateTime
        End If

        Return strPre
    End Function

    Public Shared Function GetTypeNameFromType(ftFileType As String) As String

        Select Case ftFileType
            Case FILE_TYPE_GEN
                Return FILE_TYPE_NAME_GEN

            Case FILE_TYPE_RECEIPT
                Return FILE_TYPE_NAME_RECEIPT

            Case FILE_TYPE_TRN
                Return FILE_TYPE_NAME_TRN

            Case FILE_TYPE_VAL
                Return FILE_TYPE_NAME_VAL

            Case FILE_TYPE_835
                Return FILE_TYPE_NAME_835

            Case FILE_TYPE_837
                Return FILE_TYPE_NAME_837

            Case FILE_TYPE_997
                Return FILE_TYPE_NAME_997

            Case FILE_TYPE_999
                Return FILE_TYPE_NAME_999

            Case FILE_TYPE_277ca
                Return FILE_TYPE_NAME_277ca

            Case FILE_TYPE_TA1
                Return FILE_TYPE_NAME_TA1

            Case FILE_TYPE_HL7_2XX
                Return FILE_TYPE_NAME_HL7

            Case FILE_TYPE_MX_DATA
                Return FILE_TYPE_NAME_MDT

            Case Else
                ' Codes without a branch fall through to a generic name, so "270" becomes "270
                ' File".
                Return ftFileType & " File"
        End Select
    End Function

    Public Shared Function IsValidOutboundFileType(ftFileType As String) As Boolean

        Select Case ftFileType
            ' These are the types this client sends; everything else is treated as inbound.
            Case FILE_TYPE_837, FILE_TYPE_270, FILE_TYPE_MX_DATA, FILE_TYPE_276, FILE_TYPE_HL7_2XX
                Return True

            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Returns a type code from the content and reports the X12 version through intFileVersion;
    ''' data that is empty or shorter than 45 characters after trimming returns "OTH" with version
    ''' None.
    ''' </summary>
    Public Shared Function GetTypeFromFileData(strData As String, ByRef intFileVersion As FileVersions) As String
        Dim blnCI As Boolean
        Dim blnCT As Boolean
        Dim intPtr As Integer
        Dim strFileType As String = FILE_TYPE_UNKNOWN
        Dim strSegments() As String = {}
        Dim strSegDelim As String = "*"
        Dim strLineDelim As String = "~"
        Dim strLines() As String = {}
        intFileVersion = FileVersions.None


        'If the file data is 45 characters or longer, lets assume its an acknowledgement.
        '    If the file data is blank, lets pretend we never saw it.

        If String.IsNullOrWhiteSpace(strData) OrElse (Trim(strData).Length < 45) Then
            Return (strFileType)
        End If


        ' The earlier length check guarantees at least 45 characters, so Substring(0, 5) cannot
        ' run past the end.
        If strData.Substring(0, 5) = "ICSS*" Then
            Dim reject As Boolean = False
            ' The unwrapped text comes back upper-cased with its wrapper lines removed; a wrapper
            ' with only one line is rejected as unknown.
            strData = RemoveWrapper(strData, reject)
            If reject = True Then
                Return strFileType
            End If
        End If

        'If the file data is 45 characters or longer, lets assume its an acknowledgement.
        '    If the file data is blank, lets pretend we never saw it.

        If (String.IsNullOrWhiteSpace(strData) OrElse (Trim(strData).Length < 45)) Then
            ' Checked again because removing wrapper lines can leave too little data.
            Return (strFileType)
        End If


        'We only search them for the key items, which should all
        'Be in the first 45 characters of the file.

        'Possibilities:  ISA, TA1, TRN, GEN, CON, VAL, <Nothing>
        strData = strData.Replace(vbCr, "")
        ' CR and LF are stripped first so the fixed ISA offsets below count only data characters.
        strData = strData.Replace(vbLf, "")
        ' ISA is a fixed-length segment: character 3 is the element separator and character 105
        ' the segment terminator, so at least 110 characters are needed before reading them.
        If strData.Substring(0, 3) = "ISA" And strData.Length >= 110 Then
            strSegDelim = strData.Substring(3, 1)
            ' A letter or digit in the separator position means this is not a real ISA header, so
            ' the file is sniffed as text instead.
            If Char.IsLetterOrDigit(strSegDelim) = False Then
                blnCI = True
                strLineDelim = strData.Substring(105, 1)
                ' Splitting on the terminator yields the segments; the first one or two are
                ' checked for ISA.
                strLines = Split(Trim(strData.ToUpper), strLineDelim)

                With strLines
                    ' With more than two segments, exactly one of the first two must start with
                    ' ISA; with two or fewer, blnCI stays True and segment 0 is used.
                    If .Length > 2 Then
                        blnCI = Mid(strLines(0).ToUpper, 1, 3) = "ISA"
                        blnCT = Mid(strLines(1).ToUpper, 1, 3) = "ISA"
                    End If
                End With

                strData = Replace(strData, vbCr, "")
                strData = Replace(strData, vbLf, "")
            End If
        End If

        ' Xor sends data to the ISA path only when exactly one of the first two segments is an ISA
        ' header; intPtr selects that segment for the version check.
        If blnCI Xor blnCT Then
            If blnCT Then
                intPtr = 1
            End If

            strFileType = GetFileTypeFromISA(strData, strLines, intPtr, strSegDelim, intFileVersion)
        Else
            ' HL7 messages start with an MSH segment, either at the very start or in one of the
            ' first two segments.
            If Trim(strData).ToUpper.StartsWith(FILE_TYPE_HL7_2XX) Then
                strFileType = FILE_TYPE_HL7_2XX
                Return strFileType
            End If

            ' strLines is filled only on the ISA path, so this check matters only when that path
            ' was entered but the Xor test failed.
            If strLines.Length > 1 Then
                If strLines(0).ToUpper.StartsWith(FILE_TYPE_HL7_2XX) OrElse
                    strLines(1).ToUpper.StartsWith(FILE_TYPE_HL7_2XX) Then
                    strFileType = FILE_TYPE_HL7_2XX
                    Return strFileType
                End If
            End If

            'Yea, this could be shorter, but this way I can replace any punctuation I want.
            If InStr(1, Mid(Trim(strData).ToUpper, 1, 45), "TRANSACTION ACKNOWLEDGEMENT") > 0 Then
                strFileType = FILE_TYPE_TRN
            ElseIf InStr(1, Trim(strData).ToUpper, "CLAIMS CONFIRMATION REPORT") > 0 Then
                strFileType = FILE_TYPE_GEN
            ElseIf InStr(1, Trim(strData).ToUpper, "RECEIPT REPORT") > 0 Then
                strFileType = FILE_TYPE_RECEIPT
            ElseIf strData.ToUpper.Contains("TOTAL NUMBER OF 837 CLAIM(S) RECEIVED THIS TRANSMIT") Then
                strFileType = FILE_TYPE_RECEIPT
            ElseIf IsValFile(strData) Then
                strFileType = FILE_TYPE_VAL
            ElseIf strData.StartsWith("ICSSW,APR") Then
                strFileType = FILE_TYPE_702
            End If
        End If

        Return strFileType
    End Function

    Private Shared Function IsValFile(strData As String) As Boolean
        ' Either marker pair identifies a validation report: a report id together with a title
        ' anywhere, or the "CARRIER" header layout below.
        If strData.Contains("H99RAR04") AndAlso strData.ToUpper().Contains("BATCH DETAIL CONTROL LISTING") Then
            Return True
        End If


        If Mid(strData, 1, 7).ToUpper = "CARRIER" Then
            ' Mid is 1-based, so this reads characters 10 to 14 of the header line.
            Select Case Mid(strData, 10, 5)
                Case "16003", "17003", "18003", "19003"
                    If InStr(1, strData.ToUpper, "REPORT   7I6001") > 0 OrElse
                            InStr(1, strData.ToUpper, "REPORT:  7I6001") > 0 Then

                        Return True
                    End If
            End Select
        End If

        Return False
    End Function


    ''' <summary>
    ''' strSegments are the upper-cased X12 segments; intLineIndex points at the ISA segment.
    ''' </summary>
    Private Shared Function GetFileTypeFromISA(strData As String, strSegments() As String, intLineIndex As Integer, strSegmentDelimiter As String, ByRef intFileVersion As FileVersions) As String
        Dim strFileType As String = FILE_TYPE_UNKNOWN
        Dim iIndex As Integer

        ' Characters 85 to 89 of the ISA segment hold the interchange control version; "00501"
        ' marks 5010, and anything else leaves intFileVersion as the caller set it.
        If Mid(strSegments(intLineIndex), 85, 5) = "00501" Then
            intFileVersion = FileVersions.Version5010
        End If

        ' Scans at most the first six segments and never the last split piece, which is usually
        ' the empty text after the final terminator.
        For iIndex = 0 To Math.Min(strSegments.Length - 2, 5)
            If Mid(strSegments(iIndex), 1, 3) = ("ST" & strSegmentDelimiter) Then
                ' For "ST*835*0001" this takes the three characters from position 4, giving "835".
                strFileType = Mid(strSegments(iIndex), 4, 3)
                Exit For
            ElseIf Mid(strSegments(iIndex), 1, 4) = (FILE_TYPE_TA1 & strSegmentDelimiter) Then
                strFileType = FILE_TYPE_TA1
                ' A TA1 segment settles the type only when the data has no ST segment at all;
                ' otherwise the scan goes on so a later ST can replace it.
                If strData.Contains("ST" & strSegmentDelimiter) = False Then
                    Exit For
                End If
            End If
        Next

        Return strFileType
    End Function


    ''' <summary>
    ''' Drops the first and last lines of a CRLF-separated wrapper; for example, four lines keep
    ''' lines two and three, and two lines keep only the second.
    ''' </summary>
    Private Shared Function RemoveWrapper(strData As String, ByRef blnFailedToChange As Boolean) As String
        Dim iLength As Integer
        Dim strLines() As String
        Dim strNewLines() As String = {}

        blnFailedToChange = False

        ' The data is upper-cased here, so everything after unwrapping is compared in upper case.
        strLines = Split(Trim(strData.ToUpper), vbCrLf)
        iLength = strLines.Length
        If iLength > 2 Then
            Array.Resize(strNewLines, iLength - 2)
        ElseIf iLength = 2 Then
            Array.Resize(strNewLines, iLength - 1)
        Else
            ' A single line has nothing inside a wrapper, so the caller is told to reject the
            ' file.
            blnFailedToChange = True
            Return strData
        End If

        Array.Copy(strLines, 1, strNewLines, 0, strNewLines.Length)

        strData = Join(strNewLines, vbCrLf)

        Return strData
    End Function


    ''' <summary>
    ''' Last-resort content lookup for report files: asks GetCarrierQualifier for a qualifier value
    ''' and id type, then resolves them to a carrier.
    ''' </summary>
    Private Function CarrierGrab(strFileData As String) As Boolean
        Dim strFieldValue As String = ""
        Dim blnReturn As Boolean = False
        Dim citIdType As CarrierIdType = CarrierIdType.Nothing

        If IsLocal Then
            ' Length is used as a Boolean, so empty data skips the lookup and returns False.
            If strFileData.Length Then
                blnReturn = GetCarrierQualifier(strFileData, strFieldValue, citIdType)

                If blnReturn Then
                    m_cliCarrier = ResolveCarrierQualifier(strFieldValue, citIdType)
                    ' A qualifier that does not resolve still clears m_cliCarrier and counts as a
                    ' failure.
                    If m_cliCarrier Is Nothing Then blnReturn = False
                End If
            End If
        Else
            Return False
        End If

        Return blnReturn
    End Function

    'Could be a useful item for vendor invoices in the future.
    Private Sub GetFileEFTNumber(strData As String, strSegmentDelim As String)
        Dim iEFTID As Integer

        ' The offset of 6 skips "TRN", the separator, a one-character trace type and a second
        ' separator, so "TRN*1*12345*..." yields "12345".
        iEFTID = strData.IndexOf(FILE_TYPE_TRN & strSegmentDelim) + 6
        Dim iEndEFTID As Integer = strData.IndexOf(strSegmentDelim, iEFTID)

        ' With no separator after the start, the EFT number is left empty.
        If iEndEFTID = -1 Then
            EftNumber = ""
        Else
            EftNumber = strData.Substring(iEFTID, iEndEFTID - iEFTID) 'LANTAVIA_ERA_835.EFT = <EFTNumber>
        End If
    End Sub

    ''' <summary>
    ''' Tries the three name patterns from strictest to loosest and stops at the first that matches;
    ''' gcPieces is set only when a known carrier code was found.
    ''' </summary>
    Private Function TryNameMatch(ByRef gcPieces As GroupCollection, sFileName As String) As FileMatchType
        Dim reMatch As Match
        Dim strNumber As String
        Dim cliCarrier As CarrierItem = Nothing

        TryNameMatch = FileMatchType.NoMatch

        reMatch = reCarrierTypeDate.Match(sFileName)
        ' All three patterns capture exactly three digits in group 1, so the integer conversion
        ' cannot fail on a successful match.
        strNumber = reMatch.Groups(1).ToString
        If reMatch.Success Then
            TryNameMatch = FileMatchType.CarrierTypeDate
            cliCarrier = GetCarrierFromCode(CInt(strNumber))
        Else
            reMatch = reStartCarrier.Match(sFileName)
            If reMatch.Success Then
                TryNameMatch = FileMatchType.StartCarrier
                strNumber = reMatch.Groups(1).ToString

                If IsNumeric(strNumber) Then
                    cliCarrier = GetCarrierFromCode(CInt(strNumber))
                End If
            Else
                reMatch = reEndCarrier.Match(sFileName)
                If reMatch.Success Then
                    TryNameMatch = FileMatchType.EndCarrier
                    strNumber = reMatch.Groups(1).ToString

                    If IsNumeric(strNumber) Then
                        cliCarrier = GetCarrierFromCode(CInt(strNumber))
                    End If
                End If
            End If
        End If

        ' Stored even when the lookup found nothing, which clears any carrier set earlier.
        m_cliCarrier = cliCarrier

        ' A pattern that matches but names an unknown carrier code counts as no match.
        If cliCarrier Is Nothing Then
            TryNameMatch = FileMatchType.NoMatch
        End If

        If TryNameMatch <> FileMatchType.NoMatch Then
            gcPieces = reMatch.Groups
        End If
    End Function

    ''' <summary>
    ''' Sniffs FileType and FileVersion from the data, then chooses a carrier lookup by direction;
    ''' returns True only when a carrier was found.
    ''' </summary>
    Private Function DetectAndSetCarrier(strData As String) As Boolean
        Dim cliCarrier As CarrierItem = Nothing
        Dim strFileData As String = strData

        FileType = GetTypeFromFileData(strFileData, FileVersion)
        Select Case FileType
            ' FILE_TYPE_277 is the same value as FILE_TYPE_277ca. These inbound types
            ' take the carrier from the ISA header; the outbound types read it from the submitter
            ' data.
            Case FILE_TYPE_835, FILE_TYPE_997, FILE_TYPE_TA1, FILE_TYPE_277, FILE_TYPE_271, FILE_TYPE_999
                cliCarrier = GetCarrierFromInBoundISA(strData, Submitter, DateTime)

            Case FILE_TYPE_837, FILE_TYPE_270, FILE_TYPE_276
                cliCarrier = GetCarrierSubmitterInfoFromOutboundFile(strData, FileType, Submitter, Nothing, DateTime, Nothing)

            Case Else
                cliCarrier = Nothing
                Submitter = ""

                ' Types without a header lookup take the file's last write time as their date.
                DateTime = File.GetLastWriteTime(FullPath).ToString("MM/dd/yyyy HH:mm:ss")
        End Select

        m_cliCarrier = cliCarrier

        If m_cliCarrier Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reorders a 14-digit yyyyMMddHHmmss group into "MM/dd/yyyy HH:mm:ss"; a Nothing group leaves
    ''' DateTime unchanged.
    ''' </summary>
    Private Sub SetDateTime(reGrp As Group)
        Dim strOut As New StringBuilder(32)
        Dim strDateTime As String

        If reGrp Is Nothing Then
        Else
            strDateTime = reGrp.ToString
            strOut.Append(strDateTime.Substring(4, 2))
            strOut.Append("/")
            strOut.Append(strDateTime.Substring(6, 2))
            strOut.Append("/")
            strOut.Append(strDateTime.Substring(0, 4))
            strOut.Append(" ")
            strOut.Append(strDateTime.Substring(8, 2))
            strOut.Append(":")
            strOut.Append(strDateTime.Substring(10, 2))
            strOut.Append(":")
            strOut.Append(strDateTime.Substring(12, 2))
            DateTime = strOut.ToString
        End If
    End Sub

    Private Sub SetRejectedByRegExp(sRejString As String)
        ' Group 4 is empty when the name has no "_R" marker, which counts as Success.
        If sRejString.CompareTo("_R") = 0 Then
            ValidStatus = ALMEDOR.FileValidationResults.Failed
            BackColor = COLOR_REJECTED
        Else
            ValidStatus = ALMEDOR.FileValidationResults.Success
        End If
    End Sub

    ''' <summary>
    ''' Used for names that match the full pattern; the type comes from the name unless it reads
    ''' "OTH" and the content can be sniffed.
    ''' </summary>
    Private Sub FillFullFromRegExp(regExGrp As GroupCollection, strData As String)
        Dim intCarrierCode As Integer = 0
        ' If the parse fails, the code stays 0 and goes to GetCarrierFromCode as 0.
        Int32.TryParse(regExGrp(1).ToString, intCarrierCode)

        m_cliCarrier = GetCarrierFromCode(intCarrierCode)
        FileType = regExGrp(2).ToString
        If FileType = FILE_TYPE_UNKNOWN AndAlso IsLocal Then
            FileType = GetTypeFromFileData(strData, FileVersion)
        End If

        SetDateTime(regExGrp(3))
        SetRejectedByRegExp(regExGrp(4).ToString)
    End Sub

    ''' <summary>
    ''' Used for the looser patterns, which carry no type; with no data read, GetTypeFromFileData
    ''' returns "OTH".
    ''' </summary>
    Private Sub FillPartialFromRegExp(regExGrp As GroupCollection, strData As String)
        Dim iCode As Integer
        Int32.TryParse(regExGrp(1).ToString, iCode)

        m_cliCarrier = GetCarrierFromCode(iCode)
        FileType = GetTypeFromFileData(strData, FileVersion)
    End Sub

    Private Function SortCarrierName() As String
        If CarrierName.CompareTo("Unknown Carrier") = 0 Then
            Return BOTTOM_VALUE
        Else
            Return CarrierName
        End If
    End Function

    Private Function SortType() As String
        If FileType = FILE_TYPE_UNKNOWN Then
            Return BOTTOM_VALUE
        Else
            Return GetTypeNameFromType(FileType)
        End If
    End Function

    ''' <summary>
    ''' Unparsable text such as "Unknown Date" maps to 1/1/1900, the oldest value, so with
    ''' CompareTo's newest-first order those files sort last.
    ''' </summary>
    Private Function SortDateTime() As Date
        Dim dDate As Date

        If Date.TryParse(DateTime, dDate) Then
            Return dDate
        Else
            Return #1/1/1900#
        End If
    End Function

    ''' <summary>
    ''' Shared by all instances: each character picks a key (C, T or D, in any case) for CompareTo,
    ''' in priority order.
    ''' </summary>
    Public Shared soSort As String = "CTD"
    ''' <summary>
    ''' Shared switch between the short and long forms of ToString.
    ''' </summary>
    Public Shared UseShortForm As Boolean = False

    Public Sub GetFileInfo(strFileName As String, blnIsReports As Boolean, bIsDefinitelyLocal As Boolean)
        Dim reMatch As GroupCollection = Nothing
        Dim strDataIn As String = ""
        Dim fmtFoundMatch As FileMatchType = FileMatchType.NoMatch
        Dim blnCarrierFound As Boolean = False

        Dim dDateTime As Date
        Dim fiInfo As FileInfo
        Dim stgTheFile As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Actual)
        Dim bUseStorageRoutines As Boolean

        nFileIdCount += 1

        Name = Path.GetFileName(strFileName)
        FullPath = strFileName
        ' A bare file name leaves FullPath empty and ExpectedPath unset, so later File.Exists
        ' checks on FullPath fail and the date fallbacks are skipped.
        If FullPath = Name Then
            FullPath = "" 'Clear the fullpath as it is purely down to just the filename.
        Else
            ExpectedPath = Path.GetDirectoryName(FullPath)
        End If

        ' Paths under the current account go through LANTAVIA storage for both the existence check
        ' and the read; OrElse skips the check when bIsDefinitelyLocal is True.
        If strFileName.StartsWith(CurrentAccount.Path, StringComparison.CurrentCultureIgnoreCase) Then
            bUseStorageRoutines = True
            IsLocal = bIsDefinitelyLocal OrElse stgTheFile.FileExists(strFileName)
        Else
            IsLocal = bIsDefinitelyLocal OrElse File.Exists(strFileName)
        End If

        If IsLocal Then
            ' strDataIn and ErrorLoading are passed for GetFileData to fill; 4096 is given as its
            ' size argument.
            FileUtil.GetFileData(FullPath, 4096, bUseStorageRoutines, strDataIn, ErrorLoading)

            ' Content comes first, then the report qualifier, then the file name; the later steps
            ' run only while no carrier has been found.
            blnCarrierFound = DetectAndSetCarrier(strDataIn)
            If blnCarrierFound = False And blnIsReports Then
                blnCarrierFound = CarrierGrab(strDataIn)
            End If

        End If  'If IsLocal Then

        If blnCarrierFound = False Then
            fmtFoundMatch = TryNameMatch(reMatch, Name)
            Select Case fmtFoundMatch
                Case FileMatchType.CarrierTypeDate
                    FillFullFromRegExp(reMatch, strDataIn)
                    blnCarrierFound = True

                Case FileMatchType.StartCarrier, FileMatchType.EndCarrier
                    FillPartialFromRegExp(reMatch, strDataIn)
                    blnCarrierFound = True

                ' With no name match, content detection runs again for local files, which also
                ' resets FileType after the name-based attempt.
                Case FileMatchType.NoMatch
                    If IsLocal Then
                        blnCarrierFound = DetectAndSetCarrier(strDataIn)
                        If blnCarrierFound = False And blnIsReports Then
                            blnCarrierFound = CarrierGrab(strDataIn)
                        End If
                    End If
            End Select
        End If

        ' Guarantees that a failed search leaves no carrier from an earlier step.
        If blnCarrierFound = False Then
            m_cliCarrier = Nothing
        End If

        ' The date is kept only if it parses and falls between three years ago and now; otherwise
        ' the file's last write time replaces it, when the file exists.
        If DateTime.Length = 0 Then
            DateTime = "Unknown Date"
        ElseIf File.Exists(FullPath) Then
            If Date.TryParse(DateTime, dDateTime) Then
                If (dDateTime > Date.Now) Or (dDateTime < Date.Now.AddYears(-3)) Then
                    fiInfo = New FileInfo(FullPath)
                    DateTime = Format(fiInfo.LastWriteTime, "MM/dd/yyyy HH:mm:ss")
                End If
            Else
                fiInfo = New FileInfo(FullPath)
                DateTime = Format(fiInfo.LastWriteTime, "MM/dd/yyyy HH:mm:ss")
            End If
        End If

        If FileType = FILE_TYPE_835 AndAlso IsLocal Then
            ' If the earlier read returned nothing, the whole file is read directly so the ISA
            ' header and TRN segment can still be found.
            If strDataIn.Length = 0 Then
                'Open the file and grab the bytes.
                Using srRd As New StreamReader(FullPath)
                    strDataIn = srRd.ReadToEnd()
                    srRd.Close()
                End Using
            End If

            If strDataIn.Length > 0 Then
                ' The separator is the character right after the first "ISA"; GetFileEFTNumber
                ' then uses it to find the TRN segment.
                SegmentDelimiter = strDataIn.Substring(strDataIn.IndexOf("ISA") + 3, 1)
            Else
                SegmentDelimiter = "*"
            End If

            GetFileEFTNumber(strDataIn, SegmentDelimiter)
        End If
    End Sub

    ''' <summary>
    ''' Maps the type to a preview format; TXT is the default, and the 277 and 277ca codes share one
    ''' branch because their values are equal.
    ''' </summary>
    Public Function PreviewFileType() As PreviewOptions.PRINT_FILE_TYPE

        Select Case FileType
            Case FILE_TYPE_GEN
                Return PreviewOptions.PRINT_FILE_TYPE.TXT

            Case FILE_TYPE_RECEIPT
                Return PreviewOptions.PRINT_FILE_TYPE.TXT

            Case FILE_TYPE_TRN
                Return PreviewOptions.PRINT_FILE_TYPE.TXT

            Case FILE_TYPE_VAL
                Return PreviewOptions.PRINT_FILE_TYPE.TXT

            Case FILE_TYPE_835
                Return PreviewOptions.PRINT_FILE_TYPE.ERA

            Case FILE_TYPE_997
                Return PreviewOptions.PRINT_FILE_TYPE.ACK997

            Case FILE_TYPE_999 '999
                Return PreviewOptions.PRINT_FILE_TYPE.ACK999

            Case FILE_TYPE_277ca '277CA
                Return PreviewOptions.PRINT_FILE_TYPE.ca277

            Case FILE_TYPE_TA1
                Return PreviewOptions.PRINT_FILE_TYPE.TXT

            Case FILE_TYPE_702
                Return PreviewOptions.PRINT_FILE_TYPE.MXC702

            Case Else
                Return PreviewOptions.PRINT_FILE_TYPE.TXT
        End Select
    End Function

    Public Sub New(strFileName As String, blnIsReport As Boolean, bIsDefinitelyLocal As Boolean)

        ' All setup is done by GetFileInfo; fields it does not touch keep their initialisers, so
        ' SegmentDelimiter stays Nothing for types other than 835.
        GetFileInfo(strFileName, blnIsReport, bIsDefinitelyLocal)
    End Sub

    ''' <summary>
    ''' Creates an empty entry with explicit defaults: type "OTH", "*" and "~" delimiters and
    ''' Success status.
    ''' </summary>
    Public Sub New()

        nFileIdCount += 1

        ExpectedPath = ""
        FullPath = ""
        Name = ""
        Status = ""
        Successful = False
        FileVersion = FileVersions.Version4010
        FileType = FILE_TYPE_UNKNOWN
        SegmentDelimiter = "*"
        LineDelimiter = "~"
        m_cliCarrier = Nothing
        Submitter = ""
        DateTime = ""
        IsLocal = False
        ValidStatus = ALMEDOR.FileValidationResults.Success
        BackColor = Color.Transparent
    End Sub

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Dim iIndex As Integer
        Dim iTemp As Integer
        Dim fioRemote As MX_FILE

        ' Any object that is not exactly an MX_FILE compares as equal.
        If Not (obj.GetType Is GetType(MX_FILE)) Then Return 0

        fioRemote = CType(obj, MX_FILE)

        iTemp = 0
        ' The first key in soSort that gives a non-zero result decides; letters other than C, T
        ' and D are skipped.
        For iIndex = 0 To soSort.Length - 1
            Select Case Char.ToUpper(soSort(iIndex))
                Case ChrW(SortOrder.Carrier)
                    iTemp = SortCarrierName().CompareTo(fioRemote.SortCarrierName)

                Case ChrW(SortOrder.[Date])
                    ' Negated so newer dates sort first; for example, with soSort "TD", two 835
                    ' files are ordered newest to oldest.
                    iTemp = -(SortDateTime.CompareTo(fioRemote.SortDateTime))

                Case ChrW(SortOrder.Type)
                    iTemp = SortType().CompareTo(fioRemote.SortType)
            End Select

            ' The integer is treated as a Boolean here, so any non-zero result stops the loop.
            If iTemp Then Exit For
        Next

        Return iTemp
    End Function

End Class
