' Wraps a SOAP web service in a client class, so the rest of the program can call its six
' operations either as blocking calls or through an event-based asynchronous pattern. For each
' operation, a blocking method packs its arguments into an object array for Invoke. A pair of
' Async overloads queues the same call with InvokeAsync and a completion callback that is created
' on first use. When a call finishes, that private callback turns the framework's
' InvokeCompletedEventArgs into a plain AsyncCompletedEventArgs or a typed result class, then
' raises the matching Completed event. The endpoint URL and the default-credentials flag depend on
' each other, and getAppVersion returns its answer as an XML-deserialized
' ApplicationVersionComposite.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.telmevio.downloads
    
    ''' <summary>
    ''' Gets all HTTP and SOAP handling from SoapHttpClientProtocol. The binding attribute gives the
    ''' binding name and XML namespace that the request and response namespaces of every operation
    ''' below share.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://downloads.telmevio.com/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one completion delegate per operation, left as Nothing until the first async
        ''' call of that operation. It is then kept and reused, and it points at the matching
        ''' On...OperationCompleted handler.
        ''' </summary>
        Private aOperationCompleted As System.Threading.SendOrPostCallback
        
        Private fOperationCompleted As System.Threading.SendOrPostCallback
        
        Private gOperationCompleted As System.Threading.SendOrPostCallback
        
        Private hOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAppVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private nOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True when a caller sets UseDefaultCredentials through this class, or when the
        ''' constructor finds a non-local URL. While it is False, the Url setter may switch default
        ''' credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url property below, so it runs that
            ' setter's check before the base URL is stored.
            Me.Url = My.MySettings.Default.PeldaTra_com_telmevio_downloads_Service1
            ' A URL on host localhost with a port of 1024 or more counts as local and gets default
            ' credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above, because that property setter marks
                ' the choice as explicit. Resetting the flag lets a later move to a remote URL
                ' undo this automatic choice.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint counts as an explicit choice, so later Url changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that leaving a local endpoint also drops the default credentials
        ''' the constructor turned on automatically. Example: the object starts at host localhost on
        ''' port 8080 and nobody has set credentials, then a URL on another host is assigned;
        ''' UseDefaultCredentials becomes False before the new URL is stored.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The new value is parsed only when the first two conditions hold, so a malformed
                ' URL throws here in that case, and nothing is stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the flag stays False and the change is
                    ' not counted as the caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property to record that the caller picked a value, which stops the Url
        ''' setter from overriding it later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion handlers through the callback given to InvokeAsync. The
        ''' events for a, f and h report only error, cancellation and user state. Those for g,
        ''' getAppVersion and n carry a typed Result.
        ''' </summary>
        Public Event aCompleted As aCompletedEventHandler
        
        Public Event fCompleted As fCompletedEventHandler
        
        Public Event gCompleted As gCompletedEventHandler
        
        Public Event hCompleted As hCompletedEventHandler
        
        Public Event getAppVersionCompleted As getAppVersionCompletedEventHandler
        
        Public Event nCompleted As nCompletedEventHandler
        
        ''' <summary>
        ''' Marked OneWay, so Invoke sends the request and returns no result. The array must follow
        ''' the parameter order b, c, d, e, because Invoke matches values to the method's parameters
        ''' by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/a", RequestNamespace:="http://downloads.telmevio.com/", OneWay:=true, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub a(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.Invoke("a", New Object() {b, c, d, e})
        End Sub
        
        Public Overloads Sub aAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.aAsync(b, c, d, e, Nothing)
        End Sub
        
        Public Overloads Sub aAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String, ByVal userState As Object)
            ' Creates the delegate once, so repeated calls reuse the same callback instance.
            If (Me.aOperationCompleted Is Nothing) Then
                Me.aOperationCompleted = AddressOf Me.OnaOperationCompleted
            End If
            ' userState comes back unchanged in the Completed event, so the caller can tell apart
            ' overlapping calls of the same operation.
            Me.InvokeAsync("a", New Object() {b, c, d, e}, Me.aOperationCompleted, userState)
        End Sub
        
        Private Sub OnaOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field, so no event args are built when nobody has
            ' subscribed. arg is the InvokeCompletedEventArgs that InvokeAsync passes to its
            ' callback.
            If (Not (Me.aCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A one-way call has no results worth passing on, so the plain
                ' AsyncCompletedEventArgs is enough.
                RaiseEvent aCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same one-way shape as a, but it sends three values in the order c, d, e.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/f", RequestNamespace:="http://downloads.telmevio.com/", OneWay:=true, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub f(ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.Invoke("f", New Object() {c, d, e})
        End Sub
        
        Public Overloads Sub fAsync(ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.fAsync(c, d, e, Nothing)
        End Sub
        
        Public Overloads Sub fAsync(ByVal c As Date, ByVal d As String, ByVal e As String, ByVal userState As Object)
            If (Me.fOperationCompleted Is Nothing) Then
                Me.fOperationCompleted = AddressOf Me.OnfOperationCompleted
            End If
            Me.InvokeAsync("f", New Object() {c, d, e}, Me.fOperationCompleted, userState)
        End Sub
        
        Private Sub OnfOperationCompleted(ByVal arg As Object)
            If (Not (Me.fCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent fCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Not one-way: Invoke waits for the response and returns the deserialized values, and the
        ''' string return value sits at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/g", RequestNamespace:="http://downloads.telmevio.com/", ResponseNamespace:="http://downloads.telmevio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function g(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String) As String
            Dim results() As Object = Me.Invoke("g", New Object() {b, c, d, e})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub gAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.gAsync(b, c, d, e, Nothing)
        End Sub
        
        Public Overloads Sub gAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String, ByVal userState As Object)
            If (Me.gOperationCompleted Is Nothing) Then
                Me.gOperationCompleted = AddressOf Me.OngOperationCompleted
            End If
            Me.InvokeAsync("g", New Object() {b, c, d, e}, Me.gOperationCompleted, userState)
        End Sub
        
        Private Sub OngOperationCompleted(ByVal arg As Object)
            If (Not (Me.gCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the whole results array to the typed args, and its Result property reads
                ' index 0 only on demand.
                RaiseEvent gCompleted(Me, New gCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same one-way shape and argument order as a, only under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/h", RequestNamespace:="http://downloads.telmevio.com/", OneWay:=true, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub h(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.Invoke("h", New Object() {b, c, d, e})
        End Sub
        
        Public Overloads Sub hAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String)
            Me.hAsync(b, c, d, e, Nothing)
        End Sub
        
        Public Overloads Sub hAsync(ByVal b As String, ByVal c As Date, ByVal d As String, ByVal e As String, ByVal userState As Object)
            If (Me.hOperationCompleted Is Nothing) Then
                Me.hOperationCompleted = AddressOf Me.OnhOperationCompleted
            End If
            Me.InvokeAsync("h", New Object() {b, c, d, e}, Me.hOperationCompleted, userState)
        End Sub
        
        Private Sub OnhOperationCompleted(ByVal arg As Object)
            If (Not (Me.hCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent hCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a single appName value and returns the response element deserialized into
        ''' ApplicationVersionComposite.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/getAppVersion", RequestNamespace:="http://downloads.telmevio.com/", ResponseNamespace:="http://downloads.telmevio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAppVersion(ByVal appName As String) As ApplicationVersionComposite
            Dim results() As Object = Me.Invoke("getAppVersion", New Object() {appName})
            Return CType(results(0),ApplicationVersionComposite)
        End Function
        
        Public Overloads Sub getAppVersionAsync(ByVal appName As String)
            Me.getAppVersionAsync(appName, Nothing)
        End Sub
        
        Public Overloads Sub getAppVersionAsync(ByVal appName As String, ByVal userState As Object)
            If (Me.getAppVersionOperationCompleted Is Nothing) Then
                Me.getAppVersionOperationCompleted = AddressOf Me.OngetAppVersionOperationCompleted
            End If
            Me.InvokeAsync("getAppVersion", New Object() {appName}, Me.getAppVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAppVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAppVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args keep the raw results, so the version object is only read out when
                ' a handler asks for Result.
                RaiseEvent getAppVersionCompleted(Me, New getAppVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A request-response call with two values in the order b, e. Its string return value is at
        ''' index 0 of the results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/n", RequestNamespace:="http://downloads.telmevio.com/", ResponseNamespace:="http://downloads.telmevio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function n(ByVal b As String, ByVal e As String) As String
            Dim results() As Object = Me.Invoke("n", New Object() {b, e})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub nAsync(ByVal b As String, ByVal e As String)
            Me.nAsync(b, e, Nothing)
        End Sub
        
        Public Overloads Sub nAsync(ByVal b As String, ByVal e As String, ByVal userState As Object)
            If (Me.nOperationCompleted Is Nothing) Then
                Me.nOperationCompleted = AddressOf Me.OnnOperationCompleted
            End If
            Me.InvokeAsync("n", New Object() {b, e}, Me.nOperationCompleted, userState)
        End Sub
        
        Private Sub OnnOperationCompleted(ByVal arg As Object)
            If (Not (Me.nCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent nCompleted(Me, New nCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base cancellation public. It cancels the pending call that was started with
        ''' this same userState object, and that call's Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URL whose host is localhost and whose port is 1024 or
        ''' more. Nothing returns False without parsing, and any other string is parsed as a Uri,
        ''' which throws on malformed input.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, but it does not treat a loopback IP address as
            ' local. Example: host localhost with port 8080 gives True. The same host with no port
            ' gives False, because the http default port is 80.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Plain data holder that XmlSerializer fills from the getAppVersion response. The XML
    ''' namespace must match the service's namespace, or the elements will not map to these
    ''' properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://downloads.telmevio.com/")>  _
    Public Class ApplicationVersionComposite
        
        Private downloadUrlField As String
        
        Private mustUseByDateField As Date
        
        Private applicationVersionNumberField As String
        
        Public Property DownloadUrl() As String
            Get
                Return Me.downloadUrlField
            End Get
            Set
                Me.downloadUrlField = value
            End Set
        End Property
        
        Public Property MustUseByDate() As Date
            Get
                Return Me.mustUseByDateField
            End Get
            Set
                Me.mustUseByDateField = value
            End Set
        End Property
        
        Public Property ApplicationVersionNumber() As String
            Get
                Return Me.applicationVersionNumberField
            End Get
            Set
                Me.applicationVersionNumberField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class gCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array from the completed call, with the return value at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only the completion handlers in this assembly create it, passing along the
        ''' error, cancellation and user state unchanged.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws when the call failed or was cancelled, so
                ' Result can be read only after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAppVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array of a finished getAppVersion call, and index 0 carries the
        ''' deserialized version object.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ApplicationVersionComposite
            Get
                ' Throws for a failed or cancelled call before the cast, so a handler should check
                ' Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ApplicationVersionComposite)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class nCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array of a finished n call, with the string return value at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the other typed args: Result is readable only when the call
                ' neither failed nor was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
