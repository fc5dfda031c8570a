' Argument types for transfer events: BaseEventArgs carries the transfer's Guid and stream,
' completion adds nothing, errors add an exception and a message, and progress holds a value, a
' maximum and a percentage kept between 0 and 100.
Imports System.IO
Public Class BaseEventArgs
    Inherits EventArgs

    Public Property GUID As Guid
    Public Property Stream As Stream

    Public Sub New(ByVal g As Guid, ByVal stm As Stream)
        GUID = g
        Stream = stm
    End Sub
End Class

Public Class CompleteEventArgs
    Inherits BaseEventArgs
    Public Sub New(ByVal g As Guid, ByVal stm As Stream)
        MyBase.New(g, stm)
    End Sub
End Class

Public Class ErrorEventArgs
    Inherits BaseEventArgs

    Public Property [Error] As Exception
    Public Property Message As String

    ''' <summary>
    ''' The exception the transfer ended with, under the name System.IO.ErrorEventArgs gives it.
    ''' </summary>
    Public Function GetException() As Exception
        Return [Error]
    End Function

    Public Sub New(ByVal g As Guid, ByVal stm As Stream, ByVal ex As Exception)
        MyBase.New(g, stm)

        [Error] = ex
        ' Message is read from ex, so passing Nothing for ex throws here.
        Message = ex.Message
    End Sub

    Public Sub New(ByVal g As Guid, ByVal stm As Stream, ByVal ex As Exception, ByVal strMessage As String)
        MyBase.New(g, stm)

        [Error] = ex
        Message = strMessage
    End Sub

    Public Sub New(ByVal g As Guid, ByVal stm As Stream, ByVal strMessage As String)
        MyBase.New(g, stm)

        ' Wrapping the text keeps Error from being Nothing when only a message is given.
        [Error] = New Exception(strMessage)
        Message = strMessage
    End Sub
End Class

Public Class ProgressEventArgs
    Inherits EventArgs

    Public Property Percentage As Integer
    Public Property Value As Integer
    Public Property Max As Integer

    Public Sub New(ByVal intValue As Integer, ByVal intMax As Integer)
        If intValue > intMax Then intValue = intMax
        ' A zero maximum would make the double division infinite or NaN, which CInt cannot
        ' convert.
        If intMax = 0 Then
            Percentage = 0
        Else
            ' Rounds away from zero: 1 of 8 gives 12.5, so 13; 1 of 3 gives 33; a negative value
            ' ends at 0.
            Percentage = Math.Max(Math.Min(CInt(Math.Round(intValue / intMax * 100, 0, MidpointRounding.AwayFromZero)), 100), 0)
        End If
        Value = intValue
        Max = intMax
    End Sub

    ''' <summary>
    ''' Value mirrors the percentage against a Max of 100; values below 0 are not clamped here.
    ''' </summary>
    Public Sub New(ByVal intPercentage As Integer)
        If intPercentage > 100 Then intPercentage = 100
        Percentage = intPercentage
        Value = intPercentage
        Max = 100
    End Sub
End Class
