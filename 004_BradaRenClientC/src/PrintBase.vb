''' <summary>
''' Base for printable reports. Subclasses lay out the pages; with the internal document this class
''' owns a portrait PrintDocument with 50-unit margins, which is half an inch in hundredths of an
''' inch.
''' </summary>
Public MustInherit Class PrintBase

#Region "Properties"

    Protected PD As System.Drawing.Printing.PrintDocument

    Protected m_intCurrentPage As Integer
    Protected m_intTotalPages As Integer

    Protected m_intPageToPrint As Integer
    Protected m_blnUseInternalPrintDocument As Boolean

#End Region

    Public Event PageCountUpdated(ByVal intTotalPages As Integer)

    Friend MustOverride Sub OnPrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

    Friend MustOverride Sub OnEndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
    Friend MustOverride Sub OnBeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)

#Region "Methods"

    Protected Sub New(ByVal blnUseInternalPrintDocument As Boolean)

        m_blnUseInternalPrintDocument = blnUseInternalPrintDocument

        If blnUseInternalPrintDocument = True Then

            PD = New System.Drawing.Printing.PrintDocument()

            PD.DefaultPageSettings.Landscape = False

            PD.DefaultPageSettings.Margins.Bottom = 50
            PD.DefaultPageSettings.Margins.Top = 50
            PD.DefaultPageSettings.Margins.Left = 50
            PD.DefaultPageSettings.Margins.Right = 50

            ' Attached before the subclass's handlers, so it runs first on every page.
            AddHandler PD.PrintPage, AddressOf OnPreparePage

        End If

        ' -1 means print every page. Any other value is the 1-based number of the only page to
        ' draw.
        m_intPageToPrint = -1

    End Sub

    ''' <summary>
    ''' Mono's print graphics place text in points whatever the page unit, while lines follow it.
    ''' Points scaled to hundredths of an inch are the Display unit, so both land where the
    ''' subclass measured them. Mono keeps one Graphics for the whole job, so the scale is set
    ''' anew on each page, not applied on top of the last page's.
    ''' </summary>
    Private Sub OnPreparePage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.PageUnit = GraphicsUnit.Point
        e.Graphics.ResetTransform()
        e.Graphics.ScaleTransform(0.72F, 0.72F)
    End Sub

    Protected Overridable Sub ResetPrint()
        m_intCurrentPage = 0
        m_intTotalPages = 0
    End Sub

    ''' <summary>
    ''' 1-based, as the viewer's CurrentPreviewPage, so 1 selects the first page. It is compared
    ''' with the number of pages laid out so far, this one included.
    ''' </summary>
    Public WriteOnly Property PageToPrint() As Integer
        Set(ByVal value As Integer)
            m_intPageToPrint = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the instance was built without the internal document.
    ''' </summary>
    Public ReadOnly Property Document() As System.Drawing.Printing.PrintDocument
        Get
            Return PD
        End Get
    End Property

    Protected Sub PrintFooter(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' The subclass advances m_intTotalPages before drawing the footer, so it is then the
        ' current page's number.
        If m_intPageToPrint = -1 OrElse m_intPageToPrint = m_intTotalPages Then
            Dim strFooter As String
            Dim fntFooter As New System.Drawing.Font("COURIER NEW", 7, FontStyle.Bold)
            ' The box starts 25 units above the bottom margin and always ends at the page's bottom
            ' edge. Example: page height 1100 and margin bottom 1050 give y 1025 and height 75.
            e.Graphics.DrawString(m_intCurrentPage & "|Page", fntFooter, System.Drawing.Brushes.Gray, New System.Drawing.RectangleF(e.MarginBounds.X, e.MarginBounds.Y + e.MarginBounds.Height - 25, e.MarginBounds.Width, e.PageBounds.Height + 25 - (e.MarginBounds.Height + e.MarginBounds.Y)))

            strFooter = "Printed From BradaRen Client v" & My.Application.Info.Version.ToString & vbNewLine & "This report may appear to have missing or incorrect data due to differences in conformance to the same standards by insurance companies.  If you find what appears to be any incorrect data, please contact us so that we can make any necessary adjustments."

            ' Shifted 50 units right to clear the page label drawn at the left.
            e.Graphics.DrawString(strFooter, fntFooter, System.Drawing.Brushes.DarkGray, New System.Drawing.RectangleF(e.MarginBounds.X + 50, e.MarginBounds.Y + e.MarginBounds.Height - 25, e.MarginBounds.Width - 50, e.PageBounds.Height + 25 - (e.MarginBounds.Height + e.MarginBounds.Y)))
        End If

    End Sub

#End Region

End Class
