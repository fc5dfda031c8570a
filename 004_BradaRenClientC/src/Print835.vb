''' <summary>
''' Lays out an 835 remittance notice from the text Remittance835 builds: the top header on page 1
''' and the short page header on later pages, then the claims, the summary and the glossary. With a
''' claim index of -1 every claim prints; otherwise only that claim and its glossary. A block that
''' does not fit below others moves to the next page; one taller than a page is split at a line.
''' m_intPageToPrint below zero prints every page. A positive value lays out the earlier pages
''' without drawing them and prints only that page.
''' </summary>
Public Class Print835
    Inherits PrintBase

    Protected m_remit As Remittance835
    Protected m_fnt As Font
    Protected m_strTopHeader As String
    Protected m_strPageHeader As String
    ''' <summary>
    ''' Claims, summary and glossary in print order, built once: GetSummary adds onto the running
    ''' totals, so a second call would double them.
    ''' </summary>
    Protected m_lstBlocks As List(Of String)
    Protected m_intCurrentBlock As Integer
    ''' <summary>
    ''' Lines of the current block already laid out on earlier pages.
    ''' </summary>
    Protected m_intCurrentLine As Integer
    Public Event PageCountUpdated(ByVal intTotalPages As Integer)

    Public Sub New(ByVal remit As Remittance835, ByVal intClaimIndex As Integer, ByVal fnt As Font, ByVal blnUseInternalPrintDocument As Boolean)
        MyBase.New(blnUseInternalPrintDocument)

        m_remit = remit
        m_fnt = fnt
        m_strTopHeader = remit.CLAIM_PrintTopHeader()
        m_lstBlocks = New List(Of String)
        If intClaimIndex = -1 Then
            For intClaim As Integer = 0 To remit.ClaimCount - 1
                m_lstBlocks.Add(remit(intClaim))
            Next
            m_lstBlocks.Add(remit.GetSummary())
        Else
            m_lstBlocks.Add(remit(intClaimIndex))
        End If
        m_lstBlocks.Add(remit.GetGlossary(intClaimIndex))

        If m_blnUseInternalPrintDocument Then
            AddHandler PD.BeginPrint, AddressOf OnBeginPrint
            AddHandler PD.PrintPage, AddressOf OnPrintPage
            AddHandler PD.EndPrint, AddressOf OnEndPrint
        End If
    End Sub

    ''' <summary>
    ''' Built on the first later page only, so a one-page notice never needs it.
    ''' </summary>
    Private Function PageHeader() As String
        If m_strPageHeader Is Nothing Then m_strPageHeader = m_remit.PageHeader()
        Return m_strPageHeader
    End Function

    Friend Overrides Sub OnPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim sngPos As Single
        Dim sngBottom As Single
        Dim strText As String
        Dim strLines() As String
        Dim intLines As Integer
        Dim sfSize As SizeF
        Dim blnBlockOnPage As Boolean
        Dim blnNeedMorePages As Boolean

        Try
            ' NOTE: NEED TO LEAVE 25 POINTS FOR FOOTER AT BOTTOM OF PAGE
            sngBottom = e.MarginBounds.Y + e.MarginBounds.Height - 25
            Do
                m_intTotalPages += 1
                m_intCurrentPage += 1
                sngPos = e.MarginBounds.Y
                blnBlockOnPage = False

                If m_intCurrentPage = 1 Then
                    strText = m_strTopHeader
                Else
                    strText = PageHeader()
                End If
                sfSize = e.Graphics.MeasureString(strText, m_fnt)
                If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, m_fnt, Brushes.Black, e.MarginBounds.X, sngPos)
                sngPos += sfSize.Height + 2

                Do While m_intCurrentBlock < m_lstBlocks.Count
                    strLines = Split(m_lstBlocks(m_intCurrentBlock), vbCrLf)
                    strText = Join(strLines.Skip(m_intCurrentLine).ToArray, vbCrLf)
                    sfSize = e.Graphics.MeasureString(strText, m_fnt)
                    If sngPos + sfSize.Height <= sngBottom Then
                        If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, m_fnt, Brushes.Black, e.MarginBounds.X, sngPos)
                        sngPos += sfSize.Height
                        blnBlockOnPage = True
                        m_intCurrentBlock += 1
                        m_intCurrentLine = 0
                    Else
                        ' A block that would fit on a fresh page goes there whole. Otherwise the
                        ' lines that fit are printed and the rest resumes on the next page.
                        If Not blnBlockOnPage Then
                            intLines = CInt(Math.Floor((sngBottom - sngPos) / m_fnt.GetHeight(e.Graphics)))
                            strText = Join(strLines.Skip(m_intCurrentLine).Take(intLines).ToArray, vbCrLf)
                            If m_intPageToPrint < 0 OrElse m_intPageToPrint = m_intTotalPages Then e.Graphics.DrawString(strText, m_fnt, Brushes.Black, e.MarginBounds.X, sngPos)
                            m_intCurrentLine += intLines
                        End If
                        Exit Do
                    End If
                Loop

                blnNeedMorePages = m_intCurrentBlock < m_lstBlocks.Count

                PrintFooter(sender, e)

                ' The running page count is reported only when every page is printed.
                If m_intPageToPrint = -1 Then
                    RaiseEvent PageCountUpdated(m_intTotalPages)
                End If

                If blnNeedMorePages AndAlso m_intPageToPrint = -1 Then
                    e.HasMorePages = True
                    Exit Sub
                End If
            Loop While blnNeedMorePages AndAlso m_intPageToPrint > m_intTotalPages

            e.HasMorePages = False
        Catch ex As Exception
            e.HasMorePages = False
        End Try
    End Sub

    Friend Overrides Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ResetPrint()
    End Sub

    Protected Overrides Sub ResetPrint()
        MyBase.ResetPrint()
        m_intCurrentBlock = 0
        m_intCurrentLine = 0
    End Sub

    Friend Overrides Sub OnEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' After each job the next one prints all pages again unless a page is requested anew.
        m_intPageToPrint = -1
    End Sub

End Class
