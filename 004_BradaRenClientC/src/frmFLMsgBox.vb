Public Class frmFLMsgBox
    Protected Shared m_intSelected As Integer
    Protected Shared m_blnCheckboxDontShowAgainResult As Boolean
    Protected m_blnDisplayDontShowCheckbox As Boolean

    Private Sub New(strPrompt As String, strTitle As String, strButtons() As String, blnShowDontShow As Boolean)
        Me.InitializeComponent()
        Dim intMaxWidth As Integer = 0
        Dim intMaxHeight As Integer = 0
        Dim intEqualWidth As Integer
        Dim blnUseSmallerFont As Boolean
        Dim intPaddingLeft As Integer
        Dim intTextHeight As Integer
        Dim objMaxSize As System.Drawing.SizeF
        Dim objNormalFont As Font
        Dim intButtonTop As Integer
        Dim objButton As System.Windows.Forms.Button
        Dim intButtonsPerRow As Integer = 0

        'set up our text controls
        m_blnDisplayDontShowCheckbox = blnShowDontShow
        Label1.Font = New Font("MS Sans Serif", 8.25, FontStyle.Regular)

        objNormalFont = New Font("MS Sans Serif", 8.625, FontStyle.Regular)

        If m_blnDisplayDontShowCheckbox = True Then
            Me.chkDontShow.Visible = True
            Me.chkDontShow.Checked = False
            ' Reserves extra form height for the checkbox.
            intPaddingLeft = Me.chkDontShow.Height + 15
        Else
            Me.chkDontShow.Visible = False
            intPaddingLeft = 0
        End If

        Dim objGraphics As Graphics = Graphics.FromHwnd(Me.Label1.Handle)

        'FIND MAXIMUM WIDTH AND HEIGHT OF BUTTONS
        For i As Integer = 0 To strButtons.Length - 1
            objMaxSize = objGraphics.MeasureString(strButtons(i), objNormalFont)
            ' Adds a 4-pixel margin around the measured text.
            If CInt(objMaxSize.Width) + 4 > intMaxWidth Then
                intMaxWidth = CInt(objMaxSize.Width) + 4
            End If
            If CInt(objMaxSize.Height) + 4 > intMaxHeight Then
                intMaxHeight = CInt(objMaxSize.Height) + 4
            End If
        Next i

        Dim objSmallFont As New Font("Arial", 9.75, FontStyle.Regular, GraphicsUnit.Point)

        'SIZE NORMAL-SIZED BUTTONS

        If intMaxWidth > 140 Then
            ' Widths are clamped to 75-140. Wider captions are then wrapped at 140, so their
            ' height must be measured again.
            intMaxWidth = 140
            blnUseSmallerFont = True
        ElseIf intMaxWidth < 75 Then
            intMaxWidth = 75
        End If

        'IF WE USE A SMALLER FONT, WE HAVE TO RE-CALCULATE THE HEIGHT
        If blnUseSmallerFont = True Then
            intMaxHeight = 0
            For i As Integer = 0 To strButtons.Length - 1
                objMaxSize = objGraphics.MeasureString(strButtons(i), objNormalFont, intMaxWidth)
                If CInt(objMaxSize.Height) + 4 > intMaxHeight Then
                    intMaxHeight = CInt(objMaxSize.Height) + 4
                End If
            Next i
        End If

        ' Button height is kept between 14 and 80.
        If intMaxHeight > 80 Then
            intMaxHeight = 80
        ElseIf intMaxHeight < 14 Then
            intMaxHeight = 14
        End If

        'FIND THE TOTAL WIDTH OF ALL BUTTONS IF ON ONE LINE
        intEqualWidth = (intMaxWidth + 25) * strButtons.Length

        'SET THE BUTTONS TOP PLACEMENT FOR BELOW TEXT
        intButtonTop = intMaxHeight + 25 'text height + 25 (field area height)

        'SEE IF THE TOTAL BUTTONS WIDTH EXCEEDS 800 PIXELS
        If intEqualWidth > 800 Then
            ' Example: width 140 gives slots of 165, so 800/165 = 4.8 truncates to 4 per row and
            ' 660 total. With 7 buttons, 1155 Mod 660 <> 0, so rows = 1 + 1 = 2.
            intButtonsPerRow = CInt(Fix(800 / (intMaxWidth + 25)))

            intEqualWidth = intButtonsPerRow * (intMaxWidth + 25)

            ' This rounds up to whole rows.
            If (strButtons.Length * (intMaxWidth + 25)) Mod intEqualWidth = 0 Then
                'TOTAL NEEDED HEIGHT
                intTextHeight = (intMaxHeight + 25) * ((intMaxWidth + 25) * strButtons.Length \ intEqualWidth)
            Else
                intTextHeight = (intMaxHeight + 25) * ((intMaxWidth + 25) * strButtons.Length \ intEqualWidth + 1)
            End If
        Else
            intButtonsPerRow = strButtons.Length
        End If

        'SIZE THE SIZE OF THE FORM ACCORDING TO THE WIDTH
        Me.Width = 400

        'IF OUR WIDTH IS GREATER, LET'S SET THE WIDTH OF THE FORM
        If Me.Width < intEqualWidth + 50 Then
            Me.Width = intEqualWidth + 50

            'IF OUR WIDTH IF LESS, SHRINK THE TOTAL EQUAL WIDTH
        Else
            ' When the buttons fit in 400, they spread across the form width minus 50.
            intEqualWidth = Me.Width - 50
        End If

        'figure the height of our text
        Me.Label1.Height = CInt(objGraphics.MeasureString(strPrompt, objNormalFont, Me.Label1.Width).Height)
        objGraphics.Dispose()
        objNormalFont.Dispose()
        objSmallFont.Dispose()

        ' The viewport is capped at 200 so that taller prompts scroll.
        Me.ScrollableControl1.Height = Math.Min(Me.Label1.Height, 200)
        Me.ScrollableControl1.AutoScroll = True
        Me.Label1.Text = strPrompt

        Dim intTempSize As Integer = ScrollableControl1.Top + ScrollableControl1.Height

        For i As Integer = 0 To strButtons.Length - 1

            'CREATE NEW BUTTON
            objButton = New System.Windows.Forms.Button
            pnlBack.Controls.Add(objButton)
            objButton.Name = "btnSelect" & (i + 1).ToString
            ' The Tag holds the 1-based number that FLMsgBox returns.
            objButton.Tag = (i + 1)
            objButton.Width = intMaxWidth + 10
            objButton.Height = intMaxHeight + 10
            objButton.BackColor = System.Drawing.Color.FromArgb(255, 210, 200, 255)

            objButton.Text = strButtons(i)

            ' Centres each button in its slot. Example: 350 wide with 3 per row gives 116-pixel
            ' slots. An 85-wide button at i=1 lands at 116 + (58 - 42) + 5 = 137.
            objButton.Left = (intEqualWidth \ intButtonsPerRow) * (i Mod intButtonsPerRow) + (intEqualWidth \ intButtonsPerRow \ 2 - objButton.Width \ 2) + 5

            objButton.Top = intTempSize + 5 + (intMaxHeight + 25) * (i \ intButtonsPerRow)

            AddHandler objButton.Click, AddressOf SelectionMade

        Next i


        ' Each row after the first adds one row step. For example, 7 buttons at 4 per row gives
        ' (7-1)\4 = 1 extra row.
        Me.Height = pnlBack.Top + (intTempSize + 75) + (intMaxHeight + 25) * ((strButtons.Length - 1) \ intButtonsPerRow) + intPaddingLeft

        Me.lblTitle.Text = strTitle
        Me.Text = strTitle
    End Sub

    ''' <summary>
    ''' Captions are separated by "|". Empty segments, as in "A||B", still become buttons. The
    ''' result is the 1-based button number, 0 if no button was clicked, or -1 on error.
    ''' </summary>
    Public Shared Function FLMsgBox(strPrompt As String, Optional strTitle As String = "", Optional strButtons As String = "OK", Optional blnModal As Boolean = True, Optional blnShowCheckboxDontShowAgain As Boolean = False) As Integer
        Dim strSplit() As String = {}
        Try
            'USE THE PROGRAM INFO TITLE IF NOTHING IS PASSED IN
            If strTitle = "" Then
                strTitle = My.Application.Info.ProductName
            End If

            'MAKE SURE THERE IS AT LEAST ONE BUTTON
            If strButtons Is Nothing OrElse Trim(strButtons) = "" OrElse Trim(strButtons) = "|" Then
                ' Falls back to a single OK; "&" marks its access key.
                strButtons = "&OK"
            End If

            'SPLIT BUTTONS AND SEND TO FLMSGBOX METHOD
            strSplit = Split(strButtons, "|")
            If strSplit.Length > 0 Then
                Return FLMsgBox(strPrompt, strTitle, strSplit, blnModal, blnShowCheckboxDontShowAgain)
            End If
        Catch ex As Exception

        End Try

        Return -1
    End Function

    Private Shared Function FLMsgBox(strPrompt As String, strTitle As String, strButtons() As String, blnModal As Boolean, blnShowCheckboxDontShowAgain As Boolean) As Integer
        ' Reset before showing so a choice from an earlier call is not returned. It stays 0 if the
        ' form closes without a click.
        m_intSelected = 0
        m_blnCheckboxDontShowAgainResult = False

        'MAKE SURE WE HAVE AT LEAST ONE BUTTON
        Try
            ' A Nothing array throws here, which leads to -1.
            If strButtons.Length <= 0 Then
                Return m_intSelected
            End If

        Catch ex As Exception
            m_intSelected = -1
        End Try

        Try
            Dim frmMsgBox As New frmFLMsgBox(strPrompt, strTitle, strButtons, blnShowCheckboxDontShowAgain)
            If blnModal = True Then
                Using frmMsgBox
                    frmMsgBox.ShowDialog()
                End Using
            Else
                frmMsgBox.Show()
            End If

        Catch ex As Exception
            m_intSelected = -1
        End Try

        Return m_intSelected
    End Function

    Protected Sub SelectionMade(Sender As Object, e As EventArgs)
        Try
            ' Shared and reset at the start of each call, so it holds this box's clicked value. It is read
            ' after FLMsgBox returns.
            m_blnCheckboxDontShowAgainResult = Me.chkDontShow.Checked
            m_intSelected = CInt(DirectCast(Sender, Button).Tag)
            Me.Close()

        Catch ex As Exception
            m_intSelected = -1
            Me.Close()
        End Try
    End Sub

    Public Shared ReadOnly Property CheckboxDontShowAgainResult() As Boolean
        Get
            Return m_blnCheckboxDontShowAgainResult
        End Get
    End Property

End Class
