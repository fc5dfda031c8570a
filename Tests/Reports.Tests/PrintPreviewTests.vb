Imports System.Drawing.Printing
Imports Xunit

' The 001 PrintPreview control as frmPreviewReport uses it: delegates set, PrintPreview(),
' then zoom, 1/2/4 pages, page navigation and printing after the preview.
Public Class PrintPreviewTests

    <Fact>
    Public Sub ShowsZoomsPagesAndPrintsADocument()
        Dim intPage As Integer
        Using frm As New Form With {.Width = 700, .Height = 600}
            Dim pp As New LANTAVIA.PrintPreview With {.Dock = DockStyle.Fill}
            frm.Controls.Add(pp)
            pp.BeginPrintDelegate = Sub(s, e) intPage = 0
            pp.PrintPageDelegate = Sub(s, e)
                                       intPage += 1
                                       e.Graphics.DrawString("PREVIEW PAGE " & intPage, New Font("Courier New", 12), Brushes.Black, e.MarginBounds.X, e.MarginBounds.Y)
                                       e.HasMorePages = intPage < 3
                                   End Sub
            pp.EndPrintDelegate = Sub(s, e) pp.PageCount = intPage
            frm.Show()
            pp.PrintPreview()
            WaitFor(Function() pp.PageCount = 3)

            Dim ts As ToolStrip = Find(Of ToolStrip)(pp, "tsPrint")
            Dim ppc As PrintPreviewControl = Find(Of PrintPreviewControl)(pp, "Preview")
            DirectCast(ts.Items("tsdZoom"), ToolStripDropDownButton).DropDownItems("tsm50").PerformClick()
            Assert.Equal(0.5, ppc.Zoom)
            DirectCast(ts.Items("tsdView"), ToolStripDropDownButton).DropDownItems("tsmFourPages").PerformClick()
            Assert.Equal({2, 2}, {ppc.Columns, ppc.Rows})
            DirectCast(ts.Items("tsdView"), ToolStripDropDownButton).DropDownItems("tsmTwoPages").PerformClick()
            Assert.Equal({2, 1}, {ppc.Columns, ppc.Rows})
            DirectCast(ts.Items("tsdView"), ToolStripDropDownButton).DropDownItems("tsmSinglePage").PerformClick()
            Assert.Equal({1, 1}, {ppc.Columns, ppc.Rows})

            ClickTool(pp, "tsbNext")
            Assert.Equal({"2", "2/3"}, {pp.CurrentPreviewPage.ToString, ts.Items("tslPage").Text})
            ClickTool(pp, "tsbLast")
            ClickTool(pp, "tsbNext")
            Assert.Equal({"3", "3/3", "2"}, {pp.CurrentPreviewPage.ToString, ts.Items("tslPage").Text, ppc.StartPage.ToString})
            ClickTool(pp, "tsbPrev")
            ClickTool(pp, "tsbFirst")
            Assert.Equal({"1", "1/3"}, {pp.CurrentPreviewPage.ToString, ts.Items("tslPage").Text})

            ' Printed after the preview, the pages go to the printer, not back into the preview.
            Dim strPages() As String = PrintedPdfs(1, "PREVIEW PAGE", Sub() ClickTool(pp, "tsbPrint"))(0)
            Assert.Equal({"PREVIEW PAGE 1", "PREVIEW PAGE 2", "PREVIEW PAGE 3"}, strPages.Select(Function(p) p.Trim()))
        End Using
    End Sub

End Class
