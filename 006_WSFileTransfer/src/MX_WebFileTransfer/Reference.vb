' Wraps a SOAP file-transfer web service as a client class. Each synchronous method sends its
' arguments through the base class Invoke and copies the reply values back into its ByRef
' parameters. Each Async method starts the same request, and the private callback for that method
' raises a public event carrying a typed event-args object. The operations read file metadata and
' blocks, send file metadata and blocks, and release a session. Credential defaults follow the
' URL: a localhost endpoint on port 1024 or higher gets default credentials unless the caller set
' them explicitly. Each event-args class keeps the raw reply array and exposes its slots by fixed
' index.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MX_WebFileTransfer
    
    ''' <summary>
    ''' Proxy for the SOAP binding named in the attribute. The base class finds each operation's
    ''' SOAP metadata by the method name passed as a string to Invoke or InvokeAsync, so each string
    ''' must match the name of its attributed method here. Renaming a method without its string
    ''' breaks the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FileTransferServiceSoap", [Namespace]:="https://filetransfer.example/")>  _
    Public Class FileTransferService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation. Each is created on its first async call and
        ''' reused for every later call of that operation.
        ''' </summary>
        Private GetFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReleaseSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential choice must survive a URL change. It is true after any
        ''' assignment through UseDefaultCredentials, or when the configured URL is not local. While
        ''' it is false, the Url setter may switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings. The assignment goes through the
            ' overloaded Url setter, but MyBase.Url is still empty at this point, so the setter's
            ' reset condition is false. A malformed setting makes the local-endpoint check throw
            ' while the object is being built.
            Me.Url = My.MySettings.Default.WSFileTransfer_MX_WebFileTransfer_FileTransferService
            ' For a local endpoint, default credentials are switched on, but the flag stays false
            ' so a later move to a remote URL can undo it. For any other endpoint the flag is set
            ' to true, so later URL changes never touch the credentials setting.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old URL (MyBase.Url) is tested before the new value is stored, so the order
                ' of this check and the assignment below matters. If the caller has ever set
                ' UseDefaultCredentials, nothing is reset.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit-choice flag stays false
                    ' and a later return to a local URL is still treated as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made the choice, which stops
        ''' the Url setter from overriding it.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetFileInfoCompleted As GetFileInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event GetBlockCompleted As GetBlockCompletedEventHandler
        
        '''<remarks/>
        Public Event SendFileInfoCompleted As SendFileInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event SendBlockCompleted As SendBlockCompletedEventHandler
        
        '''<remarks/>
        Public Event ReleaseSessionCompleted As ReleaseSessionCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://filetransfer.example/GetFileInfo", RequestNamespace:="https://filetransfer.example/", ResponseNamespace:="https://filetransfer.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfo(ByVal guiFileID As System.Guid, ByRef intBlockSize As Integer, ByRef intBlockCount As Integer, ByRef lngFileSize As Long, ByRef strSSH As String, ByRef strException As String) As GetFileInfoReturnCode
            ' Invoke serializes the six arguments in declared order and returns the SOAP reply as
            ' an array. Slot 0 holds the return value, and slots 1 to 5 hold the ByRef values in
            ' parameter order, so guiFileID is sent but not returned. A SOAP fault throws from
            ' Invoke, and then none of the ByRef parameters are changed.
            Dim results() As Object = Me.Invoke("GetFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException})
            intBlockSize = CType(results(1),Integer)
            intBlockCount = CType(results(2),Integer)
            lngFileSize = CType(results(3),Long)
            strSSH = CType(results(4),String)
            strException = CType(results(5),String)
            Return CType(results(0),GetFileInfoReturnCode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String)
            ' Convenience overload that passes Nothing as userState. Callers that need to cancel
            ' or tell apart concurrent calls should use the overload that takes userState.
            Me.GetFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            ' Creates the callback delegate on the first call only and caches it in the field.
            If (Me.GetFileInfoOperationCompleted Is Nothing) Then
                Me.GetFileInfoOperationCompleted = AddressOf Me.OnGetFileInfoOperationCompleted
            End If
            ' Parameters here are ByVal, so nothing comes back into them. The returned block size,
            ' block count, file size and strings reach the caller only through
            ' GetFileInfoCompletedEventArgs.
            Me.InvokeAsync("GetFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException}, Me.GetFileInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class when the async call finishes, successfully or not.
        ''' GetFileInfoCompletedEvent is the hidden backing field of the event; when no handler is
        ''' attached, the result is dropped.
        ''' </summary>
        Private Sub OnGetFileInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error, cancellation flag and user state are passed on unchanged. The
                ' event-args object throws from its properties if the call failed or was
                ' cancelled.
                RaiseEvent GetFileInfoCompleted(Me, New GetFileInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://filetransfer.example/GetBlock", RequestNamespace:="https://filetransfer.example/", ResponseNamespace:="https://filetransfer.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBlock(ByRef intBlock As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByRef byt() As Byte, ByRef intBytesRead As Integer, ByRef strSSH As String, ByRef strException As String) As GetBlockReturnCode
            ' intBlock and byt are ByRef, so the block number and the array the caller passes are
            ' sent to the service as well as replaced by the reply. byt travels as base64 text, as
            ' the XmlElement attribute sets. The reply slots are 0 for the return code, then 1 to
            ' 5 for block number, bytes, byte count, strSSH and strException.
            Dim results() As Object = Me.Invoke("GetBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException})
            intBlock = CType(results(1),Integer)
            ' Replaces the caller's array reference with the array from the reply rather than
            ' filling the existing buffer.
            byt = CType(results(2),Byte())
            intBytesRead = CType(results(3),Integer)
            strSSH = CType(results(4),String)
            strException = CType(results(5),String)
            Return CType(results(0),GetBlockReturnCode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String)
            Me.GetBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.GetBlockOperationCompleted Is Nothing) Then
                Me.GetBlockOperationCompleted = AddressOf Me.OnGetBlockOperationCompleted
            End If
            ' The reply's block data and counts are available only from
            ' GetBlockCompletedEventArgs; the ByVal arguments here are sent but never updated.
            Me.InvokeAsync("GetBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException}, Me.GetBlockOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetBlockCompleted only when a handler is attached; otherwise the downloaded data
        ''' from this call is discarded.
        ''' </summary>
        Private Sub OnGetBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBlockCompleted(Me, New GetBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://filetransfer.example/SendFileInfo", RequestNamespace:="https://filetransfer.example/", ResponseNamespace:="https://filetransfer.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendFileInfo(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByRef strException As String) As SendFileInfoReturnCode
            ' Only strException is ByRef, so the reply array has two slots: the return code at 0
            ' and strException at 1.
            Dim results() As Object = Me.Invoke("SendFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException})
            strException = CType(results(1),String)
            Return CType(results(0),SendFileInfoReturnCode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String)
            Me.SendFileInfoAsync(guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendFileInfoAsync(ByVal guiFileID As System.Guid, ByVal intBlockSize As Integer, ByVal intBlockCount As Integer, ByVal lngFileSize As Long, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.SendFileInfoOperationCompleted Is Nothing) Then
                Me.SendFileInfoOperationCompleted = AddressOf Me.OnSendFileInfoOperationCompleted
            End If
            ' The block size, count and file size are sent as given; the outcome arrives through
            ' SendFileInfoCompleted.
            Me.InvokeAsync("SendFileInfo", New Object() {guiFileID, intBlockSize, intBlockCount, lngFileSize, strSSH, strException}, Me.SendFileInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the base completion arguments for SendFileInfoCompleted; nothing is raised when no
        ''' handler is attached.
        ''' </summary>
        Private Sub OnSendFileInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendFileInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendFileInfoCompleted(Me, New SendFileInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://filetransfer.example/SendBlock", RequestNamespace:="https://filetransfer.example/", ResponseNamespace:="https://filetransfer.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendBlock(ByRef intBlock As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByRef strException As String) As SendBlockReturnCode
            ' The block bytes are sent as base64 but are not returned. Only intBlock (slot 1) and
            ' strException (slot 2) come back after the return code in slot 0, so the service can
            ' report a different block number through intBlock.
            Dim results() As Object = Me.Invoke("SendBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException})
            intBlock = CType(results(1),Integer)
            strException = CType(results(2),String)
            Return CType(results(0),SendBlockReturnCode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SendBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String)
            Me.SendBlockAsync(intBlock, byt, intBytesRead, strSSH, strException, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SendBlockAsync(ByVal intBlock As Integer, ByVal byt() As Byte, ByVal intBytesRead As Integer, ByVal strSSH As String, ByVal strException As String, ByVal userState As Object)
            If (Me.SendBlockOperationCompleted Is Nothing) Then
                Me.SendBlockOperationCompleted = AddressOf Me.OnSendBlockOperationCompleted
            End If
            ' The block number the service returns is read from
            ' SendBlockCompletedEventArgs.intBlock, not from the ByVal argument.
            Me.InvokeAsync("SendBlock", New Object() {intBlock, byt, intBytesRead, strSSH, strException}, Me.SendBlockOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SendBlockCompleted with the reply array, or does nothing when no handler is
        ''' attached.
        ''' </summary>
        Private Sub OnSendBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendBlockCompleted(Me, New SendBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://filetransfer.example/ReleaseSession", RequestNamespace:="https://filetransfer.example/", ResponseNamespace:="https://filetransfer.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReleaseSession(ByRef strException As String) As Boolean
            ' The reply holds the Boolean result at slot 0 and strException at slot 1.
            Dim results() As Object = Me.Invoke("ReleaseSession", New Object() {strException})
            strException = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ReleaseSessionAsync(ByVal strException As String)
            Me.ReleaseSessionAsync(strException, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ReleaseSessionAsync(ByVal strException As String, ByVal userState As Object)
            If (Me.ReleaseSessionOperationCompleted Is Nothing) Then
                Me.ReleaseSessionOperationCompleted = AddressOf Me.OnReleaseSessionOperationCompleted
            End If
            ' The Boolean outcome and message arrive through ReleaseSessionCompletedEventArgs.
            Me.InvokeAsync("ReleaseSession", New Object() {strException}, Me.ReleaseSessionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ReleaseSessionCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnReleaseSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReleaseSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReleaseSessionCompleted(Me, New ReleaseSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending call started with the same
            ' userState. Its completion event still fires with Cancelled set to True, and reading
            ' any result property then throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string return False before parsing. Any other value goes to
            ' New Uri, which throws on a relative or malformed string.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array from the completed call, laid out like GetFileInfo's results: return code,
        ''' block size, block count, file size, strSSH, strException.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, here the completion callback, creates these
        ''' objects.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetFileInfoReturnCode
            Get
                ' Throws if the call failed or was cancelled before the array is read, because in
                ' those cases the array may hold no reply values.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetFileInfoReturnCode)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property intBlockSize() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property intBlockCount() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property lngFileSize() As Long
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Long)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strSSH() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(5),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBlockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for GetBlock: return code, block number, block bytes, bytes-read count,
        ''' strSSH, strException at indexes 0 to 5.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetBlockReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetBlockReturnCode)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property intBlock() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property byt() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the same array held in the reply, so changes a handler makes to it are
                ' seen by every later reader of this property.
                Return CType(Me.results(2),Byte())
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property intBytesRead() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strSSH() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(5),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendFileInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendFileInfo, with only two slots: return code at 0 and strException at
        ''' 1.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SendFileInfoReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                ' Each accessor throws first when the call failed or was cancelled, so handlers
                ' should check Error and Cancelled before reading it.
                Return CType(Me.results(0),SendFileInfoReturnCode)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendBlockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for SendBlock: return code at 0, the block number returned by the service at
        ''' 1, strException at 2.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SendBlockReturnCode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SendBlockReturnCode)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property intBlock() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReleaseSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply array for ReleaseSession: the Boolean result at 0 and strException at 1.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Like every accessor in these classes, it throws instead of returning a default
                ' when the call failed or was cancelled.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property strException() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
End Namespace
