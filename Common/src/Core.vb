' Types shared by the controls (002) and the client (004): the client hands its carrier and
' submitter objects to the controls, so both use these.
Namespace Core

    ''' <summary>File kinds a carrier accepts or a submitter may send. V5010, Version5010 and ver2
    ''' are the X12 5010 value under the names the code uses; -1 means unknown.</summary>
    <Flags()> _
    Public Enum FileVersions As Integer
        None = 0
        X12 = 1
        V5010 = X12
        Version5010 = X12
        ver2 = X12
        AppointmentList = 2
        XML = 4
        Version4010 = 8
        AccountAdminFee = 16
    End Enum

    ''' <summary>Further flags carried in CarrierItem.FileVersions.</summary>
    <Flags()> _
    Public Enum CarrierFileFlag As Integer
        SpecialtyRegistry = 32
    End Enum

    Public Enum ConnectionMode As Integer
        RemoteWithCredentials = 0
    End Enum

    Public Class CarrierItem
        Public Property ID As Integer
        Public Property Name As String
        Public Property Code As Integer
        Public Property Enabled As Boolean
        Public Property PayerID As List(Of String) = New List(Of String)
        Public Property FileVersions As FileVersions
        Public Property ContactName As String
        Public Property ContactInfo As String
        Public Property ContactOptions As String
        Public Property ContactLink As String
    End Class

    Public Class SubmitterItem : Implements IComparable(Of SubmitterItem)
        Public Property SubmitterNumber As String
        Public Property CarrierID As Integer
        Public Property CarrierCode As Integer
        Public Property CarrierType As ConnectionMode
        Public Property Active As Boolean
        Public Property Enabled As Boolean
        Public Property Username As String
        Public Property Password As String
        Public Property SupportedFileVersions As FileVersions
        Public Property PartnerID As Integer
        Public Property Status As Integer

        Public Function CompareTo(other As SubmitterItem) As Integer Implements IComparable(Of SubmitterItem).CompareTo
            Dim intResult As Integer = String.Compare(SubmitterNumber, other.SubmitterNumber, StringComparison.OrdinalIgnoreCase)
            If intResult = 0 Then intResult = CarrierID.CompareTo(other.CarrierID)
            Return intResult
        End Function
    End Class

End Namespace
