''' <summary>
''' Parses the header part of a transaction set by creating InformationSource277 and
''' InformationReceiver277 from HL segments whose element 3 is "20" or "21", and each of them
''' consumes its own lines. Scanning ends at any other HL, leaving intLineNumber there for the
''' caller, and non-HL lines are passed over.
''' </summary>
Public Class Header277
    Protected m_Envelope As ControlSegmentsX12
    Public InformationSource As InformationSource277
    Public InformationReceiver As InformationReceiver277

    Public Sub New(ByVal strLines() As String, ByVal ControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
        Dim intStart As Integer = intLineNumber

        Dim i As Integer
        Dim arrSegments() As String
        m_Envelope = ControlSegments

        For i = intStart To strLines.Length - 1
            intLineNumber = i

            arrSegments = Split(strLines(intLineNumber), m_Envelope.SegmentDelimiter)

            Select Case arrSegments(0)

                Case "HL"
                    Select Case arrSegments(3)
                        Case "20"
                            InformationSource = New InformationSource277(strLines, m_Envelope, intLineNumber)
                            ' Resume at the index the child left, since Next adds one.
                            i = intLineNumber - 1
                        Case "21"
                            InformationReceiver = New InformationReceiver277(strLines, m_Envelope, intLineNumber)
                            i = intLineNumber - 1
                        Case Else
                            Exit For
                    End Select
            End Select
        Next
    End Sub

End Class
