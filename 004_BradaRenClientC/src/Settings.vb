' AccountSettings holds one account's options and keeps them as XML in user isolated storage. The
' constructors that take an account or a name set AccountName and call Load. When no file exists,
' Load applies LoadDefaultSettings and then Save; otherwise it deserializes the file and copies
' every public property onto the current instance through Initialize, which the copy constructor
' also uses. Nothing is written automatically, so a caller must call Save after changing values.
' ShowExchange is tied to whether MedXpress.Exchange.exe is found below the program's folder.
Imports System.Xml.Serialization

''' <summary>
''' Per-account options, stored as XML at \MedXpress.Client\&lt;decrypted account
''' name&gt;\Settings.xml in user isolated storage. The class is named apart from the field
''' ALMEDOR.Settings that holds the current account's options, so that Settings.X reaches the
''' field; the files keep the root element Settings.
''' </summary>
<XmlRoot("Settings")>
Public Class AccountSettings
    ''' <summary>
    ''' A maintenance window: the Active flag, Start and End times, and a Message, nested under the
    ''' MaintenanceSettings element.
    ''' </summary>
    Public Class Maintenance
        Public Property Active As Boolean
        Public Property Start As DateTime
        Public Property [End] As DateTime
        Public Property Message As String
    End Class

    Public Class MCESubmitter
        Implements IEquatable(Of MCESubmitter)
        Public Property MCENumber As String
        Public Property NGSNumber As String

        Public Sub New()

        End Sub

        Public Sub New(strMCENumber As String, strNGSNumber As String)
            MCENumber = strMCENumber
            NGSNumber = strNGSNumber
        End Sub

        Public Overrides Function ToString() As String
            Return MCENumber & " >> " & NGSNumber
        End Function

        Public Overloads Function Equals(other As MCESubmitter) As Boolean Implements IEquatable(Of MCESubmitter).Equals
            ' Two submitters count as equal when either the MCE number or the NGS number matches,
            ' ignoring case. For example, ("A1","X") equals ("a1","Y") because the MCE numbers
            ' match.
            Return MCENumber.ToUpper = other.MCENumber.ToUpper OrElse NGSNumber.ToUpper = other.NGSNumber.ToUpper
        End Function
    End Class


    Public Property AccountName As EncryptedString
    Public Property AccountSerial As EncryptedString
    Public Property UpdateHideVersion As String
    Public Property MXAcctType As ALMEDOR.AccountTypes
    Public Property LastStatus As String
    Public Property StandByOnClose As Boolean

    Public Property AutoTransfer As Boolean
    Public Property EndWhenDone As Boolean
    Public Property StartImmediately As Boolean
    Public Property Print999Rejections As Boolean

    ''' <summary>
    ''' The XML element name differs from the property name. The property can be renamed freely, but
    ''' changing this string would stop existing files from loading this value.
    ''' </summary>
    <XmlElement("KeepFilenames")>
    Public Property PreFixCarrierCodeAndTxt As Boolean

    <XmlElement("ReallyKeepFileNames")>
    Public Property KeepOriginalFileName As Boolean

    <XmlElement("FileNameAppend")>
    Public Property AppendCarrierAsSuffix As Boolean

    Public Property ClaimFileNameFilter As String
    Public Property DeleteFiles As Boolean

    Public Property PurgeArchive As Boolean
    Public Property PurgeArchiveTime As Integer

    Public Property FixedFilePaths As Boolean

    Private _blnShowExchangeField As Boolean
    Public Property ShowExchange As Boolean
        Get
            Return _blnShowExchangeField
        End Get
        Set(value As Boolean)
            ' Forces the value to False when the Exchange program is absent, so a stored True
            ' loads as False on such a machine. Every set rescans the disk.
            _blnShowExchangeField = If(Not ExchangeExists(), False, value)
        End Set
    End Property

    Public Property ClaimsPath As String
    Public Property IncludeSubFolders As Boolean

    Public Property ReportsPath As String
    Public Property UseAdvancedFolderSettings As Boolean
    Public Property Show5010ReportWarning As Boolean

    Public Property ProxyEnabled As Boolean
    Public Property P0 As String
    Public Property P1 As String
    Public Property P2 As String
    Public Property P3 As String

    Public Property PurgeFileDownload As Integer
    Public Property PurgeReport As Integer

    Public Property OnlyShowRemits As Boolean
    Public Property MaintenanceSettings As Maintenance

    Public Property MCESubmitters As SerializableDictionary(Of String, MCESubmitter)

    Public Property SoftwareType As ALMEDOR.SoftwareTypes

    ''' <summary>
    ''' These defaults mirror LoadDefaultSettings field for field, so keep the two in step.
    ''' MaintenanceSettings and MCESubmitters stay Nothing here.
    ''' </summary>
    Public Sub New()
        AccountName = New EncryptedString("", False)
        AccountSerial = New EncryptedString("", False)
        UpdateHideVersion = ""
        MXAcctType = ALMEDOR.AccountTypes.Other
        LastStatus = ""
        StandByOnClose = False
        AutoTransfer = False
        EndWhenDone = False
        StartImmediately = False
        Print999Rejections = False
        PreFixCarrierCodeAndTxt = False
        KeepOriginalFileName = True
        AppendCarrierAsSuffix = False
        ClaimFileNameFilter = "*.*"
        DeleteFiles = True
        PurgeArchive = False
        PurgeArchiveTime = -1
        FixedFilePaths = True
        ShowExchange = ExchangeExists()
        ClaimsPath = ""
        ReportsPath = ""
        IncludeSubFolders = False
        UseAdvancedFolderSettings = False
    End Sub

    Public Sub New(accAccount As Account)
        AccountName = New EncryptedString(accAccount.Name, False)
        ' Load's no-file path leaves MaintenanceSettings untouched, so it is created here before
        ' Load runs.
        MaintenanceSettings = New Maintenance()
        Load()
    End Sub

    Public Sub New(strAccount As String)
        AccountName = New EncryptedString(strAccount, False)
        MaintenanceSettings = New Maintenance()
        Load()
    End Sub

    Public Sub New(setSettings As AccountSettings)
        Initialize(setSettings)
    End Sub

    Private Sub Initialize(setSettings As AccountSettings)
        ' Copies each public instance property, including ShowExchange, whose setter applies the
        ' Exchange check again. Reference-type values such as MaintenanceSettings and
        ' MCESubmitters end up shared with the source object rather than duplicated.
        For Each propProperty As System.Reflection.PropertyInfo In Me.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            propProperty.SetValue(Me, propProperty.GetValue(setSettings, Nothing), Nothing)
        Next
        ' The source may have no Maintenance element, which leaves this property Nothing.
        If (MaintenanceSettings Is Nothing) Then MaintenanceSettings = New Maintenance()
    End Sub

    Public Sub Save()
        Using stoTemp As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            'Make sure the account directory exists
            If Not stoTemp.DirectoryExists("\MedXpress.Client\" & AccountName.Decrypted) Then stoTemp.CreateDirectory("\MedXpress.Client\" & AccountName.Decrypted)
            ' FileMode.Create truncates an existing file, so a shorter XML leaves no stale
            ' trailing bytes.
            Using myStream As System.IO.IsolatedStorage.IsolatedStorageFileStream = stoTemp.GetStream("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml", IO.FileMode.Create, IO.FileAccess.ReadWrite)
                Call XML.SerializeXML(Of AccountSettings)(myStream, Me) 'serialize the new settings object to the file.
            End Using
        End Using
    End Sub

    Public Sub Load()
        Dim setSettings As AccountSettings
        Using stoTemp As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            If Not stoTemp.FileExists("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml") Then
                'Settings file doesn't exist yet. Create one with default values.
                LoadDefaultSettings()
                ' Return skips Initialize, because no deserialized object exists on this path and
                ' the defaults are already on this instance.
                Save()
                Return
            End If
            Using myStream As System.IO.IsolatedStorage.IsolatedStorageFileStream = stoTemp.GetStream("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml", IO.FileMode.Open, IO.FileAccess.Read)
                setSettings = XML.DeSerializeXML(Of AccountSettings)(myStream)
            End Using
        End Using
        ' Runs after both Using blocks, so the stream and storage are closed before the copy.
        Initialize(setSettings)
    End Sub

    Private Sub LoadDefaultSettings()
        UpdateHideVersion = ""
        MXAcctType = ALMEDOR.AccountTypes.Other
        AccountName = New EncryptedString()
        AccountSerial = New EncryptedString()
        LastStatus = ""
        StandByOnClose = False
        AutoTransfer = False
        EndWhenDone = False
        StartImmediately = False
        Print999Rejections = False
        PreFixCarrierCodeAndTxt = False
        KeepOriginalFileName = True
        AppendCarrierAsSuffix = False
        ClaimFileNameFilter = "*.*"
        DeleteFiles = True
        PurgeArchive = False
        PurgeArchiveTime = -1
        FixedFilePaths = True
        ShowExchange = ExchangeExists()
        ClaimsPath = ""
        ReportsPath = ""
        IncludeSubFolders = False
        UseAdvancedFolderSettings = False
    End Sub

    Friend Shared Function ExchangeExists() As Boolean
        ' AllDirectories searches every subfolder of the executing assembly's folder, not only the
        ' folder itself.
        Dim strProgramPath As String() = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "MedXpress.Exchange.exe", System.IO.SearchOption.AllDirectories)
        Return (strProgramPath IsNot Nothing AndAlso strProgramPath.Length > 0)
    End Function

    Friend Shared Function ExchangeLocation() As String
        Dim strProgramPath As String() = New String(-1) {}
        strProgramPath = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "MedXpress.Exchange.exe", System.IO.SearchOption.AllDirectories)
        ' Returns the first match, or Nothing when the program is not found. GetFiles does not
        ' promise an order, so with several copies the choice is not fixed.
        Return If((strProgramPath IsNot Nothing AndAlso strProgramPath.Length > 0), strProgramPath(0), Nothing)
    End Function
End Class
