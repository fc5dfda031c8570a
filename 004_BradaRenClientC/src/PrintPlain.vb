' Splits a text into sections at a break marker, then prints it sheet by sheet in bold 9-point
' Courier New, fitting as many characters of the current section as the margin area holds.
' OnBeginPrint resets the section index, character position and page count so each print or
' preview starts over. OnPrintPage advances that shared state on every call and sets HasMorePages.
' When PageToPrint selects one page, the other pages are measured but not drawn, and
' PageCountUpdated is raised only when printing all pages.
Imports System.Drawing.Printing
Imports System.Text

Public Class PrintPlain
    Inherits PrintBase

#Region "Properties"

    Protected m_strPageText As String
    Protected m_strAddendum As String
    Protected m_strPageBreak As String
    Protected m_intCurrentPosition As Integer
    Protected m_intCurrentSplitPage As Integer
    ''' <summary>
    ''' Indexed by m_intCurrentSplitPage, while m_intCurrentPosition is the character offset in that
    ''' section where the next sheet begins.
    ''' </summary>
    Public m_strPages() As String

#End Region

    Public Event PageCountUpdated(ByVal intTotalPages As Integer)

#Region "Methods"

    Protected Sub New(ByVal strText As String, ByVal blnLandscape As Boolean, ByVal strPageBreak As String)
        MyBase.New(True)

        m_intPageToPrint = -1

        m_strPageText = strText
        m_strPageBreak = strPageBreak
        m_intCurrentPosition = 0
        m_intCurrentSplitPage = 0

        ReDim m_strPages(0)
        m_strPages(0) = m_strPageText
        If strPageBreak <> "" Then
            m_strPages = Split(m_strPageText, m_strPageBreak)
            ' Trailing sections that are blank after trimming are dropped, but one section is
            ' always kept. Example: "A|B|" split on "|" gives "A", "B", "", and the empty last one
            ' is removed.
            While m_strPages(m_strPages.Length - 1).Trim = "" AndAlso m_strPages.Length > 1
                Array.Resize(m_strPages, m_strPages.Length - 1)
            End While
            For i As Integer = 0 To m_strPages.Length - 1
                ' The marker is put back at the start of every section, the first included, so
                ' "A|B" becomes "|A" and "|B".
                m_strPages(i) = m_strPageBreak & m_strPages(i)
            Next
        Else
            ReDim m_strPages(0)
            m_strPages(0) = m_strPageText
        End If

        PD.DefaultPageSettings.Landscape = blnLandscape
        AddHandler PD.BeginPrint, New PrintEventHandler(AddressOf OnBeginPrint)
        AddHandler PD.PrintPage, New PrintPageEventHandler(AddressOf OnPrintPage)

    End Sub

    ''' <summary>
    ''' With blnUseInternalPrintDocument False the base creates no document, so PD stays Nothing and
    ''' no handlers are attached here.
    ''' </summary>
    Public Sub New(ByVal strText As String, ByVal blnLandscape As Boolean, ByVal strPageBreak As String, ByVal blnUseInternalPrintDocument As Boolean)
        MyBase.New(blnUseInternalPrintDocument)

        m_intPageToPrint = -1

        m_strPageText = strText
        m_strPageBreak = strPageBreak

        m_intCurrentPosition = 0
        m_intCurrentSplitPage = 0

        If strPageBreak <> "" Then
            m_strPages = Split(m_strPageText, m_strPageBreak)
            While m_strPages(m_strPages.Length - 1).Trim = "" AndAlso m_strPages.Length > 1
                Array.Resize(m_strPages, m_strPages.Length - 1)
            End While
            For i As Integer = 0 To m_strPages.Length - 1
                m_strPages(i) = m_strPageBreak & m_strPages(i)
            Next
        Else
            ReDim m_strPages(0)
            m_strPages(0) = m_strPageText
        End If

        If m_blnUseInternalPrintDocument Then
            PD.DefaultPageSettings.Landscape = blnLandscape
            AddHandler PD.BeginPrint, New PrintEventHandler(AddressOf OnBeginPrint)
            AddHandler PD.PrintPage, New PrintPageEventHandler(AddressOf OnPrintPage)
        End If

    End Sub

    Friend Overrides Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        ResetPrint()
    End Sub

    ''' <summary>
    ''' Clears the section index and position as well as the base counters, so a second print of the
    ''' same object starts from the first section.
    ''' </summary>
    Protected Overrides Sub ResetPrint()
        MyBase.ResetPrint()
        m_intCurrentPosition = 0
        m_intCurrentSplitPage = 0
    End Sub

    Friend Overrides Sub OnEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        m_intPageToPrint = -1
    End Sub

    Friend Overrides Sub OnPrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim strPageToRender As New StringBuilder("")

        Dim intChrsFitted As Integer
        Dim intLinesFilled As Integer
        Dim fntMeasure As Font
        Dim strfmtMeasure As StringFormat = StringFormat.GenericDefault
        Dim szReportArea As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height)
        Dim blnMorePages As Boolean

        fntMeasure = New Font("Courier New", 9, FontStyle.Bold, GraphicsUnit.Point)

        ' An empty section skips measuring, leaving intChrsFitted at 0, so it yields one blank
        ' sheet before moving on.
        If m_strPages(m_intCurrentSplitPage).Length > 0 Then
            ' LineLimit counts only whole lines, leaving a partly visible last line for the next
            ' sheet. MeasureTrailingSpaces keeps the fitted count aligned with the character
            ' offsets.
            strfmtMeasure.FormatFlags = strfmtMeasure.FormatFlags Or StringFormatFlags.LineLimit Or StringFormatFlags.MeasureTrailingSpaces
            ' At most 3000 characters from the current position are measured. Example: a
            ' 5000-character section where 2400 fit prints those 2400, and the next sheet starts
            ' at offset 2400.
            e.Graphics.MeasureString(m_strPages(m_intCurrentSplitPage).Substring(m_intCurrentPosition, Math.Min(3000, m_strPages(m_intCurrentSplitPage).Length - m_intCurrentPosition)), fntMeasure, szReportArea, strfmtMeasure, intChrsFitted, intLinesFilled)
        End If

        ' If fewer than the remaining characters fit, this section continues on the next sheet.
        ' Otherwise its rest is printed and the position returns to 0.
        If intChrsFitted < ((m_strPages(m_intCurrentSplitPage).Length) - m_intCurrentPosition) Then

            strPageToRender.Append(m_strPages(m_intCurrentSplitPage).Substring(m_intCurrentPosition, intChrsFitted))
            m_intCurrentPosition += intChrsFitted
            blnMorePages = True

        Else

            strPageToRender.Append(m_strPages(m_intCurrentSplitPage).Substring(m_intCurrentPosition, intChrsFitted))
            m_intCurrentPosition = 0

            ' On the last section blnMorePages stays False, which ends the job.
            If m_intCurrentSplitPage < m_strPages.Length - 1 Then
                m_intCurrentSplitPage += 1
                blnMorePages = True
            End If
        End If


        ' Pages other than the selected one are laid out but not drawn, so the position and the
        ' count still advance. The selected page is 1-based, as the viewer counts.
        If m_intPageToPrint = -1 Or m_intPageToPrint = m_intTotalPages + 1 Then
            e.Graphics.DrawString(strPageToRender.ToString, fntMeasure, Brushes.Black, e.MarginBounds)
        End If

        ' The count is advanced after the check, so during the check it is the number of pages
        ' before this one. This raises the event declared in this class; handlers attached to the
        ' PrintBase event are not called.
        m_intTotalPages += 1

        'UI
        If m_intPageToPrint = -1 Then RaiseEvent PageCountUpdated(m_intTotalPages)

        If blnMorePages Then
            If m_intPageToPrint = -1 Then
                e.HasMorePages = True
                Exit Sub
            Else
                ' Single-page mode lays out the following pages recursively on the same sheet
                ' until the selected one is drawn. Example: page 2 lays out page 1 undrawn, draws
                ' 2, then stops. A page past the end draws nothing.
                If m_intTotalPages < m_intPageToPrint Then
                    e.HasMorePages = False
                    OnPrintPage(sender, e)
                End If
            End If
        End If

        ' Also reached after the recursive call returns, so single-page mode always finishes on
        ' one sheet.
        e.HasMorePages = False

    End Sub

#End Region

End Class
