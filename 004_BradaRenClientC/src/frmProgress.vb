Public Class frmProgress

    Private Delegate Sub SetStatusDelegate(ByVal strStatus As String, ByVal intPercent As Integer)

    ''' <summary>
    ''' Called from the transfer threads, so the update is passed to the form's own thread.
    ''' </summary>
    Public Sub SetStatus(ByVal strStatus As String, ByVal intPercent As Integer)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New SetStatusDelegate(AddressOf SetStatus), strStatus, intPercent)
            Exit Sub
        End If
        lblStatus.Text = strStatus
        pbrProgress.Value = Math.Max(0, Math.Min(100, intPercent))
    End Sub

End Class
