' Shared helpers that filter a string down to an allowed character set, given by the STRIP_TO_
' constants, and check whether another process of the same name is running.
Imports System.IO.Path
Imports BradaRen.ClientC.Common
Imports System.Security.Permissions

<FileIOPermission(SecurityAction.Demand, Unrestricted:=True)> _
Public Class UTIL

 Friend Const STRIP_TO_DIGITS As String = "0123456789"
 Friend Const STRIP_TO_NUMBERS As String = "-.0123456789"
 Friend Const STRIP_TO_LETTERS As String = _
   "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
 Friend Const STRIP_TO_ALPHANUMERIC As String = _
   "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"

 Friend Const OVERWRITE As Boolean = False
 Friend Const APPEND As Boolean = True


 ''' <summary>
 ''' Each disallowed character is removed everywhere at once and the index is not advanced, so the
 ''' next character slides into place. With STRIP_TO_DIGITS, "a1-b2" loses 'a', keeps '1', loses '-'
 ''' and 'b', keeps '2', giving "12".
 ''' </summary>
 Friend Shared Function StripChars(ByVal strInput As String, ByVal strException As String) As String
  Dim intA As Integer = 1
  Do While intA <= strInput.Length
   If InStr(1, strException, Mid(strInput, intA, 1)) <= 0 Then
    strInput = Replace(strInput, Mid(strInput, intA, 1), "")
   Else
    intA += 1
   End If
  Loop
  Return strInput
 End Function


 Friend Shared Sub WriteError(ByVal strData As String)
  Throw New NotImplementedException("This function needs to be fixed before using, the app_path isn't where we should be writing and reading files anymore for UAC")
 End Sub

 Friend Shared Sub WriteLog(ByVal strData As String)
  Throw New NotImplementedException("This function needs to be fixed before using, the app_path isn't where we should be writing and reading files anymore for UAC")
 End Sub

 'function determine if a previous instance of a program is running
 Public Shared Function PreviousInstance() As Boolean
  Try
   ' More than one process with this process's name means another instance exists; any failure
   ' reading the process list yields False.
   If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
    Return True
   End If
  Catch ex As Exception
  End Try
  Return False
 End Function

 Public Sub New()
 End Sub
End Class
