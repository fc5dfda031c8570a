' Wraps two generated web-service proxy types behind one class, so callers use a single set of
' async calls, properties and completion events whichever service family is configured. The
' constructor picks a family from a WebServiceNames value, creates the matching proxy, sets its
' endpoint and subscribes to its five completion events. Each public member checks the same stored
' value and forwards to that proxy. When a proxy finishes a call, a private handler turns the
' proxy's event args into this class's nested args type and raises the matching event here, so
' consumers subscribe to this class and never to the proxies.
Option Strict Off
Option Explicit On

Imports WSFileTransfer.US_WebFileTransfer
Imports WSFileTransfer.MX_WebFileTransfer
Imports System.Web.Services.Protocols

''' <summary>
''' After construction exactly one of m_webMX or m_webUS is set and the other stays Nothing; every
''' member relies on m_WebService to pick the one that exists.
''' </summary>
Friend Class FileTransfer
    Implements IDisposable

    ''' <summary>
    ''' Raised only from the private proxy handlers below, each time the active proxy reports that
    ''' the matching async call finished or was cancelled.
    ''' </summary>
    Public Event GetFileInfoCompleted As GetFileInfoCompletedEventHandler
    Public Event GetBlockCompleted As GetBlockCompletedEventHandler
    Public Event SendFileInfoCompleted As SendFileInfoCompletedEventHandler
    Public Event SendBlockCompleted As SendBlockCompletedEventHandler
    Public Event ReleaseSessionCompleted As ReleaseSessionCompletedEventHandler

    ''' <summary>
    ''' Holds the outcome of a GetFileInfoAsync call in a proxy-neutral shape; Error, Cancelled and
    ''' UserState have the same names as the async-completion members on the proxies' args.
    ''' </summary>
    Public Class GetFileInfoCompletedEventArgs

        ''' <summary>
        ''' The new instance y is passed with the proxy's args x to FT_UTIL.CopyProperties and then
        ''' returned, so any property that call leaves unset keeps its default value. The operator
        ''' is Narrowing, so the handlers convert with an explicit CType.
        ''' </summary>
        Public Shared Narrowing Operator CType(x As MX_WebFileTransfer.GetFileInfoCompletedEventArgs) As FileTransfer.GetFileInfoCompletedEventArgs
            Dim y As New FileTransfer.GetFileInfoCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator
        Public Shared Narrowing Operator CType(x As US_WebFileTransfer.GetFileInfoCompletedEventArgs) As FileTransfer.GetFileInfoCompletedEventArgs
            Dim y As New FileTransfer.GetFileInfoCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator

        ''' <summary>
        ''' The proxy args are converted into these properties by CopyProperties, so they should
        ''' keep the same names as the proxy args members.
        ''' </summary>
        Public Property [Error] As System.Exception
        Public Property Cancelled As Boolean
        Public Property UserState As Object
        Public Property Result As FileTransfer.GetFileInfoReturnCode
        Public Property intBlockSize As Integer
        Public Property intBlockCount As Integer
        Public Property lngFileSize As Long
        Public Property strSSH As String
        Public Property strException As String

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Used by the handlers for a cancelled call: only Cancelled is set, so Result stays 0
        ''' (Success) and every other field is Nothing or zero. Consumers must check Cancelled
        ''' before reading Result.
        ''' </summary>
        Public Sub New(blnCancelled As Boolean)
            Me.Cancelled = blnCancelled
        End Sub

    End Class

    ''' <summary>
    ''' Holds the outcome of a GetBlockAsync call; the block fields are copied from the proxy args
    ''' by the CType operators below.
    ''' </summary>
    Public Class GetBlockCompletedEventArgs

        Public Shared Narrowing Operator CType(x As MX_WebFileTransfer.GetBlockCompletedEventArgs) As FileTransfer.GetBlockCompletedEventArgs
            Dim y As New FileTransfer.GetBlockCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator
        Public Shared Narrowing Operator CType(x As US_WebFileTransfer.GetBlockCompletedEventArgs) As FileTransfer.GetBlockCompletedEventArgs
            Dim y As New FileTransfer.GetBlockCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator

        Public Property [Error] As System.Exception
        Public Property Cancelled As Boolean
        Public Property UserState As Object
        Public Property Result As FileTransfer.GetBlockReturnCode
        Public Property intBlock As Integer
        Public Property byt As Byte()
        Public Property intBytesRead As Integer
        Public Property strSSH As String
        Public Property strException As String

        Public Sub New()
        End Sub
        Public Sub New(blnCancelled As Boolean)
            Me.Cancelled = blnCancelled
        End Sub
    End Class

    ''' <summary>
    ''' Holds the outcome of a SendFileInfoAsync call; it has no file-size or block fields, only the
    ''' result code and strException.
    ''' </summary>
    Public Class SendFileInfoCompletedEventArgs

        Public Shared Narrowing Operator CType(x As MX_WebFileTransfer.SendFileInfoCompletedEventArgs) As FileTransfer.SendFileInfoCompletedEventArgs
            Dim y As New FileTransfer.SendFileInfoCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator
        Public Shared Narrowing Operator CType(x As US_WebFileTransfer.SendFileInfoCompletedEventArgs) As FileTransfer.SendFileInfoCompletedEventArgs
            Dim y As New FileTransfer.SendFileInfoCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator

        Public Property [Error] As System.Exception
        Public Property Cancelled As Boolean
        Public Property UserState As Object
        Public Property Result As FileTransfer.SendFileInfoReturnCode
        Public Property strException As String

        Public Sub New()
        End Sub
        Public Sub New(blnCancelled As Boolean)
            Me.Cancelled = blnCancelled
        End Sub
    End Class

    ''' <summary>
    ''' Holds the outcome of a SendBlockAsync call, including intBlock as reported in the proxy
    ''' args.
    ''' </summary>
    Public Class SendBlockCompletedEventArgs

        Public Shared Narrowing Operator CType(x As MX_WebFileTransfer.SendBlockCompletedEventArgs) As FileTransfer.SendBlockCompletedEventArgs
            Dim y As New FileTransfer.SendBlockCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator
        Public Shared Narrowing Operator CType(x As US_WebFileTransfer.SendBlockCompletedEventArgs) As FileTransfer.SendBlockCompletedEventArgs
            Dim y As New FileTransfer.SendBlockCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator

        Public Property [Error] As System.Exception
        Public Property Cancelled As Boolean
        Public Property UserState As Object
        Public Property Result As FileTransfer.SendBlockReturnCode
        Public Property intBlock As Integer
        Public Property strException As String

        Public Sub New()
        End Sub
        Public Sub New(blnCancelled As Boolean)
            Me.Cancelled = blnCancelled
        End Sub
    End Class


    ''' <summary>
    ''' Result is a plain Boolean here, so a cancelled call built with New(True) reports Result =
    ''' False as well as Cancelled = True.
    ''' </summary>
    Public Class ReleaseSessionCompletedEventArgs

        Public Shared Narrowing Operator CType(x As MX_WebFileTransfer.ReleaseSessionCompletedEventArgs) As FileTransfer.ReleaseSessionCompletedEventArgs
            Dim y As New FileTransfer.ReleaseSessionCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator
        Public Shared Narrowing Operator CType(x As US_WebFileTransfer.ReleaseSessionCompletedEventArgs) As FileTransfer.ReleaseSessionCompletedEventArgs
            Dim y As New FileTransfer.ReleaseSessionCompletedEventArgs()
            WSFileTransfer.FT_UTIL.CopyProperties(y, x)
            Return y
        End Operator

        Public Property [Error] As System.Exception
        Public Property Cancelled As Boolean
        Public Property UserState As Object
        Public Property Result As Boolean
        Public Property strException As String

        Public Sub New()
        End Sub
        Public Sub New(blnCancelled As Boolean)
            Me.Cancelled = blnCancelled
        End Sub
    End Class

    ''' <summary>
    ''' The delegates take the nested args types directly, because none of those classes inherits
    ''' from EventArgs.
    ''' </summary>
    Public Delegate Sub GetFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfoCompletedEventArgs)
    Public Delegate Sub GetBlockCompletedEventHandler(ByVal sender As Object, ByVal e As GetBlockCompletedEventArgs)
    Public Delegate Sub SendFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendFileInfoCompletedEventArgs)
    Public Delegate Sub SendBlockCompletedEventHandler(ByVal sender As Object, ByVal e As SendBlockCompletedEventArgs)
    Public Delegate Sub ReleaseSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ReleaseSessionCompletedEventArgs)

    ''' <summary>
    ''' Each enum numbers its members on its own, so compare against enum members rather than raw
    ''' integers: 2 is Failed_No_File_In_Queue here but Failed_Expired in SendFileInfoReturnCode.
    ''' </summary>
    Public Enum GetFileInfoReturnCode As Integer
        Success = 0
        Failed_File_Does_Not_Exist = 1
        Failed_No_File_In_Queue = 2
        Failed_Expired = 3
        Failed_Reading_File = 4
        Failed_Setting_File_Info = 5
        Failed_Session = 6
        Failed_Hash = 7
        Failed_Unknown_See_Exception = 8
    End Enum
    ''' <summary>
    ''' GetBlockReturnCode and SendBlockReturnCode currently share the same names and values 0 to 8,
    ''' but they are separate types, so a change to one does not change the other.
    ''' </summary>
    Public Enum GetBlockReturnCode As Integer
        Success = 0
        Failed_File_Is_Null = 1
        Failed_No_File_In_Queue = 2
        Failed_Invalid_File_Info = 3
        Failed_File_Lock = 4
        Failed_Reading_Block = 5
        Failed_Hash = 6
        Failed_Encryption = 7
        Failed_Unknown_See_Exception = 8
    End Enum
    ''' <summary>
    ''' Has two fewer members than the other enums, so Failed_Unknown_See_Exception is 6 here
    ''' against 8 elsewhere.
    ''' </summary>
    Public Enum SendFileInfoReturnCode As Integer
        Success = 0
        Failed_No_File_In_Queue = 1
        Failed_Expired = 2
        Failed_Creating_File = 3
        Failed_Setting_File_Info = 4
        Failed_Session = 5
        Failed_Unknown_See_Exception = 6
    End Enum
    Public Enum SendBlockReturnCode As Integer
        Success = 0
        Failed_File_Is_Null = 1
        Failed_No_File_In_Queue = 2
        Failed_Invalid_File_Info = 3
        Failed_File_Lock = 4
        Failed_Reading_Block = 5
        Failed_Hash = 6
        Failed_Encryption = 7
        Failed_Unknown_See_Exception = 8
    End Enum

