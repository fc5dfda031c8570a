''' <summary>
''' The installer's log: timestamped lines kept in memory, written to a file and shown on request.
''' </summary>
Public Class Log
    Private m_lstLines As New List(Of String)

    Public Sub Add(strMessage As String)
        m_lstLines.Add(Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & strMessage)
    End Sub

    Public Sub Add(ex As Exception)
        Add(ex.ToString())
    End Sub

    ''' <summary>
    ''' Replaces the file with every line logged so far.
    ''' </summary>
    Public Sub WriteLog(strPath As String)
        IO.File.WriteAllLines(strPath, m_lstLines)
    End Sub

    Public Sub Show()
        MessageBox.Show(String.Join(vbCrLf, m_lstLines), "Install Log", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
