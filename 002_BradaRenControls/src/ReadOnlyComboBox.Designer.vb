<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReadOnlyComboBox
 Inherits System.Windows.Forms.ComboBox
 'ReadOnlyComboBox overrides dispose to clean up the component list.
#Region "Designer Generated Code"
 Private _blnDisposed As Boolean

 Private components As System.ComponentModel.IContainer
 Friend _internalTextBox As System.Windows.Forms.TextBox

 <System.Diagnostics.DebuggerNonUserCode()>
 Protected Overrides Sub Dispose(ByVal disposing As Boolean)
  Try
   If disposing And Not _blnDisposed Then
    If components IsNot Nothing Then
     If _internalTextBox IsNot Nothing Then components.Remove(_internalTextBox)
     components.Dispose()
    End If
    If _internalTextBox IsNot Nothing Then
     _internalTextBox.Parent = Nothing
     _internalTextBox.Dispose()
     _internalTextBox = Nothing
    End If
    _blnDisposed = True
   End If
  Finally
   MyBase.Dispose(disposing)
  End Try
 End Sub

 'Required by the Windows Form Designer
 <System.Diagnostics.DebuggerStepThrough()>
 Private Sub InitializeComponent()
  _internalTextBox = New System.Windows.Forms.TextBox
  SuspendLayout()
  '
  '_internalTextBox
  '
  _internalTextBox.Location = New System.Drawing.Point(0, 0)
  _internalTextBox.Name = "TextBox1"
  _internalTextBox.ReadOnly = True
  _internalTextBox.Size = New System.Drawing.Size(100, 20)
  _internalTextBox.TabIndex = 0
  ResumeLayout(False)
 End Sub

#End Region
End Class
