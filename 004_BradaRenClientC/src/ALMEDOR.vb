Imports System.IO
Imports System.Security.Permissions
Imports System.Net
Imports System.Threading
Imports BradaRen.ClientC.Common.Core


<FileIOPermission(SecurityAction.Demand, Unrestricted:=True)>
Public Class ALMEDOR
    Public Const ROOT_FOLDER As String = "\BradaRen.Client\"
    Public Const TRANSPORT_SECURITY_KEY As String = "<TRANSPORT_SECURITY_KEY>"
    Friend Const CARRIER_TYPE_AGGREGATED As Integer = 1
    Public Const APPLICATION_CHANNEL As String = "BradaRenClient"

    Friend Shared APP_PATH As String = AppDomain.CurrentDomain.BaseDirectory()

    ' The proxy saved in the account's connection settings; loaded once LoadProxy has made it.
    Friend Shared ReadOnly Property g_blnUseProxy As Boolean
        Get
            Return Settings IsNot Nothing AndAlso Settings.ProxyEnabled
        End Get
    End Property
    Friend Shared ReadOnly Property g_blnProxyLoaded As Boolean
        Get
            Return g_pr IsNot Nothing
        End Get
    End Property
    Friend Shared g_pr As WebProxy

    Friend Shared g_lstCarriers As New List(Of CarrierItem)
    Friend Shared g_areLock(0 To 0) As AutoResetEvent
    Friend Shared g_SubmitterList As New List(Of SubmitterItem)
    Friend Shared g_intLastSentCount As Integer

    Friend Shared g_blnRunSilent As Boolean
    Friend Shared g_intReturnCode As SilentReturnCodes
    Friend Shared g_intSilentVendorCode As Integer
    Friend Shared g_psPathSettings As PathSettings

    Private Shared _globalSettings As GlobalSettings
    Private Shared _lock As New Object()

    '///Module scope or Publicly scoped
    Friend Shared Settings As AccountSettings
    Friend Shared AccountConfig As AccountConfiguration = Nothing
    Friend Shared CurrentAccount As Account = Nothing

#Region "Public Funtions/Enums"

    Public Shared Function IsX12File(intFileVersion As FileVersions) As Boolean

        Select Case intFileVersion
            Case FileVersions.X12
                Return True
            Case Else
                Return False
        End Select

    End Function


    Public Shared Function FileVersionsString(intFileVersions As FileVersions) As String
        'Must be built to work with future consecutive versions - e.g.: AppointmentList + X12 + XML [CSV/Whatever File Format"]
        Dim lstVersions As List(Of String)
        Dim strDelimiter As String

        If intFileVersions = Nothing OrElse intFileVersions = -1 Then Return "Unknown"

        'Set it based on available values.
        lstVersions = New List(Of String)
        If (intFileVersions And FileVersions.AppointmentList) = FileVersions.AppointmentList Then lstVersions.Add("Appt List")
        If (intFileVersions And FileVersions.X12) = FileVersions.X12 Then lstVersions.Add("X12 5010")
        If (intFileVersions And FileVersions.XML) = FileVersions.XML Then lstVersions.Add("XML")

        If lstVersions.Count < 1 Then Return "Unknown"
        If lstVersions.Count > 1 Then lstVersions(lstVersions.Count - 1) = "or " & lstVersions(lstVersions.Count - 1)
        If lstVersions.Count > 2 Then strDelimiter = ", " Else strDelimiter = " "

        For intIndex As Integer = 0 To lstVersions.Count - 2 'Must be last - 1 else, will be invalid parameters during join.
            lstVersions(intIndex) = lstVersions(intIndex) & strDelimiter
        Next

        'Join the differing lists.
        Return Trim(Join(lstVersions.ToArray, ""))

    End Function

