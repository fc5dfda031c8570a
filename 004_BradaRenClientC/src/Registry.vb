Imports System.Security.Permissions
Imports Microsoft.Win32

''' <summary>
''' Demands unrestricted registry permission before any member runs.
''' </summary>
<RegistryPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class Registry
#Region "RootKeys enum"
    ''' <summary>
    ''' The main registry keys
    ''' </summary>
    Public Enum RootKeys
        ''' <summary>
        ''' These values are mapped to hives only in GetRegistryKey and CreateRegistryKey. Any other
        ''' value yields Nothing there, so add new roots to both.
        ''' </summary>
        ClassesRoot = 0
        CurrentConfig = 1
        CurrentUser = 2
        LocalMachine = 3
        Users = 4
    End Enum
#End Region

#Region "SetValue"
    ''' <summary>
    ''' Sets a registry value under the given rkRootKey, strPath
    ''' </summary>
    ''' <param name="rkRootKey">the main registry key</param>
    ''' <param name="strPath">the path of the value to set</param>
    ''' <param name="strName">the name of the key</param>
    ''' <param name="strValue">the value to set</param>
    Public Shared Function SetValue(ByVal rkRootKey As RootKeys, ByVal strPath As String, ByVal strName As String, ByVal strValue As String) As Boolean
        Try
            ' Opens the key with write access if it exists, otherwise creates every missing level
            ' of the path.
            Using rkRegistryKey As RegistryKey = CreateRegistryKey(rkRootKey, strPath)
                If rkRegistryKey Is Nothing Then
                    Return False
                End If
                ' The value is always stored as a string (REG_SZ).
                rkRegistryKey.SetValue(strName, strValue)
                Return True
            End Using
        Catch ex As Exception
            ' Any failure, including denied access, is reported only as False.
            Return False
        End Try
    End Function
#End Region

#Region "GetValue"
    ''' <summary>
    ''' Return a registry key value
    ''' </summary>
    ''' <param name="rkRootKey">the main registry key</param>
    ''' <param name="strPath">the path of the key to return</param>
    ''' <param name="strName">the name of the registry key</param>
    ''' <typeparam name="T">the type of the registry key value to return</typeparam>
    ''' <returns>returns the value of the given key otherwise nothing</returns>
    Public Shared Function GetValue(Of T)(ByVal rkRootKey As RootKeys, ByVal strPath As String, ByVal strName As String) As T
        Try
            Using rkRegistryKey As RegistryKey = GetRegistryKey(rkRootKey, strPath, False)
                If rkRegistryKey Is Nothing Then
                    Return Nothing
                End If
                ' DirectCast needs the stored object to be of type T. Example: a DWORD comes back as
                ' Integer, so GetValue(Of String) on it throws and yields Nothing. For a value type, a
                ' missing value gives the default, such as 0, which cannot be told from a stored 0.
                Return DirectCast(rkRegistryKey.GetValue(strName, Nothing), T)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "DeleteKey"
    ''' <summary>
    ''' DeleteKey - Delete a key and its sub keys and values
    ''' </summary>
    ''' <param name="rkRootKey">The main root key</param>
    ''' <param name="strPath">the path to the key to be deleted</param>
    ''' <param name="strName">the key to be deleted</param>
    ''' <returns>True if successfully deleted, false otherwise</returns>
    Public Shared Function DeleteKey(ByVal rkRootKey As RootKeys, ByVal strPath As String, ByVal strName As String) As Boolean
        Try
            ' Write access is needed to delete a subkey.
            Using rkRegistryKey As RegistryKey = GetRegistryKey(rkRootKey, strPath, True)
                If rkRegistryKey Is Nothing Then
                    Return False
                End If
                ' DeleteSubKeyTree throws for a missing subkey, so a key that does not exist yields
                ' False.
                rkRegistryKey.DeleteSubKeyTree(strName)
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "DeleteValue"
    ''' <summary>
    ''' DeleteValue - Delete a value
    ''' </summary>
    ''' <param name="rkRootKey">The main root key</param>
    ''' <param name="strPath">the path to the key</param>
    ''' <param name="strName">the name of the value to be deleted</param>
    ''' <returns>True if successfully deleted, false otherwise</returns>
    Public Shared Function DeleteValue(ByVal rkRootKey As RootKeys, ByVal strPath As String, ByVal strName As String) As Boolean
        ' Sitting outside the Try is harmless, because GetRegistryKey catches its own exceptions.
        Dim rkRegistryKey As RegistryKey = GetRegistryKey(rkRootKey, strPath, True)
        Try
            If rkRegistryKey Is Nothing Then
                Return False
            End If
            ' The False argument stops a missing value from throwing, so this returns True even
            ' when nothing was deleted.
            rkRegistryKey.DeleteValue(strName, False)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If rkRegistryKey IsNot Nothing Then rkRegistryKey.Close()
        End Try
    End Function
#End Region

#Region "GetSubKeys"
    ''' <summary>
    ''' GetSubKeys - return the sub keys of the given key
    ''' </summary>
    ''' <param name="rkRootKey">the main key's root key</param>
    ''' <param name="strPath">the path to the key</param>
    ''' <returns>A list of sub key names</returns>
    Public Shared Function GetSubKeys(ByVal rkRootKey As RootKeys, ByVal strPath As String) As List(Of String)
        ' The key is opened read-only, since listing needs no write access.
        Dim rkRegistryKey As RegistryKey = GetRegistryKey(rkRootKey, strPath, False)
        Try
            Dim lstSubKeys As List(Of String) = Nothing
            If Not (rkRegistryKey Is Nothing) Then
                lstSubKeys = New List(Of String)
                lstSubKeys.AddRange(rkRegistryKey.GetSubKeyNames())
            End If
            ' Nothing means the key could not be opened. An existing key without subkeys gives an
            ' empty list.
            Return lstSubKeys
        Catch ex As Exception
            Return Nothing
        Finally
            If rkRegistryKey IsNot Nothing Then rkRegistryKey.Close()
        End Try
    End Function
#End Region

#Region "GetSubValues"
    ''' <summary>
    ''' GetSubValues - return the values of the given key
    ''' </summary>
    ''' <param name="rkRootKey">the main key's root key</param>
    ''' <param name="strPath">the path to the key</param>
    ''' <returns>A list of values</returns>
    Public Shared Function GetSubValues(ByVal rkRootKey As RootKeys, ByVal strPath As String) As List(Of String)
        Try
            Dim lstSubValues As List(Of String) = Nothing
            ' The key is opened read-only, since listing needs no write access.
            Using rkRegistryKey As RegistryKey = GetRegistryKey(rkRootKey, strPath, False)
                If Not (rkRegistryKey Is Nothing) Then
                    lstSubValues = New List(Of String)
                    lstSubValues.AddRange(rkRegistryKey.GetValueNames())
                End If
            End Using
            Return lstSubValues
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "GetRegistryKey"
    ''' <summary>
    ''' GetRegistryKey - opens the registry key
    ''' </summary>
    ''' <param name="rkRootKey">the main root key</param>
    ''' <param name="strPath">the path to the key</param>
    ''' <param name="blnWriteAccess">whether to open it in write mode or not</param>
    Private Shared Function GetRegistryKey(ByVal rkRootKey As RootKeys, ByVal strPath As String, ByVal blnWriteAccess As Boolean) As RegistryKey
        Try
            Select Case rkRootKey
                Case RootKeys.ClassesRoot
                    ' A missing path and a thrown error both come back as Nothing, so callers
                    ' cannot tell them apart.
                    Return Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strPath, blnWriteAccess)
                Case RootKeys.CurrentConfig
                    Return Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(strPath, blnWriteAccess)
                Case RootKeys.CurrentUser
                    Return Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strPath, blnWriteAccess)
                Case RootKeys.LocalMachine
                    Return Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strPath, blnWriteAccess)
                Case RootKeys.Users
                    Return Microsoft.Win32.Registry.Users.OpenSubKey(strPath, blnWriteAccess)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "CreateRegistryKey"
    ''' <summary>
    ''' Create Registry Key
    ''' </summary>
    ''' <param name="rkRootKey">the main root key</param>
    ''' <param name="strPath">the path to the key</param>
    ''' <returns>the key to be created</returns>
    Private Shared Function CreateRegistryKey(ByVal rkRootKey As RootKeys, ByVal strPath As String) As RegistryKey
        Try
            Select Case rkRootKey
                Case RootKeys.ClassesRoot
                    Return Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(strPath)
                Case RootKeys.CurrentConfig
                    Return Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(strPath)
                Case RootKeys.CurrentUser
                    Return Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strPath)
                Case RootKeys.LocalMachine
                    Return Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strPath)
                Case RootKeys.Users
                    Return Microsoft.Win32.Registry.Users.CreateSubKey(strPath)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
End Class
