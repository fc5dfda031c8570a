''' <summary>
''' Stacks SellaRix panels top to bottom in the order they are added and highlights one of them.
''' </summary>
Public Class AuthenticatorListBox
    Inherits System.Windows.Forms.ScrollableControl
    Implements System.Windows.Forms.IContainerControl
    ''' <summary>
    ''' Starts with a white background and AutoScroll on, so panels stacked below the visible area
    ''' can be scrolled to.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BackColor = Drawing.Color.White
        Me.AutoScroll = True
        Me.VScroll = True
    End Sub

    ''' <summary>
    ''' The highlighted panel, which only the ActiveControl setter changes; it stays Nothing until a
    ''' child SellaRix is assigned.
    ''' </summary>
    Private myActiveControl As Control = Nothing
    ''' <summary>
    ''' When True, expanding any panel collapses every other panel (see ControlSizeChanged), and
    ''' ActivateControl also expands the panel it activates.
    ''' </summary>
    Public Property ExclusiveExpand As Boolean
        Get
            Return m_blnExclusiveExpand
        End Get
        Set(value As Boolean)
            m_blnExclusiveExpand = value
        End Set
    End Property

    Public Shadows Property ActiveControl() As Control Implements System.Windows.Forms.IContainerControl.ActiveControl
        Get
            Return myActiveControl
        End Get
        Set(ByVal value As Control)
            ' Values that are Nothing or not a SellaRix are ignored. The previous panel returns to
            ' its resting color (MistyRose if its submitter is inactive), and the new one gets the
            ' stronger highlight. A value that is not a child clears the selection.
            If value IsNot Nothing AndAlso (value.GetType Is GetType(SellaRix)) Then
                If Not myActiveControl Is Nothing Then
                    If (myActiveControl.GetType Is GetType(SellaRix)) AndAlso (Not (DirectCast(myActiveControl, SellaRix).SubmitterActive)) Then
                        myActiveControl.BackColor = Drawing.Color.MistyRose
                    Else
                        myActiveControl.BackColor = Drawing.Color.AliceBlue
                    End If
                End If
                If Me.Controls.Contains(value) Then
                    myActiveControl = value
                    If (myActiveControl.GetType Is GetType(SellaRix)) AndAlso (Not (DirectCast(myActiveControl, SellaRix).SubmitterActive)) Then
                        myActiveControl.BackColor = Drawing.Color.LightCoral
                    Else
                        myActiveControl.BackColor = Drawing.Color.LightSteelBlue
                    End If
                Else
                    myActiveControl = Nothing
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns False and does nothing for controls that are not children. For a child, it selects
    ''' the control and scrolls it into view. If ExclusiveExpand is set, it also expands a SellaRix,
    ''' which raises ExpandChanged and so collapses the others.
    ''' </summary>
    Public Function ActivateControl(ByVal active As Control) As Boolean Implements System.Windows.Forms.IContainerControl.ActivateControl
        If Me.Controls.Contains(active) Then
            active.Select()
            ScrollControlIntoView(active)
            If (active.GetType Is GetType(SellaRix)) AndAlso m_blnExclusiveExpand Then DirectCast(active, SellaRix).Expanded = True
            Return True
        Else
            Return False
        End If
    End Function

    Private m_blnExclusiveExpand As Boolean

    ''' <summary>
    ''' Places each added SellaRix flush left, directly under the previously added one, using that
    ''' panel's TrueHeight at that moment. For example, with default heights, a first panel sits at
    ''' 0 and the second at 21 if the first is collapsed, or at 166 if it is expanded.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        If e.Control.GetType Is GetType(SellaRix) Then
            Dim auth As SellaRix = e.Control
            ' Subscribing here lets the list restack the panels whenever one expands or collapses.
            AddHandler auth.ExpandChanged, AddressOf ControlSizeChanged
            If myLastAdded Is Nothing Then
                auth.Top = 0
            Else
                auth.Top = myLastAdded.Top + DirectCast(myLastAdded, SellaRix).TrueHeight
            End If
            If (auth.GetType Is GetType(SellaRix)) AndAlso (Not auth.SubmitterActive) Then
                auth.BackColor = Drawing.Color.MistyRose
            End If
            auth.Left = 0
            myLastAdded = auth
        End If
    End Sub

    ''' <summary>
    ''' Only SellaRix panels are recorded here, which is why the DirectCast on the stacking line
    ''' holds.
    ''' </summary>
    Private myLastAdded As Control = Nothing

    ''' <summary>
    ''' Moves every panel lying below the sender by the sender's expanded height minus its collapsed
    ''' height, all at once. With the defaults that is 166 - 21 = 145 pixels, down on expand and up
    ''' on collapse. Collapsing the other panels under ExclusiveExpand raises their own
    ''' ExpandChanged, which re-enters this handler and pulls up the panels beneath each of them.
    ''' </summary>
    Private Sub ControlSizeChanged(ByVal sender As Object, ByVal e As ExpandEventArgs)
        Dim theAuth As SellaRix = sender
        For i = 0 To Controls.Count - 1
            If Controls(i).GetType Is GetType(SellaRix) Then
                Dim auth As SellaRix = Controls(i)
                ' Position is judged by Top alone, so this relies on the panels being stacked
                ' vertically in a single column.
                If auth.Top > theAuth.Top Then
                    If e.Expanded Then
                        auth.Top += theAuth.ExpandedHeight - theAuth.CollapsedHeight
                    Else
                        auth.Top -= theAuth.ExpandedHeight - theAuth.CollapsedHeight
                    End If
                End If
                If (Not auth.Equals(theAuth)) And e.Expanded Then
                    If m_blnExclusiveExpand Then auth.Expanded = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Left empty; scrolling is handled entirely by the base ScrollableControl.
    ''' </summary>
    Private Sub ScrollableContainer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll
    End Sub

End Class
