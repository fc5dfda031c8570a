' Carries a password change request to its handler, with carrier code, submitter, user name, old
' and new password and a continue flag all fixed at construction, and carries the handler's answer
' back through Confirmed. Setting Confirmed signals the AutoResetEvent given to the constructor,
' releasing a thread waiting on it.
Imports System.Threading

Public Class SavePasswordEventArgs

 Private m_blnConfirmed As Boolean
 ''' <summary>
 ''' Supplied by the creator; Set is called on every assignment to Confirmed, even when the value is
 ''' unchanged, and fails if Nothing was passed.
 ''' </summary>
 Private m_are As AutoResetEvent


#Region "public properties"
 Private _SubmitterNumber As String
 Private _CarrierCode As Integer
 Private _UserName As String
 Private _OldPassword As String
 Private _NewPassword As String
 Private _ContinueAfterConfirm As Boolean

 Public Sub New(ByVal intCarrierCode As Integer, ByVal strSubmitter As String, ByVal strUsername As String, _
                 ByVal strOldPassword As String, ByVal strNewPassword As String, ByVal blnContinueAfterConfirm As Boolean, ByRef are As AutoResetEvent)


  _CarrierCode = intCarrierCode
  _SubmitterNumber = strSubmitter
  _UserName = strUsername
  _OldPassword = strOldPassword
  _NewPassword = strNewPassword
  _ContinueAfterConfirm = blnContinueAfterConfirm
  m_are = are
 End Sub


 Public ReadOnly Property SubmitterNumber() As String
  Get
   Return _SubmitterNumber
  End Get
 End Property
 Public ReadOnly Property CarrierCode() As Integer
  Get
   Return _CarrierCode
  End Get
 End Property

 Public ReadOnly Property UserName() As String
  Get
   Return _UserName
  End Get
 End Property

 Public ReadOnly Property OldPassword() As String
  Get
   Return _OldPassword
  End Get
 End Property

 Public ReadOnly Property NewPassword() As String
  Get
   Return _NewPassword
  End Get
 End Property

 Public ReadOnly Property ContinueAfterConfirm() As Boolean
  Get
   Return _ContinueAfterConfirm
  End Get
 End Property

 Public Property Confirmed() As Boolean
  Get
   Return m_blnConfirmed
  End Get
  Set(ByVal value As Boolean)
   ' Stored before signalling so the released thread reads the new value.
   m_blnConfirmed = value
   m_are.Set()
  End Set
 End Property
#End Region
End Class