#Region "Private Member Variables"
    ''' <summary>
    ''' Only the proxy that matches m_WebService is created. MR_SID_1 and MX_UID_2 both use m_webMX;
    ''' US_UID_2 uses m_webUS.
    ''' </summary>
    Private m_webMX As MX_WebFileTransfer.FileTransferService
    Private m_webUS As US_WebFileTransfer.FileTransferService
    ''' <summary>
    ''' Set once in the constructor and read by every Select Case in the class to route a call to
    ''' the proxy that was created.
    ''' </summary>
    Private m_WebService As WebServiceNames
    ''' <summary>
    ''' Read only in the constructor, where it chooses between the http and https endpoint for the
    ''' two m_webMX cases.
    ''' </summary>
    Private m_blnDebug As Boolean

#End Region

#Region "Private Functions - Initialization"

    ''' <summary>
    ''' Builds the proxy and wires its events before the constructor returns, so any async call made
    ''' right after construction already reports through this class's events.
    ''' </summary>
    Public Sub New(webService As WebServiceNames, blnDebug As Boolean)
        MyBase.New()

        m_WebService = webService
        m_blnDebug = blnDebug
        ' An unrecognised WebServiceNames value throws NotImplementedException here, so no
        ' instance is created without a proxy.
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1
                m_webMX = New MX_WebFileTransfer.FileTransferService
                ' In debug mode the endpoint uses http instead of https on the same host and path;
                ' this flag changes nothing else.
                If m_blnDebug Then
                    m_webMX.Url = "http://transfer.example/Client/WebServices/FileTransferService.asmx"
                Else
                    m_webMX.Url = "https://transfer.example/Client/WebServices/FileTransferService.asmx"
                End If


                ' All five completion events are wired to the m_webMX handlers. Without these
                ' lines the proxy would still complete its calls, but this class would never raise
                ' its own events.
                AddHandler m_webMX.GetBlockCompleted, AddressOf m_webMX_GetBlockCompleted
                AddHandler m_webMX.GetFileInfoCompleted, AddressOf m_webMX_GetFileInfoCompleted
                AddHandler m_webMX.ReleaseSessionCompleted, AddressOf m_webMX_ReleaseSessionCompleted
                AddHandler m_webMX.SendBlockCompleted, AddressOf m_webMX_SendBlockCompleted
                AddHandler m_webMX.SendFileInfoCompleted, AddressOf m_webMX_SendFileInfoCompleted
            ' Uses the same proxy type as MR_SID_1 but points it at a different service path, so
            ' only the Url differs between the two cases.
            Case WebServiceNames.MX_UID_2
                m_webMX = New MX_WebFileTransfer.FileTransferService
                If m_blnDebug Then
                    m_webMX.Url = "http://transfer.example/Client/WebServices/FileTransferServiceV2.asmx"
                Else
                    m_webMX.Url = "https://transfer.example/Client/WebServices/FileTransferServiceV2.asmx"
                End If

                AddHandler m_webMX.GetBlockCompleted, AddressOf m_webMX_GetBlockCompleted
                AddHandler m_webMX.GetFileInfoCompleted, AddressOf m_webMX_GetFileInfoCompleted
                AddHandler m_webMX.ReleaseSessionCompleted, AddressOf m_webMX_ReleaseSessionCompleted
                AddHandler m_webMX.SendBlockCompleted, AddressOf m_webMX_SendBlockCompleted
                AddHandler m_webMX.SendFileInfoCompleted, AddressOf m_webMX_SendFileInfoCompleted
            ' No Url is assigned and the debug flag is ignored here, so the US proxy keeps
            ' whatever endpoint its own class sets.
            Case WebServiceNames.US_UID_2
                m_webUS = New WSFileTransfer.US_WebFileTransfer.FileTransferService

                AddHandler m_webUS.GetBlockCompleted, AddressOf m_webUS_GetBlockCompleted
                AddHandler m_webUS.GetFileInfoCompleted, AddressOf m_webUS_GetFileInfoCompleted
                AddHandler m_webUS.ReleaseSessionCompleted, AddressOf m_webUS_ReleaseSessionCompleted
                AddHandler m_webUS.SendBlockCompleted, AddressOf m_webUS_SendBlockCompleted
                AddHandler m_webUS.SendFileInfoCompleted, AddressOf m_webUS_SendFileInfoCompleted
            ' Any value other than the three handled above stops construction here.
            Case Else
                Throw New NotImplementedException

        End Select


    End Sub

