''' <summary>
''' Prints the skipped-calls list first, one line per CR LF, and then the response rows. All per-job
''' state lives in these fields, so each PrintPage call resumes where the previous page stopped.
''' </summary>
Public Class Print702

    Inherits PrintBase

    Private m_lstResults As List(Of MXConnectReponseReportItem702)
    Private m_strSkippedListText As String
    Private m_strSkippedListTitle As String
    Private m_intCurrentResult As Integer
    Private m_intTotalSkippedPages As Integer
    Private m_intTotalReportPages As Integer
    Private m_fnt As Font

    ''' <summary>
    ''' Handlers are attached only for the internal document; otherwise the caller must route the
    ''' print events to the Friend overrides.
    ''' </summary>
    Public Sub New(ByVal apptRem702 As MXConnectResponseReport702, ByVal blnUseInternalPrintDocument As Boolean)
        MyBase.New(blnUseInternalPrintDocument)
        If blnUseInternalPrintDocument Then
            AddHandler PD.BeginPrint, AddressOf OnBeginPrint
            AddHandler PD.PrintPage, AddressOf OnPrintPage
            AddHandler PD.EndPrint, AddressOf OnEndPrint
        End If
        m_lstResults = apptRem702.ApptReminders
        m_fnt = New Font("Courier New", 7.5, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Raised once per page with the running count, and again at EndPrint with the final total.
    ''' </summary>
    Public Event PageCountUpdated(ByVal intTotalPages As Integer)

    ''' <summary>
    ''' Reset everything so a second print of the same object, such as preview then print, starts
    ''' again at page 1 and the first result.
    ''' </summary>
    Friend Overrides Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        m_intTotalPages = 0
        m_intTotalSkippedPages = 0
        m_intTotalReportPages = 0
        m_intCurrentResult = 0
        m_strSkippedListText = ""
    End Sub

    Friend Overrides Sub OnEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        RaiseEvent PageCountUpdated(m_intTotalPages)
    End Sub

    Friend Overrides Sub OnPrintPage(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim strTemp As String = ""
        Dim strText As String
        Dim rectBounds As RectangleF
        Dim rectTemp As RectangleF
        Dim rectSave As RectangleF
        Dim sf As New StringFormat()
        Dim i As Integer
        Dim intTemp As Integer
        Dim lvi As MXConnectReponseReportItem702
        Dim dte As Date

        rectSave = New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height)

        sf.Alignment = StringAlignment.Near

        ' One counter numbers pages across both sections, so report pages continue the skipped
        ' pages' numbering.
        m_intTotalPages += 1
        RaiseEvent PageCountUpdated(m_intTotalPages)

        If m_strSkippedListText.Length > 0 Then
            m_intTotalSkippedPages += 1
            rectBounds = DrawSkippedPageHeader(rectSave, e)
            intTemp = rectBounds.Y
            Do While m_strSkippedListText.Length > 0
                ' Keep 100 units free at the bottom. The unprinted remainder stays in
                ' m_strSkippedListText for the next page.
                If RequiresNewPage(intTemp + 100, e) Then
                    e.HasMorePages = True
                    Exit Sub
                End If

                ' make a copy of this so it doesn't get messed up when
                ' DrawString gets called
                rectTemp = CloneRectangleF(rectBounds)

                ' Example: "A" & vbCrLf & "B" prints "A" and leaves "B". A trailing CR LF empties
                ' the list. When CR LF is at index 0, the whole remainder is drawn as one block
                ' and the list ends.
                i = m_strSkippedListText.IndexOf(Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10))
                If i > 0 Then
                    strText = m_strSkippedListText.Substring(0, i)
                    If i + 2 = m_strSkippedListText.Length Then
                        m_strSkippedListText = ""
                    Else
                        m_strSkippedListText = m_strSkippedListText.Substring(i + 2)
                    End If
                Else
                    strText = m_strSkippedListText
                    m_strSkippedListText = ""
                End If
                intTemp = WriteText(strText, rectTemp, m_fnt, sf, e)
                rectBounds.Y = intTemp
            Loop
            ' Always ask for another page so the report section starts on a fresh page after the
            ' skipped list.
            e.HasMorePages = True
        Else
            m_intTotalReportPages += 1
            rectBounds = DrawReportPageHeader(rectSave, e)
            intTemp = rectBounds.Y

            ' m_intCurrentResult is not reset per page, so the loop continues with the first row
            ' not yet printed.
            Do While m_intCurrentResult < m_lstResults.Count
                rectTemp = CloneRectangleF(rectBounds)

                lvi = m_lstResults.Item(m_intCurrentResult)
                strTemp = lvi.PatientFullName
                If strTemp = "" Then
                    WriteText("Unknown Patient (" & lvi.ChartNumber & ")", rectTemp, m_fnt, sf, e)
                Else
                    WriteText(strTemp, rectTemp, m_fnt, sf, e)
                End If
                ' Column offsets (200, 150, 200, 100, in hundredths of an inch) must match the
                ' offsets in both header functions, or columns drift from their titles.
                rectTemp.X = rectTemp.X + 200
                rectTemp.Width = rectTemp.Width - 200

                dte = lvi.ApptDate
                WriteText(dte.ToString("MM-dd-yyyy hh:mm ttt"), rectTemp, m_fnt, sf, e)
                rectTemp.X = rectTemp.X + 150
                rectTemp.Width = rectTemp.Width - 150

                WriteText(lvi.ProviderFullName, rectTemp, m_fnt, sf, e)
                rectTemp.X = rectTemp.X + 200
                rectTemp.Width = rectTemp.Width - 200

                intTemp = WriteText(lvi.ContactMethod, rectTemp, m_fnt, sf, e)
                rectTemp.X = rectTemp.X + 100
                rectTemp.Width = rectTemp.Width - 100

                intTemp = WriteText(lvi.ResponseText, rectTemp, m_fnt, sf, e)

                ' The next row starts below the Results column. The other columns' measured
                ' heights are not used.
                rectBounds.Y = intTemp
                intTemp = rectBounds.Y
                If Not m_lstResults.Item(m_intCurrentResult).Error Is Nothing Then
                    ' make a copy of this so it doesn't get messed up when
                    ' DrawString gets called
                    rectTemp = CloneRectangleF(rectBounds)
                    rectTemp.X = rectTemp.X + 100
                    rectTemp.Width = rectTemp.Width - 100
                    intTemp = WriteText(m_lstResults.Item(m_intCurrentResult).Error.Message, rectTemp, m_fnt, sf, e)
                    rectBounds.Y = intTemp
                    intTemp = rectBounds.Y
                End If

                ' Two units of space on each side of the row separator.
                intTemp = intTemp + 2

                DrawLine(New Pen(Brushes.Black), e.MarginBounds.X, intTemp, e.MarginBounds.Width + e.MarginBounds.X, intTemp, e)

                intTemp = intTemp + 2
                rectBounds.Y = intTemp
                intTemp = rectBounds.Y

                m_intCurrentResult += 1
                ' Checked after advancing, and only while rows remain, so the last row never
                ' causes an empty trailing page. HasMorePages stays False when the loop ends,
                ' which ends the job.
                If RequiresNewPage(intTemp + 100, e) AndAlso m_intCurrentResult < m_lstResults.Count Then
                    e.HasMorePages = True
                    Exit Sub
                End If
            Loop

            ' With no results, only the header and this message are printed, on a single page.
            If m_lstResults.Count <= 0 Then
                WriteText("No results were downloaded.", rectBounds, m_fnt, sf, e)
            End If

        End If
    End Sub

    Private Function CloneRectangleF(ByVal RectF As RectangleF) As RectangleF
        Return New RectangleF(RectF.X, RectF.Y, RectF.Width, RectF.Height)
    End Function

    Private Function DrawSkippedPageHeader(ByVal rectPage As RectangleF, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As RectangleF
        Dim sngCurLocation As Single = 0
        Dim sf As New StringFormat()
        Dim rectTemp As RectangleF = CloneRectangleF(rectPage)
        Dim rectCol As RectangleF
        Dim strTitle As String

        sf.Alignment = StringAlignment.Near

        ' Only the first page of the section shows the generation time. The page number is the
        ' overall job page.
        If m_intTotalSkippedPages = 1 Then
            strTitle = "Appointment Call Skipped Calls Report" & vbCrLf _
                 & "Generated on " & Now().ToString("MM/dd/yyyy HH:mm ttt")
        Else
            strTitle = "Appointment Call Skipped Calls Report (continued)"
        End If

        sngCurLocation = CInt(WriteText(strTitle, rectTemp, m_fnt, sf, e))

        ' print page numbers in the right corner
        sf.Alignment = StringAlignment.Far
        ' Right-aligned in the same rectangle, so it shares the title's top line.
        WriteText("Page " & m_intTotalPages, rectTemp, m_fnt, sf, e)

        rectTemp.Y = sngCurLocation + 10
        sf.Alignment = StringAlignment.Near
        sngCurLocation = CInt(WriteText(m_strSkippedListTitle, rectTemp, m_fnt, sf, e))
        rectTemp.Y = sngCurLocation + 10

        rectCol = CloneRectangleF(rectTemp)
        WriteText("Patient", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 200
        WriteText("Appt Date & Time", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 150
        WriteText("Provider", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 200
        ' The header rule sits under the last column title.
        sngCurLocation = WriteText("Method", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 100
        sngCurLocation = WriteText("Results", rectCol, m_fnt, sf, e)

        rectTemp.Y = sngCurLocation
        DrawLine(Pens.Black, rectTemp.X, rectTemp.Y, rectTemp.Width + rectTemp.X, rectTemp.Y, e)
        ' Rows begin 5 units below the rule. The returned Y is where the page body starts.
        rectTemp.Y = rectTemp.Y + 5
        Return rectTemp
    End Function

    Private Function DrawReportPageHeader(ByVal rectPage As RectangleF, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As RectangleF
        Dim sngCurLocation As Single = 0
        Dim sf As New StringFormat()
        Dim rectTemp As RectangleF = CloneRectangleF(rectPage)
        Dim rectCol As RectangleF
        Dim strTitle As String

        sf.Alignment = StringAlignment.Near

        If m_intTotalReportPages = 1 Then
            strTitle = "Appointment Reminder Response Report" & vbCrLf _
                 & "Generated on " & Now().ToString("MM/dd/yyyy HH:mm ttt")
        Else
            strTitle = "Appointment Reminder Response Report (continued)"
        End If

        ' sngCurLocation is 0 here, so this is the title's bottom Y.
        sngCurLocation += WriteText(strTitle, rectTemp, m_fnt, sf, e)

        ' print page numbers in the right corner
        sf.Alignment = StringAlignment.Far
        WriteText("Page " & m_intTotalPages, rectTemp, m_fnt, sf, e)

        rectTemp.Y = sngCurLocation + 10
        sf.Alignment = StringAlignment.Near

        rectCol = CloneRectangleF(rectTemp)
        WriteText("Patient", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 200
        WriteText("Appt Date & Time", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 150
        WriteText("Provider", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 200
        sngCurLocation = WriteText("Method", rectCol, m_fnt, sf, e)
        rectCol.X = rectCol.X + 100
        sngCurLocation = WriteText("Results", rectCol, m_fnt, sf, e)

        rectTemp.Y = sngCurLocation
        DrawLine(Pens.Black, rectTemp.X, rectTemp.Y, rectTemp.Width + rectTemp.X, rectTemp.Y, e)
        rectTemp.Y = rectTemp.Y + 5
        Return rectTemp
    End Function

    ''' <summary>
    ''' Draws the text and returns its bottom Y. A height of -1 means one font line. Measuring
    ''' against rect.Width counts wrapped lines, and the appended Chr(0) keeps an empty string from
    ''' measuring zero high.
    ''' </summary>
    Private Function WriteText(ByVal strText As String, _
                ByVal rectTemp As RectangleF, ByVal fnt As Font, _
                ByVal sf As StringFormat, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single
        Dim rect As RectangleF = CloneRectangleF(rectTemp)
        If rect.Height = -1 Then
            rect.Height = fnt.Height
        End If
        e.Graphics.DrawString(strText, fnt, Brushes.Black, rect, sf)
        Return e.Graphics.MeasureString(strText & Microsoft.VisualBasic.Chr(0), _
            fnt, CInt(rect.Width), sf).Height + rect.Y
    End Function

    Public Sub DrawLine(ByVal pen As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, _
            ByVal y2 As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(pen, x1, y1, x2, y2)
    End Sub

    Public Shared Function ConvertInchestoPoints(ByVal rect As RectangleF) As RectangleF
        Dim rectF As New RectangleF()
        rectF.X = ConvertInchestoPoints(rect.X)
        rectF.Y = ConvertInchestoPoints(rect.Y)
        rectF.Width = ConvertInchestoPoints(rect.Width)
        rectF.Height = ConvertInchestoPoints(rect.Height)
        Return rectF
    End Function

    ''' <summary>
    ''' Hundredths of an inch to points: 100 gives 72.
    ''' </summary>
    Public Shared Function ConvertInchestoPoints(ByVal sngInches As Single) As Single
        Return (sngInches * 72) / 100
    End Function

    ''' <summary>
    ''' Points to hundredths of an inch: 72 gives 100.
    ''' </summary>
    Public Shared Function ConvertPointstoInches(ByVal sngInches As Single) As Single
        Return (sngInches / 72) * 100
    End Function

    ''' <summary>
    ''' Example: page height 1100 and top margin 100 give a limit of 1000. Callers pass Y + 100, so
    ''' they break once Y reaches 900.
    ''' </summary>
    Private Function RequiresNewPage(ByVal intCurrentLocation As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        If intCurrentLocation >= (e.PageBounds.Height - e.MarginBounds.Top) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
