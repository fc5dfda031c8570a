' Adds two extension helpers. One searches a string for a list of candidate substrings tried in
' order. The other checks whether any submitter points at a carrier flagged for the specialty
' registry, returning False when either list is null or empty.
Imports BradaRen.ClientC.Common.Core

Module Extensions

    ''' <summary>
    ''' Finds the first index of any string in a list of substrings.
    ''' </summary>
    ''' <param name="src"></param>
    ''' <param name="lstValues"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IndexOfAny(ByVal src As String, ByVal lstValues As List(Of String)) As Integer

        ' Candidates are tried in list order and the first hit wins, so the result is not the
        ' earliest position: src "abXa" with {"X","a"} gives 2, not 0. An empty list returns -1.
        Dim intResult As Integer = -1
        For intCnt As Integer = 0 To lstValues.Count - 1
            'get index of next substring
            intResult = src.IndexOf(lstValues(intCnt))
            If intResult >= 0 Then
                'substring found, quit
                Exit For
            End If
        Next 'intCnt
        Return intResult
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function ContainsSpecialtyRegistrySubmitter(ByVal lstSubmitter As List(Of SubmitterItem), ByVal car As List(Of CarrierItem)) As Boolean
        If lstSubmitter Is Nothing OrElse lstSubmitter.Count < 1 Then
            Return False
        End If

        If car Is Nothing OrElse car.Count < 1 Then
            Return False
        End If

        Return lstSubmitter.Any(Function(x)
                                    Return car.Any(Function(y)
                                                       Return y.ID = x.CarrierID AndAlso (y.FileVersions And CarrierFileFlag.SpecialtyRegistry) = CarrierFileFlag.SpecialtyRegistry
                                                   End Function)
                                End Function)

    End Function

End Module
