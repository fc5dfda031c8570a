Imports System.IO

''' <summary>
''' Splits an X12 file that holds several transaction sets (one 835 per check) into one file per
''' ST...SE, in the same folder, in place of the original.
''' </summary>
Public Class X12Splitter

    ''' <summary>
    ''' Each new file keeps the original ISA and the GS its set came under, followed by a GE and
    ''' IEA that count one. It is named after the original with "_1", "_2"... before the extension.
    ''' Line breaks are dropped, as the parsers drop them. The original is deleted afterwards.
    ''' </summary>
    Public Shared Sub SplitX12File(ByVal strFileName As String)
        Dim strData As String = File.ReadAllText(strFileName).Replace(vbCr, "").Replace(vbLf, "")
        Dim strTerminator As String = strData.Substring(105, 1)
        Dim strSeparator As String = strData.Substring(3, 1)
        Dim strISA As String = ""
        Dim strGS As String = ""
        Dim sbSet As System.Text.StringBuilder = Nothing
        Dim intSet As Integer = 0

        For Each strSegment As String In Split(strData, strTerminator)
            Select Case Split(strSegment, strSeparator)(0)
                Case "ISA"
                    strISA = strSegment
                Case "GS"
                    strGS = strSegment
                Case "ST"
                    sbSet = New System.Text.StringBuilder(strISA & strTerminator & strGS & strTerminator)
                    sbSet.Append(strSegment & strTerminator)
                Case "SE"
                    sbSet.Append(strSegment & strTerminator)
                    sbSet.Append("GE" & strSeparator & "1" & strSeparator & Split(strGS, strSeparator)(6) & strTerminator)
                    sbSet.Append("IEA" & strSeparator & "1" & strSeparator & Split(strISA, strSeparator)(13) & strTerminator)
                    intSet += 1
                    File.WriteAllText(Path.Combine(Path.GetDirectoryName(strFileName), Path.GetFileNameWithoutExtension(strFileName) & "_" & intSet & Path.GetExtension(strFileName)), sbSet.ToString)
                    sbSet = Nothing
                Case Else
                    If sbSet IsNot Nothing Then sbSet.Append(strSegment & strTerminator)
            End Select
        Next

        File.Delete(strFileName)
    End Sub

End Class
