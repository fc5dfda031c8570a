' Presents a combo box that, while read-only and enabled, hides itself and shows a read-only text
' box in its place with the same text. ShowControlByState decides which control is shown from the
' read-only flag, Enabled and the requested visibility. SetTextBox copies parent, layout, font,
' colour, tab order and text across at construction and on each parent change, and the change
' overrides keep most of these in step.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System.ComponentModel
#End Region
Public Class ReadOnlyComboBox

 Private _isReadOnly As Boolean = False
 ''' <summary>
 ''' Requested visibility, kept apart from the base Visible, which ShowControlByState may force off
 ''' while the text box stands in.
 ''' </summary>
 Private _isVisible As Boolean = True

 Public Sub New()
  InitializeComponent()
  'Also be sure to set the ParentChanged to copy the .Parent property into
  'the internalTextBox
  'And in the OnParentChanged handler, copy the .Parent


  Call SetTextBox()
 End Sub


 Private Sub SetTextBox()
  _internalTextBox.Parent = Me.Parent
  _internalTextBox.ReadOnly = True
  _internalTextBox.Location = Location
  _internalTextBox.Size = Size
  _internalTextBox.Dock = Dock
  _internalTextBox.Anchor = Anchor
  _internalTextBox.Enabled = Enabled
  _internalTextBox.RightToLeft = RightToLeft
  _internalTextBox.Font = Font
  _internalTextBox.Text = Text
  _internalTextBox.TabStop = TabStop
  _internalTextBox.TabIndex = TabIndex
  _internalTextBox.BackColor = BackColor

  Call ShowControlByState()
 End Sub


 <Browsable(True), DefaultValue(True), Category("Appearance")>
 Public Overloads Property Visible() As Boolean
  Get
   Return _isVisible
  End Get
  Set(ByVal value As Boolean)
   _isVisible = value
   Call ShowControlByState()
  End Set
 End Property

 <Browsable(True), DefaultValue(False), Category("Behavior"), Description("Controls whether the value in the combobox control can be changed or not")> _
 Public Property [ReadOnly]() As Boolean
  Get
   Return _isReadOnly
  End Get
  Set(ByVal value As Boolean)
   ' Recomputes only on a real change, so repeated sets leave both controls alone.
   If _isReadOnly <> value Then
    _isReadOnly = value
    Call ShowControlByState()
   End If
  End Set
 End Property

 Private Sub ShowControlByState()
  Dim blnVisible As Boolean = False

  ' Read-only applies only while enabled; a disabled control falls back to the ordinary disabled
  ' combo box.
  If _isReadOnly AndAlso Me.Enabled Then
   _internalTextBox.Visible = _isVisible
   ' blnVisible is always False, so the combo box stays visible here only in design mode.
   MyBase.Visible = blnVisible Or MyBase.DesignMode
   _internalTextBox.Text = Text
  Else
   _internalTextBox.Visible = False
   MyBase.Visible = _isVisible Or MyBase.DesignMode
  End If
 End Sub

 ''' <summary>
 ''' Shadowed so that Show and Hide go through Visible, letting the read-only state decide which
 ''' control appears.
 ''' </summary>
 Public Shadows Sub Show()
  Visible = True
 End Sub

 Public Shadows Sub Hide()
  Visible = False
 End Sub

 Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
  MyBase.OnParentChanged(e)

  If Me.Parent IsNot Nothing Then
   Call SetTextBox()
   _internalTextBox.Parent = Me.Parent
  End If
 End Sub

 Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
  MyBase.OnSelectedIndexChanged(e)
  ' Clears the text box when nothing is selected so it does not keep showing the previous item.
  If SelectedItem Is Nothing Then
   _internalTextBox.Clear()
  Else
   _internalTextBox.Text = GetItemText(SelectedItem)
  End If
 End Sub

 Protected Overrides Sub OnDropDownStyleChanged(ByVal e As EventArgs)
  MyBase.OnDropDownStyleChanged(e)
  ' Mono's ComboBox sets its style in its own constructor, before the text box exists.
  If _internalTextBox IsNot Nothing Then _internalTextBox.Text = Text
 End Sub

 Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
  MyBase.OnFontChanged(e)
  _internalTextBox.Font = Font
 End Sub

 Protected Overrides Sub OnResize(ByVal e As EventArgs)
  MyBase.OnResize(e)
  _internalTextBox.Size = Size
 End Sub

 Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
  MyBase.OnDockChanged(e)
  _internalTextBox.Dock = Dock
 End Sub

 Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
  MyBase.OnEnabledChanged(e)
  ' Enabled feeds the read-only test, so a change here can swap which control is shown.
  Call ShowControlByState()
 End Sub

 Protected Overrides Sub OnRightToLeftChanged(ByVal e As EventArgs)
  MyBase.OnRightToLeftChanged(e)
  _internalTextBox.RightToLeft = RightToLeft
 End Sub

 Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
  MyBase.OnTextChanged(e)
  _internalTextBox.Text = Text
 End Sub

 Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
  MyBase.OnLocationChanged(e)
  _internalTextBox.Location = Location
 End Sub

 Protected Overrides Sub OnTabIndexChanged(ByVal e As EventArgs)
  MyBase.OnTabIndexChanged(e)
  _internalTextBox.TabIndex = Me.TabIndex
 End Sub

End Class
