' Shows one carrier/submitter pair as a collapsible panel with a status message, and a
' reset-password button that appears only in the failed-password states. Toggling Expanded raises
' ExpandChanged so a parent AuthenticatorListBox can restack its panels; expansion grows the
' height on a timer, while collapse is immediate. Clicks on the panel and its labels are routed to
' the parent list's ActivateControl. A confirmed password save raises SaveClicked with a wait
' handle, then updates Submitter and refreshes the message.
Imports BradaRen.ClientC.Common
Imports BradaRen.ClientC.Common.Core
Public Class SellaRix

    ''' <summary>
    ''' The heights must be set before Expanded. Because m_blnExpanded already starts False,
    ''' assigning False changes nothing, so the collapsed caption is set explicitly on the next
    ''' line.
    ''' </summary>
    Sub New(ByVal CurCarrier As CarrierItem, ByVal CurSubmitter As SubmitterItem)
        InitializeComponent()
        m_intCollapsedHeight = DEFAULT_COLLAPSED_HEIGHT
        m_intExpandedHeight = DEFAULT_EXPANDED_HEIGHT
        Me.Submitter = CurSubmitter
        Me.Carrier = CurCarrier
        Me.Expanded = False
        Me.lblCarrierName.Text = Carrier.Name & " - " & Submitter.SubmitterNumber

        lblSubmitter.Text = Submitter.SubmitterNumber
        SetAuthenticatorState()
    End Sub

    ''' <summary>
    ''' The reset button is hidden first, so only the failed-password cases show it. For partner
    ''' submitters the Enabled flag is checked before Status, and any Status outside 0 to 4 leaves
    ''' the previous message in place.
    ''' </summary>
    Private Sub SetAuthenticatorState()
        If Submitter.PartnerID > 0 Then
            btnSave.Visible = False
            If Not Submitter.Enabled Then
                lblMessage.Text = "This submitter is disabled.  Contact BradaRen Support for more information."
            Else
                Select Case Submitter.Status
                    Case 0, 1
                        lblMessage.Text = "This submitter is active."
                    Case 2
                        lblMessage.Text = "This submitter is disabled due to a failed password.  Please click the button below to reset the password."
                        btnSave.Visible = True
                    Case 3
                        lblMessage.Text = "This submitter is disabled.  There is a password reset being processed, the submitter will become active as soon " _
                        & "as the password has been confirmed.  Please check back later."
                    Case 4
                        lblMessage.Text = "This submitter is disabled due to a failed password.  BradaRen could not connect using the previous password provided.  Please click the button below to reset the password."
                        btnSave.Visible = True
                End Select
            End If
        Else
            btnSave.Visible = False
            If Not Submitter.Enabled Then
                If Submitter.CarrierType = ConnectionMode.RemoteWithCredentials Then
                    lblMessage.Text = "This submitter is disabled due to a failed password.  Please click the button below to reset the password."
                    btnSave.Visible = True
                Else
                    lblMessage.Text = "This submitter has been disabled by BradaRen.  Please contact BradaRen support for more information."
                    btnSave.Visible = False
                End If
            Else
                lblMessage.Text = "This submitter is active."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Status 3 (a reset in progress) counts as inactive, so the list colours such a panel
    ''' MistyRose, or LightCoral when it is selected.
    ''' </summary>
    Public ReadOnly Property SubmitterActive() As Boolean
        Get
            Return Submitter.Enabled AndAlso (Submitter.Status < 2)
        End Get
    End Property

    Public Event ExpandChanged(ByVal sender As Object, ByVal e As ExpandEventArgs)
    Public Event SaveClicked(ByVal Sender As Object, ByVal e As SavePasswordEventArgs)

    Protected m_blnReadOnly As Boolean
    Protected m_blnDataChanged As Boolean
    Protected m_strMessage As String
    Protected m_blnExpanded As Boolean
    Protected m_intCollapsedHeight As Integer
    Protected m_intExpandedHeight As Integer
    Protected m_strNewPassword As String
    ''' <summary>
    ''' Hold the most recent save request's arguments and wait handle; the previous handle is
    ''' disposed before a new one is created.
    ''' </summary>
    Protected spe As SavePasswordEventArgs
    Protected are As Threading.AutoResetEvent

    ''' <summary>
    ''' The difference between these two defaults, 145, is how far the list shifts the panels below
    ''' this one on expand or collapse.
    ''' </summary>
    Public Const DEFAULT_EXPANDED_HEIGHT As Integer = 166
    Public Const DEFAULT_COLLAPSED_HEIGHT As Integer = 21

    Public ReadOnly Property ExpandedHeight() As Integer
        Get
            Return m_intExpandedHeight
        End Get
    End Property

    Public ReadOnly Property CollapsedHeight() As Integer
        Get
            Return m_intCollapsedHeight
        End Get
    End Property

    ''' <summary>
    ''' Reports the height for the current state rather than the current Height, which may still be
    ''' growing during the expand animation; the list relies on this value when stacking.
    ''' </summary>
    Public ReadOnly Property TrueHeight() As Integer
        Get
            If m_blnExpanded Then
                Return m_intExpandedHeight
            Else
                Return m_intCollapsedHeight
            End If
        End Get
    End Property

    Public Property Expanded() As Boolean
        Get
            Return m_blnExpanded
        End Get
        Set(ByVal value As Boolean)
            ' Acting only on a real change keeps repeated assignments from raising ExpandChanged
            ' and shifting neighbouring panels twice.
            If value <> m_blnExpanded Then
                m_blnExpanded = value
                If m_blnExpanded Then
                    Me.lblCarrierName.Text = Carrier.Name
                    Me.btnToggleExpand.BackgroundImage = My.Resources.Collapse_large
                    Me.tmrExpand.Enabled = True
                Else
                    Me.lblCarrierName.Text = Carrier.Name & " - " & Submitter.SubmitterNumber
                    Me.Height = m_intCollapsedHeight
                    Me.btnToggleExpand.BackgroundImage = My.Resources.Expand_large
                End If
                RaiseEvent ExpandChanged(Me, New ExpandEventArgs(m_blnExpanded))
            End If
        End Set
    End Property

    Public Property Submitter As SubmitterItem

    Public Property Carrier As CarrierItem

    Private Sub txtPassword_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SellaRix_MouseClick(Me, e)
    End Sub

    ''' <summary>
    ''' Activates this panel first. Cancelling the dialog returns before any event is raised. Status
    ''' 4 tells the dialog that the previous password failed to connect, and null characters in
    ''' ContactLink become spaces before the text is trimmed.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SellaRix_MouseClick(sender, Nothing)
        Using newPasswordResetform As New PasswordResetForm((Submitter.Status = 4), Submitter.SubmitterNumber, Submitter.Username, Carrier.ContactName, Carrier.ContactInfo, Carrier.ContactOptions, Trim(Replace(Carrier.ContactLink, vbNullChar, " ")))
            If newPasswordResetform.ShowDialog() = DialogResult.OK Then
                m_strNewPassword = newPasswordResetform.NewPasswordTextbox.Text
            Else
                Return
            End If
        End Using
        If are IsNot Nothing Then are.Dispose()
        are = New Threading.AutoResetEvent(False)
        ' The last flag is True only for non-partner submitters (PartnerID = 0).
        spe = New SavePasswordEventArgs(Carrier.Code, Submitter.SubmitterNumber, Submitter.Username, Submitter.Password, m_strNewPassword, Submitter.PartnerID = 0, are)
        RaiseEvent SaveClicked(Me, spe)
        ' Waits at most 30 milliseconds for a handler to signal. Confirmed is read whether or not
        ' the wait timed out, so a handler that sets it during RaiseEvent is still honoured.
        are.WaitOne(30, True)
        ' On confirmation, a partner submitter in status 2 or 4 moves to 3 (reset pending), while
        ' a disabled non-partner submitter is re-enabled; the message is then rebuilt.
        If spe.Confirmed Then
            Submitter.Password = m_strNewPassword
            If Submitter.PartnerID > 0 Then
                If Submitter.Status = 2 OrElse Submitter.Status = 4 Then
                    Submitter.Status = 3
                End If
            Else
                If Not Submitter.Enabled Then
                    Submitter.Enabled = True
                End If
            End If
            SetAuthenticatorState()
        End If
    End Sub

    Private Sub lblMessage_Click(sender As Object, e As EventArgs) Handles lblMessage.Click
        SellaRix_MouseClick(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing unless the panel sits directly inside an AuthenticatorListBox.
    ''' </summary>
    Private Sub SellaRix_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If (Not Me.Parent Is Nothing) AndAlso (Me.Parent.GetType Is GetType(AuthenticatorListBox)) Then
            DirectCast(Me.Parent, AuthenticatorListBox).ActivateControl(Me)
        End If
    End Sub

    Private Sub lblSubmitterLabel_Click(sender As Object, e As EventArgs) Handles lblSubmitterLabel.Click
        SellaRix_MouseClick(Me, Nothing)
    End Sub

    Private Sub lblCarrierName_Click(sender As Object, e As EventArgs) Handles lblCarrierName.Click
        SellaRix_MouseClick(Me, Nothing)
    End Sub

    Private Sub btnToggleExpand_Click(sender As Object, e As EventArgs) Handles btnToggleExpand.Click
        Expanded = Not Expanded
    End Sub

    Private Sub tmrExpand_Tick(sender As Object, e As EventArgs) Handles tmrExpand.Tick
        If m_blnExpanded Then
            ' Grows the panel 16 pixels per tick. From 21 the heights run 37, 53, … 165, 181, and
            ' the next tick sets 166 and stops the timer.
            If Me.Height < m_intExpandedHeight Then Me.Height += 16 Else Me.Height = m_intExpandedHeight : tmrExpand.Enabled = False
        Else
            ' Stops the timer if the panel was collapsed mid-animation; the collapse has already
            ' set the final height.
            tmrExpand.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A double-click also fires the single-click handler first, so the panel is activated before
    ''' it toggles.
    ''' </summary>
    Private Sub lblCarrierName_DoubleClick(sender As Object, e As EventArgs) Handles lblCarrierName.DoubleClick
        Expanded = Not Expanded
    End Sub
End Class
