''' <summary>
''' Holds one parsed reminder row: patient, provider, appointment, phone, contact method and answer.
''' The 702 report parser fills every property except Error, ResolvedEx and Resolved.
''' </summary>
Public Class MXConnectReponseReportItem702
    Public Property [Error] As Exception
    Public Property ResolvedEx As Boolean = False
    Public Property ResponseText As String
    Public Property ContactMethod As String = "Voice"
    Public Property Resolved As Boolean = False
    Public Property PatientFullName As String
    Public Property ProviderFullName As String
    Public Property ChartNumber As Integer
    Public Property ApptDate As Date
    Public Property ProviderID As Integer
    Public Property ApptPhone As String
    Public Property ResponseResults As String
End Class
