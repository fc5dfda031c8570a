' Wraps Microsoft.Win32.Registry for the five hives listed in RegistryLocations. Each public
' method gets a key from a private helper and performs one operation on it. GetRegistryKey opens
' an existing key read-only or writable; CreateRegistryKey creates the key or opens it. The key is
' closed in Finally. Errors never reach the caller: they come back as False or Nothing, so a
' missing key, a denied access and an unknown hive all look the same.
Imports System.Security.Permissions, System.Security

''' <summary>
''' Code access security demand: every caller of this class must hold unrestricted
''' RegistryPermission.
''' </summary>
<RegistryPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class Registry
    'PURPOSE: Creates and/or sets a given String in the Windows Registry
    Public Shared Function SetString(rType As RegistryLocations, strPath As String, strName As String, strValue As String) As Boolean
        ' Uses CreateRegistryKey, so a missing path is created on the way rather than making the
        ' write fail.
        Dim Reg As Microsoft.Win32.RegistryKey = CreateRegistryKey(rType, strPath)
        Try
            If Reg Is Nothing Then Return False
            Reg.SetValue(strName, strValue)
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Finally runs after the Return inside Try, so the key is closed on success, on
            ' failure and on an early Nothing.
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Gets a given String from the Windows Registry
    Public Shared Function GetString(rType As RegistryLocations, strPath As String, strName As String) As String
        Dim Reg As Microsoft.Win32.RegistryKey = GetRegistryKey(rType, strPath, False)
        Try
            If Reg Is Nothing Then Return Nothing
            ' A missing value yields "" through the default argument, while Nothing means the key
            ' could not be opened; non-string values come back as their ToString text.
            Return Reg.GetValue(strName, "").ToString
        Catch ex As Exception
            Return Nothing
        Finally
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Removes a Registry Key and all subkeys
    Public Shared Function DeleteKey(rType As RegistryLocations, strPath As String, strName As String) As Boolean
        ' Opened writable because deleting a subkey needs write access on its parent.
        Dim Reg As Microsoft.Win32.RegistryKey = GetRegistryKey(rType, strPath, True)
        Try
            If Reg Is Nothing Then Return False
            ' strName is a subkey of strPath, removed with all its descendants; if it does not
            ' exist the call throws and the method returns False.
            Reg.DeleteSubKeyTree(strName)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Removes a value from the registry
    Public Shared Function DeleteValue(rType As RegistryLocations, strPath As String, strName As String) As Boolean
        Dim Reg As Microsoft.Win32.RegistryKey = GetRegistryKey(rType, strPath, True)
        Try
            If Reg Is Nothing Then Return False
            ' Passing False suppresses the missing-value exception, so the result is True even
            ' when there was nothing to delete.
            Reg.DeleteValue(strName, False)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Gets the SubKeys under a given string
    Public Shared Function GetSubKeys(rType As RegistryLocations, strPath As String) As List(Of String)
        Dim Reg As Microsoft.Win32.RegistryKey = GetRegistryKey(rType, strPath, False)
        Dim SubKeys As New List(Of String)
        Try
            ' Nothing means the key could not be opened; a key with no subkeys gives an empty list
            ' instead.
            If Reg Is Nothing Then Return Nothing
            SubKeys.AddRange(Reg.GetSubKeyNames)
            Return SubKeys
        Catch ex As Exception
            Return Nothing
        Finally
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Gets the Values under a given string
    Public Shared Function GetSubValues(rType As RegistryLocations, strPath As String) As List(Of String)
        Dim Reg As Microsoft.Win32.RegistryKey = GetRegistryKey(rType, strPath, False)
        Dim Values As New List(Of String)
        Try
            If Reg Is Nothing Then Return Nothing
            ' If the key's default value is set, it appears in this list under the empty name "".
            Values.AddRange(Reg.GetValueNames)
            Return Values
        Catch ex As Exception
            Return Nothing
        Finally
            If Reg IsNot Nothing Then Reg.Close()
        End Try
    End Function
    'PURPOSE: Gets a given Key from the Windows Registry
    Private Shared Function GetRegistryKey(rType As RegistryLocations, strPath As String, blnWriteAccess As Boolean) As Microsoft.Win32.RegistryKey
        Try
            ' OpenSubKey returns Nothing for a path that does not exist, so that case and an
            ' unknown hive both reach the caller as Nothing.
            Select Case rType
                Case RegistryLocations.ClassesRoot
                    Return Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strPath, blnWriteAccess)
                Case RegistryLocations.CurrentConfig
                    Return Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(strPath, blnWriteAccess)
                Case RegistryLocations.CurrentUser
                    Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPath, blnWriteAccess)
                Case RegistryLocations.LocalMachine
                    Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strPath, blnWriteAccess)
                Case RegistryLocations.Users
                    Return Microsoft.Win32.Registry.Users.OpenSubKey(strPath, blnWriteAccess)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            ' Exceptions such as a denied access are also turned into Nothing.
            Return Nothing
        End Try
    End Function
    'PURPOSE: Creates a Registry Key if it does not exist
    Private Shared Function CreateRegistryKey(rType As RegistryLocations, strPath As String) As Microsoft.Win32.RegistryKey
        Try
            Select Case rType
                Case RegistryLocations.ClassesRoot
                    ' CreateSubKey opens the key writable if it already exists, and creates any
                    ' missing levels of strPath otherwise.
                    Return Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(strPath)
                Case RegistryLocations.CurrentConfig
                    Return Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(strPath)
                Case RegistryLocations.CurrentUser
                    Return Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strPath)
                Case RegistryLocations.LocalMachine
                    Return Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strPath)
                Case RegistryLocations.Users
                    Return Microsoft.Win32.Registry.Users.CreateSubKey(strPath)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Any integer outside 0 to 4 cast to this enum reaches Case Else in both helpers.
    ''' </summary>
    Public Enum RegistryLocations As Integer
        ClassesRoot = 0
        CurrentConfig = 1
        CurrentUser = 2
        LocalMachine = 3
        Users = 4
    End Enum

End Class
