Imports System.IO
Imports BradaRen.ClientC
Imports Xunit

' The rules the reports rest on: the 999's codes and their texts and its page breaks, the 277's status
' columns, code explanations and page breaks, the 835's claim list, totals and glossary, and "Print
' Current Page".
Public Class ReportRulesTests

    <Fact>
    Public Sub A999PrintsItsAcknowledgementAndErrorCodesWithTheirTexts()
        ' Two sets: one partly accepted with a situational segment, one accepted.
        Dim strData As String = File.ReadAllText(DataFile("ack.999")).Replace("AK9*R*1*1*0", "AK9*P*2*2*1").Replace("CTX*CLM01:PCN001~", "CTX*SITUATIONAL TRIGGER*CLM*12**5:3~").Replace("SE*9*0001~", "SE*9*0001~ST*999*0002~AK1*HC*1235~AK2*837*0002~IK5*A~AK9*A*1*1*1~SE*6*0002~")
        Dim strPages() As String = PrintedPdfs(1, "ANSI-999", Sub() Call New Print999(New Acknowledgement999(strData), True).Document.Print())(0)
        Dim strText As String = Flat(String.Join(vbLf, strPages))
        Assert.Equal(2, strPages.Length)
        Assert.Contains("Code (AK901): P (Partially Accepted, At Least One Transaction Set Was Rejected)", strText)
        Assert.Contains("Transaction Set Error Code: One or More Segments in Error (5)", strText)
        Assert.Contains("Error Code & Text: Segment Has Data Element Errors(8)", strText)
        Assert.Contains("Segment: CLM", strText)
        Assert.Contains("Data Element Position In Segment: CLM 05:3", strText)
        Assert.Contains("Error Code & Text: Invalid Code Value(7)", strText)
        Assert.Contains("Code (AK901): A (Accepted)", Flat(strPages(1)))
    End Sub

    <Fact>
    Public Sub A999sResponsesEachPrintOnceAndOnePageAlonePrintsAsInTheWholeReport()
        ' 24 responses over several pages, every fourth rejected with an element note.
        Dim strBase As String = File.ReadAllText(DataFile("ack.999"))
        Dim sb As New Text.StringBuilder(strBase.Substring(0, strBase.IndexOf("ST*999")) & "ST*999*0001*005010X231A1~AK1*HC*1234*005010X222A1~")
        For i As Integer = 1 To 24
            sb.Append("AK2*837*" & i.ToString("0000") & "*005010X222A1~" & If(i Mod 4 = 1, "IK3*NM1*8*2010BA*8~IK4*9*67*7*BADID~CTX*SITUATIONAL TRIGGER*NM1*8**9~IK5*R*5~", "IK5*A~"))
        Next
        sb.Append("AK9*P*24*24*18~SE*99*0001~" & strBase.Substring(strBase.IndexOf("GE*")))
        Dim strData As String = sb.ToString
        Dim p As New Print999(New Acknowledgement999(strData), True)
        ' Page 2 alone, page 3 alone, then the whole report as the next job; then from the viewer,
        ' page 3 alone and the whole report.
        Dim lstPrinted As List(Of String()) = PrintedPdfs(5, "Printed From", Sub()
                                                                                 p.PageToPrint = 2
                                                                                 p.Document.Print()
                                                                                 p.PageToPrint = 3
                                                                                 p.Document.Print()
                                                                                 p.Document.Print()
                                                                                 InViewer(Sub() Call New frmPreviewReport().ShowInApp(New PreviewOptions(PreviewOptions.PRINT_FILE_TYPE.ACK999, strData, Point.Empty)),
                                                                                          Sub(frm, pp)
                                                                                              ClickTool(pp, "tsbLast")
                                                                                              Find(Of Button)(frm, "btnPrint").PerformClick()
                                                                                              ClickTool(pp, "tsbPrint")
                                                                                          End Sub)
                                                                             End Sub)
        Dim fnNumbers As Func(Of String, Integer()) = Function(t) Text.RegularExpressions.Regex.Matches(t, "\(ST02\): +(\d+)").Cast(Of Text.RegularExpressions.Match).Select(Function(m) CInt(m.Groups(1).Value)).ToArray()
        Dim intPage2() As Integer = fnNumbers(lstPrinted(0).Single())
        Dim intPage3() As Integer = fnNumbers(lstPrinted(1).Single())
        ' Page 3 alone goes on where page 2 alone ended, and is page 3 of the whole report.
        Assert.NotEmpty(intPage3)
        Assert.Equal(Enumerable.Range(intPage2.First(), intPage2.Length + intPage3.Length), intPage2.Concat(intPage3))
        Assert.Equal(Enumerable.Range(1, 24), fnNumbers(String.Join(vbLf, lstPrinted(2))))
        Assert.Equal(Flat(lstPrinted(1).Single()).Trim(), Flat(lstPrinted(2)(2)).Trim())
        Assert.Contains("Data Element Position In Segment: NM1 09", Flat(String.Join(vbLf, lstPrinted(2))))
        Assert.Equal(Enumerable.Range(1, 24), fnNumbers(String.Join(vbLf, lstPrinted(4))))
        Assert.Equal(Flat(lstPrinted(3).Single()).Trim(), Flat(lstPrinted(4)(2)).Trim())
    End Sub

    <Fact>
    Public Sub A999DetailTallerThanAPageTakesAPageOfItsOwn()
        Dim strData As String = File.ReadAllText(DataFile("ack.999")).Replace("CTX*CLM01:PCN001~", String.Concat(Enumerable.Repeat("CTX*SITUATIONAL TRIGGER*CLM*12**5:3~", 40)))
        Dim p As New Print999(New Acknowledgement999(strData), True)
        Dim intPages As Integer
        p.Document.PrintController = New Printing.PreviewPrintController
        ' Ends a run that would not end by itself.
        AddHandler p.Document.PrintPage, Sub(s, e)
                                             intPages += 1
                                             If intPages = 20 Then e.HasMorePages = False
                                         End Sub
        p.Document.Print()
        Assert.Equal(2, intPages)
    End Sub

    <Fact>
    Public Sub A277sStatusColumnsAndCodeExplanationsComeFromItsSTCsAndTheShippedCodeLists()
        Dim ca As New ClaimAcknowledgement277(File.ReadAllText(DataFile("claimack.277")))
        Dim claim As ClaimDetail277 = ca.TransactionSet(0).ServiceDetail(0).PatientDetail(1).ClaimDetail(0)
        ' STATUS is STC01, AMT STC04 and A/R STC03, as the rows print them.
        Assert.Equal({"A7:562:85", "75", "U"}, {claim.ClaimStatus(0), claim.StatusAmount(0).ToString, claim.StatusCode(0)})
        Assert.Equal("ACCEPT", ca.TransactionSet(0).Header.InformationReceiver.Status(0))
        Assert.Equal("Acknowledgement/Rejected for Invalid Information-The claim/encounter has invalid information as specified in the Status details and has been rejected.", ClaimAcknowledgement277.m_CodeSet507_StatusCategoryCode("A7"))
        Assert.Equal("Entity's National Provider Identifier (NPI).", ClaimAcknowledgement277.m_CodeSet508_StatusCode("562"))
        Assert.Equal("Billing Provider", ClaimAcknowledgement277.m_CodeSetXXX_EntityCode("85"))
    End Sub

    <Fact>
    Public Sub A277sCodeExplanationsCoverEachServiceLineInFull()
        ' The second claim gets two service lines; the first line's status text is as wide as the column.
        Dim strWide As String = "Entity's street address, city, state and ZIP code do not match the payer."
        ClaimAcknowledgement277.m_CodeSet508_StatusCode("9999") = strWide
        Dim strData As String = File.ReadAllText(DataFile("claimack.277")).Replace("DTP*472*D8*20230111~", "DTP*472*D8*20230111~SVC*HC:99213*50~STC*A4:9999:QC*20230116*U*50~REF*FJ*1~DTP*472*D8*20230111~SVC*HC:99214*25~STC*A3:21:41*20230116*U*25~REF*FJ*2~DTP*472*D8*20230111~")
        Dim strText As String = Flat(String.Join(vbLf, PrintedPdfs(1, "CODE EXPLANATIONS", Sub() Call New Print277(New ClaimAcknowledgement277(strData), True).Document.Print())(0)))
        Assert.Contains("9999 " & strWide, strText)
        Assert.Contains("A3 Acknowledgement/Returned as unprocessable claim", strText)
        Assert.Contains("21 Missing or invalid information.", strText)
        Assert.Contains("41 Submitter", strText)
    End Sub

    <Fact>
    Public Sub A277PageAloneLeavesTheNextJobWhole()
        ' John Doe's 240 more claims run over several pages. From the viewer: page 2 alone, then all.
        Dim strClaims As String = String.Concat(Enumerable.Range(100, 240).Select(Function(i) "TRN*2*PCN" & i & "~STC*A2:20:PR*20230116*WQ*150~DTP*472*D8*20230110~"))
        Dim strData As String = File.ReadAllText(DataFile("claimack.277")).Replace("TRN*2*PCN001~", strClaims & "TRN*2*PCN001~")
        Dim lstPrinted As List(Of String()) = PrintedPdfs(2, "Printed From", Sub() InViewer(Sub() Call New frmPreviewReport().ShowInApp(New PreviewOptions(PreviewOptions.PRINT_FILE_TYPE.ca277, strData, Point.Empty)),
                                                                                            Sub(frm, pp)
                                                                                                ClickTool(pp, "tsbNext")
                                                                                                Find(Of Button)(frm, "btnPrint").PerformClick()
                                                                                                ClickTool(pp, "tsbPrint")
                                                                                            End Sub))
        Assert.Equal(Flat(lstPrinted(0).Single()).Trim(), Flat(lstPrinted(1)(1)).Trim())
        Assert.Equal(242, Text.RegularExpressions.Regex.Matches(String.Join(vbLf, lstPrinted(1)), "PCN\d{3}").Count)
    End Sub

    <Fact>
    Public Sub An835ListsItsClaimsTotalsEachClaimOnceAndGlossesItsCodes()
        ReportsFolder()
        Remittance835.SetCodeSource(New CodeSource835)
        Dim remit As New Remittance835(File.ReadAllText(DataFile("remit.835")))
        Using lst As New ListBox
            remit.LoadData(lst)
            Assert.Equal({"DOE, JOHN - 01/10/2023", "ROE, JANE - 01/11/2023"}, lst.Items.Cast(Of Object).Select(Function(o) o.ToString))
        End Using
        Dim strSummary As String = Flat(remit.GetSummary())
        Assert.Contains("TOTAL CLAIMS : 2", strSummary)
        Assert.Contains("BILLED AMOUNT : 230.00", strSummary)
        Assert.Contains("TOTAL REASON CODE ADJUSTMENT AMOUNT : 60.00", strSummary)
        Assert.Contains("TOTAL ALLOWED AMOUNT : 170.00", strSummary)
        Assert.Contains("TOTAL DEDUCTIBLE AMOUNT : 20.00", strSummary)
        Assert.Contains("TOTAL CHECK/EFT AMOUNT : 150.00", strSummary)
        ' The first claim's codes, each once, in code order; the second claim has no remark.
        Assert.Equal("GLOSSARY:" & vbCrLf & vbCrLf &
                     "45        Charge exceeds fee schedule/maximum allowable or contracted/legislated fee arrangement." & vbCrLf &
                     "CO        Contractual Obligations" & vbCrLf &
                     "N130      Consult plan benefit documents/guidelines for information about restrictions for this service." & vbCrLf, remit.GetGlossary(0))
        Assert.DoesNotContain("N130", remit.GetGlossary(1))
    End Sub

    <Fact>
    Public Sub An835sPatientResponsibilityIsItsCLP05Once()
        ReportsFolder()
        Remittance835.SetCodeSource(New CodeSource835)
        ' The first claim's CLP05 20.00 already holds its service line's PR-1 20.00.
        Dim remit As New Remittance835(File.ReadAllText(DataFile("remit.835")))
        Assert.Contains("PT RESP 20.00 CLAIM TOTALS", Flat(remit(0)))
    End Sub

    <Fact>
    Public Sub An835sTotalInterestSumsItsClaimsInterest()
        ReportsFolder()
        Remittance835.SetCodeSource(New CodeSource835)
        Dim remit As New Remittance835(File.ReadAllText(DataFile("remit.835")).Replace("DTM*233*20230110~", "DTM*233*20230110~AMT*I*2.5~"))
        Assert.Contains("TOTAL INTEREST AMOUNT : 2.50", Flat(remit.GetSummary()))
    End Sub

    <Fact>
    Public Sub PrintCurrentPageOfATextReportPrintsThatPageAlone()
        ' Three pages: page 2 alone, then page 1 alone, then all; the preview keeps its three pages.
        Dim strText As String = String.Join(vbCrLf, {"RECEIPT REPORT"}.Concat(Enumerable.Range(1, 240).Select(Function(i) "LINE " & i.ToString("000"))))
        Dim strLabels As New List(Of String)
        Dim lstPrinted As List(Of String()) = PrintedPdfs(3, "LINE", Sub() InViewer(Sub() Call New frmPreviewReport().ShowInApp(New PreviewOptions(PreviewOptions.PRINT_FILE_TYPE.TXT, strText, Point.Empty)),
                                                                     Sub(frm, pp)
                                                                         Dim ts As ToolStrip = Find(Of ToolStrip)(pp, "tsPrint")
                                                                         ClickTool(pp, "tsbNext")
                                                                         Find(Of Button)(frm, "btnPrint").PerformClick()
                                                                         strLabels.Add(ts.Items("tslPage").Text)
                                                                         ClickTool(pp, "tsbFirst")
                                                                         Find(Of Button)(frm, "btnPrint").PerformClick()
                                                                         ClickTool(pp, "tsbLast")
                                                                         strLabels.Add(ts.Items("tslPage").Text)
                                                                         ClickTool(pp, "tsbPrint")
                                                                     End Sub))
        Assert.Equal({"2/3", "3/3"}, strLabels)
        Assert.Equal({1, 1, 3}, lstPrinted.Select(Function(p) p.Length))
        Assert.StartsWith("LINE 089", lstPrinted(0)(0))
        Assert.StartsWith("RECEIPT REPORT", lstPrinted(1)(0))
        Assert.StartsWith("LINE 089", lstPrinted(2)(1))
        Assert.EndsWith("LINE 240", lstPrinted(2)(2).TrimEnd())
    End Sub

End Class