#End Region

    Friend Shared ReadOnly Property GlobalSettings() As GlobalSettings
        Get
            SyncLock _lock
                If _globalSettings Is Nothing Then
                    Try
                        _globalSettings = New GlobalSettings()
                        _globalSettings.Load()
                    Catch ex As Exception
                        MessageBox.Show("Unable to load GlobalSettings" & ex.ToString)
                    End Try
                End If

            End SyncLock

            Return _globalSettings
        End Get
    End Property

#Region "Enums"
    ' All transaction need to have the first CONSECUTIVE, the 10th should be a large gap [Start new group], etc..etc..
    ' IF More than (9) reserved for a particular grouping -- SPACE IT... 110, 120, 130 [ rather than being consecutive on this level ]
    Public Enum Results
        UnableToConnect = -99

#Region "Webservice:MXPASSWORDRESET"
        MXPasswordResetFailed = -80
#End Region

#Region "Client:ZIP/UNZIP"
        ZIPPasswordError = -72
        UNZIPError = -71
        ZIPError = -70 'Hard for ISV
#End Region

#Region "Client:DOWNLOAD" 'Shared Actions 10 +/-
        DownloadError = -62
        LocalFileNotFound = -61
#End Region

#Region "Client:SUBMIT" 'Shared Actions 10 +/-
        UploadError = -60
        InvalidClaimFile = -50
        FileAccessError = -41
        FileDeleteError = -40
        UnableToCreateReceivedFolder = -31
        UnableToCheckStatus = -30
#End Region

#Region "Client:SUBMITTERS"
        UnableToGetSubmitter = -29
#End Region

#Region "Webservice:MXGETSUBMITTER"
        MXCInvalidSubmitter = -28
#End Region

#Region "Webservice:MXGETCARRIER"
        MXCInvalidCarrier = -22 '\\ Could not locate carrier.
#End Region

#Region "Webservice:MXCREATACCOUNT"
        MXErrorCreatingAccount = -21
        MXCAAccountExists = -20
        MXCAInvalidSerial = -19
#End Region

#Region "Webservice:MXULUPLOAD" 'Send/Transmit Files
        MXULErrorCommittingFile = -18
        MXULErrorUpdatingFiles = -17
        MXULInvalidFileSize = -16
        MXULFileNotFound = -15
#End Region

#Region "Webservice:MXGETDOWNLOAD" 'Pull Files
        MXDLFileSizeDoesNotMatch = -14
        MXDLFileNotFound = -13
        MXInvalidDLFileSize = -12
        MXErrorRetrievingReportFile = -11
#End Region

#Region "Webservice:OTHER" 'Shared Actions 10 +/-
        MXErrorUpdatingDLSessions = -10
        MXErrorUpdatingDLFiles = -9
        MXErrorUnknown = -8
        MXErrorRetrievingFilelist = -7  ' \\ New Lower Limits
#End Region

#Region "Webservice:MXVALIDATECREDENTAILS:MXGETUSER:MXUPDATEPASSWORD"
        MXUserNotActive = -6                    '\\ Maintenance, account not activated, 
        MXInvalidUser = -5                      '\\ not required but, you were not able
        MXErrorRetrievingUser = -4              '\\ to validate the account.
        MXInvalidParameters = -3
        MXInvalidRequest = -2                 '\\ Error here must examine the sent special charaters etc hex to base64...          'Keep Below: Password Hash/Does Nono Exists
        MXInvalidCredentials = -1               '\\ Wrong pwd  - due to servce call [password reset, no active]
#End Region

        Failed = -100
        Success = 1
    End Enum

    Public Enum RecoverResults
        Unable_To_Connect = -99

        Error_Retrieving_Account = -4

        Signup_Not_Found = -3
        Validation_Error = -2

        Sign_Up_Cancelled = -1

        Signup_Not_Activated = 0
        Success = 1
    End Enum

    Friend Enum FileValidationResults
        Success
        Warnings
        Failed
    End Enum

    <FlagsAttribute()>
    Friend Enum SilentReturnCodes
        AccountSetupFailed = 1
        PathValidationFailed = 2           ' | 2
        AccountValidationFailed = 4        ' | 4
        VersionValidationFailed = 8        ' | 8
        StatusValidationFailed = &H10       ' | 16
        FileValidationFailed = &H20         ' | 32
        ReceiveFilesFailed = &H40          ' | 64
        SendFilesFailed = &H80             ' | 128
    End Enum

    Public Enum SoftwareTypes
        Unknown = 0
        MCE = 1                                         ' Medisoft,   Unknown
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

    Public Enum AccountTypes
        Invalid = 0
        SelmeTor = 1
        Other = 2
        SammyUSA = 3                                    ' Not served by this client
    End Enum

