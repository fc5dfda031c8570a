' Holds application-wide settings: the executable's folder with a trailing backslash, a root
' folder name, and enumerations for account kinds, practice software kinds and data format
' versions.
Imports System.Security.Permissions

<FileIOPermission(SecurityAction.Demand, Unrestricted:=True)> Public Class ALMEDOR

#Region "Constants"
    ''' <summary>
    ''' Adds a backslash only when the folder path's last character is not already one, so C:\App
    ''' becomes C:\App\ while C:\ stays unchanged.
    ''' </summary>
    Friend Shared APP_PATH As String = My.Application.Info.DirectoryPath & IIf(Mid$(My.Application.Info.DirectoryPath, My.Application.Info.DirectoryPath.Length, 1) <> "\", "\", "").ToString
    Public Const ROOT_FOLDER As String = "\MedXpress.Client\"

    Public Enum AccountTypes
        Invalid = 0
        SelmeTor = 1
        Other = 2
    End Enum

    Public Enum SoftwareTypes
        Unknown = 0
        MCE = 1
        PC_Ace_Pro_32 = 2
        Ten11 = 3
        MedWisdom = 4
        Medisoft = 5
        Intentive = 6
        NextGen = 7
        MicroMD = 8
        STI = 9
        Galactek = 10
        BJPS = 11
        Lytec = 12
        Anasazi = 13
    End Enum

    ''' <summary>
    ''' From 1 upward, each value is a distinct power of two.
    ''' </summary>
    Public Enum X12Versions
        Unknown = -1
        NotX12 = 0
        X12_4010 = 1
        X12_5010 = 2
        LANTAVIA_APPT = 4
        HL7_2XX = 8
        MX_DATA = 16
    End Enum

    Public Const TRANSPORT_SECURITY_KEY As String = "TRANSPORT_SECURITY_KEY_PLACEHOLDER"
#End Region

End Class
