' Holds one IK4 data-element error from a 999 acknowledgement, together with the CTX context
' segments that follow it. The constructor consumes lines starting at the caller's index and
' reports through its ByRef index where it stopped, so the parser that calls it can continue from
' that line. The properties split the stored IK4 and CTX fields on demand, using the component
' separator of the shared ControlSegmentsX12. When a field or index is absent, they return an
' empty string, zero or placeholder text. ErrorCodeText turns the IK4-03 code into readable text.
Imports System.Collections.Generic


Public Class DataElementNotes999
    Protected m_csControlSegments As ControlSegmentsX12
    ''' <summary>
    ''' Each entry is one CTX segment already split into elements, with element 0 being "CTX", so
    ''' index 1 is CTX-01.
    ''' </summary>
    Protected m_lstElementDataErrors As List(Of String())
    ''' <summary>
    ''' The IK4 segment split into elements, where index 1 is IK4-01. It stays Nothing if the
    ''' starting line is not IK4, and then the IK4-based properties cannot be read.
    ''' </summary>
    Protected m_strIK4Line() As String

    ''' <summary>
    ''' On entry intLineNumber must point at the IK4 line. On return it holds the index of the line
    ''' that ended the group, and the caller resumes scanning there.
    ''' </summary>
    Public Sub New(ByVal strLines As String(), ByVal csControlSegments As ControlSegmentsX12, ByRef intLineNumber As Integer)
        Dim arLine As String()
        Dim intCurrent As Integer = intLineNumber

        m_csControlSegments = csControlSegments
        m_lstElementDataErrors = New List(Of String())

        For x As Integer = intCurrent To strLines.Length - 1
            intLineNumber = x
            arLine = Split(strLines(intLineNumber), m_csControlSegments.SegmentDelimiter)
            Select Case arLine(0) ' segment type
                Case "IK4" ' required
                    ' Only the IK4 at the starting index belongs to this object; a later IK4
                    ' begins the next element note.
                    If x <> intCurrent Then
                        ' This means we just got to the start of a new IK4 segment set...stop!
                        Exit For
                    Else
                        m_strIK4Line = arLine
                    End If
                Case "CTX" ' situational
                    ' CTX segments are kept in the order they appear, and that order defines the
                    ' Index used by the SituationalSegment properties.
                    m_lstElementDataErrors.Add(arLine)
                ' Any other segment ID closes the group and leaves intLineNumber on that segment.
                Case Else
                    Exit For
            End Select
        Next
    End Sub


