''' <summary>
''' Holds the text of one claim together with the patient name parts, account number and date of
''' service. Every value is stored exactly as the caller sets it, without parsing. The constructor
''' starts each string field as empty, and ToString joins the name parts and the date into one
''' display label.
''' </summary>
Public Class ClaimLines835
    Private m_strClaim As String
    Private m_strHeader As String
    Private m_strFooter As String
    Private m_strDateOfService As String
    Private m_strLastName As String
    Private m_strFirstName As String
    Private m_strMiddleName As String
    Private m_strAccountNumber As String
    Private m_strGlossary As String
    Private m_ControlSegments As ControlSegmentsX12


    ''' <summary>
    ''' Empty strings rather than Nothing give each property a defined starting value before any
    ''' setter runs.
    ''' </summary>
    Public Sub New()
        m_strAccountNumber = ""
        m_strClaim = ""
        m_strDateOfService = ""
        m_strFirstName = ""
        m_strHeader = ""
        m_strLastName = ""
        m_strMiddleName = ""
        m_strFooter = ""
        m_strGlossary = ""
    End Sub

    Public Property AccountNumber() As String
        Get
            Return m_strAccountNumber
        End Get
        Set(Value As String)
            m_strAccountNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Claim, Header and Footer take whole text blocks from the caller, and nothing here splits or
    ''' checks them.
    ''' </summary>
    Public Property Claim() As String
        Get
            Return m_strClaim
        End Get
        Set(Value As String)
            m_strClaim = Value
        End Set
    End Property

    Public Property Header() As String
        Get
            Return m_strHeader
        End Get
        Set(Value As String)
            m_strHeader = Value
        End Set
    End Property

    Public Property Footer() As String
        Get
            Return m_strFooter
        End Get
        Set(Value As String)
            m_strFooter = Value
        End Set
    End Property

    Public Property DateOfService() As String
        Get
            Return m_strDateOfService
        End Get
        Set(Value As String)
            m_strDateOfService = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return m_strFirstName
        End Get
        Set(Value As String)
            m_strFirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return m_strLastName
        End Get
        Set(Value As String)
            m_strLastName = Value
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return m_strMiddleName
        End Get
        Set(Value As String)
            m_strMiddleName = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the name portion is trimmed, so a missing middle name leaves no trailing space. "Doe",
    ''' "Ann", "" and date D give "Doe, Ann - D", and with every field empty the result is ", - ".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Trim(m_strLastName & ", " & m_strFirstName & " " & m_strMiddleName) & " - " & m_strDateOfService
    End Function

End Class