#End Region

#Region "Public Functions - Allow access to Web Service Properties and Methods"
    ''' <summary>
    ''' Reads and writes the active proxy's cookie container. Set it before starting calls if one
    ''' shared container should carry session cookies across them.
    ''' </summary>
    Public Property CookieContainer() As System.Net.CookieContainer
        Get
            ' The Case Else branches in the members below cannot normally run, because the
            ' constructor already throws for the same values.
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    Return m_webMX.CookieContainer
                Case WebServiceNames.US_UID_2
                    Return m_webUS.CookieContainer
                Case Else
                    Throw New NotImplementedException
            End Select
        End Get
        Set(ByVal value As System.Net.CookieContainer)
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    m_webMX.CookieContainer = value
                Case WebServiceNames.US_UID_2
                    m_webUS.CookieContainer = value
                Case Else
                    Throw New NotImplementedException
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Forwards the web proxy setting to the active service proxy; the other, uncreated proxy is
    ''' never touched.
    ''' </summary>
    Public Property Proxy() As System.Net.IWebProxy
        Get
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    Return m_webMX.Proxy
                Case WebServiceNames.US_UID_2
                    Return m_webUS.Proxy
                Case Else
                    Throw New NotImplementedException
            End Select
        End Get
        Set(ByVal value As System.Net.IWebProxy)
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    m_webMX.Proxy = value
                Case WebServiceNames.US_UID_2
                    m_webUS.Proxy = value
                Case Else
                    Throw New NotImplementedException
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Passes straight through to the active proxy, so setting it affects only the calls made after
    ''' the change.
    ''' </summary>
    Public Property UseDefaultCredentials() As Boolean
        Get
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    Return m_webMX.UseDefaultCredentials
                Case WebServiceNames.US_UID_2
                    Return m_webUS.UseDefaultCredentials
                Case Else
                    Throw New NotImplementedException
            End Select
        End Get
        Set(ByVal value As Boolean)
            Select Case m_WebService
                Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                    m_webMX.UseDefaultCredentials = value
                Case WebServiceNames.US_UID_2
                    m_webUS.UseDefaultCredentials = value
                Case Else
                    Throw New NotImplementedException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the active proxy's CancelAsync. userState should be the same object passed to
    ''' the async call being cancelled; when that call ends, the handlers raise its event with
    ''' Cancelled = True.
    ''' </summary>
    Public Sub CancelAsync(ByVal userState As Object)
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.CancelAsync(userState)
            Case WebServiceNames.US_UID_2
                m_webUS.CancelAsync(userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    ''' <summary>
    ''' Passes Nothing as userState, so calls started through this overload cannot be singled out
    ''' later by CancelAsync or by UserState in the completed event.
    ''' </summary>
    Public Sub GetFileInfoAsync(guiFileID As Guid, intBlockSize As Integer, intBlockCount As Integer, lngFileSize As Long, strSSH As String, strException As String)
        GetFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
    End Sub

    ''' <summary>
    ''' Only starts the call; the outcome comes back later through GetFileInfoCompleted, converted
    ''' into GetFileInfoCompletedEventArgs.
    ''' </summary>
    Public Sub GetFileInfoAsync(guiFileID As Guid, intBlockSize As Integer, intBlockCount As Integer, lngFileSize As Long, strSSH As String, strException As String, ByVal userState As Object)
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.GetFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, userState)
            Case WebServiceNames.US_UID_2
                m_webUS.GetFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    ''' <summary>
    ''' Shorthand for the userState overload with Nothing as the state object.
    ''' </summary>
    Public Sub GetBlockAsync(intBlock As Integer, byt() As Byte, intBytesRead As Integer, strSSH As String, strException As String)
        GetBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
    End Sub
    ''' <summary>
    ''' The byte array and counts go to the active proxy unchanged; results arrive through
    ''' GetBlockCompleted.
    ''' </summary>
    Public Sub GetBlockAsync(intBlock As Integer, byt() As Byte, intBytesRead As Integer, strSSH As String, strException As String, ByVal userState As Object)

        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.GetBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, userState)
            Case WebServiceNames.US_UID_2
                m_webUS.GetBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    ''' <summary>
    ''' Shorthand for the userState overload with Nothing as the state object.
    ''' </summary>
    Public Sub SendFileInfoAsync(guiFileID As Guid, intBlockSize As Integer, intBlockCount As Integer, lngFileSize As Long, strSSH As String, strException As String)
        SendFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
    End Sub

    ''' <summary>
    ''' Takes the same parameter list as GetFileInfoAsync, but completion is reported through
    ''' SendFileInfoCompleted with a SendFileInfoReturnCode result.
    ''' </summary>
    Public Sub SendFileInfoAsync(guiFileID As Guid, intBlockSize As Integer, intBlockCount As Integer, lngFileSize As Long, strSSH As String, strException As String, ByVal userState As Object)
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.SendFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, userState)
            Case WebServiceNames.US_UID_2
                m_webUS.SendFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    ''' <summary>
    ''' Shorthand for the userState overload with Nothing as the state object.
    ''' </summary>
    Public Sub SendBlockAsync(intBlock As Integer, byt() As Byte, intBytesRead As Integer, strSSH As String, strException As String)
        SendBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards one block to the active proxy; SendBlockCompleted reports the result, with intBlock
    ''' taken from the proxy args.
    ''' </summary>
    Public Sub SendBlockAsync(intBlock As Integer, byt() As Byte, intBytesRead As Integer, strSSH As String, strException As String, ByVal userState As Object)
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.SendBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, userState)
            Case WebServiceNames.US_UID_2
                m_webUS.SendBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub

    ''' <summary>
    ''' The only blocking call in the class: it waits for the active proxy and returns its Boolean
    ''' result directly, and no ReleaseSessionCompleted event is raised for it. strException is
    ''' passed ByRef to the proxy method.
    ''' </summary>
    Public Function ReleaseSession(ByRef strException As String) As Boolean
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                Return m_webMX.ReleaseSession(strException)
            Case WebServiceNames.US_UID_2
                Return m_webUS.ReleaseSession(strException)
            Case Else
                Throw New NotImplementedException
        End Select
    End Function

    ''' <summary>
    ''' Shorthand for the userState overload with Nothing as the state object.
    ''' </summary>
    Public Sub ReleaseSessionAsync(strException As String)
        ReleaseSessionAsync(strException, Nothing)
    End Sub

    ''' <summary>
    ''' Async form of ReleaseSession; its Boolean result comes back as Result in
    ''' ReleaseSessionCompletedEventArgs.
    ''' </summary>
    Public Sub ReleaseSessionAsync(strException As String, ByVal userState As Object)
        Select Case m_WebService
            Case WebServiceNames.MR_SID_1, WebServiceNames.MX_UID_2
                m_webMX.ReleaseSessionAsync(strException, userState)
            Case WebServiceNames.US_UID_2
                m_webUS.ReleaseSessionAsync(strException, userState)
            Case Else
                Throw New NotImplementedException
        End Select
    End Sub