#Region " Properties"
    Public ReadOnly Property ElementPosition As Integer
        Get
            ' IK4-01 may be a composite of element position, component position and repeat
            ' position. With ":" as separator, "3:2:1" gives 3 here, 2 from
            ' ElementCompositePosition and 1 from ElementRepeatingPosition, while a plain "3"
            ' gives 3 here and zero from the other two.
            If m_strIK4Line(1).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                Return Val(Split(m_strIK4Line(1), m_csControlSegments.ISA_16_ComponentElementSeparator)(0))
            Else
                ' Val reads the leading digits and yields 0 for non-numeric text, and the Double
                ' is converted to Integer on return.
                Return Val(m_strIK4Line(1))
            End If
        End Get
    End Property

    Public ReadOnly Property ElementCompositePosition As Integer
        Get
            If m_strIK4Line(1).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                Return Val(Split(m_strIK4Line(1), m_csControlSegments.ISA_16_ComponentElementSeparator)(1))
            Else
                ' Returning Nothing from an Integer property returns 0.
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ElementRepeatingPosition As Integer
        Get
            Dim arElement As String()
            If m_strIK4Line(1).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                arElement = Split(m_strIK4Line(1), m_csControlSegments.ISA_16_ComponentElementSeparator)
                ' Two components, as in "3:2", have no repeat part, so this yields 0.
                If arElement.Length > 2 Then
                    Return Val(arElement(2))
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ReferenceNumber As String
        Get
            ' Elements at the end of IK4 may be omitted, so each optional element is guarded by a
            ' length check.
            If m_strIK4Line.Length > 2 Then
                Return m_strIK4Line(2)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ErrorCode As String
        Get
            If m_strIK4Line.Length > 3 Then
                Return m_strIK4Line(3)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property DataContents As String
        Get
            ' Tells an IK4-04 that is present but empty ("(empty)") apart from one left out of the
            ' segment ("(not returned)").
            If m_strIK4Line.Length > 4 Then
                If m_strIK4Line(4) = "" Then
                    Return "(empty)"
                Else
                    Return m_strIK4Line(4)
                End If
            Else
                Return "(not returned)"
            End If
        End Get
    End Property

    Public ReadOnly Property ErrorCodeText As String
        Get
            ' ToUpper lets lowercase codes such as "i6" match; any code not listed here, including
            ' 11, returns "Unknown".
            Select Case ErrorCode.ToUpper
                Case ""
                    Return ""
                Case "1"
                    Return "Required Data Element Missing"
                Case "2"
                    Return "Conditional Required Data Element Missing"
                Case "3"
                    Return "Too Many Data Elements"
                Case "4"
                    Return "Data Element Too Short"
                Case "5"
                    Return "Data Element Too Long"

                Case "6"
                    Return "Invalid Caracter In Data Element"
                Case "7"
                    Return "Invalid Code Value"
                Case "8"
                    Return "Invalid Date"
                Case "9"
                    Return "Invalid Time"
                Case "10"
                    Return "Exclusion Condition Violated"
                Case "12"
                    Return "Too Many Repetitions"
                Case "13"
                    Return "Too Many Components"

                Case "I6"
                    Return "Code Value Not Use in Implementation"
                Case "I9"
                    Return "Implementation Dependent Data Element Missing"
                Case "I10"
                    Return "Implmentation ""Not Used"" Data Element Present"
                Case "I11"
                    Return "Implementation Too Few Repetitions"
                Case "I12"
                    Return "Implementation Pattern Match Failure"
                Case "I13"
                    Return "Implementation Dependent ""Note Used"" Data Element Present"

                Case Else
                    Return "Unknown"
            End Select
        End Get
    End Property


    Public ReadOnly Property SituationalSegmentCount As Integer
        Get
            Return m_lstElementDataErrors.Count
        End Get
    End Property

    Default Public ReadOnly Property SituationalSegmentCode(ByVal Index As Integer) As String
        Get
            ' An out-of-range index returns an empty string rather than throwing; element 2 of the
            ' stored segment is CTX-02.
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return ""
            Else
                If m_lstElementDataErrors(Index).Length > 2 Then
                    Return m_lstElementDataErrors(Index)(2)
                Else
                    Return ""
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property SituationalSegmentPosition(ByVal Index As Integer) As Integer
        Get
            ' Reads CTX-03 through Val, so a missing index or element, or non-numeric text, gives
            ' 0.
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return 0
            Else
                If m_lstElementDataErrors(Index).Length > 3 Then
                    Return Val(m_lstElementDataErrors(Index)(3))
                Else
                    Return 0
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property SituationalSegmentLoop(ByVal Index As Integer) As String
        Get
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return ""
            Else
                ' Returns CTX-04, or an empty string when the segment has no such element.
                If m_lstElementDataErrors(Index).Length > 4 Then
                    Return m_lstElementDataErrors(Index)(4)
                Else
                    Return ""
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property SituationalSegmentElementPosition(ByVal Index As Integer) As Integer
        Get
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return 0
            ElseIf m_lstElementDataErrors(Index).Length <= 5 Then
                Return 0
            Else
                ' CTX-05 is split the same way as IK4-01: "4:1" gives 4 here and 1 from
                ' SituationalSegmentElementCompositePosition.
                If m_lstElementDataErrors(Index)(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                    Return Val(Split(m_lstElementDataErrors(Index)(5), m_csControlSegments.ISA_16_ComponentElementSeparator)(0))
                Else
                    Return Val(m_lstElementDataErrors(Index)(5))
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property SituationalSegmentElementCompositePosition(ByVal Index As Integer) As Integer
        Get
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return 0
            ElseIf m_lstElementDataErrors(Index).Length <= 5 Then
                Return 0
            Else
                If m_lstElementDataErrors(Index)(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                    Return Val(Split(m_lstElementDataErrors(Index)(5), m_csControlSegments.ISA_16_ComponentElementSeparator)(1))
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property SituationalSegmentElementRepeatingPosition(ByVal Index As Integer) As Integer
        Get
            Dim arElement As String()
            If Index < 0 OrElse Index >= m_lstElementDataErrors.Count Then
                Return 0
            ElseIf m_lstElementDataErrors(Index).Length <= 5 Then
                Return 0
            Else
                If m_lstElementDataErrors(Index)(5).Contains(m_csControlSegments.ISA_16_ComponentElementSeparator) Then
                    arElement = Split(m_lstElementDataErrors(Index)(5), m_csControlSegments.ISA_16_ComponentElementSeparator)
                    ' At least three components are needed, so "4:1" yields 0 and "4:1:2" yields
                    ' 2.
                    If arElement.Length > 2 Then
                        Return Val(arElement(2))
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

#End Region

End Class
