''' <summary>
''' An exception raised for scrubbing failures that carries two extra values for the handler: a
''' ScrubberExceptionCode and a RejectFile flag. The eight constructors cover each combination of a
''' message with an optional reject flag, code and inner exception. Any value that is not passed
''' defaults to False and FailedUnknown. Both values are fixed at construction and exposed
''' read-only.
''' </summary>
Public Class ScrubberException
    Inherits Exception

    ''' <summary>
    ''' FailedUnknown is 0, the default value of the enum type, so a code that was never set reads
    ''' as unknown.
    ''' </summary>
    Enum ScrubberExceptionCode
        FailedUnknown = 0
        FailedEmptyFile = 1
        FailedReadAccess = 2
        FailedInvalidFileType = 3
        FailedInvalidFileFormat = 4
        FailedTestFile = 5
    End Enum

    ''' <summary>
    ''' These are assigned only in the constructors, and no member changes them afterwards.
    ''' </summary>
    Private m_blnRejectFile As Boolean
    Private m_intErrorCode As ScrubberExceptionCode

    Public Sub New(ByVal strMsg As String)
        MyBase.New(strMsg)
        m_blnRejectFile = False
        m_intErrorCode = ScrubberExceptionCode.FailedUnknown
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal blnReject As Boolean)
        MyBase.New(strMsg)
        m_blnRejectFile = blnReject
        m_intErrorCode = ScrubberExceptionCode.FailedUnknown
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal intExCode As ScrubberExceptionCode)
        MyBase.New(strMsg)
        m_blnRejectFile = False
        m_intErrorCode = intExCode
    End Sub
    ''' <summary>
    ''' exInner is taken ByRef but is only handed to the base class and never reassigned here.
    ''' </summary>
    Public Sub New(ByVal strMsg As String, ByRef exInner As Exception)
        MyBase.New(strMsg, exInner)
        m_blnRejectFile = False
        m_intErrorCode = ScrubberExceptionCode.FailedUnknown
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal blnReject As Boolean, ByVal intExCode As ScrubberExceptionCode)
        MyBase.New(strMsg)
        m_blnRejectFile = blnReject
        m_intErrorCode = intExCode
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal blnReject As Boolean, ByRef exInner As Exception)
        MyBase.New(strMsg, exInner)
        m_blnRejectFile = blnReject
        m_intErrorCode = ScrubberExceptionCode.FailedUnknown
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal intExCode As ScrubberExceptionCode, ByRef exInner As Exception)
        MyBase.New(strMsg, exInner)
        m_blnRejectFile = False
        m_intErrorCode = intExCode
    End Sub
    Public Sub New(ByVal strMsg As String, ByVal blnReject As Boolean, ByVal intExCode As ScrubberExceptionCode, ByRef exInner As Exception)
        MyBase.New(strMsg, exInner)
        m_blnRejectFile = blnReject
        m_intErrorCode = intExCode
    End Sub

    Public ReadOnly Property ErrorCode() As ScrubberExceptionCode
        Get
            Return m_intErrorCode
        End Get
    End Property

    Public ReadOnly Property RejectFile() As Boolean
        Get
            Return m_blnRejectFile
        End Get
    End Property

End Class