#End Region

#Region "EventHandlers - Allow consumers of the class to react to the event"

    ''' <summary>
    ''' Every handler below follows one pattern. A cancelled call raises the event with fresh args
    ''' that carry only Cancelled = True, and the proxy args are not copied. Any other outcome,
    ''' including a failed call, is converted through the Narrowing CType and raised.
    ''' </summary>
    Private Sub m_webMX_GetBlockCompleted(sender As Object, e As WSFileTransfer.MX_WebFileTransfer.GetBlockCompletedEventArgs)
        If e.Cancelled Then
            ' RaiseEvent does nothing when no handler is attached, so no subscriber check is
            ' needed on this path.
            RaiseEvent GetBlockCompleted(sender, New FileTransfer.GetBlockCompletedEventArgs(True))
        Else
            ' GetBlockCompletedEvent is the field VB creates for the GetBlockCompleted event.
            ' Checking it first skips the property copy when nobody is listening.
            If Not (Me.GetBlockCompletedEvent Is Nothing) Then
                ' sender stays the proxy object, not this wrapper, so subscribers receive the
                ' proxy as sender.
                RaiseEvent GetBlockCompleted(sender, CType(e, FileTransfer.GetBlockCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for file-info results. A cancelled call gives Result = Success, because the
    ''' enum's zero value is Success.
    ''' </summary>
    Private Sub m_webMX_GetFileInfoCompleted(sender As Object, e As WSFileTransfer.MX_WebFileTransfer.GetFileInfoCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent GetFileInfoCompleted(sender, New FileTransfer.GetFileInfoCompletedEventArgs(True))
        Else
            If Not (Me.GetFileInfoCompletedEvent Is Nothing) Then
                RaiseEvent GetFileInfoCompleted(sender, CType(e, FileTransfer.GetFileInfoCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' For ReleaseSession, a cancelled call reports Result = False along with Cancelled = True.
    ''' </summary>
    Private Sub m_webMX_ReleaseSessionCompleted(sender As Object, e As WSFileTransfer.MX_WebFileTransfer.ReleaseSessionCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent ReleaseSessionCompleted(sender, New FileTransfer.ReleaseSessionCompletedEventArgs(True))
        Else
            If Not (Me.ReleaseSessionCompletedEvent Is Nothing) Then
                RaiseEvent ReleaseSessionCompleted(sender, CType(e, FileTransfer.ReleaseSessionCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for block uploads. On cancellation intBlock stays 0, so the block that was
    ''' cancelled is known only through UserState.
    ''' </summary>
    Private Sub m_webMX_SendBlockCompleted(sender As Object, e As WSFileTransfer.MX_WebFileTransfer.SendBlockCompletedEventArgs)
        If e.Cancelled Then

            RaiseEvent SendBlockCompleted(sender, New FileTransfer.SendBlockCompletedEventArgs(True))
        Else
            If Not (Me.SendBlockCompletedEvent Is Nothing) Then
                RaiseEvent SendBlockCompleted(sender, CType(e, FileTransfer.SendBlockCompletedEventArgs))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the other m_webMX handlers, for SendFileInfo completions.
    ''' </summary>
    Private Sub m_webMX_SendFileInfoCompleted(sender As Object, e As WSFileTransfer.MX_WebFileTransfer.SendFileInfoCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent SendFileInfoCompleted(sender, New FileTransfer.SendFileInfoCompletedEventArgs(True))
        Else
            If Not (Me.SendFileInfoCompletedEvent Is Nothing) Then
                RaiseEvent SendFileInfoCompleted(sender, CType(e, FileTransfer.SendFileInfoCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The m_webUS handlers mirror the m_webMX ones; they differ only in the proxy args type, which
    ''' picks the other CType overload.
    ''' </summary>
    Private Sub m_webUS_GetBlockCompleted(sender As Object, e As WSFileTransfer.US_WebFileTransfer.GetBlockCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent GetBlockCompleted(sender, New FileTransfer.GetBlockCompletedEventArgs(True))
        Else
            If Not (Me.GetBlockCompletedEvent Is Nothing) Then
                RaiseEvent GetBlockCompleted(sender, CType(e, FileTransfer.GetBlockCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for file-info results from the US proxy.
    ''' </summary>
    Private Sub m_webUS_GetFileInfoCompleted(sender As Object, e As WSFileTransfer.US_WebFileTransfer.GetFileInfoCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent GetFileInfoCompleted(sender, New FileTransfer.GetFileInfoCompletedEventArgs(True))
        Else
            If Not (Me.GetFileInfoCompletedEvent Is Nothing) Then
                RaiseEvent GetFileInfoCompleted(sender, CType(e, FileTransfer.GetFileInfoCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for release-session results from the US proxy.
    ''' </summary>
    Private Sub m_webUS_ReleaseSessionCompleted(sender As Object, e As WSFileTransfer.US_WebFileTransfer.ReleaseSessionCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent ReleaseSessionCompleted(sender, New FileTransfer.ReleaseSessionCompletedEventArgs(True))
        Else
            If Not (Me.ReleaseSessionCompletedEvent Is Nothing) Then
                RaiseEvent ReleaseSessionCompleted(sender, CType(e, FileTransfer.ReleaseSessionCompletedEventArgs))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for block-upload results from the US proxy.
    ''' </summary>
    Private Sub m_webUS_SendBlockCompleted(sender As Object, e As WSFileTransfer.US_WebFileTransfer.SendBlockCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent SendBlockCompleted(sender, New FileTransfer.SendBlockCompletedEventArgs(True))
        Else
            If Not (Me.SendBlockCompletedEvent Is Nothing) Then
                RaiseEvent SendBlockCompleted(sender, CType(e, FileTransfer.SendBlockCompletedEventArgs))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for send-file-info results from the US proxy.
    ''' </summary>
    Private Sub m_webUS_SendFileInfoCompleted(sender As Object, e As WSFileTransfer.US_WebFileTransfer.SendFileInfoCompletedEventArgs)
        If e.Cancelled Then
            RaiseEvent SendFileInfoCompleted(sender, New FileTransfer.SendFileInfoCompletedEventArgs(True))
        Else
            If Not (Me.SendFileInfoCompletedEvent Is Nothing) Then
                RaiseEvent SendFileInfoCompleted(sender, CType(e, FileTransfer.SendFileInfoCompletedEventArgs))
            End If
        End If
    End Sub

#End Region

    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' disposedValue is set to True on every call, whatever the value of disposing, so each later
    ''' call finds the instance already marked as disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Calls the overridable Dispose(True) and then tells the garbage collector not to run a
    ''' finalizer for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
