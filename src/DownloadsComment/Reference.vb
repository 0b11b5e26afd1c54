' Calls a remote SOAP service over HTTP, either to fetch a string from SecureMethod or to submit a
' downloads name, comment text and suggestions through InsertDownloadsComment, which returns an
' integer. The DownloadsComment client attaches a DownloadsCommentAuthHeader carrying a username
' and password to both operations, so callers must assign DownloadsCommentAuthHeaderValue before
' invoking either one. Each operation can be called three ways: a blocking call, a Begin/End pair
' built on IAsyncResult, or an event-based Async method whose completion passes through a private
' handler into a typed CompletedEventArgs. The shadowed Url and UseDefaultCredentials properties
' share one flag, which decides whether default credentials are switched off when the address
' moves off a local port.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace DownloadsComment
    
    ''' <summary>
    ''' SOAP client whose binding name and namespace must match the service description. The base
    ''' SoapHttpClientProtocol does the serialization, HTTP transport and fault handling, so the
    ''' members here only name each operation and pack its arguments in order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DownloadsCommentSoap", [Namespace]:="http://tempuri.org/JalnoZo/DownloadsComment")>  _
    Public Class DownloadsComment
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the authentication header; it stays Nothing until a caller assigns
        ''' DownloadsCommentAuthHeaderValue.
        ''' </summary>
        Private downloadsCommentAuthHeaderValueField As DownloadsCommentAuthHeader
        
        ''' <summary>
        ''' Completion delegate for SecureMethodAsync, created on the first asynchronous call and
        ''' reused for every later one.
        ''' </summary>
        Private SecureMethodOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for InsertDownloadsCommentAsync, built lazily in the same way as the
        ''' SecureMethod one.
        ''' </summary>
        Private InsertDownloadsCommentOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential setting counts as the caller's own choice; while False, the Url
        ''' setter may switch default credentials off when the address leaves a local port.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, so the credential rule
            ' applies even during construction; a host other than localhost makes the local check
            ' fail and sends control to the Else branch.
            Me.Url = "http://www.services.example/Services/DownloadsComment.asmx"
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the previous line, because the shadowed UseDefaultCredentials setter
                ' marks the choice as explicit; clearing the flag again records that default
                ' credentials were turned on only because the address is local.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' With a remote starting address no automatic credential choice was made, so later
                ' Url changes never alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The SoapHeader attributes on SecureMethod and InsertDownloadsComment name this property,
        ''' so whatever it holds when a call starts is serialized as that call's header.
        ''' </summary>
        Public Property DownloadsCommentAuthHeaderValue() As DownloadsCommentAuthHeader
            Get
                Return Me.downloadsCommentAuthHeaderValueField
            End Get
            Set
                Me.downloadsCommentAuthHeaderValueField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the client starts on localhost at port 8080 with the flag still False
                ' and is then pointed at a remote host. The old address is local, the flag is
                ' False and the new address is not local, so default credentials are switched off
                ' before the address changes. Any explicit UseDefaultCredentials assignment sets
                ' the flag and disables this rule.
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
                ' Any assignment, even of the current value, counts as explicit and stops the Url
                ' setter from overriding the setting later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event SecureMethodCompleted As SecureMethodCompletedEventHandler
        
        '''<remarks/>
        Public Event InsertDownloadsCommentCompleted As InsertDownloadsCommentCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("DownloadsCommentAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/DownloadsComment/SecureMethod", RequestNamespace:="http://tempuri.org/JalnoZo/DownloadsComment", ResponseNamespace:="http://tempuri.org/JalnoZo/DownloadsComment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SecureMethod() As <System.Xml.Serialization.XmlElementAttribute("SecureMethodResult")> String
            ' Invoke serializes the empty argument list together with the auth header, sends the
            ' request and returns the response parts, where element 0 is SecureMethodResult; a
            ' SOAP fault or HTTP failure is raised as an exception from Invoke.
            Dim results() As Object = Me.Invoke("SecureMethod", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginSecureMethod(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking; the callback receives the IAsyncResult
            ' that must later be passed to EndSecureMethod.
            Return Me.BeginInvoke("SecureMethod", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSecureMethod(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the request is still running and rethrows any failure, so the
            ' cast below only runs on a successful reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SecureMethodAsync()
            ' Forwards with Nothing as the user state; CancelAsync selects pending calls by this
            ' state value.
            Me.SecureMethodAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SecureMethodAsync(ByVal userState As Object)
            ' Builds the completion delegate once per instance and reuses it afterwards.
            If (Me.SecureMethodOperationCompleted Is Nothing) Then
                Me.SecureMethodOperationCompleted = AddressOf Me.OnSecureMethodOperationCompleted
            End If
            ' InvokeAsync returns at once; when the request finishes, the base class calls the
            ' completion delegate with an InvokeCompletedEventArgs.
            Me.InvokeAsync("SecureMethod", New Object(-1) {}, Me.SecureMethodOperationCompleted, userState)
        End Sub
        
        Private Sub OnSecureMethodOperationCompleted(ByVal arg As Object)
            ' SecureMethodCompletedEvent is the hidden backing field of the event; when no handler
            ' is attached, the result is dropped without being cast or wrapped.
            If (Not (Me.SecureMethodCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed args, whose
                ' Result property rethrows the error when it is read.
                RaiseEvent SecureMethodCompleted(Me, New SecureMethodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("DownloadsCommentAuthHeaderValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/JalnoZo/DownloadsComment/InsertDownloadsComment", RequestNamespace:="http://tempuri.org/JalnoZo/DownloadsComment", ResponseNamespace:="http://tempuri.org/JalnoZo/DownloadsComment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertDownloadsComment(ByVal DownloadsName As String, ByVal DownloadsCommentText As String, ByVal DownloadsCommentSuggestions As String) As Integer
            ' Arguments are packed in the operation's parameter order: name, comment text, then
            ' suggestions. The reply's first part is the integer result, and a Nothing there would
            ' convert to 0 through CType.
            Dim results() As Object = Me.Invoke("InsertDownloadsComment", New Object() {DownloadsName, DownloadsCommentText, DownloadsCommentSuggestions})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertDownloadsComment(ByVal DownloadsName As String, ByVal DownloadsCommentText As String, ByVal DownloadsCommentSuggestions As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same request packing as the blocking call; finish it with EndInsertDownloadsComment
            ' using the returned IAsyncResult.
            Return Me.BeginInvoke("InsertDownloadsComment", New Object() {DownloadsName, DownloadsCommentText, DownloadsCommentSuggestions}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertDownloadsComment(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Rethrows any transport or SOAP failure before the integer is read from the first
            ' response part.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertDownloadsCommentAsync(ByVal DownloadsName As String, ByVal DownloadsCommentText As String, ByVal DownloadsCommentSuggestions As String)
            ' Forwards with Nothing as user state, the same pattern SecureMethodAsync uses.
            Me.InsertDownloadsCommentAsync(DownloadsName, DownloadsCommentText, DownloadsCommentSuggestions, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertDownloadsCommentAsync(ByVal DownloadsName As String, ByVal DownloadsCommentText As String, ByVal DownloadsCommentSuggestions As String, ByVal userState As Object)
            ' The delegate is created on the first call only and reused afterwards.
            If (Me.InsertDownloadsCommentOperationCompleted Is Nothing) Then
                Me.InsertDownloadsCommentOperationCompleted = AddressOf Me.OnInsertDownloadsCommentOperationCompleted
            End If
            ' The argument array is built in the same order as the synchronous call, so all three
            ' call styles send identical requests.
            Me.InvokeAsync("InsertDownloadsComment", New Object() {DownloadsName, DownloadsCommentText, DownloadsCommentSuggestions}, Me.InsertDownloadsCommentOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertDownloadsCommentOperationCompleted(ByVal arg As Object)
            ' InsertDownloadsCommentCompletedEvent is the event's backing field; the work below is
            ' skipped when no handler is attached.
            If (Not (Me.InsertDownloadsCommentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the untyped completion data so that handlers read an Integer Result
                ' instead of casting the results array themselves.
                RaiseEvent InsertDownloadsCommentCompleted(Me, New InsertDownloadsCommentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only forwards to the base method: the pending Async call started with this exact
            ' userState is cancelled, and its completion reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so an unset URL never triggers the credential
            ' switch.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw UriFormatException,
            ' which reaches whoever set Url or constructed the client.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: an HTTP address on host localhost with port 8080 is local, and the host
            ' match ignores letter case. The same host with no port gets the default 80, which is
            ' below 1024, so it is not local. A numeric loopback address never matches, because
            ' only the host name is compared.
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/JalnoZo/DownloadsComment"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/JalnoZo/DownloadsComment", IsNullable:=false)>  _
    Public Class DownloadsCommentAuthHeader
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Serialized as the header's Username element; inheriting SoapHeader is what lets the
        ''' client attach this object to the request envelope.
        ''' </summary>
        Private usernameField As String
        
        ''' <summary>
        ''' Serialized next to Username. Neither setter checks its value, so whatever the caller
        ''' assigns goes into the header.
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
        ''' Response parts copied from InvokeCompletedEventArgs; element 0 holds the string that
        ''' SecureMethod returned.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code inside this assembly, such as the client's completion handler, can
        ''' create these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws TargetInvocationException wrapping Error if the call failed, or
                ' InvalidOperationException if it was cancelled, before the results array is
                ' touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertDownloadsCommentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response parts for InsertDownloadsComment; element 0 is the integer the service
        ''' returned.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the results after the base constructor has recorded the error, cancellation and
        ''' user state that Result checks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Checks for failure or cancellation first, so the array is only indexed after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                ' A Nothing element would convert to 0 here through CType rather than fail.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
End Namespace
