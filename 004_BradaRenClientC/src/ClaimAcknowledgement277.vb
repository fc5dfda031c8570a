''' <summary>
''' Reads a 277 acknowledgement from a stream or string, checks the interchange envelope, learns its
''' delimiters from fixed offsets and splits the text into segments. Parse277 stores the ISA and GS
''' lines in one envelope object. At each ST it hands the segment array and a line index to
''' TransactionSet277, then resumes from the index that comes back. The shared constructor runs once
''' before first use and fills three code tables from CSV files beside the assembly.
''' </summary>
<Security.Permissions.FileIOPermission(Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
Public Class ClaimAcknowledgement277
    Protected m_Envelope As ControlSegmentsX12
    Protected TransactionSets As List(Of TransactionSet277)

    ''' <summary>
    ''' Folder of the executing assembly. This initializer runs before the shared constructor body,
    ''' which appends the trailing backslash needed when file names are concatenated.
    ''' </summary>
    Private Shared m_strAppPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

    Shared Sub New()
        If Not m_strAppPath.EndsWith("\") Then m_strAppPath &= "\"

        LoadCodes()

    End Sub

    Public Shared m_CodeSet507_StatusCategoryCode As Dictionary(Of String, String)
    Public Shared m_CodeSet508_StatusCode As Dictionary(Of String, String)
    Public Shared m_CodeSetXXX_EntityCode As Dictionary(Of String, String)

    ''' <summary>
    ''' Each file is read in its own Try, so a missing or unreadable file leaves only its table
    ''' empty. A duplicate key makes Add throw and ends that file at that line, keeping the entries
    ''' already read.
    ''' </summary>
    Private Shared Sub LoadCodes()
        m_CodeSet507_StatusCategoryCode = New Dictionary(Of String, String)
        m_CodeSet508_StatusCode = New Dictionary(Of String, String)
        m_CodeSetXXX_EntityCode = New Dictionary(Of String, String)

        Dim arrCols As String()

        Try
            Using fil As New IO.StreamReader(m_strAppPath & "507.csv")
                Do While Not fil.EndOfStream
                    ' Splitting on the quote-comma-quote sequence keeps commas inside values:
                    ' "X","Some text, more" splits into two parts, and stripping the leftover
                    ' quotes and trimming gives the key and the description. Lines with fewer than
                    ' two parts are skipped, and extra parts are ignored.
                    arrCols = Split(fil.ReadLine(), """,""")
                    If arrCols.Length >= 2 Then
                        m_CodeSet507_StatusCategoryCode.Add(arrCols(0).Replace("""", "").Trim, arrCols(1).Replace("""", "").Trim)
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try

        Try
            Using fil As New IO.StreamReader(m_strAppPath & "508.csv")
                Do While Not fil.EndOfStream
                    arrCols = Split(fil.ReadLine(), """,""")
                    If arrCols.Length >= 2 Then
                        m_CodeSet508_StatusCode.Add(arrCols(0).Replace("""", "").Trim, arrCols(1).Replace("""", "").Trim)
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try

        Try
            Using fil As New IO.StreamReader(m_strAppPath & "ENT.csv")
                Do While Not fil.EndOfStream
                    arrCols = Split(fil.ReadLine(), """,""")
                    If arrCols.Length >= 2 Then
                        m_CodeSetXXX_EntityCode.Add(arrCols(0).Replace("""", "").Trim, arrCols(1).Replace("""", "").Trim)
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try

    End Sub


    Public Sub New(ByVal stm As System.IO.Stream)
        Dim bytData(32767) As Byte
        Dim intRead As Integer
        Dim lngRead As Long
        Dim strData As String = ""

        If stm.CanRead = False Then Throw New ArgumentException("Unable to read from stream.")

        ' A seekable stream is rewound so its whole content is read even if it was read before;
        ' other streams are read from their current position.
        If stm.CanSeek = True Then stm.Seek(0, IO.SeekOrigin.Begin)

        Do
            intRead = stm.Read(bytData, 0, 32768)

            ' Code page 1252 maps each byte to one character, so decoding chunk by chunk never
            ' splits a character across reads.
            If intRead > 0 Then strData &= System.Text.Encoding.GetEncoding(1252).GetString(bytData, 0, intRead)
            lngRead += intRead
        Loop While intRead > 0
        m_Envelope = New ControlSegmentsX12
        TransactionSets = New List(Of TransactionSet277)

        Parse277(strData)
    End Sub


    Public Sub New(ByVal strData As String)
        m_Envelope = New ControlSegmentsX12
        TransactionSets = New List(Of TransactionSet277)

        Parse277(strData)
    End Sub

    Protected Sub Parse277(ByVal strData As String)
        Dim arrLines() As String
        Dim arrSegments() As String
        Dim i As Integer = 0
        Dim intLine As Integer

        ' Line breaks are removed first because the fixed offsets below count only segment text.
        strData = strData.Replace(vbCr, "")
        strData = strData.Replace(vbLf, "")

        If strData.Substring(0, 3).CompareTo("ISA") <> 0 Then Throw New InvalidFileTypeException("File data does not contain a valid 277ca response.")

        ' The element separator is the character right after "ISA". The next checks rely on the
        ' fixed-length ISA segment: its terminator sits at index 105, and "GS" plus the separator
        ' starts at 106. Input shorter than 109 characters makes Substring throw
        ' ArgumentOutOfRangeException.
        m_Envelope.SegmentDelimiter = strData.Substring(3, 1)

        If strData.Substring(106, 3) <> "GS" & m_Envelope.SegmentDelimiter Then Throw New InvalidFileTypeException("File data does not contain a valid 277ca response.")

        m_Envelope.LineDelimiter = strData.Substring(105, 1)

        ' Putting the terminator in front anchors the match to the start of an ST segment whose
        ' first element is 277.
        If strData.Contains(m_Envelope.LineDelimiter & "ST" & m_Envelope.SegmentDelimiter & "277") = False Then
            Throw New InvalidFileTypeException("File data does not contain a valid 277ca response.")
        End If

        arrLines = Split(strData, m_Envelope.LineDelimiter)

        For i = 0 To arrLines.Length - 1
            intLine = i
            arrSegments = Split(arrLines(i), m_Envelope.SegmentDelimiter)
            Select Case arrSegments(0)
                Case "ISA"
                    m_Envelope.ISA_Line = arrLines(i)

                Case "GS"
                    m_Envelope.GS_Line = arrLines(i)

                Case "ST"
                    ' TransactionSet277 moves intLine to the first line it did not consume, and i
                    ' is set one below so Next lands there. For example, ST at 2 and a stop at 40
                    ' give i = 39, then 40.
                    TransactionSets.Add(New TransactionSet277(arrLines, m_Envelope, intLine))
                    i = intLine - 1

            End Select
        Next
    End Sub

    Public ReadOnly Property TransactionCount() As Integer
        Get
            Return TransactionSets.Count
        End Get
    End Property


    Public ReadOnly Property CreationDate As DateTime
        Get
            Dim dtmDate As DateTime

            ' The GS date and time are joined and tried as 14 digits and then as 12, so a time of
            ' 6 or 4 digits parses. On failure Nothing is returned, which for DateTime is
            ' DateTime.MinValue.
            If DateTime.TryParseExact(m_Envelope.GS_04_Date & m_Envelope.GS_05_Time, {"yyyyMMddHHmmss", "yyyyMMddHHmm"}, New System.Globalization.CultureInfo("en-US"), Globalization.DateTimeStyles.None, dtmDate) = True Then
                Return dtmDate
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property SenderCode As String
        Get
            Return m_Envelope.GS_02_ApplicationSenderCode
        End Get
    End Property

    Public ReadOnly Property ReceiverCode As String
        Get
            Return m_Envelope.GS_03_ApplicationReceiverCode
        End Get
    End Property

    Default Public ReadOnly Property TransactionSet(ByVal index As Integer) As TransactionSet277
        Get
            ' An out-of-range index is caught and yields Nothing.
            Try
                Return TransactionSets(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property Envelope() As ControlSegmentsX12
        Get
            Return m_Envelope
        End Get
    End Property
End Class
