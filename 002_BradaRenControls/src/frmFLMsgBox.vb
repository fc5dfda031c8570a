''' <summary>
''' Shows a message box form with a wrapped prompt and a set of buttons chosen by the caller, laid
''' out in a grid. The shared FLMsgBox overloads split a comma-separated button list, build the form
''' through the constructor, and show it either modally or modelessly. The constructor measures the
''' button captions to size the buttons, wraps the buttons into rows no wider than 800 pixels, and
''' sizes the form to fit. Each button's Tag holds its 1-based index, and SelectionMade copies that
''' index into the shared intSelected field before closing the form. Because intSelected is shared,
''' every instance writes the same value.
''' </summary>
Public Class frmFLMsgBox

    Public Sub New(ByVal strPrompt As String, ByVal strTitle As String, ByVal strButtons As String(), ByVal blnUseLargeSize As Boolean)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim intMaxButtonWidth As Integer = 0
        Dim intMaxButtonHeight As Integer = 0
        Dim intWidth As Integer

        Dim intButtonLeftMargin As Integer = 25
        Dim intButtonTopMargin As Integer = 25

        Dim intLoop As Integer

        Dim intRow As Integer

        Dim intButtonColumnCount As Integer

        Dim sizeCurrentSize As SizeF

        Dim fontListFont As Font

        Dim btnCurrentButton As Button


        ' Large mode enlarges both the prompt label and fontListFont, which is used only for
        ' measuring and is never assigned to a control.
        If blnUseLargeSize Then
            Me.Label1.Font = New Font("MS Sans Serif", 24, FontStyle.Bold)
            fontListFont = New Font("MS Sans Serif", 25, FontStyle.Bold)
        Else
            Me.Label1.Font = New Font("MS Sans Serif", 8.25!, FontStyle.Regular)
            fontListFont = New Font("MS Sans Serif", 8.625!, FontStyle.Regular)
        End If

        'Determine the proper size of the widest and tallest button
        Dim grFXgraphics As Graphics = Graphics.FromHwnd(Me.Label1.Handle)
        For intLoop = 0 To strButtons.Length - 1
            sizeCurrentSize = grFXgraphics.MeasureString(strButtons(intLoop), fontListFont)

            ' Each measured width and height gets 4 pixels of padding, and the maxima start at 0.
            If CInt(sizeCurrentSize.Width) + 4 > intMaxButtonWidth Then
                intMaxButtonWidth = CInt(sizeCurrentSize.Width) + 4
            End If
            If CInt(sizeCurrentSize.Height) + 4 > intMaxButtonHeight Then
                intMaxButtonHeight = CInt(sizeCurrentSize.Height) + 4
            End If
        Next intLoop

        'Lets check these to make sure that they are reasonably sizes
        If intMaxButtonWidth > 140 Then
            intMaxButtonWidth = 140
        ElseIf intMaxButtonWidth < 75 Then
            intMaxButtonWidth = 75
        End If

        ' Height is clamped to 14 through 40, and width above to 75 through 140, so long captions
        ' never make buttons wider than these limits.
        If intMaxButtonHeight > 40 Then
            intMaxButtonHeight = 40
        ElseIf intMaxButtonHeight < 14 Then
            intMaxButtonHeight = 14
        End If

        'If all of the buttons fit in one horizontal row then the width of the form should be:
        intWidth = ((intMaxButtonWidth + intButtonLeftMargin) * strButtons.Length)
        'The total form height will be (intMaxButtonHeight + 2 * intButtonTopMargin) for each row
        intRow = intMaxButtonHeight + intButtonTopMargin

        'Lets find out how many columns of buttons we need
        intButtonColumnCount = 0
        ' Buttons wrap into rows when one row would exceed 800 pixels. For example, 10 buttons
        ' clamped to width 75 take 100 each, so 1000 total, which gives 8 columns and an intWidth
        ' of 800.
        If intWidth > 800 Then
            intButtonColumnCount = CInt(Fix(800 / (intMaxButtonWidth + intButtonLeftMargin)))
            intWidth = intButtonColumnCount * (intMaxButtonWidth + intButtonLeftMargin)

            ' Mod applies after the multiplication, so this is a ceiling division. With 1000 Mod
            ' 800 = 200, the result is 1000 \ 800 + 1 = 2 rows.
            If ((intMaxButtonWidth + intButtonLeftMargin) * strButtons.Length Mod intWidth = 0) Then
                intRow = (intMaxButtonHeight + intButtonTopMargin) * (((intMaxButtonWidth + intButtonLeftMargin) * strButtons.Length) \ intWidth)
            Else
                intRow = (intMaxButtonHeight + intButtonTopMargin) * (((intMaxButtonWidth + intButtonLeftMargin) * strButtons.Length) \ intWidth + 1)
            End If
        Else
            intButtonColumnCount = strButtons.Length
        End If

        ' The form is at least 400 wide. Wider content grows it to intWidth plus a 50 pixel
        ' margin; otherwise intWidth widens to 350 so the buttons spread across the form.
        Me.Width = 400
        If Me.Width < intWidth + 50 Then
            Me.Width = intWidth + 50
        Else
            intWidth = Me.Width - 50
        End If

        ' The prompt is measured wrapped to the label's current width, and the scroll container
        ' shows at most 200 pixels of it, so longer prompts scroll.
        Me.Label1.Height = CInt(grFXgraphics.MeasureString(strPrompt, fontListFont, Me.Label1.Width).Height)
        grFXgraphics.Dispose()
        fontListFont.Dispose()
        Me.ScrollableControl1.Height = Math.Min(Me.Label1.Height, 200)
        Me.ScrollableControl1.AutoScroll = True
        Me.Label1.Text = strPrompt
        ' Buttons start just below the prompt area, using its capped height rather than the
        ' label's full height.
        Dim intButtonTop As Integer = Me.ScrollableControl1.Top + Me.ScrollableControl1.Height


        For intLoop = 0 To strButtons.Length - 1

            'Lets add a command button
            btnCurrentButton = New Button
            Me.pnlBack.Controls.Add(btnCurrentButton)

            'Lets set it up
            btnCurrentButton.Name = "btnSelect" & (intLoop + 1).ToString
            ' SelectionMade returns this 1-based index, so 0 can mean that no button was clicked.
            btnCurrentButton.Tag = intLoop + 1
            btnCurrentButton.Width = intMaxButtonWidth + 10
            btnCurrentButton.Height = intMaxButtonHeight + 10
            btnCurrentButton.BackColor = Color.FromArgb(255, 210, 200, 255)
            btnCurrentButton.Text = strButtons(intLoop)

            'Lets set the location of the button
            'A simpler way to calculate this is to add a few more section to the command form
            btnCurrentButton.Left = (intWidth \ intButtonColumnCount) * (intLoop Mod intButtonColumnCount) + ((intWidth \ intButtonColumnCount \ 2) - (btnCurrentButton.Width \ 2)) + 5
            ' Each column gets an equal slice, intWidth \ columns, and the button is centered in
            ' its slice and shifted 5 pixels. With intWidth 350, 3 columns and width 85, the slice
            ' is 116, so Left = 116 * column + 58 - 42 + 5. The row is intLoop \ columns.
            btnCurrentButton.Top = intButtonTop + 5 + ((intMaxButtonHeight + intButtonTopMargin) * (intLoop \ intButtonColumnCount))


            AddHandler btnCurrentButton.Click, AddressOf Me.SelectionMade
        Next intLoop

        ' (count - 1) \ columns counts the rows beyond the first, and each such row adds one row
        ' step to the height.
        Me.Height = pnlBack.Top + (intButtonTop + 75) + ((intMaxButtonHeight + intButtonTopMargin) * ((strButtons.Length - 1) \ intButtonColumnCount))

        Me.lblTitle.Text = strTitle
        Me.Text = strTitle

    End Sub

    Public Shared intSelected As Integer
    ''' <summary>
    ''' An empty title falls back to the product name. Captions are not trimmed after the split, and
    ''' any exception returns -1.
    ''' </summary>
    Public Shared Function FLMsgBox(ByVal strPrompt As String, Optional ByVal strTitle As String = "", Optional ByVal strButtons As String = "OK", Optional ByVal blnModal As Boolean = True, _
                    Optional ByVal blnUseLargeSize As Boolean = False) As Integer

        Dim strButtonsSplit(-1) As String
        Dim errError As Exception

        Try
            If strTitle = "" Then
                strTitle = My.Application.Info.ProductName
            End If

            strButtonsSplit = Split(strButtons, ",")

            If strButtonsSplit.Length > 0 Then
                Return FLMsgBox(strPrompt, strTitle, strButtonsSplit, blnModal, blnUseLargeSize)
            End If
        Catch errError
        End Try

        Return -1

    End Function

    Public Shared Function FLMsgBox(ByVal strPrompt As String, ByVal strTitle As String, ByVal strButtons As String(), Optional ByVal blnModal As Boolean = True, _
                Optional ByVal blnUseLargeSize As Boolean = False) As Integer


        ' The field is reset first, so a form closed without a click reports 0.
        intSelected = 0

        Try
            If strButtons.Length <= 0 Then
                'no buttons need to display... weird, but okay
                Return intSelected
            End If
        Catch exError As Exception
            Return -1
        End Try

        Dim frmForm As frmFLMsgBox
        Try
            frmForm = New frmFLMsgBox(strPrompt, strTitle, strButtons, blnUseLargeSize)
            ' Only the modal path waits for a click. The modeless path returns the reset value at
            ' once, and a later click still writes the shared field.
            If blnModal Then
                frmForm.ShowDialog()
                frmForm.Dispose()
            Else
                frmForm.Show()
            End If
        Catch exError As Exception
            Return -1
        End Try

        Return intSelected

    End Function


    Public Sub SelectionMade(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            ' A sender whose Tag does not convert to an integer gives -1 and still closes the
            ' form.
            intSelected = CInt(CType(Sender, Button).Tag)
            Me.Close()
        Catch exError As Exception
            intSelected = -1
            Me.Close()
        End Try
    End Sub
End Class
