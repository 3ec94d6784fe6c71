' Wraps a SOAP web service over HTTP with four remote operations, each offered both as a blocking
' call and as an event-based asynchronous call. Blocking methods hand the operation name and an
' argument array to the base Invoke and cast element 0 of the returned array. Asynchronous methods
' hand a cached callback to InvokeAsync, and that callback wraps the completion data in an
' operation-specific event-args object and raises the matching event. The endpoint comes from
' application settings at construction, and a private flag records whether UseDefaultCredentials
' was set by the caller or switched on automatically for a local endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TRSService
    
    ''' <summary>
    ''' Proxy class. Its Url and UseDefaultCredentials shadow the base members so that credential
    ''' handling can follow endpoint changes, and it adds one synchronous method, two async
    ''' overloads, a completion callback and an event per remote operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="IFWSBinding", [Namespace]:="http://trs.helex.gr/")>  _
    Public Class IFWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation, stay Nothing until the first asynchronous call
        ''' of that operation creates them, and are then reused for every later call.
        ''' </summary>
        Private getSubmissionResultsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private querySubmissionStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private submitTransactionReportOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials are on because the constructor found a local
        ''' endpoint; any assignment through the UseDefaultCredentials property sets it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Goes through the shadowing Url property, so the credential check in its setter also runs
        ''' for the initial address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.WindowsApplication1_pc00229_IFWS
            ' A local endpoint turns default credentials on through the shadowing property, which
            ' sets the flag to True. The next line puts it back to False so that a later move to a
            ' remote address can undo this automatic choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local start address counts as explicit, so later Url changes never touch
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Assigning a new address can turn default credentials off, but only when all three
        ''' conditions in the setter hold.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The check runs against the old address before it is replaced. For example, an
                ' old address on host localhost at port 8080, with the flag False and a new remote
                ' address, turns default credentials off. If the caller had set
                ' UseDefaultCredentials at any point, the flag is True and the setting is left
                ' alone.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Every assignment through this property, even one that writes the current value, marks
        ''' the setting as chosen by the caller.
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
        ''' Raised on the thread or context captured by InvokeAsync, and only when a handler is
        ''' attached.
        ''' </summary>
        Public Event getSubmissionResultsCompleted As getSubmissionResultsCompletedEventHandler
        
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        Public Event querySubmissionStatusCompleted As querySubmissionStatusCompletedEventHandler
        
        Public Event submitTransactionReportCompleted As submitTransactionReportCompletedEventHandler
        
        ''' <summary>
        ''' RPC-style literal SOAP call. The single string argument is sent as the request
        ''' parameter, and the response element named result is read back as a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://trs.helex.gr/", ResponseNamespace:="http://trs.helex.gr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getSubmissionResults(ByVal String_1 As String) As <System.Xml.Serialization.XmlElementAttribute("result")> String
            ' Invoke blocks until the response arrives and throws on a SOAP fault or a transport
            ' error. Its result array holds the return value at index 0.
            Dim results() As Object = Me.Invoke("getSubmissionResults", New Object() {String_1})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Without a distinct state object, a second call started
        ''' before the first one finishes cannot be told apart, and the base class rejects it.
        ''' </summary>
        Public Overloads Sub getSubmissionResultsAsync(ByVal String_1 As String)
            Me.getSubmissionResultsAsync(String_1, Nothing)
        End Sub
        
        Public Overloads Sub getSubmissionResultsAsync(ByVal String_1 As String, ByVal userState As Object)
            ' Creating the delegate lazily means each later call reuses the same callback
            ' instance.
            If (Me.getSubmissionResultsOperationCompleted Is Nothing) Then
                Me.getSubmissionResultsOperationCompleted = AddressOf Me.OngetSubmissionResultsOperationCompleted
            End If
            Me.InvokeAsync("getSubmissionResults", New Object() {String_1}, Me.getSubmissionResultsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data as Object and casts it to InvokeCompletedEventArgs. If no
        ''' handler is attached, the results are dropped silently.
        ''' </summary>
        Private Sub OngetSubmissionResultsOperationCompleted(ByVal arg As Object)
            ' Reads the hidden backing field that Visual Basic creates for the event. Nothing
            ' means no subscribers.
            If (Not (Me.getSubmissionResultsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubmissionResultsCompleted(Me, New getSubmissionResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://trs.helex.gr/", ResponseNamespace:="http://trs.helex.gr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function getVersion() As <System.Xml.Serialization.XmlElementAttribute("result")> String
            ' New Object(-1) {} is an empty argument array, because this operation takes no
            ' parameters.
            Dim results() As Object = Me.Invoke("getVersion", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getVersionAsync()
            Me.getVersionAsync(Nothing)
        End Sub
        
        Public Overloads Sub getVersionAsync(ByVal userState As Object)
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            Me.InvokeAsync("getVersion", New Object(-1) {}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://trs.helex.gr/", ResponseNamespace:="http://trs.helex.gr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function querySubmissionStatus(ByVal String_1 As String) As <System.Xml.Serialization.XmlElementAttribute("result")> Integer
            Dim results() As Object = Me.Invoke("querySubmissionStatus", New Object() {String_1})
            ' The response element is cast to Integer rather than String. The shown code gives no
            ' meaning to the individual status values.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub querySubmissionStatusAsync(ByVal String_1 As String)
            Me.querySubmissionStatusAsync(String_1, Nothing)
        End Sub
        
        Public Overloads Sub querySubmissionStatusAsync(ByVal String_1 As String, ByVal userState As Object)
            If (Me.querySubmissionStatusOperationCompleted Is Nothing) Then
                Me.querySubmissionStatusOperationCompleted = AddressOf Me.OnquerySubmissionStatusOperationCompleted
            End If
            Me.InvokeAsync("querySubmissionStatus", New Object() {String_1}, Me.querySubmissionStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnquerySubmissionStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.querySubmissionStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent querySubmissionStatusCompleted(Me, New querySubmissionStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://trs.helex.gr/", ResponseNamespace:="http://trs.helex.gr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal)>  _
        Public Function submitTransactionReport(ByVal String_1 As String) As <System.Xml.Serialization.XmlElementAttribute("result")> String
            Dim results() As Object = Me.Invoke("submitTransactionReport", New Object() {String_1})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub submitTransactionReportAsync(ByVal String_1 As String)
            Me.submitTransactionReportAsync(String_1, Nothing)
        End Sub
        
        Public Overloads Sub submitTransactionReportAsync(ByVal String_1 As String, ByVal userState As Object)
            If (Me.submitTransactionReportOperationCompleted Is Nothing) Then
                Me.submitTransactionReportOperationCompleted = AddressOf Me.OnsubmitTransactionReportOperationCompleted
            End If
            Me.InvokeAsync("submitTransactionReport", New Object() {String_1}, Me.submitTransactionReportOperationCompleted, userState)
        End Sub
        
        Private Sub OnsubmitTransactionReportOperationCompleted(ByVal arg As Object)
            If (Not (Me.submitTransactionReportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent submitTransactionReportCompleted(Me, New submitTransactionReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call registered under userState. The completion event
        ''' is still raised, with Cancelled set, so reading its Result then throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as local only when its host is localhost, compared without regard to
        ''' case, and its port is 1024 or higher. For example, localhost on port 8080 gives True,
        ''' while localhost with no port gives False because the scheme default, 80 for http, is
        ''' below 1024.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A missing address is treated as remote, so the constructor and the Url setter
                ' can call this before any address is set.
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string, so a bad
            ' address surfaces here when it is assigned through Url.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one asynchronous getSubmissionResults call. It is built only by the
    ''' proxy's completion callback, which is why the constructor is Friend.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSubmissionResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw result array from the SOAP call. Index 0 holds the return value when the call
        ''' succeeded.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws before the array is read if the call failed or was cancelled: a
                ' TargetInvocationException wrapping Error, or an InvalidOperationException on
                ' cancel. Handlers should check Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class querySubmissionStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Unboxes index 0 to Integer after the same failure and cancel check.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class submitTransactionReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the submission call's string result, only after RaiseExceptionIfNecessary has
        ''' confirmed the call neither failed nor was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The event handler signatures receive the proxy as sender and a typed args object whose
    ''' Result carries the decoded return value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318")>  _
    Public Delegate Sub getSubmissionResultsCompletedEventHandler(ByVal sender As Object, ByVal e As getSubmissionResultsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318")>  _
    Public Delegate Sub getVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318")>  _
    Public Delegate Sub querySubmissionStatusCompletedEventHandler(ByVal sender As Object, ByVal e As querySubmissionStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1318")>  _
    Public Delegate Sub submitTransactionReportCompletedEventHandler(ByVal sender As Object, ByVal e As submitTransactionReportCompletedEventArgs)
    
End Namespace
