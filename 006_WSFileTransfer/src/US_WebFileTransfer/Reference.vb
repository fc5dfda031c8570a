' Client proxy for a SOAP file-transfer web service whose endpoint comes from application
' settings, with five operations: GetFileInfo, GetBlock, SendFileInfo, SendBlock and
' ReleaseSession. Each operation has a blocking form and an Async pair. The blocking form hands
' Invoke an argument array and copies the reply array back into ByRef parameters. The Async pair
' queues the same array with InvokeAsync and later raises a typed Completed event whose args class
' exposes the reply slots by index. The Url and UseDefaultCredentials shadows share one flag. A
' localhost endpoint switches default credentials on, and they are switched off again when the
' endpoint moves elsewhere, unless the caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace US_WebFileTransfer
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. Each operation's
    ''' SoapDocumentMethod attribute fixes the SOAP action, namespaces, literal use and wrapped
    ''' parameter style, and these must match what the service expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FileTransferServiceSoap", [Namespace]:="https://updates.vendor.example/")>  _
    Public Class FileTransferService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One cached callback per operation, created on the first Async call and reused after
        ''' that. Each one points at the matching On...OperationCompleted method, which turns the
        ''' framework's completion into this class's event.
        ''' </summary>
        Private GetFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReleaseSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been set through this class's property, or when the
        ''' constructor's endpoint was not local. While it is False, the Url setter may turn default
        ''' credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigns the configured endpoint through the shadowed Url property, then picks the
        ''' credentials mode. A local endpoint gets default credentials with the flag left False, so
        ''' a later move to a remote URL clears them. Any other endpoint sets the flag True, so
        ''' later Url changes never touch credentials.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The setting is read only here, so a changed setting affects only instances created
            ' afterwards.
            Me.Url = My.MySettings.Default.WSFileTransfer_US_WebFileTransfer_FileTransferService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which sets the flag True. The next line
                ' must run after it to put the flag back to False; swapping the two would stop the
                ' Url setter from ever clearing credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when all three hold: the current base URL is local,
                ' nobody set credentials explicitly, and the new value is not local. Example:
                ' localhost:8080 to a remote host clears them, while localhost:8080 to
                ' localhost:9000 leaves them. MyBase.Url is read before the assignment below
                ' replaces it.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, True or False, counts as explicit, and nothing after
                ' construction resets the flag, so the Url setter never overrides this choice
                ' again.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' These events are raised by the completion methods below. Those methods build event args
        ''' only when at least one handler is attached.
        ''' </summary>
        Public Event GetFileInfoCompleted As GetFileInfoCompletedEventHandler
        
        Public Event GetBlockCompleted As GetBlockCompletedEventHandler
        
        Public Event SendFileInfoCompleted As SendFileInfoCompletedEventHandler
        
        Public Event SendBlockCompleted As SendBlockCompletedEventHandler
        
        Public Event ReleaseSessionCompleted As ReleaseSessionCompletedEventHandler
        
        ''' <summary>
        ''' All six values, including the current values of the ByRef outputs, are passed to Invoke
        ''' in parameter order. The reply array holds the return code at index 0 and the five ByRef
        ''' values at indices 1 to 5.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://updates.vendor.example/GetFileInfo", RequestNamespace:="https://updates.vendor.example/", ResponseNamespace:="https://updates.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfo(ByVal guiFileID As System.Guid, ByRef intBlockSize As Integer, ByRef intBlockCount As Integer, ByRef lngFileSize As Long, ByRef strSSH As String, ByRef strException As String) As GetFileInfoReturnCode
            Dim results() As Object = Me.Invoke("GetFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException})
            ' The copy-back follows the ByRef order, so results(1) is the block size and
            ' results(5) the exception text. If one cast throws, the variables already assigned
            ' keep their new values.
            intBlockSize = CType(results(1),Integer)
            intBlockCount = CType(results(2),Integer)
            lngFileSize = CType(results(3),Long)
            strSSH = CType(results(4),String)
            strException = CType(results(5),String)
            Return CType(results(0),GetFileInfoReturnCode)
        End Function
        
        ''' <summary>
        ''' Overload with no user state. Its parameters are ByVal, so outputs arrive only through
        ''' GetFileInfoCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub GetFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String)
            Me.GetFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the completion callback once, then queues the request. userState comes back
        ''' unchanged in the event args and is the value CancelAsync matches against.
        ''' </summary>
        Public Overloads Sub GetFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.GetFileInfoOperationCompleted Is Nothing) Then
                Me.GetFileInfoOperationCompleted = AddressOf Me.OnGetFileInfoOperationCompleted
            End If
            Me.InvokeAsync("GetFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException}, Me.GetFileInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the framework's InvokeCompletedEventArgs. The reply, error and cancel flag are
        ''' passed on unread, so a failed call surfaces only when a handler reads a result property.
        ''' </summary>
        Private Sub OnGetFileInfoOperationCompleted(ByVal arg As Object)
            ' GetFileInfoCompletedEvent is the backing field Visual Basic creates for the
            ' GetFileInfoCompleted event. It is Nothing when no handler is attached.
            If (Not (Me.GetFileInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileInfoCompleted(Me, New GetFileInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' All five parameters are ByRef, so the reply holds the return code followed by block
        ''' number, bytes, byte count, strSSH and exception text, in that order. The byte array
        ''' travels as base64 text in the XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://updates.vendor.example/GetBlock", RequestNamespace:="https://updates.vendor.example/", ResponseNamespace:="https://updates.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBlock(ByRef intBlock As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByRef byt() As Byte, ByRef intBytesRead As Integer, ByRef strSSH As String, ByRef strException As String) As GetBlockReturnCode
            Dim results() As Object = Me.Invoke("GetBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException})
            intBlock = CType(results(1),Integer)
            ' The caller's variable is pointed at the reply's array rather than filled in place,
            ' so another reference to the old array does not see the new bytes.
            byt = CType(results(2),Byte())
            intBytesRead = CType(results(3),Integer)
            strSSH = CType(results(4),String)
            strException = CType(results(5),String)
            Return CType(results(0),GetBlockReturnCode)
        End Function
        
        Public Overloads Sub GetBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String)
            Me.GetBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same binding pattern as GetFileInfoAsync. The returned block data is read from
        ''' GetBlockCompletedEventArgs.byt, not from these ByVal arguments.
        ''' </summary>
        Public Overloads Sub GetBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.GetBlockOperationCompleted Is Nothing) Then
                Me.GetBlockOperationCompleted = AddressOf Me.OnGetBlockOperationCompleted
            End If
            Me.InvokeAsync("GetBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException}, Me.GetBlockOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBlockCompleted(Me, New GetBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only strException is ByRef, so the reply has two slots: the return code at index 0 and
        ''' the exception text at index 1. The other five inputs travel one way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://updates.vendor.example/SendFileInfo", RequestNamespace:="https://updates.vendor.example/", ResponseNamespace:="https://updates.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendFileInfo(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByRef strException As String) As SendFileInfoReturnCode
            Dim results() As Object = Me.Invoke("SendFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException})
            strException = CType(results(1),String)
            Return CType(results(0),SendFileInfoReturnCode)
        End Function
        
        Public Overloads Sub SendFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String)
            Me.SendFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
        End Sub
        
        Public Overloads Sub SendFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.SendFileInfoOperationCompleted Is Nothing) Then
                Me.SendFileInfoOperationCompleted = AddressOf Me.OnSendFileInfoOperationCompleted
            End If
            Me.InvokeAsync("SendFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException}, Me.SendFileInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendFileInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendFileInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendFileInfoCompleted(Me, New SendFileInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Block number and exception text are the only ByRef parameters, so results(1) is the
        ''' block number as the service returns it and results(2) is the exception text. The buffer
        ''' and byte count travel one way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://updates.vendor.example/SendBlock", RequestNamespace:="https://updates.vendor.example/", ResponseNamespace:="https://updates.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendBlock(ByRef intBlock As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByRef strException As String) As SendBlockReturnCode
            Dim results() As Object = Me.Invoke("SendBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException})
            intBlock = CType(results(1),Integer)
            strException = CType(results(2),String)
            Return CType(results(0),SendBlockReturnCode)
        End Function
        
        Public Overloads Sub SendBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String)
            Me.SendBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
        End Sub
        
        Public Overloads Sub SendBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.SendBlockOperationCompleted Is Nothing) Then
                Me.SendBlockOperationCompleted = AddressOf Me.OnSendBlockOperationCompleted
            End If
            Me.InvokeAsync("SendBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException}, Me.SendBlockOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendBlockCompleted(Me, New SendBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only the exception text goes out. The reply holds a Boolean at index 0 and the updated
        ''' text at index 1, and this operation has no return-code enum.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://updates.vendor.example/ReleaseSession", RequestNamespace:="https://updates.vendor.example/", ResponseNamespace:="https://updates.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReleaseSession(ByRef strException As String) As Boolean
            Dim results() As Object = Me.Invoke("ReleaseSession", New Object() {strException})
            strException = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ReleaseSessionAsync(ByVal strException As String)
            Me.ReleaseSessionAsync(strException, Nothing)
        End Sub
        
        Public Overloads Sub ReleaseSessionAsync(ByVal strException As String, ByVal userState As Object)
            If (Me.ReleaseSessionOperationCompleted Is Nothing) Then
                Me.ReleaseSessionOperationCompleted = AddressOf Me.OnReleaseSessionOperationCompleted
            End If
            Me.InvokeAsync("ReleaseSession", New Object() {strException}, Me.ReleaseSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnReleaseSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReleaseSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReleaseSessionCompleted(Me, New ReleaseSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes the userState given to an Async call to the base class to abandon that pending
        ''' call. Reading any result property of a cancelled completion then throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' A URL counts as local only when its host is localhost, compared without regard to case,
        ''' and its port is 1024 or above. A Nothing URL is never local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI throws UriFormatException here, and
            ' the exception propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries one GetFileInfo completion. Each property first lets the base class throw if the
    ''' call failed or was cancelled, then unboxes its slot using the same indices the blocking
    ''' GetFileInfo reads.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array; it is never indexed after a failed or cancelled call, because every
        ''' property throws first.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the completion methods, creates
        ''' instances.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetFileInfoReturnCode
            Get
                ' Throws when Error is set or Cancelled is True, so a handler should check e.Error
                ' and e.Cancelled before reading any property.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetFileInfoReturnCode)
            End Get
        End Property
        
        Public ReadOnly Property intBlockSize() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        Public ReadOnly Property intBlockCount() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),Integer)
            End Get
        End Property
        
        Public ReadOnly Property lngFileSize() As Long
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Long)
            End Get
        End Property
        
        Public ReadOnly Property strSSH() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
        
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(5),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same pattern for GetBlock. Slots 0 to 5 hold the return code, block number, bytes, byte
    ''' count, strSSH and exception text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBlockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetBlockReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetBlockReturnCode)
            End Get
        End Property
        
        Public ReadOnly Property intBlock() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        Public ReadOnly Property byt() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the reply's own array, not a copy, so a change made by one handler is
                ' visible to every other handler of the same event.
                Return CType(Me.results(2),Byte())
            End Get
        End Property
        
        Public ReadOnly Property intBytesRead() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Integer)
            End Get
        End Property
        
        Public ReadOnly Property strSSH() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
        
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(5),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' SendFileInfo's reply has only two slots, so only the return code and the exception text are
    ''' exposed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendFileInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SendFileInfoReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SendFileInfoReturnCode)
            End Get
        End Property
        
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' SendBlock completion: slot 1 is the block number the service sent back, and slot 2 is the
    ''' exception text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendBlockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SendBlockReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SendBlockReturnCode)
            End Get
        End Property
        
        Public ReadOnly Property intBlock() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' ReleaseSession completion, with the Boolean result at slot 0 and the exception text at slot
    ''' 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReleaseSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler type for GetBlockCompleted in this namespace, taking this namespace's
    ''' GetBlockCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub GetBlockCompletedEventHandler(ByVal sender As Object, ByVal e As GetBlockCompletedEventArgs)
End Namespace
