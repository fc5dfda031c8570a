Option Explicit On
Option Strict Off
Imports System.Security.Cryptography
Imports System.IO
Imports WelbeRo.Encryption

''' <summary>
 ''' Encrypted String -   The Encrypted String object is I use in my programs to 
 '''                      store strings so I dont have to see them.
 ''' </summary>
 ''' <remarks>Uses the AES256 class to encrypt the string and then just object
 '''          serialisation to serialise the Encrypted string. Once in the file
 '''          the string cannot be read but if you have the key you can decrypt.</remarks>
Public Class EncryptedString

#Region " Private Data "

    Private m_strEncryptedString As String = ""

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Create a new string to add to the object
    ''' </summary>
    ''' <param name="strString">The string you wish to add to the Object</param>
    ''' <param name="blnEncrypted">The String you have added has been encrypted</param>
    ''' <remarks>If you state that the string added has already been encrypted it will be added to the object as is.
    ''' ie. you are adding an enctypted string. If it has not been encrypted it will be encrypted and ecndse</remarks>
    Public Sub New(ByVal strString As String, _
                   ByVal blnEncrypted As Boolean)
        If (blnEncrypted) Then
            Encrypted = strString
        Else
            Decrypted = strString
        End If
    End Sub

    ''' <summary>
    ''' Cretae a new Obejct with an empty string
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Get the decrypted version of the string, or set the string to be encrypted
    ''' </summary>
    ''' <value>String to encrypt</value>
    ''' <remarks>Use this proeprty to show unencrypted text and to set text to be encrypted</remarks>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Decrypted() As String
        Get
            If (m_strEncryptedString.Length = 0) Then
                Return ""
            End If

            Using objAES As AES256 = New AES256()
                Return objAES.DecryptData(m_strEncryptedString, "")
            End Using
        End Get
        Set(ByVal Value As String)
            Using objAES As AES256 = New AES256()
                m_strEncryptedString = objAES.EncryptData(Value, "")
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Get the encrypted string or set the object with an encrypted string
    ''' </summary>
    ''' <remarks>Use this to get the encrypted string for serilisation</remarks>
    Public Property Encrypted() As String
        Get
            Return m_strEncryptedString
        End Get
        Set(ByVal Value As String)
            m_strEncryptedString = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the String with an RC4 encryption
    ''' </summary>
    ''' <remarks>This is used for compatabilty with the passwords used with RC4, just to re-code
    '''          the RC4 to AES</remarks>
    <System.Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property RC4Encrypted() As String
        Get
            If (m_strEncryptedString.Length = 0) Then
                Return ""
            End If

            Using objAES As AES256 = New AES256()
                Dim strDecrypted As String = objAES.DecryptData(m_strEncryptedString, "")
                Return LANTAVIASecurity.EncryptInfo(strDecrypted, "RC4_KEY_PLACEHOLDER")
            End Using
        End Get
    End Property
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Encrypt a String using the RC4 Algorithm
    ''' </summary>
    ''' <param name="strValue">String to encrypt</param>
    ''' <returns>Encrypted String</returns>
    ''' <remarks>This is provided for compatibilty with some programs using the RC4 Encryption</remarks>
    Public Shared Function RC4Encrypt(ByVal strValue As String) As String
        Return LANTAVIASecurity.EncryptInfo(strValue, "RC4_KEY_PLACEHOLDER")
    End Function

    ''' <summary>
    ''' Simple routine provided for Compatibilty, to call the AES Class
    ''' </summary>
    Public Shared Function AESEncrypt(ByVal strValue As String) As String
        Using objAES As AES256 = New AES256()
            Return objAES.EncryptData(strValue, "")
        End Using
    End Function
#End Region

End Class
