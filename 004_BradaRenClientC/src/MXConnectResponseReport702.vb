''' <summary>
''' Turns the text of a 702 response into a list of appointment reminder items. The constructor
''' parses at once, so a bad header throws from New and no object results. Each line beginning OUT|
''' is split on pipes into one item, and the finished list is sorted by appointment date before
''' ApptReminders exposes it.
''' </summary>
Public Class MXConnectResponseReport702
    Sub New(ByVal strData As String)
        Me.Parse702(strData)
    End Sub

    Public ReadOnly Property ApptReminders As List(Of MXConnectReponseReportItem702)
        Get
            Return Me.lstApptReminders
        End Get
    End Property

    Private lstApptReminders As New List(Of MXConnectReponseReportItem702)

    Private Sub Parse702(ByVal strData As String)
        Dim temp As String

        ' CRLF pairs become tildes, so the one split on '~' breaks on line ends and on any tildes
        ' already in the data.
        strData = strData.Replace(vbCrLf, "~")
        Dim ispt() As String = strData.Split("~"c)

        ' Only the first nine characters are checked; shorter input is compared whole and so fails
        ' the test.
        temp = If(strData.Length >= 9, strData.Substring(0, 9), strData)
        If temp <> "ICSSW,APR" Then
            Throw New InvalidFileTypeException("File data does not contain a valid 702 response.")
        End If

        For Each line In ispt
            If Not String.IsNullOrEmpty(line) AndAlso line.ToUpper.StartsWith("OUT|", StringComparison.Ordinal) Then
                Dim parts() As String = line.Split("|"c)
                Dim apt As New MXConnectReponseReportItem702
                ' Fields are read by fixed pipe position, so a line needs at least 17 fields. The
                ' provider ID uses only the first four characters of field 13.
                apt.ChartNumber = CInt(Val(parts(9)))
                apt.ProviderID = CInt(Val(parts(13).Substring(0, 4)))
                apt.ApptDate = CDate(parts(14))
                apt.ApptPhone = parts(10)
                apt.ResponseResults = (If(parts(3) = "True", "1: CONFIRMED", "NO ANSWER")).ToString()
                apt.ContactMethod = parts(2)
                apt.PatientFullName = parts(12) + ", " + parts(11)
                apt.ProviderFullName = parts(16)
                ' Field 8 wins, then 'Confirmed' when field 3 is exactly True, then field 6. For
                ' example, an empty field 8 with field 3 'True' gives 'Confirmed' even if field 6
                ' has text.
                If Not String.IsNullOrEmpty(parts(8)) Then
                    apt.ResponseText = parts(8).Trim
                ElseIf parts(3) = "True" Then
                    apt.ResponseText = "Confirmed"
                ElseIf Not String.IsNullOrEmpty(parts(6)) Then
                    apt.ResponseText = parts(6).Trim
                Else
                    apt.ResponseText = "Unresponsive"
                End If
                Me.lstApptReminders.Add(apt)
            End If
        Next
        ' Order By is a stable sort, so reminders with the same ApptDate keep their file order.
        ' The field is replaced by a new list, which ApptReminders then returns.
        Me.lstApptReminders = (From reminder In Me.lstApptReminders Order By reminder.ApptDate).ToList
    End Sub
End Class
