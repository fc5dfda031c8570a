Imports System.Drawing.Printing

Public Class PrintPreview
    Inherits System.Windows.Forms.UserControl

#Region " Events "

    ''' <summary>
    ''' Missing delegates are reported through this event rather than thrown.
    ''' </summary>
    Public Event PrintPreviewError(ByVal ex As System.Exception)
    Public Event PrintError(ByVal ex As System.Exception)
    ''' <summary>
    ''' Raised only when both the page and begin delegates are set.
    ''' </summary>
    Public Event PrintCompleted()
    Public Event PrintPreviewCompleted()
    ''' <summary>
    ''' The control exports nothing itself, and the host must handle this event.
    ''' </summary>
    Public Event CreatePDF()

#End Region

#Region " Property Declarations "

    'Number of pages
    Private m_intPageCount As Integer

    'Current page zero based
    Private m_intCurrentViewPage As Integer

    'Printing Delegates
    Private m_PrintPageDelegate As PrintPageEventHandler = Nothing
    Private m_BeginPrintDelegate As PrintEventHandler = Nothing
    Private m_EndPrintDelegate As PrintEventHandler = Nothing

    'Will Record what mode the Print is executing
    Private m_intPrintAction As PrintAction

    'Toolbar control - show/hide the print toolbar
    Private m_blnIsPrintVisible As Boolean

    'Toolbar control - show/hide the PDF toolbar
    Private m_blnIsPDFVisible As Boolean

#End Region

#Region " Properties "

    'Hides the Toolbar
    Public Property NavBarVisible() As Boolean
        Get
            Return tsPrint.Visible
        End Get
        Set(ByVal NewValue As Boolean)
            tsPrint.Visible = NewValue
        End Set
    End Property

    <Obsolete("This property has been deprecated, use IsPDFVisible instead")> _
    Public Property VisiblePDF() As Boolean
        Get
            Return IsPDFVisible
        End Get
        Set(ByVal Value As Boolean)
            IsPDFVisible = Value
        End Set
    End Property

    'Show/Hide the PDF button
    Public Property IsPDFVisible() As Boolean
        Get
            Return m_blnIsPDFVisible
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsPDFVisible = Value
            ' The designer leaves both buttons visible, so they follow these flags only after one
            ' of the setters has run.
            FixGUI()
        End Set
    End Property

    'Show/Hide the print button
    Public Property IsPrintVisible() As Boolean
        Get
            Return m_blnIsPrintVisible
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsPrintVisible = Value
            FixGUI()
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Set Print Mode
        Printer.PrintController = New StandardPrintController()

        'Set the Zoom (100% by default)
        Preview.Zoom = 1

    End Sub

    'Sets the PrintPageEventHandler Delegate
    Public WriteOnly Property PrintPageDelegate() As System.Drawing.Printing.PrintPageEventHandler
        Set(ByVal NewValue As System.Drawing.Printing.PrintPageEventHandler)
            ' Detach the previous handler first, or both would draw every page. Removing Nothing
            ' does nothing, so the first assignment is fine.
            RemoveHandler Printer.PrintPage, m_PrintPageDelegate
            m_PrintPageDelegate = NewValue
            AddHandler Printer.PrintPage, m_PrintPageDelegate
        End Set
    End Property

    'Sets the BeginPrintEventHandler Delegate
    Public WriteOnly Property BeginPrintDelegate() As System.Drawing.Printing.PrintEventHandler
        Set(ByVal NewValue As System.Drawing.Printing.PrintEventHandler)
            RemoveHandler Printer.BeginPrint, m_BeginPrintDelegate
            m_BeginPrintDelegate = NewValue
            AddHandler Printer.BeginPrint, m_BeginPrintDelegate
        End Set
    End Property

    'Sets the EndPrintEventHandler Delegate
    Public WriteOnly Property EndPrintDelegate() As System.Drawing.Printing.PrintEventHandler
        Set(ByVal NewValue As System.Drawing.Printing.PrintEventHandler)
            ' This handler is not attached to Printer. Printer_EndPrint invokes it, so Clear
            ' leaves it in place.
            m_EndPrintDelegate = NewValue
        End Set
    End Property

    'Number of pages to print, set this on the parent form
    Public Property PageCount() As Integer
        Set(ByVal Value As Integer)
            ' This neither clamps the current page nor refreshes the page label. The label catches
            ' up on the next navigation or preview run.
            m_intPageCount = Value
        End Set
        Get
            Return m_intPageCount
        End Get
    End Property

    'Sets the current page when previewing
    Public Property CurrentPreviewPage() As Integer
        Get
            ' Public page numbers are 1-based and the stored index is 0-based, e.g. index 2 shows
            ' as "3/10".
            Return m_intCurrentViewPage + 1
        End Get
        Set(ByVal Value As Integer)
            ' Clamp to 1..PageCount. With PageCount 0 the value becomes 0 and then 1, giving index
            ' 0.
            If Value > m_intPageCount Then Value = Me.PageCount
            If Value < 1 Then Value = 1
            m_intCurrentViewPage = Value - 1
            Preview.StartPage = m_intCurrentViewPage
            tslPage.Text = m_intCurrentViewPage + 1 & "/" & m_intPageCount
        End Set
    End Property

    'Sets the Number of pages to be Printed, Used externally
    Public Sub SetPageCount(ByVal intPageCount As Integer)
        m_intPageCount = intPageCount
    End Sub

    'Clears the Print and Preview
    Public Sub Clear()

        'Clear Event Handlers
        RemoveHandler Printer.BeginPrint, m_BeginPrintDelegate
        RemoveHandler Printer.PrintPage, m_PrintPageDelegate
        m_BeginPrintDelegate = Nothing
        m_PrintPageDelegate = Nothing

        'Set the Action
        m_intPrintAction = PrintAction.PrintToPreview

        'Clear Preview
        Preview.Document = Nothing
        ' With no document, the preview shows blank and EndPrint raises no completion event.
        Preview.InvalidatePreview()

    End Sub

    'Shows Preview
    Public Function ShowPreview() As Boolean

        'Check to see if the delegate has been defined
        If m_PrintPageDelegate Is Nothing Or m_BeginPrintDelegate Is Nothing Then
            RaiseEvent PrintPreviewError(New NullReferenceException("Unable to Print. Print Delegate has not been set."))
            Return False
        End If

        'Set the Action
        m_intPrintAction = PrintAction.PrintToPreview

        'Set the Preview
        Printer.PrinterSettings.PrintRange = PrintRange.AllPages
        Preview.Document = Printer
        ' InvalidatePreview makes the control re-run the document through BeginPrint, PrintPage
        ' and EndPrint. PrintToPreview marks that run for Printer_EndPrint.
        Preview.InvalidatePreview()

        'Delegate have been set
        Return True

    End Function

    'Shows Preview, for hosts that call it by this name
    Public Sub PrintPreview()
        ShowPreview()
    End Sub

    'Prints Current Page
    Public Function PrintCurrentPage() As Boolean

        'Check to see if the delegate has been defined
        If m_PrintPageDelegate Is Nothing Or m_BeginPrintDelegate Is Nothing Then
            RaiseEvent PrintError(New NullReferenceException("Unable to Print. Print Delegate has not been set."))
            Return False
        End If

        'Add the delegate and method to be executed
        RemoveHandler Printer.BeginPrint, m_BeginPrintDelegate
        AddHandler Printer.BeginPrint, m_BeginPrintDelegate
        RemoveHandler Printer.PrintPage, m_PrintPageDelegate
        AddHandler Printer.PrintPage, m_PrintPageDelegate

        'Set the Action
        m_intPrintAction = PrintAction.PrintToPrinter

        'Delegate have been set
        Printer.PrinterSettings.PrintRange = PrintRange.SomePages
        ' FromPage and ToPage are 1-based here. PrintDocument does not skip pages itself, so the
        ' host's handlers must read PrintRange, FromPage and ToPage.
        Printer.PrinterSettings.FromPage = CurrentPreviewPage
        Printer.PrinterSettings.ToPage = CurrentPreviewPage
        ' The preview control leaves its own controller on the document (Mono keeps it for good),
        ' so it is set back here or the pages would render into the preview again.
        Printer.PrintController = New StandardPrintController()
        Printer.Print()
        Return True

    End Function

    'Prints All
    Public Function Print() As Boolean

        'Check to see if the delegate has been defined
        If m_PrintPageDelegate Is Nothing Or m_BeginPrintDelegate Is Nothing Then
            RaiseEvent PrintError(New NullReferenceException("Unable to Print. Print Delegate has not been set."))
            Return False
        End If

        'Add the delegate and method to be executed
        RemoveHandler Printer.BeginPrint, m_BeginPrintDelegate
        AddHandler Printer.BeginPrint, m_BeginPrintDelegate
        RemoveHandler Printer.PrintPage, m_PrintPageDelegate
        AddHandler Printer.PrintPage, m_PrintPageDelegate

        'Set the Action
        m_intPrintAction = PrintAction.PrintToPrinter

        'Delegate have been set
        Printer.PrinterSettings.PrintRange = PrintRange.AllPages
        Printer.PrintController = New StandardPrintController()
        Printer.Print()
        Return True

    End Function

#End Region

#Region " Private Functions "

    'Prints the current document
    Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPrint.Click
        Me.Print()
    End Sub

    'Displays the previous page
    Private Sub tsbPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPrev.Click
        If m_intCurrentViewPage > 0 Then
            m_intCurrentViewPage -= 1
            Preview.StartPage = m_intCurrentViewPage
            tslPage.Text = m_intCurrentViewPage + 1 & "/" & m_intPageCount
        End If
    End Sub

    'Displays the first page
    Private Sub tsbFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFirst.Click
        m_intCurrentViewPage = 0
        Preview.StartPage = m_intCurrentViewPage
        tslPage.Text = 1 & "/" & m_intPageCount
    End Sub

    'Displays the next page
    Private Sub tsbNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbNext.Click
        ' With PageCount 0 the test is 0 < -1, so the view stays put.
        If m_intCurrentViewPage < (m_intPageCount - 1) Then
            m_intCurrentViewPage += 1
            Preview.StartPage = m_intCurrentViewPage
            tslPage.Text = m_intCurrentViewPage + 1 & "/" & m_intPageCount
        End If
    End Sub

    'Displays the last page
    Private Sub tsbLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbLast.Click
        ' With zero pages the index is left as it is and the label reads "0/0".
        If m_intPageCount > 0 Then m_intCurrentViewPage = m_intPageCount - 1
        Preview.StartPage = m_intCurrentViewPage
        tslPage.Text = m_intPageCount & "/" & m_intPageCount
    End Sub

    'Zooms the preview to the selected percentage
    Private Sub tsmZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsm25.Click, tsm50.Click, tsm75.Click, tsm100.Click, tsm150.Click, tsm200.Click
        Dim tsm As ToolStripMenuItem

        'Set the Check
        ClearZoomChecks()
        tsm = CType(sender, ToolStripMenuItem)
        tsm.Checked = True

        'Zoom it
        Preview.Zoom = CDbl(tsm.ToolTipText) / 100
        tstZoom.Text = tsm.ToolTipText

    End Sub

    'Clears the Zoom checks
    Private Sub ClearZoomChecks()

        Dim tsm As ToolStripMenuItem
        ' Every item in the zoom drop-down must be a ToolStripMenuItem, or the cast in this loop
        ' throws.
        For Each tsm In tsdZoom.DropDownItems
            tsm.Checked = False
        Next

    End Sub

    'Sets a custom Zoom
    Private Sub tstCustom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstCustom.KeyDown
        ClearZoomChecks()
        tsmCustom.Checked = True
    End Sub

    'Sets a custom Zoom
    Private Sub tstCustom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tstCustom.KeyUp

        'Check to see if their value is valid
        If Val(tstCustom.Text.Trim) > 25 Then
            Preview.Zoom = Val(tstCustom.Text) / 100
        Else
            ' 25 or less, including empty or non-numeric text that Val reads as 0, falls back to
            ' 25%.
            Preview.Zoom = 0.25
        End If

        'Update Zoom toolbar
        tstZoom.Text = tstCustom.Text

        'Show Zoom
        If e.KeyCode = Keys.Enter Then
            ' The zoom is already applied on every key release, and Enter only closes the menu.
            tsdZoom.HideDropDown()
        End If

    End Sub

    'Sets the Single Page mode
    Private Sub tsmSinglePage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmSinglePage.Click
        Preview.Columns = 1
        Preview.Rows = 1
    End Sub

    'Sets the 2 Pages view
    Private Sub tsmTwoPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmTwoPages.Click
        Preview.Columns = 2
        Preview.Rows = 1
    End Sub

    'Sets the Four Pages View
    Private Sub tsmFourPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmFourPages.Click
        Preview.Columns = 2
        Preview.Rows = 2
    End Sub

    'Creates a PDF File
    Private Sub tsbSaveAsPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSaveAsPDF.Click
        RaiseEvent CreatePDF()
    End Sub

    'The Print has completed - called by the event
    'This is called after both print and preview runs
    Private Sub Printer_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Printer.EndPrint

        'Will call the external call - without interfereing with the default PrintPreview event
        If m_EndPrintDelegate IsNot Nothing Then
            ' Exceptions from the host's end handler are swallowed so the control's own reset and
            ' completion events still run.
            Try
                m_EndPrintDelegate.Invoke(sender, e)
            Catch ex As Exception
                'quietly drop
            End Try
        End If

        'If preview, then jump back to page 1
        If m_intPrintAction = PrintAction.PrintToPreview Then
            ' Every preview run ends here, so ShowPreview always returns the view to page 1 and
            ' discards any page set beforehand.
            m_intCurrentViewPage = 0
            Preview.StartPage = m_intCurrentViewPage
            tslPage.Text = m_intCurrentViewPage + 1 & "/" & m_intPageCount
        End If

        'Check to see if the print delegate has been set (If used outside of the control)
        If m_PrintPageDelegate IsNot Nothing AndAlso m_BeginPrintDelegate IsNot Nothing Then

            'Check for print
            If m_intPrintAction = PrintAction.PrintToPrinter Then
                'a print has completed
                RaiseEvent PrintCompleted()
            ElseIf m_intPrintAction = PrintAction.PrintToPreview Then
                ' Clear sets Document to Nothing, and a run against no document must not report a
                ' completed preview.
                If Preview.Document Is Nothing = False Then
                    'a preview has completed
                    RaiseEvent PrintPreviewCompleted()
                End If
            End If

        End If

        'Set the action to the default (prevents duplicate calls)
        m_intPrintAction = PrintAction.PrintToFile

    End Sub

    'Prepares each printed page before the host's delegate draws it
    Private Sub Printer_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Printer.PrintPage
        ' Mono's print graphics place text in points whatever the page unit, while lines follow
        ' it. Points scaled to hundredths of an inch are the Display unit, so both land where the
        ' host measured them. This handler is attached before the host's, so it runs first.
        ' Mono keeps one Graphics for the whole job, so the scale is set anew on each page.
        If m_intPrintAction = PrintAction.PrintToPrinter Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            e.Graphics.ResetTransform()
            e.Graphics.ScaleTransform(0.72F, 0.72F)
        End If
    End Sub

    'Jump to page
    Private Sub tslPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tslPage.Click

        ' Cancelling the box returns an empty string and Val reads it as 0, so intPage becomes -1
        ' and the range check below leaves the page unchanged.
        Dim intPage As Integer = CInt(Val(InputBox("Enter a page number to jump to: (From 1 to " & m_intPageCount.ToString & ")", "Page Number", (m_intCurrentViewPage + 1).ToString)))
        intPage -= 1
        If intPage >= 0 And intPage < m_intPageCount Then
            m_intCurrentViewPage = intPage
            Preview.StartPage = m_intCurrentViewPage
            tslPage.Text = m_intCurrentViewPage + 1 & "/" & m_intPageCount
        End If

    End Sub

    'Fixes the GUI 
    Private Sub FixGUI()

        'Toolbar buttons
        tsbPrint.Visible = m_blnIsPrintVisible
        tsbSaveAsPDF.Visible = m_blnIsPDFVisible

        'seperators
        If m_blnIsPrintVisible = True AndAlso m_blnIsPDFVisible = True Then
            ' tsSep1 sits between the Print and PDF buttons and is needed only when both show.
            ' tsSep2 divides whichever shows from the navigation buttons.
            tsSep1.Visible = True
            tsSep2.Visible = True
        ElseIf m_blnIsPrintVisible = True OrElse m_blnIsPDFVisible = True Then
            tsSep1.Visible = False
            tsSep2.Visible = True
        Else
            tsSep1.Visible = False
            tsSep2.Visible = False
        End If

    End Sub

#End Region

End Class
