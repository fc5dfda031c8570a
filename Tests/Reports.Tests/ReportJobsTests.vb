Imports System.IO
Imports BradaRen.ClientC
Imports Xunit

' The report list and each report kind previewed in the 001 viewer and printed to
' the CUPS-PDF stand-in, as "View/Print My Reports" opens them.
Public Class ReportJobsTests

    <Fact>
    Public Sub ListsReportsByCarrierTypeAndDateWithAnErasClaimsAndTheRemitOnlyFilter()
        ReportsFolder("ack.999", "claimack.277", "remit.835")
        Using frm As frmReports = OpenReports()
            Dim lst As ListBox = Find(Of ListBox)(frm, "lstAvailableFiles")
            Assert.Equal({"ACME INSURANCE - 277ca Claim Acknowledgement 5010 - 01/15/2023 12:00:00",
                          "ACME INSURANCE - 999 5010 Functional Acknowledgement 5010 - 01/15/2023 12:00:00",
                          "ACME INSURANCE - Electronic Remittance Advice 5010 - EFT #EFT12345 - 01/15/2023 12:00:00"}, lst.Items.Cast(Of Object).Select(Function(o) o.ToString))

            SelectFile(frm, "835")
            Assert.Equal({"DOE, JOHN - 01/10/2023", "ROE, JANE - 01/11/2023"}, Find(Of ListBox)(frm, "lstClaims").Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.StartsWith("Electronic Remittance Advice - ACME INSURANCE (EFT #EFT12345, $150.00 paid)", Find(Of Label)(frm, "lblSelected").Text)
            ' With the 5010 warning on, a 5010 835 asks first, and "No" leaves it closed.
            ALMEDOR.Settings.Show5010ReportWarning = True
            Answer("5010 Compatibility Issue", "No, Don't display the file.")
            Dim blnOpened As Boolean
            InViewer(Sub() Find(Of Button)(frm, "btnViewEntire").PerformClick(), Sub(v, pp) blnOpened = True)
            Assert.False(blnOpened)

            Find(Of CheckBox)(frm, "chkOnlyRemits").Checked = True
            WaitFor(Function() lst.Items.Count = 1 AndAlso TypeOf lst.Items(0) Is MX_FILE)
            Assert.Equal("835", DirectCast(lst.Items(0), MX_FILE).FileType)

            ' Delete on the bottom row: that file goes, the rest stay listed.
            Find(Of CheckBox)(frm, "chkOnlyRemits").Checked = False
            WaitFor(Function() lst.Items.Count = 3 AndAlso TypeOf lst.Items(2) Is MX_FILE)
            lst.SelectedIndex = 2
            Dim strDeleted As String = DirectCast(lst.SelectedItem, MX_FILE).FullPath
            Answer("View Reports - Delete", "Yes")
            lst.ContextMenuStrip.Items("cmnDelete").PerformClick()
            Assert.False(File.Exists(strDeleted))
            Assert.Equal(2, lst.Items.Cast(Of Object).OfType(Of MX_FILE).Count)
        End Using
    End Sub

    ''' <summary>
    ''' Selects the sample in the list, opens the viewer with strButton (and the claim, when given),
    ''' prints all pages from the viewer's toolbar and returns the printed pages.
    ''' </summary>
    Private Function ViewAndPrint(strFile As String, strType As String, strMarker As String, Optional intClaim As Integer = -1) As String()
        ReportsFolder(strFile)
        Using frm As frmReports = OpenReports()
            SelectFile(frm, strType)
            Dim strButton As String = "btnViewEntire"
            If intClaim >= 0 Then
                Find(Of ListBox)(frm, "lstClaims").SelectedIndex = intClaim
                strButton = "btnViewItem"
            End If
            Return PrintedPdfs(1, strMarker, Sub() InViewer(Sub() Find(Of Button)(frm, strButton).PerformClick(),
                                                          Sub(v, pp) ClickTool(pp, "tsbPrint")))(0)
        End Using
    End Function

    <Fact>
    Public Sub An999PreviewsAndPrints()
        Dim strPages() As String = ViewAndPrint("ack.999", "999", "ANSI-999")
        Assert.Single(strPages)
        Assert.Contains("ANSI-999 ACKNOWLEDGEMENT REPORT", strPages(0))
        Assert.Contains("Code (AK901): R (Rejected)", Flat(strPages(0)))
        Assert.Contains("Data Element: NM1 09", Flat(strPages(0)))
        Assert.Contains("1|Page Printed From BradaRen Client", Flat(strPages(0)))
    End Sub

    <Fact>
    Public Sub A277CAPreviewsAndPrints()
        Dim strPages() As String = ViewAndPrint("claimack.277", "277", "ANSI-277")
        Assert.Equal(2, strPages.Length)
        Assert.Contains("ANSI-277 CLAIM ACKNOWLEDGEMENT REPORT (Page 1)", strPages(0))
        Assert.Contains("01/10/2023 JOHN DOE(M12345) PCN001 A2:20:PR $ 150.00 WQ", Flat(strPages(0)))
        Assert.Contains("01/11/2023 JANE ROE(M67890) PCN002 A7:562:85 $ 75.00 U", Flat(strPages(0)))
        Assert.Contains("CODE EXPLANATIONS", strPages(1))
    End Sub

    <Fact>
    Public Sub AWhole835PreviewsAndPrints()
        ' Printed after the preview: the totals must not count the claims twice.
        Dim strPages() As String = ViewAndPrint("remit.835", "835", "REMITTANCE")
        Assert.Single(strPages)
        Assert.Contains("GOOD CLINIC NPI #: 1234567893", Flat(strPages(0)))
        Assert.Contains("NAME DOE, JOHN", strPages(0))
        Assert.Contains("NAME ROE, JANE", strPages(0))
        Assert.Contains("BILLED AMOUNT : 230.00", Flat(strPages(0)))
        Assert.Contains("TOTAL PAID TO PROVIDER : 150.00", Flat(strPages(0)))
        Assert.Contains("N130 Consult plan benefit", Flat(strPages(0)))
    End Sub

    <Fact>
    Public Sub OneClaimOfAn835PreviewsAndPrintsAlone()
        Dim strPages() As String = ViewAndPrint("remit.835", "835", "REMITTANCE", 1)
        Assert.Single(strPages)
        Assert.Contains("NAME ROE, JANE", strPages(0))
        Assert.DoesNotContain("DOE, JOHN", strPages(0))
        Assert.DoesNotContain("TOTAL CLAIMS", strPages(0))
        Assert.Contains("45 Charge exceeds fee schedule", Flat(strPages(0)))
        Assert.DoesNotContain("N130", strPages(0))
    End Sub

    <Fact>
    Public Sub A702PreviewsAndPrintsThroughShowInApp()
        Dim strPages() As String = ViewAndPrint("appt.702", "702", "Appointment")
        Assert.Contains("Patient Appt Date & Time Provider Method Results", Flat(strPages(0)))
        Assert.Contains("DOE, JOHN 01-20-2023 10:30 AM DR SMITH Voice Confirmed by", Flat(strPages(0)))
        Assert.Contains("ROE, JANE 01-21-2023 09:00 AM DR JONES SMS No answer", Flat(strPages(0)))
    End Sub

    <Fact>
    Public Sub ATextReportPreviewsInPagesAndPrints()
        Dim strFolder As String = ReportsFolder()
        File.WriteAllLines(strFolder & "receipt.txt", {"RECEIPT REPORT"}.Concat(Enumerable.Range(1, 120).Select(Function(i) "LINE " & i.ToString("000"))))
        Using frm As frmReports = OpenReports()
            SelectFile(frm, "RPT")
            Dim intPages As Integer
            Dim strPages() As String = PrintedPdfs(1, "RECEIPT REPORT", Sub() InViewer(Sub() Find(Of Button)(frm, "btnViewEntire").PerformClick(),
                                                                                   Sub(v, pp)
                                                                                       intPages = pp.PageCount
                                                                                       ClickTool(pp, "tsbPrint")
                                                                                   End Sub))(0)
            Assert.Equal(2, intPages)
            Assert.Equal(2, strPages.Length)
            Assert.StartsWith("RECEIPT REPORT" & vbLf & "LINE 001", strPages(0))
            Assert.EndsWith("LINE 120", strPages(1).TrimEnd())
        End Using
    End Sub

End Class
