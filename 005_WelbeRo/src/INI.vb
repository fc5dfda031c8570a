' Wraps the Win32 ANSI private-profile functions to read and write key values in INI files. Before
' calling Windows, each method resolves a bare file name against the application folder. The two
' readers differ only in buffer size, 256 or 8192 characters.
Imports System.Runtime.InteropServices

Public Class INI
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private strBuffer As String

    Public Shared Function LoadFromIni(ByVal strIniFile As String, ByVal strSection As String, ByVal strKey As String, Optional ByVal strDefault As String = "") As String
        Dim strRet As String
        Dim lngRet As Integer
        strRet = Space(256)
        ' settings.ini becomes <app folder>\settings.ini, while any name containing a backslash,
        ' even a relative one, is passed through unchanged.
        If InStr(1, strIniFile, "\") <= 0 Then strIniFile = My.Application.Info.DirectoryPath & "\" & strIniFile
        ' The result is the count of characters copied without the terminator, and longer values
        ' are truncated to fit the buffer.
        lngRet = GetPrivateProfileString(strSection, strKey, strDefault, strRet, Len(strRet), strIniFile)
        If lngRet > 0 Then
            LoadFromIni = Left$(strRet, lngRet)
        Else
            ' Zero means the key was missing or empty and the default was empty too.
            LoadFromIni = ""
        End If
    End Function

    Public Shared Function LoadFromIniEx(ByVal strIniFile As String, ByVal strSection As String, ByVal strKey As String, Optional ByVal strDefault As String = "") As String
        Dim strRet As String
        Dim lngRet As Integer
        strRet = Space(8192)
        If InStr(1, strIniFile, "\") <= 0 Then strIniFile = My.Application.Info.DirectoryPath & "\" & strIniFile
        lngRet = GetPrivateProfileString(strSection, strKey, strDefault, strRet, Len(strRet), strIniFile)
        If lngRet > 0 Then
            LoadFromIniEx = Left$(strRet, lngRet)
        Else
            LoadFromIniEx = ""
        End If
    End Function

    Public Shared Function SaveToIni(ByVal strIniFile As String, ByVal strSection As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        If InStr(1, strIniFile, "\") <= 0 Then strIniFile = My.Application.Info.DirectoryPath & "\" & strIniFile
        ' Under the Win32 contract, a Nothing strKey removes the whole section and a Nothing
        ' strValue removes the key.
        SaveToIni = (WritePrivateProfileString(strSection, strKey, strValue, strIniFile) = 1)
    End Function
End Class
