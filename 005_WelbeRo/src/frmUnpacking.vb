''' <summary>
''' Animated Form to show unpacking progress
''' </summary>
Public Class frmUnpacking
    Public Delegate Sub SetProgressDelegate(ByVal intValue As Integer, ByVal intMax As Integer)
    
    ''' <summary>
    ''' Set the progress, intMAx is the max value
    ''' </summary>
    ''' <param name="intValue">Current progress value</param>
    ''' <param name="intMax">Maximum progress value</param>
    Public Sub SetProgress(ByVal intValue As Integer, ByVal intMax As Integer)
        'Invoke this methods by creating new delegate pointing to it 
        If (Me.InvokeRequired) Then
            Me.BeginInvoke(New SetProgressDelegate(AddressOf SetProgress), New Object() {intValue, intMax})
            Return
        End If

        If (intValue > intMax) Then
            intValue = intMax
        End If

        pbProgress.Maximum = intMax
        pbProgress.Value = intValue
        Application.DoEvents()
    End Sub

    Private Sub frmUnpacking_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Paint the form background
        Dim objRect As New Rectangle(New Point(0, 0), New Size(Width, Height))
        Dim objBrush As New System.Drawing.Drawing2D.LinearGradientBrush(objRect, _
                                                                         Color.White, Color.DodgerBlue, 90.0F)

        e.Graphics.FillRectangle(objBrush, objRect)
        objBrush.Dispose()
    End Sub
End Class