#End Region

#Region "Public Functions"

    Public Shared Sub LoadAccounts(strPreferredAccount As String)

        AccountConfig = New AccountConfiguration(True)

        If AccountConfig.Accounts.Count = 0 Then ''''''''''''''''''''''''''''''''''''''''''''''''''''''First time startup.
            If ALMEDOR.g_blnRunSilent = True Then
                ALMEDOR.g_intReturnCode = ALMEDOR.g_intReturnCode Or SilentReturnCodes.AccountSetupFailed
                Environment.Exit(ALMEDOR.g_intReturnCode)
            Else

                Using frmSetup As New frmSetupWizard
                    If frmSetup.ShowDialog = DialogResult.Yes Then
                        Settings = frmSetup.Settings
                        If Settings Is Nothing Then
                            g_intReturnCode = g_intReturnCode Or SilentReturnCodes.AccountValidationFailed
                            Environment.Exit(g_intReturnCode)
                        End If


                        AccountConfig.Accounts.Add(New Account(Settings.AccountName.Decrypted))
                        AccountConfig.Save()
                        Settings.Save()
                    Else
                        ALMEDOR.g_intReturnCode = ALMEDOR.g_intReturnCode Or SilentReturnCodes.AccountSetupFailed
                        Environment.Exit(ALMEDOR.g_intReturnCode)
                    End If
                End Using


            End If

        End If

        If AccountConfig.Accounts.Count = 1 Then ''''''''''''''''''''''''''''''''''''''''''''''''''''''Only one account configured.
            CurrentAccount = AccountConfig.Accounts(0)
        Else

            If strPreferredAccount IsNot Nothing AndAlso strPreferredAccount.Length > 0 Then CurrentAccount = SelectAccountByName(AccountConfig.Accounts, strPreferredAccount)

        End If

        If CurrentAccount Is Nothing Then ''''''''''''''''''''''''''''''''''''''''''''''''''''''Use command line or registry values.

            If AccountConfig.UseDefaultAccount Then 'Load default account if setting is set.
                CurrentAccount = AccountConfig.GetDefaultAccount
            ElseIf AccountConfig.UseLastAccount Then
                CurrentAccount = AccountConfig.GetLastAccount
            End If

        End If

        If CurrentAccount Is Nothing Then

            If ALMEDOR.g_blnRunSilent = True Then
                ALMEDOR.g_intReturnCode = ALMEDOR.g_intReturnCode Or SilentReturnCodes.AccountValidationFailed
                Environment.Exit(ALMEDOR.g_intReturnCode)
            Else

                Using frmSelect As New frmAccountSelector(AccountConfig)
                    frmSelect.ShowDialog()

                    If frmSelect.SelectedAccount Is Nothing Then
                        Environment.Exit(ALMEDOR.g_intReturnCode)
                    Else
                        CurrentAccount = frmSelect.SelectedAccount
                        Settings = New AccountSettings(CurrentAccount.Name)
                    End If
                End Using

            End If

        Else
            Settings = New AccountSettings(CurrentAccount)
        End If

    End Sub

    Private Shared Function SelectAccountByName(lstAccounts As List(Of Account), strAccount As String) As Account
        For Each x As Account In lstAccounts
            If x.Name.ToUpper = strAccount.ToUpper Then Return x
        Next

        Return Nothing
    End Function

#End Region

End Class
