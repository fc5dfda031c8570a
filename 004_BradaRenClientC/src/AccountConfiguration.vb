''' <summary>
''' Holds the user's accounts and the choice of which one to start with, and stores the whole object
''' as XML in user storage under the MedXpress.Client folder. Save writes the current instance. Load
''' reads a stored copy and copies it onto this instance through Initialize, so building with True
''' loads at once. UseDefaultAccount and UseLastAccount are kept mutually exclusive by their
''' setters. The default itself is a flag on each Account, which SetDefaultAccount and
''' ClearDefaultAccount reset across the list.
''' </summary>
Public Class AccountConfiguration

    Public Property Accounts As List(Of Account)
    Public Property LastAccountName As String

    Private m_blnUseDefaultAccount As Boolean
    ''' <summary>
    ''' Setting this True forces UseLastAccount False, while setting it False leaves UseLastAccount
    ''' as it was.
    ''' </summary>
    Public Property UseDefaultAccount() As Boolean
        Get
            Return m_blnUseDefaultAccount
        End Get
        Set(ByVal value As Boolean)
            m_blnUseDefaultAccount = value
            If m_blnUseDefaultAccount Then
                m_blnUseLastAccount = False
            End If
        End Set
    End Property

    Private m_blnUseLastAccount As Boolean
    ''' <summary>
    ''' This mirrors UseDefaultAccount: True here clears UseDefaultAccount, so these setters never
    ''' leave both True.
    ''' </summary>
    Public Property UseLastAccount() As Boolean
        Get
            Return m_blnUseLastAccount
        End Get
        Set(ByVal value As Boolean)
            m_blnUseLastAccount = value
            If m_blnUseLastAccount Then
                m_blnUseDefaultAccount = False
            End If

        End Set
    End Property

    Public Sub New()
        Accounts = New List(Of Account)
        UseDefaultAccount = False
    End Sub

    Public Sub New(ByVal blnAutoLoad As Boolean)
        Accounts = New List(Of Account)
        UseDefaultAccount = False
        If blnAutoLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Accounts takes the loaded list itself rather than a copy, and is then sorted by Account's
    ''' default ordering. UseLastAccount is assigned after UseDefaultAccount, so a stored pair of
    ''' True, True ends as False, True.
    ''' </summary>
    Private Sub Initialize(ByVal acc As AccountConfiguration)
        Accounts = acc.Accounts
        UseDefaultAccount = acc.UseDefaultAccount
        UseLastAccount = acc.UseLastAccount
        LastAccountName = acc.LastAccountName
        Accounts.Sort()
    End Sub

    Public Sub Save()
        ' FileMode.Create replaces any earlier file, so each save overwrites the whole
        ' configuration.
        Using isoStore = New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            If Not isoStore.DirectoryExists("\MedXpress.Client\") Then
                isoStore.CreateDirectory("\MedXpress.Client\")
            End If
            Using isoStreamString As System.IO.IsolatedStorage.IsolatedStorageFileStream = _
                isoStore.GetStream("\MedXpress.Client\AccountConfiguration.xml", System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
                XML.SerializeXML(Of AccountConfiguration)(isoStreamString, Me)
            End Using
        End Using
    End Sub

    Public Sub Load()
        Dim acc As AccountConfiguration
        Using isoStore = New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            If Not isoStore.FileExists("\MedXpress.Client\\AccountConfiguration.xml") Then
                ' With no stored file the instance keeps what it already holds, such as the empty
                ' list from the constructor.
                Exit Sub
            End If
            Using isoStreamString As System.IO.IsolatedStorage.IsolatedStorageFileStream = _
                    isoStore.GetStream("\MedXpress.Client\AccountConfiguration.xml", System.IO.FileMode.Open, System.IO.FileAccess.Read)
                acc = XML.DeSerializeXML(Of AccountConfiguration)(isoStreamString)
            End Using
        End Using
        Initialize(acc)
    End Sub

    Public Sub ClearDefaultAccount()
        Dim acc As Account
        For Each acc In Accounts
            acc.Default = False
        Next
        ' This only clears the flag and does not switch UseLastAccount on.
        UseDefaultAccount = False
    End Sub

    Public Sub SetDefaultAccount(ByVal curAccount As Account)
        Dim acc As Account
        If curAccount Is Nothing Then
            ClearDefaultAccount()
            Exit Sub
        End If

        ' Every flag is cleared first, so an earlier default in the list does not stay set
        ' alongside the new one.
        For Each acc In Accounts
            acc.Default = False
        Next
        UseDefaultAccount = True
        curAccount.Default = True
    End Sub

    Public Function GetDefaultAccount() As Account
        Dim acc As Account
        ' Returns the first flagged account in list order, or Nothing when none is flagged or the
        ' list is empty.
        For Each acc In Accounts
            If acc.Default Then
                Return acc
            End If
        Next
        Return Nothing
    End Function

    Public Function GetLastAccount() As Account
        Dim acc As Account
        If LastAccountName Is Nothing Then
            Return Nothing
        End If

        For Each acc In Accounts
            ' The match ignores case, so a stored name "clinic" finds an account named "Clinic".
            If acc.Name.ToUpper = LastAccountName.ToUpper Then
                Return acc
            End If
        Next
        Return Nothing
    End Function
End Class
