' Calls a remote SOAP service over HTTP, either to fetch a string from SecureMethod or to record
' an execution through InsertDownloadsExecution, which sends a name, an HDSN value, a registration
' key and an activation key and returns an integer. The DownloadsExecution client adds a
' DownloadsExecutionAuthHeader holding a username and password to both operations, read from
' DownloadsExecutionAuthHeaderValue when each request starts. Every operation has a blocking form,
' a Begin/End form and an event-based Async form, and the Async completion runs through a private
' handler that builds typed event args. The Url and UseDefaultCredentials properties share a flag
' that controls whether default credentials are dropped when the address leaves a local port.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DownloadsExecution
    
    ''' <summary>
    ''' SOAP client bound by this binding name and namespace to the matching service. Serialization,
    ''' transport and fault mapping come from SoapHttpClientProtocol, while this class supplies
    ''' operation names and ordered argument arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DownloadsExecutionSoap", [Namespace]:="http://tempuri.org/JalnoZo/DownloadsExecution")>  _
    Public Class DownloadsExecution
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Header object sent with each call; it remains Nothing until
        ''' DownloadsExecutionAuthHeaderValue is assigned.
        ''' </summary>
        Private downloadsExecutionAuthHeaderValueField As DownloadsExecutionAuthHeader
        
        ''' <summary>
        ''' Completion delegate for SecureMethodAsync, created lazily and kept for the lifetime of
        ''' the instance.
        ''' </summary>
        Private SecureMethodOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for InsertDownloadsExecutionAsync, created on first use like the
        ''' SecureMethod one.
        ''' </summary>
        Private InsertDownloadsExecutionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential setting was chosen by the caller; only while this is
        ''' False can the Url setter switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Runs through the shadowed Url setter; a host other than localhost fails the local
            ' check and leads to the Else branch.
            Me.Url = "http://www.services.example/Services/DownloadsExecution.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters: the shadowed setter on the previous line marks the choice as
                ' explicit, so the flag is cleared again to show that default credentials were
                ' enabled only because the address is local.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote starting address leaves credentials alone and freezes them against
                ' later Url changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The SoapHeader attributes on both operations name this property, so its value at call
        ''' time becomes the request's header.
        ''' </summary>
        Public Property DownloadsExecutionAuthHeaderValue() As DownloadsExecutionAuthHeader
            Get
                Return Me.downloadsExecutionAuthHeaderValueField
            End Get
            Set
                Me.downloadsExecutionAuthHeaderValueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the client was created on localhost at port 9000, so default
                ' credentials were turned on implicitly, and Url is then changed to a remote host.
                ' All three conditions hold, so UseDefaultCredentials becomes False before the new
                ' address is stored. Assigning UseDefaultCredentials at any time sets the flag and
                ' disables this rule.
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
                ' Every assignment counts as explicit, even one that repeats the current value, so
                ' the Url setter will no longer change it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event SecureMethodCompleted As SecureMethodCompletedEventHandler
        
        '''<remarks/>
        Public Event InsertDownloadsExecutionCompleted As InsertDownloadsExecutionCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("DownloadsExecutionAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/DownloadsExecution/SecureMethod", RequestNamespace:="http://tempuri.org/JalnoZo/DownloadsExecution", ResponseNamespace:="http://tempuri.org/JalnoZo/DownloadsExecution", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SecureMethod() As <System.Xml.Serialization.XmlElementAttribute("SecureMethodResult")> String
            ' No arguments are sent apart from the auth header; the first returned part is
            ' SecureMethodResult, and failures surface as exceptions from Invoke.
            Dim results() As Object = Me.Invoke("SecureMethod", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSecureMethod(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of the same request; the IAsyncResult passed to the callback must
            ' be handed to EndSecureMethod.
            Return Me.BeginInvoke("SecureMethod", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSecureMethod(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke blocks until completion if needed and rethrows any failure, so the cast
            ' runs only after success.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SecureMethodAsync()
            ' Forwards with Nothing as the user state, which is the value CancelAsync would then
            ' have to match.
            Me.SecureMethodAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SecureMethodAsync(ByVal userState As Object)
            ' The completion delegate is created once and then reused.
            If (Me.SecureMethodOperationCompleted Is Nothing) Then
                Me.SecureMethodOperationCompleted = AddressOf Me.OnSecureMethodOperationCompleted
            End If
            ' Returns immediately; the base class invokes the stored delegate with an
            ' InvokeCompletedEventArgs when the request ends.
            Me.InvokeAsync("SecureMethod", New Object(-1) {}, Me.SecureMethodOperationCompleted, userState)
        End Sub
        
        Private Sub OnSecureMethodOperationCompleted(ByVal arg As Object)
            ' SecureMethodCompletedEvent is the event's backing field; with no handler attached,
            ' the completion is ignored.
            If (Not (Me.SecureMethodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies results, error, cancellation flag and user state into typed args, so
                ' handlers get a String Result that rethrows on failure.
                RaiseEvent SecureMethodCompleted(Me, New SecureMethodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("DownloadsExecutionAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/DownloadsExecution/InsertDownloadsExecution", RequestNamespace:="http://tempuri.org/JalnoZo/DownloadsExecution", ResponseNamespace:="http://tempuri.org/JalnoZo/DownloadsExecution", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertDownloadsExecution(ByVal DownloadsName As String, ByVal DownloadsExecutionHDSN As String, ByVal DownloadsExecutionRegistrationKey As String, ByVal DownloadsExecutionRegistrationActivationKey As String) As Integer
            ' The four values are packed in parameter order: name, HDSN, registration key,
            ' activation key. Swapping any two would send them under the wrong elements, and the
            ' reply's first part is cast to Integer, where Nothing converts to 0.
            Dim results() As Object = Me.Invoke("InsertDownloadsExecution", New Object() {DownloadsName, DownloadsExecutionHDSN, DownloadsExecutionRegistrationKey, DownloadsExecutionRegistrationActivationKey})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertDownloadsExecution(ByVal DownloadsName As String, ByVal DownloadsExecutionHDSN As String, ByVal DownloadsExecutionRegistrationKey As String, ByVal DownloadsExecutionRegistrationActivationKey As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same ordered argument array as the blocking call; complete it with
            ' EndInsertDownloadsExecution.
            Return Me.BeginInvoke("InsertDownloadsExecution", New Object() {DownloadsName, DownloadsExecutionHDSN, DownloadsExecutionRegistrationKey, DownloadsExecutionRegistrationActivationKey}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertDownloadsExecution(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reached only after EndInvoke returns without throwing, so the first response part
            ' holds the service's integer.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertDownloadsExecutionAsync(ByVal DownloadsName As String, ByVal DownloadsExecutionHDSN As String, ByVal DownloadsExecutionRegistrationKey As String, ByVal DownloadsExecutionRegistrationActivationKey As String)
            ' Supplies Nothing as user state and defers to the five-argument overload.
            Me.InsertDownloadsExecutionAsync(DownloadsName, DownloadsExecutionHDSN, DownloadsExecutionRegistrationKey, DownloadsExecutionRegistrationActivationKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertDownloadsExecutionAsync(ByVal DownloadsName As String, ByVal DownloadsExecutionHDSN As String, ByVal DownloadsExecutionRegistrationKey As String, ByVal DownloadsExecutionRegistrationActivationKey As String, ByVal userState As Object)
            ' Delegate creation happens only on the first asynchronous insert.
            If (Me.InsertDownloadsExecutionOperationCompleted Is Nothing) Then
                Me.InsertDownloadsExecutionOperationCompleted = AddressOf Me.OnInsertDownloadsExecutionOperationCompleted
            End If
            ' Builds the argument array in the same order as the other two call styles, so every
            ' form sends an identical request.
            Me.InvokeAsync("InsertDownloadsExecution", New Object() {DownloadsName, DownloadsExecutionHDSN, DownloadsExecutionRegistrationKey, DownloadsExecutionRegistrationActivationKey}, Me.InsertDownloadsExecutionOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertDownloadsExecutionOperationCompleted(ByVal arg As Object)
            ' InsertDownloadsExecutionCompletedEvent is the backing field of the event; nothing is
            ' raised when no handler is attached.
            If (Not (Me.InsertDownloadsExecutionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Converts the untyped completion data into args with an Integer Result for the
                ' handlers.
                RaiseEvent InsertDownloadsExecutionCompleted(Me, New InsertDownloadsExecutionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Plain pass-through; it cancels the pending Async call whose userState equals the one
            ' given, which then completes with Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL is treated as non-local, so the credential rule never fires for it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed address, and that exception
            ' propagates out of the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. A host named localhost in any letter case with port 1024 or
            ' above is local. Port 80, whether given or implied by the scheme, fails the port
            ' test. A numeric loopback address fails the name test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/JalnoZo/DownloadsExecution"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/JalnoZo/DownloadsExecution", IsNullable:=false)>  _
    Public Class DownloadsExecutionAuthHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Becomes the header's Username element; the class derives from SoapHeader so it can ride
        ''' in the request envelope.
        ''' </summary>
        Private usernameField As String
        
        ''' <summary>
        ''' Serialized beside Username; the property setters accept any value without checks.
        ''' </summary>
        Private passwordField As String
        
        '''<remarks/>
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SecureMethodCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response parts; element 0 is the SecureMethod string. This type is separate
        ''' from the same-named type in the DownloadsComment namespace.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so only code in this assembly, such as the completion handler,
        ''' creates these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws TargetInvocationException around Error after a failure, or
                ' InvalidOperationException after a cancellation, before any result is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertDownloadsExecutionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts of an InsertDownloadsExecution call; element 0 carries the returned
        ''' integer.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The base constructor keeps the exception, cancellation flag and user state that Result
        ''' checks before reading.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Guards the read so a failed or cancelled call raises instead of returning a
                ' value.
                Me.RaiseExceptionIfNecessary
                ' If the element is Nothing, CType yields 0 instead of throwing.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
End Namespace
