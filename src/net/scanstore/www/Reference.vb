' Acts as the client for a SOAP web service reached over HTTP, turning each remote operation into
' ordinary method calls that return a Boolean, nothing, or a DataSet. Each operation has three
' calling styles: a blocking call, a Begin/End pair, and an event-based Async call. All three send
' the operation name and a positional argument array to the base protocol class and read the reply
' from slot 0 of the returned object array. The event-based path passes a cached callback to the
' base class, which calls a private completion handler that wraps the raw results in a typed
' event-args object and raises the public event. One private flag ties the constructor, the Url
' setter and the UseDefaultCredentials setter together, so that automatically granted Windows
' credentials are dropped when the endpoint moves off the local machine.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.scanstore.www
    
    ''' <summary>
    ''' The binding name given here is what the per-method SOAP attributes below are matched
    ''' against; each public operation must belong to this binding for the base class to serialize
    ''' it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ScanStoreSoap", [Namespace]:="http://tempuri.org/ScanStoreOnline/ScanStore")>  _
    Public Class ScanStore
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these six callbacks is created on the first Async call of its operation and then
        ''' reused for every later call, so they are never reset once set.
        ''' </summary>
        Private PingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AbandonOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AuthenticateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AuthenticateSerialNoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SearchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetImageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen credentials, or when the endpoint was not local at
        ''' construction time; while it stays False, the Url setter may clear UseDefaultCredentials
        ''' on its own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Picks a default endpoint and sets up credentials according to whether that endpoint
        ''' counts as a local high-port service.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below. The default URL has no explicit port, so
            ' Uri reports the HTTP default 80, which is below 1024; IsLocalFileSystemWebService
            ' therefore returns False and the Else branch runs.
            Me.Url = "http://localhost/ScanStoreOnline/ScanStore.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the line above: setting UseDefaultCredentials through the
                ' shadowed property also sets the flag to True, and this line undoes that, so the
                ' credentials count as automatic rather than chosen by the caller.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a change of endpoint can also withdraw credentials that
        ''' were granted automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The old URL is read from MyBase.Url before the new value is stored, so the order
                ' matters. All three conditions must hold: the old endpoint is local with a port
                ' of at least 1024, the caller never set credentials, and the new endpoint is not
                ' local. For example, moving from the local host on port 8080 to a remote host
                ' clears the credentials, while moving from one local high port to another keeps
                ' them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored last, so that the check above still sees the previous endpoint.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller is recorded as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this is True, the Url setter never changes credentials again, even if the
                ' endpoint later moves off the local machine.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion handlers below. The base event-based machinery delivers them
        ''' through the synchronization context that was current when the Async call was made.
        ''' </summary>
        Public Event PingCompleted As PingCompletedEventHandler
        
        Public Event AbandonCompleted As AbandonCompletedEventHandler
        
        Public Event AuthenticateCompleted As AuthenticateCompletedEventHandler
        
        Public Event AuthenticateSerialNoCompleted As AuthenticateSerialNoCompletedEventHandler
        
        Public Event SearchCompleted As SearchCompletedEventHandler
        
        Public Event GetImageCompleted As GetImageCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action, the request and response namespaces, and the literal wrapped style set
        ''' here must match what the server expects, or the call is rejected or its reply cannot be
        ''' read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/Ping", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Ping() As Boolean
            ' New Object(-1) {} is an empty array, meaning no parameters. Invoke locates this
            ' method by name to serialize the request, and it throws on a SOAP fault or an HTTP
            ' failure.
            Dim results() As Object = Me.Invoke("Ping", New Object(-1) {})
            ' The reply array holds the operation's return value at index 0; CType unboxes it to
            ' Boolean.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begins the same request without blocking. The IAsyncResult returned must be passed to
        ''' EndPing, which is where the reply or any error comes back.
        ''' </summary>
        Public Function BeginPing(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Ping", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the request started by BeginPing completes, and rethrows any fault it
        ''' raised.
        ''' </summary>
        Public Function EndPing(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Delegates to the overload with a Nothing user state, so the call cannot later be singled
        ''' out by CancelAsync with its own token.
        ''' </summary>
        Public Overloads Sub PingAsync()
            Me.PingAsync(Nothing)
        End Sub
        
        Public Overloads Sub PingAsync(ByVal userState As Object)
            If (Me.PingOperationCompleted Is Nothing) Then
                Me.PingOperationCompleted = AddressOf Me.OnPingOperationCompleted
            End If
            ' The user state is handed back in the completion event and is the token that
            ' CancelAsync uses to find this call.
            Me.InvokeAsync("Ping", New Object(-1) {}, Me.PingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called back by the base class with an InvokeCompletedEventArgs, which carries the raw
        ''' results, any error, the cancelled flag and the user state.
        ''' </summary>
        Private Sub OnPingOperationCompleted(ByVal arg As Object)
            ' PingCompletedEvent is the hidden backing field of the event, so if no handler is
            ' attached the completion is silently dropped.
            If (Not (Me.PingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is stored unread; the Boolean is only extracted, and any
                ' error only thrown, when a handler reads Result.
                RaiseEvent PingCompleted(Me, New PingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A one-way-looking operation with no return value, although it still waits for the
        ''' server's response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/Abandon", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Abandon()
            ' The reply array is discarded, but Invoke still throws if the server returns a fault.
            Me.Invoke("Abandon", New Object(-1) {})
        End Sub
        
        Public Function BeginAbandon(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Abandon", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Still needs to be called after BeginAbandon, because this is the point where a failed
        ''' request surfaces as an exception.
        ''' </summary>
        Public Sub EndAbandon(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub AbandonAsync()
            Me.AbandonAsync(Nothing)
        End Sub
        
        Public Overloads Sub AbandonAsync(ByVal userState As Object)
            If (Me.AbandonOperationCompleted Is Nothing) Then
                Me.AbandonOperationCompleted = AddressOf Me.OnAbandonOperationCompleted
            End If
            Me.InvokeAsync("Abandon", New Object(-1) {}, Me.AbandonOperationCompleted, userState)
        End Sub
        
        Private Sub OnAbandonOperationCompleted(ByVal arg As Object)
            If (Not (Me.AbandonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no result to carry, the base AsyncCompletedEventArgs is used, so handlers
                ' must check its Error and Cancelled properties themselves.
                RaiseEvent AbandonCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The account name, password and application choice are sent as named elements in the
        ''' request body, and the server's answer comes back as a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/Authenticate", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Authenticate(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication) As System.Data.DataSet
            ' The argument order in the array has to follow the method's parameter order, because
            ' Invoke maps the values to the declared parameters by position.
            Dim results() As Object = Me.Invoke("Authenticate", New Object() {sAccountName, sPassword, nApplication})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginAuthenticate(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Authenticate", New Object() {sAccountName, sPassword, nApplication}, callback, asyncState)
        End Function
        
        Public Function EndAuthenticate(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub AuthenticateAsync(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication)
            Me.AuthenticateAsync(sAccountName, sPassword, nApplication, Nothing)
        End Sub
        
        Public Overloads Sub AuthenticateAsync(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal userState As Object)
            If (Me.AuthenticateOperationCompleted Is Nothing) Then
                Me.AuthenticateOperationCompleted = AddressOf Me.OnAuthenticateOperationCompleted
            End If
            Me.InvokeAsync("Authenticate", New Object() {sAccountName, sPassword, nApplication}, Me.AuthenticateOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateOperationCompleted(ByVal arg As Object)
            If (Not (Me.AuthenticateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reading e.Result on these args rethrows a call error or reports a cancellation
                ' instead of returning the DataSet.
                RaiseEvent AuthenticateCompleted(Me, New AuthenticateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same three arguments as Authenticate plus a client user name and a serial
        ''' number, all sent in this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/AuthenticateSerialNo", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AuthenticateSerialNo(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal sClientUserName As String, ByVal sSerialNo As String) As System.Data.DataSet
            ' Five values matched to the five parameters by position; swapping two strings would
            ' not be caught here and would reach the server unnoticed.
            Dim results() As Object = Me.Invoke("AuthenticateSerialNo", New Object() {sAccountName, sPassword, nApplication, sClientUserName, sSerialNo})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginAuthenticateSerialNo(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal sClientUserName As String, ByVal sSerialNo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AuthenticateSerialNo", New Object() {sAccountName, sPassword, nApplication, sClientUserName, sSerialNo}, callback, asyncState)
        End Function
        
        Public Function EndAuthenticateSerialNo(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub AuthenticateSerialNoAsync(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal sClientUserName As String, ByVal sSerialNo As String)
            Me.AuthenticateSerialNoAsync(sAccountName, sPassword, nApplication, sClientUserName, sSerialNo, Nothing)
        End Sub
        
        Public Overloads Sub AuthenticateSerialNoAsync(ByVal sAccountName As String, ByVal sPassword As String, ByVal nApplication As SourceApplication, ByVal sClientUserName As String, ByVal sSerialNo As String, ByVal userState As Object)
            If (Me.AuthenticateSerialNoOperationCompleted Is Nothing) Then
                Me.AuthenticateSerialNoOperationCompleted = AddressOf Me.OnAuthenticateSerialNoOperationCompleted
            End If
            Me.InvokeAsync("AuthenticateSerialNo", New Object() {sAccountName, sPassword, nApplication, sClientUserName, sSerialNo}, Me.AuthenticateSerialNoOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateSerialNoOperationCompleted(ByVal arg As Object)
            If (Not (Me.AuthenticateSerialNoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AuthenticateSerialNoCompleted(Me, New AuthenticateSerialNoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A DataSet goes both ways: the caller's DataSet is serialized into the request, and a new
        ''' DataSet is built from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/Search", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Search(ByVal oInDS As System.Data.DataSet) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("Search", New Object() {oInDS})
            ' A reply with no DataSet element leaves Nothing at index 0, and CType passes Nothing
            ' through without error.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginSearch(ByVal oInDS As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Search", New Object() {oInDS}, callback, asyncState)
        End Function
        
        Public Function EndSearch(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub SearchAsync(ByVal oInDS As System.Data.DataSet)
            Me.SearchAsync(oInDS, Nothing)
        End Sub
        
        Public Overloads Sub SearchAsync(ByVal oInDS As System.Data.DataSet, ByVal userState As Object)
            If (Me.SearchOperationCompleted Is Nothing) Then
                Me.SearchOperationCompleted = AddressOf Me.OnSearchOperationCompleted
            End If
            Me.InvokeAsync("Search", New Object() {oInDS}, Me.SearchOperationCompleted, userState)
        End Sub
        
        Private Sub OnSearchOperationCompleted(ByVal arg As Object)
            If (Not (Me.SearchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SearchCompleted(Me, New SearchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks up an image by its integer id; the image data arrives inside a DataSet rather than
        ''' as raw bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ScanStoreOnline/ScanStore/GetImage", RequestNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", ResponseNamespace:="http://tempuri.org/ScanStoreOnline/ScanStore", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetImage(ByVal iImageId As Integer) As System.Data.DataSet
            ' The Integer is boxed into the argument array and serialized as the single request
            ' parameter.
            Dim results() As Object = Me.Invoke("GetImage", New Object() {iImageId})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginGetImage(ByVal iImageId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetImage", New Object() {iImageId}, callback, asyncState)
        End Function
        
        Public Function EndGetImage(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetImageAsync(ByVal iImageId As Integer)
            Me.GetImageAsync(iImageId, Nothing)
        End Sub
        
        Public Overloads Sub GetImageAsync(ByVal iImageId As Integer, ByVal userState As Object)
            If (Me.GetImageOperationCompleted Is Nothing) Then
                Me.GetImageOperationCompleted = AddressOf Me.OnGetImageOperationCompleted
            End If
            Me.InvokeAsync("GetImage", New Object() {iImageId}, Me.GetImageOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetImageCompleted(Me, New GetImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the Async call that was started with this same user state. The call then
        ''' completes with Cancelled set, and reading Result on its event args raises an error.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as a local service only when its host is the local host name, compared
        ''' without regard to case, and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before any Uri is built; the second test compares
            ' references, not string contents.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws if the text is not an absolute URI, so a relative URL set
            ' through Url ends up here as an exception.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' For example, the local host on port 8080 gives True; the same host with no port
            ' gives 80 and therefore False; a remote host on port 8080 gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Wraps the outcome of an event-based Ping call. The same shape, with a DataSet result, is
    ''' repeated below for Authenticate, AuthenticateSerialNo, Search and GetImage.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array passed in from InvokeCompletedEventArgs; the return value sits at
        ''' index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the client in this assembly creates these args, always from a completed
        ''' call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so index 0 is only read when the
                ' reply succeeded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same rule as above: an error or a cancellation is raised before the DataSet is cast out
        ''' of slot 0.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateSerialNoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The error or cancellation check comes first here too; on success the DataSet is returned
        ''' as it came from the reply.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The Search reply DataSet is available only through this property, after the same error
        ''' check.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetImageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The GetImage reply DataSet is returned only after the error and cancellation check
        ''' passes.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The handler signature for PingCompleted. The sender is the ScanStore client that raised the
    ''' event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub PingCompletedEventHandler(ByVal sender As Object, ByVal e As PingCompletedEventArgs)
    
    ''' <summary>
    ''' Uses the base AsyncCompletedEventArgs because Abandon returns no result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub AbandonCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub AuthenticateCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub AuthenticateSerialNoCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateSerialNoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub SearchCompletedEventHandler(ByVal sender As Object, ByVal e As SearchCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetImageCompletedEventHandler(ByVal sender As Object, ByVal e As GetImageCompletedEventArgs)
    
    ''' <summary>
    ''' Serialized to the service by member name as XML text, so renaming a member changes the value
    ''' sent and must be matched on the server.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/ScanStoreOnline/ScanStore"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.42")>  _
    Public Enum SourceApplication
        
        ''' <summary>
        ''' The first of the enum's two members, passed as the application argument of both
        ''' authenticate operations.
        ''' </summary>
        ScanStoreOnline
        
        RaisersEdge
    End Enum
    
End Namespace
