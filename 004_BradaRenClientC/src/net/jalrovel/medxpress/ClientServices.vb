' Client for a SOAP service with nine operations, each sending a single string (encValue) and
' getting back a WebServiceResult. Each operation has a blocking method built on Invoke and an
' Async pair built on InvokeAsync. The Async path uses a cached SendOrPostCallback and a private
' On...OperationCompleted handler, which raises the matching Completed event. CreateNew builds a
' configured instance: it may move the endpoint to a local one, then attaches either a proxy or
' default credentials. The shadowed Url and UseDefaultCredentials properties share the
' useDefaultCredentialsSetExplicitly flag, so credentials switched on automatically for a local
' high-port endpoint are switched off when the URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.jalrovel.medxpress
    
    ''' <summary>
    ''' The binding name and namespace on this class, with each method's
    ''' SoapDocumentMethodAttribute, fix the SOAP action and element namespaces the requests carry.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ClientServicesSoap", [Namespace]:="https://service.example/")>  _
    Public Class ClientServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks for the Async methods, one per operation. Each stays Nothing until
        ''' its first Async call and is then reused for every later call of that operation on this
        ''' instance.
        ''' </summary>
        Private RecoverOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateAccountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAccountStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSubmitterListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCarrierListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DoVersionCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetClientSoftwareAndVendorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMaintenanceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ResetPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen on purpose. The constructor sets it,
        ''' the UseDefaultCredentials setter forces it to True, and the Url setter reads it before
        ''' turning credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Shared Function CreateNew() As ClientServices
            ' Goes through the constructor, so the default endpoint and the credential flag are
            ' already set before the settings below are applied.
            Dim oService As ClientServices = New ClientServices
            ' Assigning oService.Url here runs the shadowed setter, since oService is typed as
            ' ClientServices. The local endpoint has no port, so it counts as port 80 and
            ' IsLocalFileSystemWebService sees it as not local.
            If ALMEDOR.GlobalSettings.DebugFlag = True Then
                oService.Url = "http://localhost/Client/WebServices/ClientServices.asmx"
            End If
            ' Proxy and default credentials are alternatives here. With a proxy,
            ' UseDefaultCredentials keeps whatever value the constructor left.
            If ALMEDOR.g_blnUseProxy Then
                ' Proxy receives whatever WebServiceUtility.LoadProxy returns; no check is made on
                ' it here.
                oService.Proxy = WebServiceUtility.LoadProxy()
            Else
                ' Goes through the shadowed setter, so the flag becomes True and a later Url
                ' change will not clear these credentials.
                oService.UseDefaultCredentials = True
            End If
            Return oService
        End Function
        
        Public Sub New()
            ' The base SoapHttpClientProtocol constructor runs before any property of this class
            ' is touched.
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, not straight to the base
            ' property.
            Me.Url = "http://service.example/Client/WebServices/ClientServices.asmx"
            ' The default endpoint names no port and is not localhost, so this test is False and
            ' the Else branch runs. The first branch runs only if the default URL is edited to
            ' localhost with a port of 1024 or higher.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which sets
                ' useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local default endpoint counts as an explicit choice, which disables the
                ' credential reset in the Url setter for the life of the instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property only for callers holding a ClientServices reference.
        ''' Setting Url through a SoapHttpClientProtocol reference skips the credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the old URL is local, the credentials were set
                ' automatically, and the new URL is not local. Example: moving from a localhost
                ' URL on port 8080 to a remote host clears credentials. Moving to localhost on
                ' port 9000 keeps them, because the third test fails. A value that is not an
                ' absolute URI makes the Uri constructor throw here, before the base URL changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through
                    ' Me.UseDefaultCredentials would mark the reset as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned only after the check, because the check has to read the old base URL.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed like Url, so only callers with a ClientServices reference update the flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, nothing in this class sets the flag back to False, so later URL
                ' changes never touch credentials again.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event RecoverCompleted As RecoverCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateAccountCompleted As CreateAccountCompletedEventHandler
        
        '''<remarks/>
        Public Event GetAccountStatusCompleted As GetAccountStatusCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSubmitterListCompleted As GetSubmitterListCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCarrierListCompleted As GetCarrierListCompletedEventHandler
        
        '''<remarks/>
        Public Event DoVersionCheckCompleted As DoVersionCheckCompletedEventHandler
        
        '''<remarks/>
        Public Event GetClientSoftwareAndVendorCompleted As GetClientSoftwareAndVendorCompletedEventHandler
        
        '''<remarks/>
        Public Event GetMaintenanceCompleted As GetMaintenanceCompletedEventHandler
        
        '''<remarks/>
        Public Event ResetPasswordCompleted As ResetPasswordCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/Recover", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Recover(ByVal encValue As String) As WebServiceResult
            ' Invoke finds the SOAP mapping through the attribute on the method with this name, so
            ' the string must match the method name exactly. A SOAP fault from the server comes
            ' back as a SoapException thrown from this call.
            Dim results() As Object = Me.Invoke("Recover", New Object() {encValue})
            ' Element 0 holds the return value; a Nothing return stays Nothing after CType.
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RecoverAsync(ByVal encValue As String)
            ' Forwards with a Nothing userState, so the Completed event carries Nothing in
            ' UserState.
            Me.RecoverAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RecoverAsync(ByVal encValue As String, ByVal userState As Object)
            ' Creates the callback lazily. Concurrent first calls on one instance could each
            ' assign it, which is harmless because both delegates point at the same handler.
            If (Me.RecoverOperationCompleted Is Nothing) Then
                Me.RecoverOperationCompleted = AddressOf Me.OnRecoverOperationCompleted
            End If
            ' Returns at once. The base class later calls the callback with an
            ' InvokeCompletedEventArgs, and userState is passed back in it and is the key
            ' CancelAsync uses.
            Me.InvokeAsync("Recover", New Object() {encValue}, Me.RecoverOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is always the InvokeCompletedEventArgs built by InvokeAsync for this operation, so
        ''' the cast below holds on success, failure and cancellation alike.
        ''' </summary>
        Private Sub OnRecoverOperationCompleted(ByVal arg As Object)
            ' RecoverCompletedEvent is the delegate field Visual Basic keeps behind the
            ' RecoverCompleted event. When no handler is attached it is Nothing, and no event args
            ' are built.
            If (Not (Me.RecoverCompletedEvent) Is Nothing) Then
                ' Error and Cancelled are passed through unchanged, so handlers must check them
                ' before using the results.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed as the raw object array; the typed args class is left to pick
                ' the return value out of it.
                RaiseEvent RecoverCompleted(Me, New RecoverCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/CreateAccount", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateAccount(ByVal encValue As String) As WebServiceResult
            ' Same pattern as Recover: the name string selects the SOAP action, and element 0 is
            ' the result.
            Dim results() As Object = Me.Invoke("CreateAccount", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateAccountAsync(ByVal encValue As String)
            ' Nothing as userState lets the base class track the call without a caller key.
            Me.CreateAccountAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateAccountAsync(ByVal encValue As String, ByVal userState As Object)
            ' Cached the same way as the Recover callback.
            If (Me.CreateAccountOperationCompleted Is Nothing) Then
                Me.CreateAccountOperationCompleted = AddressOf Me.OnCreateAccountOperationCompleted
            End If
            ' Completion is reported through OnCreateAccountOperationCompleted.
            Me.InvokeAsync("CreateAccount", New Object() {encValue}, Me.CreateAccountOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateAccountOperationCompleted(ByVal arg As Object)
            ' Skips building args when no CreateAccountCompleted handler is attached.
            If (Not (Me.CreateAccountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers get this proxy as sender, not the thread or context that finished the
                ' call.
                RaiseEvent CreateAccountCompleted(Me, New CreateAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/GetAccountStatus", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAccountStatus(ByVal encValue As String) As WebServiceResult
            ' Results are unpacked the same way as for Recover.
            Dim results() As Object = Me.Invoke("GetAccountStatus", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAccountStatusAsync(ByVal encValue As String)
            ' Forwards to the overload that takes a userState.
            Me.GetAccountStatusAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAccountStatusAsync(ByVal encValue As String, ByVal userState As Object)
            ' Lazily cached callback, reused on later calls.
            If (Me.GetAccountStatusOperationCompleted Is Nothing) Then
                Me.GetAccountStatusOperationCompleted = AddressOf Me.OnGetAccountStatusOperationCompleted
            End If
            ' A failure here is reported as Error in the Completed event, not thrown from this
            ' call.
            Me.InvokeAsync("GetAccountStatus", New Object() {encValue}, Me.GetAccountStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAccountStatusOperationCompleted(ByVal arg As Object)
            ' Checks for handlers before the cast and the allocation.
            If (Not (Me.GetAccountStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values are passed through unchanged to the typed args.
                RaiseEvent GetAccountStatusCompleted(Me, New GetAccountStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/GetSubmitterList", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSubmitterList(ByVal encValue As String) As WebServiceResult
            ' Blocking call: it waits for the HTTP response before returning.
            Dim results() As Object = Me.Invoke("GetSubmitterList", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSubmitterListAsync(ByVal encValue As String)
            ' Convenience overload with no caller state.
            Me.GetSubmitterListAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSubmitterListAsync(ByVal encValue As String, ByVal userState As Object)
            ' Cached callback for this operation.
            If (Me.GetSubmitterListOperationCompleted Is Nothing) Then
                Me.GetSubmitterListOperationCompleted = AddressOf Me.OnGetSubmitterListOperationCompleted
            End If
            ' The operation name passed here must match the synchronous method that carries the
            ' SOAP attribute.
            Me.InvokeAsync("GetSubmitterList", New Object() {encValue}, Me.GetSubmitterListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSubmitterListOperationCompleted(ByVal arg As Object)
            ' No handler means the result is dropped silently.
            If (Not (Me.GetSubmitterListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with sender set to this proxy.
                RaiseEvent GetSubmitterListCompleted(Me, New GetSubmitterListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/GetCarrierList", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCarrierList(ByVal encValue As String) As WebServiceResult
            ' Element 0 is the single return value of the wrapped response.
            Dim results() As Object = Me.Invoke("GetCarrierList", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCarrierListAsync(ByVal encValue As String)
            ' Forwards with Nothing userState.
            Me.GetCarrierListAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCarrierListAsync(ByVal encValue As String, ByVal userState As Object)
            ' Delegate created once and kept in the field.
            If (Me.GetCarrierListOperationCompleted Is Nothing) Then
                Me.GetCarrierListOperationCompleted = AddressOf Me.OnGetCarrierListOperationCompleted
            End If
            ' Queues the call; the completion handler below runs when it finishes.
            Me.InvokeAsync("GetCarrierList", New Object() {encValue}, Me.GetCarrierListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCarrierListOperationCompleted(ByVal arg As Object)
            ' Skipped when no one subscribes to GetCarrierListCompleted.
            If (Not (Me.GetCarrierListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through as received.
                RaiseEvent GetCarrierListCompleted(Me, New GetCarrierListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/DoVersionCheck", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DoVersionCheck(ByVal encValue As String) As WebServiceResult
            ' The request wraps encValue in the operation element, as set by the Wrapped parameter
            ' style on the attribute.
            Dim results() As Object = Me.Invoke("DoVersionCheck", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DoVersionCheckAsync(ByVal encValue As String)
            ' Forwards to the two-argument overload.
            Me.DoVersionCheckAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DoVersionCheckAsync(ByVal encValue As String, ByVal userState As Object)
            ' Lazily cached completion delegate.
            If (Me.DoVersionCheckOperationCompleted Is Nothing) Then
                Me.DoVersionCheckOperationCompleted = AddressOf Me.OnDoVersionCheckOperationCompleted
            End If
            ' Starts the operation asynchronously.
            Me.InvokeAsync("DoVersionCheck", New Object() {encValue}, Me.DoVersionCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnDoVersionCheckOperationCompleted(ByVal arg As Object)
            ' No handler, no work.
            If (Not (Me.DoVersionCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data in DoVersionCheckCompletedEventArgs.
                RaiseEvent DoVersionCheckCompleted(Me, New DoVersionCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/GetClientSoftwareAndVendor", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetClientSoftwareAndVendor(ByVal encValue As String) As WebServiceResult
            ' Same Invoke pattern; element 0 is the WebServiceResult.
            Dim results() As Object = Me.Invoke("GetClientSoftwareAndVendor", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetClientSoftwareAndVendorAsync(ByVal encValue As String)
            ' Nothing userState overload.
            Me.GetClientSoftwareAndVendorAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetClientSoftwareAndVendorAsync(ByVal encValue As String, ByVal userState As Object)
            ' Callback cached on first use.
            If (Me.GetClientSoftwareAndVendorOperationCompleted Is Nothing) Then
                Me.GetClientSoftwareAndVendorOperationCompleted = AddressOf Me.OnGetClientSoftwareAndVendorOperationCompleted
            End If
            ' Completion is routed to OnGetClientSoftwareAndVendorOperationCompleted.
            Me.InvokeAsync("GetClientSoftwareAndVendor", New Object() {encValue}, Me.GetClientSoftwareAndVendorOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetClientSoftwareAndVendorOperationCompleted(ByVal arg As Object)
            ' Checks the event's delegate field for handlers.
            If (Not (Me.GetClientSoftwareAndVendorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed completion event.
                RaiseEvent GetClientSoftwareAndVendorCompleted(Me, New GetClientSoftwareAndVendorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/GetMaintenance", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMaintenance(ByVal encValue As String) As WebServiceResult
            ' Blocks until the response arrives or a fault is thrown.
            Dim results() As Object = Me.Invoke("GetMaintenance", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMaintenanceAsync(ByVal encValue As String)
            ' Forwards with Nothing userState.
            Me.GetMaintenanceAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMaintenanceAsync(ByVal encValue As String, ByVal userState As Object)
            ' Cached completion delegate.
            If (Me.GetMaintenanceOperationCompleted Is Nothing) Then
                Me.GetMaintenanceOperationCompleted = AddressOf Me.OnGetMaintenanceOperationCompleted
            End If
            ' Asynchronous start for GetMaintenance.
            Me.InvokeAsync("GetMaintenance", New Object() {encValue}, Me.GetMaintenanceOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMaintenanceOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handlers are attached.
            If (Not (Me.GetMaintenanceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the completion data to the handlers.
                RaiseEvent GetMaintenanceCompleted(Me, New GetMaintenanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://service.example/ResetPassword", RequestNamespace:="https://service.example/", ResponseNamespace:="https://service.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ResetPassword(ByVal encValue As String) As WebServiceResult
            ' Unpacks element 0 as the result.
            Dim results() As Object = Me.Invoke("ResetPassword", New Object() {encValue})
            Return CType(results(0),WebServiceResult)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ResetPasswordAsync(ByVal encValue As String)
            ' Forwards with Nothing userState.
            Me.ResetPasswordAsync(encValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResetPasswordAsync(ByVal encValue As String, ByVal userState As Object)
            ' Callback cached on first use.
            If (Me.ResetPasswordOperationCompleted Is Nothing) Then
                Me.ResetPasswordOperationCompleted = AddressOf Me.OnResetPasswordOperationCompleted
            End If
            ' Starts the call; errors arrive later through the Completed event.
            Me.InvokeAsync("ResetPassword", New Object() {encValue}, Me.ResetPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnResetPasswordOperationCompleted(ByVal arg As Object)
            ' Checks for handlers first.
            If (Not (Me.ResetPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises ResetPasswordCompleted with the completion data.
                RaiseEvent ResetPasswordCompleted(Me, New ResetPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only forwards to the base class. The operation whose userState matches ends with
            ' Cancelled set in its Completed event args.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Counts a URL as local only when its host is localhost and its port is 1024 or higher.
        ''' This drives the automatic credential handling in the constructor and the Url setter.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any parsing is tried.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Needs an absolute URI; anything else makes the Uri constructor throw to the caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both conditions held, so the URL counts as local.
                Return true
            End If
            ' Every other host or port falls through to False.
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub RecoverCompletedEventHandler(ByVal sender As Object, ByVal e As RecoverCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub CreateAccountCompletedEventHandler(ByVal sender As Object, ByVal e As CreateAccountCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetAccountStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountStatusCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetSubmitterListCompletedEventHandler(ByVal sender As Object, ByVal e As GetSubmitterListCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetCarrierListCompletedEventHandler(ByVal sender As Object, ByVal e As GetCarrierListCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub DoVersionCheckCompletedEventHandler(ByVal sender As Object, ByVal e As DoVersionCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetClientSoftwareAndVendorCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientSoftwareAndVendorCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetMaintenanceCompletedEventHandler(ByVal sender As Object, ByVal e As GetMaintenanceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub ResetPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As ResetPasswordCompletedEventArgs)
    
End Namespace
