''' <summary>
''' Turns one delimited adjustment line into a list of ClaimAdjustment835 objects, each holding the
''' line's group code plus one reason, amount and quantity. The shared ControlSegments is created on
''' the first call, and the separator taken from that first line is reused on every later call, so
''' all lines passed in must use the same separator.
''' </summary>
Public Class ClaimAdjustment835
    Friend Shared ControlSegments As ControlSegmentsX12
    Private _GroupCode As String
    Private _ReasonCode As String
    Private _MonetaryAmount As String
    Private _Quantity As String

    Public Shared Function CreateCASPerLine(ByVal strLine As String) As List(Of ClaimAdjustment835)
        Dim newObject As ClaimAdjustment835
        Dim returnList As New List(Of ClaimAdjustment835)
        Dim strTokens() As String
        Dim intIter As Integer

        '* segment delimiter.
        If ControlSegments Is Nothing Then
            ControlSegments = New ControlSegmentsX12
            ControlSegments.SegmentDelimiter = strLine.Substring(3, 1)
        End If

        strTokens = Split(strLine, ControlSegments.SegmentDelimiter)

        ' With fewer than four elements there is no reason and amount pair after the group code,
        ' so an empty list is returned.
        If (strTokens.Length < 4) Then
            Return returnList
        End If

        ' Elements from index 2 onward are read in triples, with the group code at index 1. For
        ' "CAS*CO*45*100*1*96*5" the loop runs at 2 and 5, giving (45, 100, 1) and (96, 5, "").
        For intIter = 2 To strTokens.Count - 2 Step 3
            newObject = New ClaimAdjustment835
            newObject.GroupCode = strTokens(1)
            newObject.ReasonCode = strTokens(intIter)
            newObject.MonetaryAmount = strTokens(intIter + 1)
            If (strTokens.Length > intIter + 2) Then
                newObject.Quantity = strTokens(intIter + 2)
            Else
                newObject.Quantity = ""
            End If
            returnList.Add(newObject)
        Next
        Return returnList
    End Function

    Public Property GroupCode() As String
        Get
            Return _GroupCode
        End Get
        Set(value As String)
            _GroupCode = value
        End Set
    End Property
    Public Property ReasonCode() As String
        Get
            Return _ReasonCode
        End Get
        Set(value As String)
            _ReasonCode = value
        End Set
    End Property
    Public Property MonetaryAmount() As String
        Get
            Return _MonetaryAmount
        End Get
        Set(value As String)
            _MonetaryAmount = value
        End Set
    End Property
    Public Property Quantity() As String
        Get
            Return _Quantity
        End Get
        Set(value As String)
            _Quantity = value
        End Set
    End Property
End Class
