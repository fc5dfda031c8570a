' Parses an X12 999 acknowledgement, read from a stream or a string, into envelope data and a list
' of transaction sets. Both constructors create the ControlSegmentsX12 and the list before calling
' Parse999. Parse999 strips line breaks, reads the delimiters from fixed ISA positions and checks
' for GS and an ST 999 header. It then walks the segments, storing the ISA and GS lines on the
' envelope and handing each ST start to TransactionSet999. The envelope properties read GS fields
' back from that object, and a shared constructor loads three code-lookup tables from CSV files
' once, before the class is first used.
Imports System.Text
Imports System.Collections.Generic
Imports System.IO

Public Class Acknowledgement999
    ''' <summary>
    ''' Holds the delimiters and the ISA and GS lines; the same instance goes to every
    ''' TransactionSet999, so they split segments with the delimiters found here.
    ''' </summary>
    Protected Envelope As ControlSegmentsX12
    Protected TransactionSets As List(Of TransactionSet999)

#Region "Constructors"
    Public Sub New(ByVal stm As IO.Stream)
        Dim strFullFileData As String = ""
        ' The upper bound of 32767 gives a 32768-byte buffer, matching the count passed to Read.
        Dim byChunk(32767) As Byte
        Dim BytesRead As Integer
        Dim lngTotalRead As Long

        If stm.CanRead = False Then
            Throw New ArgumentException("Unable to read from stream.")
        End If
        ' A stream that cannot seek is read from wherever it currently stands.
        If stm.CanSeek Then
            stm.Seek(0, SeekOrigin.Begin)
        End If
        Do
            BytesRead = stm.Read(byChunk, 0, 32768)
            ' Code page 1252 maps each byte to exactly one character, so decoding chunk by chunk
            ' never splits a character between reads.
            If BytesRead > 0 Then strFullFileData += System.Text.Encoding.GetEncoding(1252).GetString(byChunk, 0, BytesRead)
            lngTotalRead += BytesRead
        Loop While BytesRead > 0

        Envelope = New ControlSegmentsX12
        TransactionSets = New List(Of TransactionSet999)
        Parse999(strFullFileData)
    End Sub

    Public Sub New(ByVal strData As String)
        Envelope = New ControlSegmentsX12
        TransactionSets = New List(Of TransactionSet999)
        Parse999(strData)
    End Sub

    Protected Sub Parse999(ByVal strData As String)
        Dim strFullFileData As String
        Dim arData() As String
        Dim intLineNumber As Integer

        Dim intCurrent As Integer = 0

        ' Removing CR and LF first keeps the fixed ISA offsets valid when segments were written
        ' one per line.
        strFullFileData = strData.Replace(ControlChars.Cr, "")
        strFullFileData = strFullFileData.Replace(ControlChars.Lf, "")

        ' Data shorter than 3 characters makes Substring throw ArgumentOutOfRangeException before
        ' this check, and data shorter than 109 characters does the same at the GS check.
        If strFullFileData.Substring(0, 3).CompareTo("ISA") <> 0 Then Throw New InvalidFileTypeException("File data does not contain a valid 999 response.")
        ' ISA has a fixed length, so the character after "ISA" separates elements, position 104 is
        ' ISA-16 and 105 ends the segment; "ISA*...*:~" yields "*", ":" and "~".
        Envelope.SegmentDelimiter = strFullFileData.Substring(3, 1)
        Envelope.CompositeDelimiter = strFullFileData.Substring(104, 1) ' ISA-16
        Envelope.LineDelimiter = strFullFileData.Substring(105, 1)

        ' GS must begin right after the 106-character ISA segment, including its terminator.
        If strFullFileData.Substring(106, 3) <> "GS" & Envelope.SegmentDelimiter Then Throw New InvalidFileTypeException("File data does not contain a valid 999 response.")
        If strFullFileData.Contains(Envelope.LineDelimiter & "ST" & Envelope.SegmentDelimiter & "999") = False Then Throw New InvalidFileTypeException("File data does not contain a valid 999 response.")

        arData = Split(strFullFileData, Envelope.LineDelimiter)
        For intCurrent = 0 To arData.Length - 1
            intLineNumber = intCurrent
            ' The first element of each segment is its ID; any ID other than these three is
            ' skipped here.
            Select Case Split(arData(intCurrent), Envelope.SegmentDelimiter)(0)
                Case "ISA"
                    Envelope.ISA_Line = arData(intCurrent)
                Case "GS"
                    Envelope.GS_Line = arData(intCurrent)
                Case "ST"
                    TransactionSets.Add(New TransactionSet999(arData, Envelope, intLineNumber))
                    ' Next adds 1, so scanning resumes at intLineNumber; if the TransactionSet999
                    ' constructor advances that value past its lines, they are not scanned again.
                    intCurrent = intLineNumber - 1
            End Select
        Next
    End Sub
