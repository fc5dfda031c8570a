Imports System.Collections.Generic
Imports System.Runtime.CompilerServices

Module ListExtensions
    ''' <summary>
    ''' Extension method to join ClaimAdjustment835 objects into EDI-formatted string
    ''' </summary>
    ''' <param name="lst">List of ClaimAdjustment835 objects</param>
    ''' <param name="strSeparator">Element separator (default is asterisk)</param>
    ''' <returns>Formatted EDI CAS segment string</returns>
    <Extension()>
    Public Function JoinToString(lst As List(Of ClaimAdjustment835), Optional strSeparator As String = "*") As String
        ' Only the first item's group code is written; the group codes of the other items are
        ' ignored.
        Dim strReturn As String

        If (lst Is Nothing) Then
            Return Nothing
        End If

        If lst.Count < 1 Then
            Return String.Empty
        End If

        strReturn = "CAS" + strSeparator + lst.Item(0).GroupCode
        For index As Integer = 0 To lst.Count - 1
            ' Every item but the last keeps all three fields so later triplets stay in
            ' position. Only the last item drops an empty quantity. For example, two items
            ' without quantities give CAS*CO*45*10**2*5.
            If (String.IsNullOrEmpty(lst(index).Quantity) = False) OrElse (lst.Count > index + 1) Then
                strReturn += String.Format("{0}{1}{0}{2}{0}{3}", strSeparator, lst(index).ReasonCode, lst(index).MonetaryAmount, lst(index).Quantity)
            Else
                strReturn += String.Format("{0}{1}{0}{2}", strSeparator, lst(index).ReasonCode, lst(index).MonetaryAmount)
            End If
        Next

        Return strReturn
    End Function
End Module
