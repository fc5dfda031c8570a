' Per-account application settings are saved as XML in machine-scoped isolated storage, in a
' folder named after the decrypted account name. Building a Settings from an account or a name
' stores that name and calls Load. Load applies defaults when no file exists; otherwise it
' deserializes the stored file and copies its public properties onto this instance through
' Initialize. Save writes the whole object back through the XML helper, so every public read/write
' property is part of the file format. The nested types hold a maintenance window and pairs of
' submitter numbers.
Imports LANTAVIA.Storage
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Xml.Serialization
Imports System.Xml
Imports ALMEDOR.Configuration


Public Class Settings
	Public Property AccountName() As EncryptedString
	Public Property AccountSerial() As EncryptedString

	Property UpdateHideVersion() As String
	Property MXAcctType() As ALMEDOR.AccountTypes
	Property LastStatus As String
	Property StandByOnClose As Boolean
	Property EndWhenDone As Boolean
	Property StartImmediately As Boolean
	Property Print997Rejections As Boolean
	Property KeepFilenames As Boolean
	Property ReallyKeepFileNames As Boolean
	Property FileNameAppend As Boolean
	Property ClaimFileNameFilter As String
	Property DeleteFiles As Boolean
	Property FixedFilePaths As Boolean
	Property ClaimsPath As String
	Property ReportsPath As String
	Property UserAdvancedFolderSettings As Boolean
	Property Show5010ReportWarning As Boolean

	' Proxy Configuration
	Property ProxyEnabled As Boolean
	Property P0 As String
	Property P1 As String
	Property P2 As String
	Property P3 As String

	Public Class Maintenance
		Public Property Active As Boolean
		Public Property Start As Date
		Public Property [End] As Date
		Public Property Message As String
	End Class

	''' <summary>
	''' Holds a pair of submitter numbers; instances are stored as values in the MCESubmitters
	''' dictionary.
	''' </summary>
	Public Class MCESubmitter
		Implements IEquatable(Of MCESubmitter)

		Property MCENumber As String
		Property NGSNumber As String

		''' <summary>
		''' XmlSerializer needs a public parameterless constructor to rebuild instances when the
		''' settings file is read.
		''' </summary>
		Public Sub New()

		End Sub

		Public Sub New(strMCENumber As String, strNGSNumber As String)
			Me.MCENumber = strMCENumber
			Me.NGSNumber = strNGSNumber
		End Sub

		Public Overrides Function ToString() As String
			Return MCENumber & " >> " & NGSNumber
		End Function

		''' <summary>
		''' Two submitters count as equal when either number matches ignoring case, so ("a1","X")
		''' equals ("A1","Y").
		''' </summary>
		Public Overloads Function Equals(ByVal other As MCESubmitter) As Boolean Implements IEquatable(Of MCESubmitter).Equals
			Return MCENumber.ToUpper = other.MCENumber.ToUpper OrElse NGSNumber.ToUpper = other.NGSNumber.ToUpper
		End Function
	End Class

	Property PurgeFileDownload As Integer
	Property PurgeReportPurge As Integer
	Property OnlyShowRemits As Boolean
	Property MaintenanceSettings As Maintenance
	Property MCESubmitters As SerializableDictionary(Of String, MCESubmitter)
	Property SoftwareType As ALMEDOR.SoftwareTypes

	''' <summary>
	''' Used by XmlSerializer during Load, so properties not set here keep type defaults until
	''' Initialize copies the deserialized values over.
	''' </summary>
	Public Sub New()
		AccountName = New EncryptedString("", False)
		AccountSerial = New EncryptedString("", False)
	End Sub

	''' <summary>
	''' The account name is set before Load because Load builds the storage path from it.
	''' </summary>
	Public Sub New(accAccount As Account)
		AccountName = New EncryptedString(accAccount.Name, False)
		MaintenanceSettings = New Maintenance
		Load()
	End Sub

	Public Sub New(strAccount As String)
		AccountName = New EncryptedString(strAccount, False)
		MaintenanceSettings = New Maintenance
		Load()
	End Sub

	''' <summary>
	''' Copy constructor; it takes every public property of the given instance through Initialize.
	''' </summary>
	Public Sub New(setSettings As Settings)
		Initialize(setSettings)
	End Sub

	''' <summary>
	''' Makes a shallow copy by reflection: each public instance property, AccountName and
	''' MCESubmitters included, gets the source's value, so reference-typed values are shared with
	''' the source. A file without maintenance data leaves MaintenanceSettings as Nothing, and the
	''' step below replaces it.
	''' </summary>
	Private Sub Initialize(setSettings As Settings)
		Dim properties As Reflection.PropertyInfo() = Me.GetType().GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
		For Each prop As Reflection.PropertyInfo In properties
			prop.SetValue(Me, prop.GetValue(setSettings, Nothing), Nothing)
		Next

		If MaintenanceSettings Is Nothing Then
			MaintenanceSettings = New Maintenance
		End If
	End Sub

	''' <summary>
	''' The account folder is created when absent, and FileMode.Create truncates any earlier
	''' Settings.xml before it is rewritten.
	''' </summary>
	Public Sub Save()
		Using ism As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Machine)
			If Not ism.DirectoryExists("\MedXpress.Client\" & AccountName.Decrypted) Then
				ism.CreateDirectory("\MedXpress.Client\" & AccountName.Decrypted)
			End If

			Using fs As IsolatedStorageFileStream = ism.GetStream("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml", FileMode.Create, FileAccess.ReadWrite)
				XML.SerializeXML(fs, Me)
			End Using
		End Using
	End Sub

	Public Sub Load()
		Dim set2Load As Settings

		Using ism As New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.Machine)

			' With no stored file, defaults are filled in place and Initialize is skipped.
			If Not ism.FileExists("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml") Then
				LoadDefaultSettings()
				Return
			End If

			Using fs As IsolatedStorageFileStream = ism.GetStream("\MedXpress.Client\" & AccountName.Decrypted & "\Settings.xml", FileMode.Open, FileAccess.Read)
				set2Load = XML.DeSerializeXML(Of Settings)(fs)
			End Using

		End Using

		' Runs after the storage object is disposed; the values read from the file overwrite
		' whatever the constructor set.
		Initialize(set2Load)
	End Sub

	''' <summary>
	''' Resets only the properties listed here; proxy, purge, maintenance and submitter settings
	''' keep their current values.
	''' </summary>
	Private Sub LoadDefaultSettings()
		UpdateHideVersion = ""
		MXAcctType = ALMEDOR.AccountTypes.Other
		AccountName = New EncryptedString
		AccountSerial = New EncryptedString
		LastStatus = ""
		StandByOnClose = False
		EndWhenDone = False
		StartImmediately = False
		Print997Rejections = True
		KeepFilenames = True
		ReallyKeepFileNames = True
		FileNameAppend = True
		ClaimFileNameFilter = "*.*"
		DeleteFiles = False
		FixedFilePaths = True
		ClaimsPath = ""
		ReportsPath = ""
		UserAdvancedFolderSettings = False
	End Sub
End Class
