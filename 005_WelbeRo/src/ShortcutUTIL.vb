''' <summary>
''' Makes shortcuts through the Windows Script Host's WScript.Shell object.
''' </summary>
Public Class ShortcutUTIL
    ''' <summary>
    ''' The Windows Script Host's WshWindowStyle values.
    ''' </summary>
    Public Enum WindowStyles
        wshHide = 0
        wshNormalFocus = 1
        wshMinimizedFocus = 2
        wshMaximizedFocus = 3
        wshNormalNoFocus = 4
        wshMinimizedNoFocus = 6
    End Enum

    ''' <summary>
    ''' Writes sShortCutPath & sShortCutName & ".lnk"; the folder path ends with a backslash.
    ''' </summary>
    Public Shared Sub CreateShortCut(sTargetPath As String, sShortCutPath As String, sShortCutName As String, sArguments As String, sWorkPath As String, eWinStyle As WindowStyles, iIconNum As Integer)
        Dim objShell As Object = CreateObject("WScript.Shell")
        Dim objLink As Object = objShell.CreateShortcut(sShortCutPath & sShortCutName & ".lnk")

        objLink.TargetPath = sTargetPath
        objLink.Arguments = sArguments
        objLink.WorkingDirectory = sWorkPath
        objLink.WindowStyle = eWinStyle
        objLink.IconLocation = sTargetPath & ", " & iIconNum
        objLink.Save()
    End Sub
End Class
