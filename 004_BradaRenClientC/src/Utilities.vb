Imports System.IO

''' <summary>
''' Only used for asynchronouse threads, any method calls will have to alter the particular thread to its proper state.
''' The normal purpose is to be used with a delegate and the anonymous method.
''' </summary>
''' <remarks></remarks>
Public Class ThreadStateWrapper
    Public Value As Object

    Public Sub New(anything As Object)
        Value = anything
    End Sub
End Class


<System.Security.Permissions.FileIOPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)>
Public Class AppUtil

    ''' <summary>
    ''' Allowed-character sets for StripChars.
    ''' </summary>
    Friend Const STRIP_TO_DIGITS = "0123456789"
    Friend Const STRIP_TO_NUMBERS = "-.0123456789"
    Friend Const STRIP_TO_LETTERS = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
    Friend Const STRIP_TO_ALPHANUMERIC = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"

#Region " String Functions "

    ''' <summary>
    ''' Keeps only the characters found in strException, case-sensitively. For example, "(555)
    ''' 123-4567" with STRIP_TO_DIGITS gives "5551234567". Empty input returns empty. strInput
    ''' must not be Nothing.
    ''' </summary>
    Friend Shared Function StripChars(strInput As String, strException As String) As String
        Dim I As Integer = 1
        Do Until I > strInput.Length
            ' Mid and InStr are 1-based, and InStr returns 0 when the character is not
            ' allowed.
            If (InStr(1, strException, Mid(strInput, I, 1)) <= 0) Then
                strInput = Replace(strInput, Mid(strInput, I, 1), "")
            Else
                I += 1
            End If
        Loop
        Return strInput
    End Function

    ''' <summary>
    ''' Proxy credentials are kept in the settings file encrypted the way the account name is.
    ''' </summary>
    Friend Shared Function EncryptPassword(strValue As String) As String
        Return New EncryptedString(strValue, False).Encrypted
    End Function

#End Region

#Region "File Utilities"
    ''' <summary>
    ''' Any failure is swallowed so error reporting never throws into the caller.
    ''' </summary>
    Friend Shared Sub WriteError(strData As String)
        Try
            Using stoTemp As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
                Using swrError As StreamWriter = stoTemp.GetStreamWriter("\MedXpress.Client\LastError.txt")
                    swrError.WriteLine(String.Format("{0:MM/dd/yyyy HH:mm:ss} = {1}", Now, strData))
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Friend Shared Sub WriteLog(strData As String)
        Try
            Using stoTemp As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
                ' The LOGS folder must exist before a writer is opened inside it.
                If Not stoTemp.DirectoryExists("\MedXpress.Client\LOGS\") Then stoTemp.CreateDirectory("\MedXpress.Client\LOGS\")
                Using swrLog As StreamWriter = stoTemp.GetStreamWriter("\MedXpress.Client\LOGS\MXLog.txt", True)
                    swrLog.WriteLine(String.Format("{0:MM/dd/yyyy HH:mm:ss} = {1}", Now, strData))
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Application Utilities"
    Public Shared Function PreviousInstance() As Boolean
        Try
            ' The count includes this process, so more than one means another copy with the
            ' same process name is running. Any exception reports no other copy.
            If Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
#End Region

End Class
