Imports System.IO
Imports BradaRen.ClientC
Imports Xunit

' An 835 holding two checks is split into one file per check when the list meets it.
Public Class SplitTests

    <Fact>
    Public Sub AnEraWithTwoChecksIsSplitIntoOneFilePerCheckInItsPlace()
        Dim strFolder As String = ReportsFolder("ack.999", "twocheck.835")
        Using frm As frmReports = OpenReports()
            Dim lst As ListBox = Find(Of ListBox)(frm, "lstAvailableFiles")
            Answer("Split Remittance", "Yes")
            SelectFile(frm, "835")
            WaitFor(Function() lst.Items.Count = 3 AndAlso TypeOf lst.Items(0) Is MX_FILE)
            Assert.Equal({"ack.999", "twocheck_1.835", "twocheck_2.835"}, Directory.GetFiles(strFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Assert.Equal({"", "EFT12345", "EFT22345"}, lst.Items.Cast(Of MX_FILE).Select(Function(tx) tx.EftNumber).OrderBy(Function(f) f))
            SelectFile(frm, "835")
            ' Each check stands alone: one claim, its own amount, and no prompt.
            Assert.Equal(1, Find(Of ListBox)(frm, "lstClaims").Items.Count)
            Dim remit As New Remittance835(File.ReadAllText(strFolder & "twocheck_2.835"))
            Assert.Equal(Remittance835.ParseEOBResult.Ok, remit.ParseStatus)
            Assert.Equal(50.0, remit.TotalPaid)
            Assert.Contains("NAME ROE, JANE", remit(0))
        End Using
    End Sub

End Class
