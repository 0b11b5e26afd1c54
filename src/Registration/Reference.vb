' Client proxy for the registration SOAP service. The Registration class exposes SecureMethod and
' AuthenticateActivationKey, and each can be called synchronously, through a Begin/End pair, or
' through an Async method that raises a Completed event. Both operations send a
' RegistrationAuthHeader with a username and password as a SOAP header. Async results pass from
' the base InvokeAsync through a cached callback into an operation-specific args class, whose
' Result rethrows failures. Url and UseDefaultCredentials are shadowed so that credentials
' switched on automatically for a localhost development server are switched off again when the
' address moves away, unless the caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Registration
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegistrationSoap", [Namespace]:="http://tempuri.org/JalnoZo/Registration")>  _
    Public Class Registration
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the SOAP header that both operations attach by naming
        ''' RegistrationAuthHeaderValue in their SoapHeader attribute, so assign it before calling
        ''' either operation.
        ''' </summary>
        Private registrationAuthHeaderValueField As RegistrationAuthHeader
        
        ''' <summary>
        ''' Created on the first SecureMethodAsync call and reused by later calls, so each async
        ''' call does not allocate a new delegate.
        ''' </summary>
        Private SecureMethodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AuthenticateActivationKeyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were enabled automatically by the constructor; the
        ''' Url setter reverts automatic credentials only in that state, never a caller's explicit
        ''' choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment runs through the shadowing Url setter below, not straight into the
            ' base property.
            Me.Url = "http://localhost/jalnozo/Services/Registration.asmx"
            ' The default address has no explicit port, so System.Uri reports 80, which is below
            ' 1024, and the Else branch runs.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above, because the shadowing
                ' UseDefaultCredentials setter sets the flag to true; clearing it marks the
                ' credentials as automatic.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property RegistrationAuthHeaderValue() As RegistrationAuthHeader
            Get
                Return Me.registrationAuthHeaderValueField
            End Get
            Set
                Me.registrationAuthHeaderValueField = value
            End Set
        End Property
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: moving from localhost:8080 with automatic credentials to a remote host
                ' meets all three tests, so default credentials are switched off before the new
                ' address is stored.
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
                MyBase.UseDefaultCredentials = value
                ' From now on the Url setter leaves the credential choice alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event SecureMethodCompleted As SecureMethodCompletedEventHandler
        
        Public Event AuthenticateActivationKeyCompleted As AuthenticateActivationKeyCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("RegistrationAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/Registration/SecureMethod", RequestNamespace:="http://tempuri.org/JalnoZo/Registration", ResponseNamespace:="http://tempuri.org/JalnoZo/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SecureMethod() As String
            ' An empty array means the operation takes no parameters; the wrapped response places
            ' the return value at index 0.
            Dim results() As Object = Me.Invoke("SecureMethod", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSecureMethod(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SecureMethod", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginSecureMethod; the string comes from index 0 of
        ''' the results, as in the synchronous call.
        ''' </summary>
        Public Function EndSecureMethod(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SecureMethodAsync()
            Me.SecureMethodAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState identifies this call in the Completed event and is the key CancelAsync uses to
        ''' cancel it.
        ''' </summary>
        Public Overloads Sub SecureMethodAsync(ByVal userState As Object)
            If (Me.SecureMethodOperationCompleted Is Nothing) Then
                Me.SecureMethodOperationCompleted = AddressOf Me.OnSecureMethodOperationCompleted
            End If
            Me.InvokeAsync("SecureMethod", New Object(-1) {}, Me.SecureMethodOperationCompleted, userState)
        End Sub
        
        Private Sub OnSecureMethodOperationCompleted(ByVal arg As Object)
            ' SecureMethodCompletedEvent is the backing field VB creates for the event; with no
            ' subscribers the result is simply dropped.
            If (Not (Me.SecureMethodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results, error, cancellation flag and user state are copied into the typed
                ' args, whose Result property rethrows any error.
                RaiseEvent SecureMethodCompleted(Me, New SecureMethodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("RegistrationAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/Registration/AuthenticateActivationKey", RequestNamespace:="http://tempuri.org/JalnoZo/Registration", ResponseNamespace:="http://tempuri.org/JalnoZo/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AuthenticateActivationKey(ByVal RegistrationKey As String, ByVal RegistrationActivationKey As String) As Boolean
            ' The argument order must match the service's parameter order, because the array is
            ' serialized by position.
            Dim results() As Object = Me.Invoke("AuthenticateActivationKey", New Object() {RegistrationKey, RegistrationActivationKey})
            ' The service's Boolean answer arrives as the first element and is converted with
            ' CType.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginAuthenticateActivationKey(ByVal RegistrationKey As String, ByVal RegistrationActivationKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AuthenticateActivationKey", New Object() {RegistrationKey, RegistrationActivationKey}, callback, asyncState)
        End Function
        
        Public Function EndAuthenticateActivationKey(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AuthenticateActivationKeyAsync(ByVal RegistrationKey As String, ByVal RegistrationActivationKey As String)
            Me.AuthenticateActivationKeyAsync(RegistrationKey, RegistrationActivationKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the lazily cached callback pattern of SecureMethodAsync, so completion always
        ''' routes to OnAuthenticateActivationKeyOperationCompleted.
        ''' </summary>
        Public Overloads Sub AuthenticateActivationKeyAsync(ByVal RegistrationKey As String, ByVal RegistrationActivationKey As String, ByVal userState As Object)
            If (Me.AuthenticateActivationKeyOperationCompleted Is Nothing) Then
                Me.AuthenticateActivationKeyOperationCompleted = AddressOf Me.OnAuthenticateActivationKeyOperationCompleted
            End If
            Me.InvokeAsync("AuthenticateActivationKey", New Object() {RegistrationKey, RegistrationActivationKey}, Me.AuthenticateActivationKeyOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateActivationKeyOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the outcome, including any error, is discarded silently.
            If (Not (Me.AuthenticateActivationKeyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AuthenticateActivationKeyCompleted(Me, New AuthenticateActivationKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call started with this userState, so give concurrent calls distinct
        ''' states if they must be cancelled one by one.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' The empty check compares references, not content.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the System.Uri constructor throw instead of
            ' returning false.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' SOAP header carrying the caller's username and password; the proxy serializes it into every
    ''' request of both operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/JalnoZo/Registration"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/JalnoZo/Registration", IsNullable:=false)>  _
    Public Class RegistrationAuthHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private anyAttrField() As System.Xml.XmlAttribute
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Keeps any extra XML attributes on the header element that do not map to Username or
        ''' Password, so they survive a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SecureMethodCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results array from the invocation; element 0 holds the returned string.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call failed or was cancelled, so handlers should check Error and
                ' Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateActivationKeyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' A failed or cancelled call throws here instead of returning a default False, so
                ' a False result always comes from the service.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The signature for SecureMethodCompleted handlers in this namespace; its args type is the one
    ''' declared above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub SecureMethodCompletedEventHandler(ByVal sender As Object, ByVal e As SecureMethodCompletedEventArgs)
    
    ''' <summary>
    ''' The signature for AuthenticateActivationKeyCompleted handlers; read e.Result only after
    ''' checking e.Error and e.Cancelled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub AuthenticateActivationKeyCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateActivationKeyCompletedEventArgs)
    
End Namespace
