Imports LANTAVIA.Web.Services.WSFileTransfer
Imports LANTAVIA.Web.Services
Imports System.Xml
Imports MedX = BradaRen.ClientC.Encryption.Legacy
Imports System.Math
Imports System.Security.Cryptography
Imports System.Web.HttpUtility

Public Class ClientVersion
    Implements IComparable(Of ClientVersion)

    Public Property Major As String = "UNKNOWN"
    Public Property Minor As Int32
    Public Property Build As Int32
    Public Property Revision As Int32

    Public Function CompareTo(obj As ClientVersion) As Integer Implements System.IComparable(Of ClientVersion).CompareTo
        If obj > Me Then
            Return -1
        ElseIf obj = Me Then
            Return 0
        Else
            Return 1
        End If
    End Function

    Public Sub New(ByVal strVersion As String)
        Dim strParts() As String = {}

        strVersion = Trim(strVersion)
        If strVersion.Length <= 0 Then
            strVersion = "UNKNOWN"
        End If
        If strVersion.ToUpper <> "UNKNOWN" Then
            If AppUtil.StripChars(strVersion, "0123456789.") <> strVersion Then
                strVersion = "UNKNOWN"
            End If
        End If

        strParts = Split(strVersion, ".")
        If IsNumeric(Trim(strParts(0))) Then
            Me.Major = CInt(Val(Trim(strParts(0)))).ToString
        Else
            Me.Major = Trim(strParts(0))
        End If
        If strParts.Length >= 2 Then
            Me.Minor = CInt(Val(strParts(1)))
        Else
            Me.Minor = 0
        End If
        If strParts.Length >= 3 Then
            Me.Build = CInt(Val(strParts(2)))
        Else
            Me.Build = 0
        End If
        If strParts.Length >= 4 Then
            Me.Revision = CInt(Val(strParts(3)))
        Else
            Me.Revision = 0
        End If
    End Sub

    Public Function Clone() As ClientVersion
        Return New ClientVersion(Me.ToString)
    End Function

    Public Overrides Function ToString() As String
        If Me.Major.ToUpper = "UNKNOWN" Then
            Return Me.Major
        End If
        Return Me.Major.ToString() & "." & Format(Me.Minor, "00") & "." & Format(Me.Build, "000") & "." & Format(Me.Revision, "0000")
    End Function

    Public Overloads Shared Widening Operator CType(ByVal strValue As String) As ClientVersion
        Try
            Return New ClientVersion(strValue)
        Catch ex As Exception
            Return New ClientVersion("UNKNOWN")
        End Try
    End Operator

    Public Overloads Shared Narrowing Operator CType(ByVal cvValue As ClientVersion) As String
        Try
            Return cvValue.ToString
        Catch ex As Exception
            Return "UNKNOWN"
        End Try
    End Operator

    Public Overloads Shared Operator =(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        If cv1.Major <> cv2.Major Then Return False
        If cv1.Minor <> cv2.Minor Then Return False
        If cv1.Build <> cv2.Build Then Return False
        If cv1.Revision <> cv2.Revision Then Return False
        Return True
    End Operator

    Public Overloads Shared Operator <>(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        Return Not cv1 = cv2
    End Operator

    Public Overloads Shared Operator >(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        If cv1.Major <> cv2.Major Then
            If cv1.Major = "UNKNOWN" Then
                Return False
            ElseIf cv2.Major = "UNKNOWN" Then
                Return True
            Else
                Return cv1.Major > cv2.Major
            End If
        End If
        If cv1.Minor <> cv2.Minor Then Return cv1.Minor > cv2.Minor
        If cv1.Build <> cv2.Build Then Return cv1.Build > cv2.Build
        Return cv1.Revision > cv2.Revision
    End Operator

    Public Overloads Shared Operator >=(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        If cv1.Major <> cv2.Major Then
            If cv1.Major = "UNKNOWN" Then
                Return False
            ElseIf cv2.Major = "UNKNOWN" Then
                Return True
            Else
                Return cv1.Major > cv2.Major
            End If
        End If
        If cv1.Minor <> cv2.Minor Then Return cv1.Minor > cv2.Minor
        If cv1.Build <> cv2.Build Then Return cv1.Build > cv2.Build
        Return cv1.Revision >= cv2.Revision
    End Operator

    Public Overloads Shared Operator <(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        If cv1.Major <> cv2.Major Then
            If cv1.Major = "UNKNOWN" Then
                Return True
            ElseIf cv2.Major = "UNKNOWN" Then
                Return False
            Else
                Return cv1.Major < cv2.Major
            End If
        End If
        If cv1.Minor <> cv2.Minor Then Return cv1.Minor < cv2.Minor
        If cv1.Build <> cv2.Build Then Return cv1.Build < cv2.Build
        Return cv1.Revision < cv2.Revision
    End Operator

    Public Overloads Shared Operator <=(ByVal cv1 As ClientVersion, ByVal cv2 As ClientVersion) As Boolean
        If cv1.Major <> cv2.Major Then
            If cv1.Major = "UNKNOWN" Then
                Return True
            ElseIf cv2.Major = "UNKNOWN" Then
                Return False
            Else
                Return cv1.Major < cv2.Major
            End If
        End If
        If cv1.Minor <> cv2.Minor Then Return cv1.Minor < cv2.Minor
        If cv1.Build <> cv2.Build Then Return cv1.Build < cv2.Build
        Return cv1.Revision <= cv2.Revision
    End Operator

End Class

Public Class EncryptedString
    '   EncryptedString class provides string encryption/decryption
    Private m_strEncryptedString As String


    Sub New()
        '   EncryptedString constructor
        Me.m_strEncryptedString = ""
    End Sub


    Sub New(ByVal strString As String, ByVal blnEncrypted As Boolean)
        '   EncryptedString constructor
        Me.m_strEncryptedString = ""
        If blnEncrypted = True Then
            Me.Encrypted = strString
        Else
            Me.Decrypted = strString
        End If
    End Sub


    <System.Xml.Serialization.XmlIgnore()>
    Public Property Decrypted() As String
        Get
            '   Decrypted property returns the string value of the EncryptedString
            Dim strTemp As String

            If Me.m_strEncryptedString.Length = 0 Then
                Return ""
            Else
                Using objEncrypt As New MedX.AES256
                    strTemp = ""
                    Return objEncrypt.DecryptData(Me.m_strEncryptedString, strTemp)
                End Using
            End If
        End Get
        Set(ByVal strString As String)
            '   Decrypted property sets the string value of the EncryptedString
            Dim strTemp As String

            Using objEncrypt As New MedX.AES256
                strTemp = ""
                Me.m_strEncryptedString = objEncrypt.EncryptData(strString, strTemp)
            End Using
        End Set
    End Property


    Public Property Encrypted() As String
        Get
            '   Encrypted property returns the encrypted string
            '   Serialization is done with Encrypted property
            Return Me.m_strEncryptedString
        End Get
        Set(ByVal strString As String)
            '   Encrypted property sets the encrypted string
            '   Serialization is done using Encrypted property
            Me.m_strEncryptedString = strString
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()>
    Public ReadOnly Property RC4Encrypted() As String
        Get
            '   Returns RC4-encrypted string
            Dim strTemp As String

            If Me.m_strEncryptedString.Length = 0 Then
                Return ""
            Else
                Using objEncrypt As New MedX.AES256
                    strTemp = ""
                    Return LANTAVIASecurity.EncryptInfo(objEncrypt.DecryptData(Me.m_strEncryptedString, strTemp), "RC4_KEY_PLACEHOLDER")
                End Using
            End If
        End Get
    End Property

    Public Shared Function RC4Encrypt(ByVal strValue As String) As String
        Return LANTAVIASecurity.EncryptInfo(strValue, "RC4_KEY_PLACEHOLDER")
    End Function
End Class