#End Region

#Region "Envelope Properties"
    Public ReadOnly Property TransactionCount As Integer
        Get
            Return TransactionSets.Count
        End Get
    End Property

    Public ReadOnly Property CreationDate As Date
        Get
            Dim dtReturn As DateTime
            ' A 12-digit date and time matches the minute pattern and a 14-digit one matches the
            ' seconds pattern; anything else returns DateTime.MinValue.
            If DateTime.TryParseExact(Envelope.GS_04_Date & Envelope.GS_05_Time, {"yyyyMMddHHmmss", "yyyyMMddHHmm"}, New Globalization.CultureInfo("en-US"), Globalization.DateTimeStyles.None, dtReturn) Then
                Return dtReturn
            Else
                Return DateTime.MinValue
            End If
        End Get
    End Property

    Public ReadOnly Property SenderCode As String
        Get
            Return Envelope.GS_02_ApplicationSenderCode
        End Get
    End Property

    Public ReadOnly Property ReceiverCode As String
        Get
            Return Envelope.GS_03_ApplicationReceiverCode
        End Get
    End Property
#End Region

#Region "Transaction Properties"
    Default Public ReadOnly Property TransactionSet(ByVal index As Integer) As TransactionSet999
        Get
            ' An out-of-range index is caught here and returns Nothing instead of throwing.
            Try
                Return TransactionSets(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "Shared Code Information"
    Public Shared m_CodeSet507_StatusCategoryCode As Dictionary(Of String, String)
    Public Shared m_CodeSet508_StatusCode As Dictionary(Of String, String)
    Public Shared m_CodeSetXXX_EntityCode As Dictionary(Of String, String)
    Private Shared m_strAppPath As String

    Shared Sub New()
        m_strAppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' The trailing backslash lets the CSV file names be appended directly.
        If Not m_strAppPath.EndsWith("\") Then m_strAppPath += "\"
        LoadCodes()
    End Sub

    Private Shared Sub LoadCodes()
        m_CodeSet507_StatusCategoryCode = New Dictionary(Of String, String)
        m_CodeSet508_StatusCode = New Dictionary(Of String, String)
        m_CodeSetXXX_EntityCode = New Dictionary(Of String, String)

        Dim arLine() As String

        ' Load Code Set 507 - Status Category Codes
        Try
            Using srCodeSet As New StreamReader(m_strAppPath & "507.csv")
                Do Until srCodeSet.EndOfStream
                    ' Splitting on quote-comma-quote and then stripping the remaining quotes turns
                    ' "AB","Some text" into key AB with value Some text; lines without two fields
                    ' are skipped.
                    arLine = Split(srCodeSet.ReadLine, """,""")
                    ' A missing file, or a duplicate key that makes Dictionary.Add throw, ends
                    ' loading of that table silently and keeps the rows already added.
                    If arLine.Length >= 2 Then m_CodeSet507_StatusCategoryCode.Add(arLine(0).Replace("""", "").Trim, arLine(1).Replace("""", "").Trim)
                Loop
            End Using
        Catch ex As Exception
        End Try

        ' Load Code Set 508 - Status Codes
        Try
            Using srCodeSet As New StreamReader(m_strAppPath & "508.csv")
                Do Until srCodeSet.EndOfStream
                    arLine = Split(srCodeSet.ReadLine, """,""")
                    If arLine.Length >= 2 Then m_CodeSet508_StatusCode.Add(arLine(0).Replace("""", "").Trim, arLine(1).Replace("""", "").Trim)
                Loop
            End Using
        Catch ex As Exception
        End Try

        ' Load Entity Codes
        Try
            Using srCodeSet As New StreamReader(m_strAppPath & "ENT.csv")
                Do Until srCodeSet.EndOfStream
                    arLine = Split(srCodeSet.ReadLine, """,""")
                    If arLine.Length >= 2 Then m_CodeSetXXX_EntityCode.Add(arLine(0).Replace("""", "").Trim, arLine(1).Replace("""", "").Trim)
                Loop
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
