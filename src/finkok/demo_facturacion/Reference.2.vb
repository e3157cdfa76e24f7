' Wraps a SOAP web service that stamps XML documents and answers queries about pending ones.
' StampSOAP has four operations: stamp, stamped, quick_stamp and query_pending. Each one can be
' called synchronously through Invoke, or asynchronously through InvokeAsync, in which case a
' completion callback raises an event carrying a typed EventArgs object. Request classes carry the
' XML as bytes, which the XmlSerializer sends as base64, along with username and password strings;
' replies come back as AcuseRecepcionCFDI or QueryPendingResult wrapped in a response class. The
' endpoint URL is read from application settings, and a flag records whether UseDefaultCredentials
' was chosen explicitly, so that later URL changes know whether they may reset it. The first
' namespace holds its own copies of several response and event-argument types that match those
' used by the client in the second.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.CompilerServices
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace finkok.demo_facturacion
    
    ''' <summary>
    ''' Reply wrapper for the stamp operation in this namespace; its XML type lives in the stamp
    ''' namespace and it holds exactly one child element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stampResponse
        
        ''' <summary>
        ''' Backing store for stampResult; stays Nothing when the reply carries a nil or missing
        ''' element.
        ''' </summary>
        Private stampResultField As AcuseRecepcionCFDI
        
        ''' <summary>
        ''' IsNullable makes the serializer write Nothing as an element marked xsi:nil instead of
        ''' leaving it out, and read such an element back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property stampResult() As AcuseRecepcionCFDI
            Get
                Return Me.stampResultField
            End Get
            Set
                Me.stampResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for stamp completion in this namespace; the sender is whatever object
    ''' raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub stampCompletedEventHandler(ByVal sender As Object, ByVal e As stampCompletedEventArgs)
    
    ''' <summary>
    ''' Error, Cancelled and UserState come from AsyncCompletedEventArgs; this class adds only a
    ''' typed view of the first result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class stampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Object array as handed over by the SOAP layer; for these operations the reply object is
        ''' at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build one; consumers receive instances through
        ''' completion events.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As stampResponse
            Get
                ' Throws before any result is touched: TargetInvocationException wrapping Error if
                ' the call failed, or InvalidOperationException if it was cancelled, so a failed
                ' call never yields a half-read reply.
                Me.RaiseExceptionIfNecessary
                ' CType of a Nothing element gives Nothing, so a reply with no body element
                ' reaches the caller as Nothing rather than as an exception.
                Return CType(Me.results(0),stampResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for sign_stamp completion; nothing in the client class shown here raises
    ''' an event of this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub sign_stampCompletedEventHandler(ByVal sender As Object, ByVal e As sign_stampCompletedEventArgs)
    
    ''' <summary>
    ''' Same pattern as the stamp args, typed for sign_stamp replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sign_stampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results from the SOAP layer, with the reply at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Forwards the error, cancel flag and user state to the base class, which keeps them for
        ''' the getters.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As sign_stampResponse
            Get
                ' Rethrows the stored failure or cancellation before the cast, as in the other
                ' argument classes.
                Me.RaiseExceptionIfNecessary
                ' Reads index 0; an empty results array would throw IndexOutOfRangeException here.
                Return CType(Me.results(0),sign_stampResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for stamped completion in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub stampedCompletedEventHandler(ByVal sender As Object, ByVal e As stampedCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments for stamped replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class stampedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Keeps the results array by reference; the base class keeps the other three values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As stampedResponse
            Get
                ' Reading Result after a failed or cancelled call throws here instead of returning
                ' a value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),stampedResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for quick_stamp completion in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub quick_stampCompletedEventHandler(ByVal sender As Object, ByVal e As quick_stampCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments for quick_stamp replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class quick_stampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As quick_stampResponse
            Get
                ' Failure and cancellation surface only when Result is read, not when the event is
                ' raised.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),quick_stampResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for query_pending completion in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub query_pendingCompletedEventHandler(ByVal sender As Object, ByVal e As query_pendingCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments for query_pending replies, whose payload is a QueryPendingResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class query_pendingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As query_pendingResponse
            Get
                ' Same guard as the other Result getters: it throws on error or cancellation.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),query_pendingResponse)
            End Get
        End Property
    End Class
    
End Namespace

Namespace finkok.facturacion
    
    ''' <summary>
    ''' The binding name and namespace tie this proxy to the service description's binding;
    ''' operations are dispatched by the action names given on each method.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="Application", [Namespace]:="http://facturacion.finkok.com/stamp"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StampSOAP
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation, created on first asynchronous use and reused
        ''' afterwards, so repeated calls don't allocate new delegates.
        ''' </summary>
        Private stampOperationCompleted As System.Threading.SendOrPostCallback
        
        Private stampedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private quick_stampOperationCompleted As System.Threading.SendOrPostCallback
        
        Private query_pendingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials have been chosen on purpose, either by the constructor for a
        ''' non-local URL or by any assignment to UseDefaultCredentials. While it is false, pointing
        ''' Url at a non-local host turns default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The URL is taken from application settings. Assigning it goes through the shadowing Url
        ''' setter, but the flag is still False and the base URL starts empty, so that setter
        ''' changes nothing on this first assignment.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The assignment runs the shadowed setter below rather than setting the base property
            ' directly.
            Me.Url = My.MySettings.Default.CFD33_com_finkok_facturacion_StampSOAP
            ' Example: a settings URL with host localhost and port 8080 passes the local test, so
            ' default credentials are switched on implicitly and the flag is left False.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowing property, which sets the flag to
                ' True; the next line puts it back to False to mark the choice as implicit.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other URL, the current credential setting counts as deliberate, so later
                ' Url changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also undo implicitly enabled
        ''' default credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three must hold: the current URL is local, the credentials were only implied
                ' by the constructor, and the new URL is not local. Example: after constructing
                ' with localhost:8080, setting a remote host turns UseDefaultCredentials off, but
                ' setting localhost:9000 does not.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False; a later
                    ' move back to a local URL does not turn the credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is updated in every case, after the credential adjustment.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment, even one to the current value, is
        ''' recorded as explicit.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From now on the Url setter will never change this setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callbacks below; these are the only notifications the
        ''' asynchronous calls give.
        ''' </summary>
        Public Event stampCompleted As stampCompletedEventHandler
        
        Public Event stampedCompleted As stampedCompletedEventHandler
        
        Public Event quick_stampCompleted As quick_stampCompletedEventHandler
        
        Public Event query_pendingCompleted As query_pendingCompletedEventHandler
        
        ''' <summary>
        ''' Literal use with Bare parameters: the stamp argument itself becomes the SOAP body
        ''' element named stamp, with no wrapper element added around it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("stamp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function stamp(<System.Xml.Serialization.XmlElementAttribute("stamp", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal stamp1 As stamp) As <System.Xml.Serialization.XmlElementAttribute("stampResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> stampResponse
            ' Blocks until the reply arrives; a SOAP fault from the server is thrown from Invoke
            ' as a SoapException rather than returned.
            Dim results() As Object = Me.Invoke("stamp", New Object() {stamp1})
            ' Index 0 holds the deserialized stampResponse element.
            Return CType(results(0),stampResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state.
        ''' </summary>
        Public Overloads Sub stampAsync(ByVal stamp1 As stamp)
            Me.stampAsync(stamp1, Nothing)
        End Sub
        
        ''' <summary>
        ''' The user state comes back in the completion event and is the key that CancelAsync uses
        ''' to find this call.
        ''' </summary>
        Public Overloads Sub stampAsync(ByVal stamp1 As stamp, ByVal userState As Object)
            ' The delegate is built only once per proxy instance and then reused for every later
            ' call.
            If (Me.stampOperationCompleted Is Nothing) Then
                Me.stampOperationCompleted = AddressOf Me.OnstampOperationCompleted
            End If
            ' Returns immediately. The callback is posted through the synchronization context
            ' captured at this point, so for example in a UI application handlers run on the
            ' thread that started the call.
            Me.InvokeAsync("stamp", New Object() {stamp1}, Me.stampOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base InvokeCompletedEventArgs typed as Object and turns it into the
        ''' operation's own event arguments.
        ''' </summary>
        Private Sub OnstampOperationCompleted(ByVal arg As Object)
            ' stampCompletedEvent is the hidden delegate field behind the event; if no handler is
            ' attached, the reply is simply dropped.
            If (Not (Me.stampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here. They travel in invokeArgs.Error and surface only
                ' when a handler reads Result.
                RaiseEvent stampCompleted(Me, New stampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding style as stamp: the stamped argument is the body element itself.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("stamped", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function stamped(<System.Xml.Serialization.XmlElementAttribute("stamped", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal stamped1 As stamped) As <System.Xml.Serialization.XmlElementAttribute("stampedResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> stampedResponse
            ' Synchronous call; server faults are thrown from Invoke.
            Dim results() As Object = Me.Invoke("stamped", New Object() {stamped1})
            Return CType(results(0),stampedResponse)
        End Function
        
        ''' <summary>
        ''' Overload that uses Nothing as the user state.
        ''' </summary>
        Public Overloads Sub stampedAsync(ByVal stamped1 As stamped)
            Me.stampedAsync(stamped1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the callback lazily, then starts the call; the user state identifies the call
        ''' for CancelAsync and for the handler.
        ''' </summary>
        Public Overloads Sub stampedAsync(ByVal stamped1 As stamped, ByVal userState As Object)
            If (Me.stampedOperationCompleted Is Nothing) Then
                Me.stampedOperationCompleted = AddressOf Me.OnstampedOperationCompleted
            End If
            Me.InvokeAsync("stamped", New Object() {stamped1}, Me.stampedOperationCompleted, userState)
        End Sub
        
        Private Sub OnstampedOperationCompleted(ByVal arg As Object)
            ' If no stampedCompleted handler is attached, completion is ignored.
            If (Not (Me.stampedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the base results in stampedCompletedEventArgs so handlers get a typed
                ' Result.
                RaiseEvent stampedCompleted(Me, New stampedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Literal, bare binding: quick_stamp is sent directly as the body element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("quick_stamp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function quick_stamp(<System.Xml.Serialization.XmlElementAttribute("quick_stamp", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal quick_stamp1 As quick_stamp) As <System.Xml.Serialization.XmlElementAttribute("quick_stampResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> quick_stampResponse
            ' Blocks until the reply arrives; faults are thrown as exceptions.
            Dim results() As Object = Me.Invoke("quick_stamp", New Object() {quick_stamp1})
            Return CType(results(0),quick_stampResponse)
        End Function
        
        ''' <summary>
        ''' Overload that uses Nothing as the user state.
        ''' </summary>
        Public Overloads Sub quick_stampAsync(ByVal quick_stamp1 As quick_stamp)
            Me.quick_stampAsync(quick_stamp1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy callback creation as the other asynchronous methods.
        ''' </summary>
        Public Overloads Sub quick_stampAsync(ByVal quick_stamp1 As quick_stamp, ByVal userState As Object)
            If (Me.quick_stampOperationCompleted Is Nothing) Then
                Me.quick_stampOperationCompleted = AddressOf Me.Onquick_stampOperationCompleted
            End If
            Me.InvokeAsync("quick_stamp", New Object() {quick_stamp1}, Me.quick_stampOperationCompleted, userState)
        End Sub
        
        Private Sub Onquick_stampOperationCompleted(ByVal arg As Object)
            ' Does nothing when no quick_stampCompleted handler is attached.
            If (Not (Me.quick_stampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and cancellation pass through unchanged; the typed Result getter rethrows
                ' them.
                RaiseEvent quick_stampCompleted(Me, New quick_stampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Literal, bare binding: the query_pending argument is the body element, and the reply
        ''' element is query_pendingResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("query_pending", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function query_pending(<System.Xml.Serialization.XmlElementAttribute("query_pending", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal query_pending1 As query_pending) As <System.Xml.Serialization.XmlElementAttribute("query_pendingResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> query_pendingResponse
            ' Synchronous query; blocks until the reply arrives.
            Dim results() As Object = Me.Invoke("query_pending", New Object() {query_pending1})
            ' Returns the wrapper; the useful data is in its query_pendingResult property, which
            ' may be Nothing.
            Return CType(results(0),query_pendingResponse)
        End Function
        
        ''' <summary>
        ''' Overload that uses Nothing as the user state.
        ''' </summary>
        Public Overloads Sub query_pendingAsync(ByVal query_pending1 As query_pending)
            Me.query_pendingAsync(query_pending1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the callback lazily, then starts the asynchronous query.
        ''' </summary>
        Public Overloads Sub query_pendingAsync(ByVal query_pending1 As query_pending, ByVal userState As Object)
            If (Me.query_pendingOperationCompleted Is Nothing) Then
                Me.query_pendingOperationCompleted = AddressOf Me.Onquery_pendingOperationCompleted
            End If
            Me.InvokeAsync("query_pending", New Object() {query_pending1}, Me.query_pendingOperationCompleted, userState)
        End Sub
        
        Private Sub Onquery_pendingOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.query_pendingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results so handlers read a typed query_pendingResponse.
                RaiseEvent query_pendingCompleted(Me, New query_pendingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Exposes the base cancellation under this class. It cancels the pending call started with
        ''' the same user state, and that call's handler then sees Cancelled, so reading Result
        ''' throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local and is never parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Uri requires an absolute URI, so a relative or malformed Url throws
            ' UriFormatException here, from the constructor or from the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When no port is given, Uri fills in the scheme default (80 for http, 443 for https),
            ' which is below 1024, so such URLs never count as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body for the stamp operation: the document bytes plus the account credentials, all
    ''' in the stamp namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stamp
        
        ''' <summary>
        ''' Raw bytes of the XML document; callers encode the text into bytes before sending.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' base64Binary makes the serializer send the bytes as base64 text and decode them the same
        ''' way on the way back.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)>  _
        Public Property xml() As Byte()
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent as plain element text inside the SOAP body.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply item for query_pending, in its own XML namespace. Every member is a String, so values
    ''' such as attempts or date are never parsed here and callers must convert them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class QueryPendingResult
        
        ''' <summary>
        ''' Text status of the queued item as the service reports it.
        ''' </summary>
        Private statusField As String
        
        ''' <summary>
        ''' XML content as a string, unlike the request classes, which send bytes.
        ''' </summary>
        Private xmlField As String
        
        ''' <summary>
        ''' Identifier the query was about.
        ''' </summary>
        Private uuidField As String
        
        Private uuid_statusField As String
        
        Private next_attemptField As String
        
        ''' <summary>
        ''' Kept as text, so a non-numeric value still deserializes without error.
        ''' </summary>
        Private attemptsField As String
        
        Private errorField As String
        
        Private dateField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property xml() As String
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property uuid_status() As String
            Get
                Return Me.uuid_statusField
            End Get
            Set
                Me.uuid_statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property next_attempt() As String
            Get
                Return Me.next_attemptField
            End Get
            Set
                Me.next_attemptField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property attempts() As String
            Get
                Return Me.attemptsField
            End Get
            Set
                Me.attemptsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Brackets let the VB keyword Error be used as a name; the XML element is still called
        ''' error.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property [error]() As String
            Get
                Return Me.errorField
            End Get
            Set
                Me.errorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Bracketed because Date is a VB keyword; the element name is date, and its value stays as
        ''' unparsed text.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property [date]() As String
            Get
                Return Me.dateField
            End Get
            Set
                Me.dateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wrapper whose single child holds the QueryPendingResult, or Nothing when the reply marks it
    ''' nil.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class query_pendingResponse
        
        Private query_pendingResultField As QueryPendingResult
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property query_pendingResult() As QueryPendingResult
            Get
                Return Me.query_pendingResultField
            End Get
            Set
                Me.query_pendingResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for query_pending: credentials plus the uuid of the item to look up.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class query_pending
        
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Sent as given, with no format check; an empty or wrong value is left for the service to
        ''' reject.
        ''' </summary>
        Private uuidField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply wrapper for quick_stamp; it carries the same AcuseRecepcionCFDI type as stamp and
    ''' stamped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class quick_stampResponse
        
        Private quick_stampResultField As AcuseRecepcionCFDI
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property quick_stampResult() As AcuseRecepcionCFDI
            Get
                Return Me.quick_stampResultField
            End Get
            Set
                Me.quick_stampResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Receipt shared by the stamp, stamped and quick_stamp replies, in the same namespace as
    ''' QueryPendingResult. Besides the stamped xml and UUID, it has faultcode and faultstring
    ''' elements and an Incidencias list, so a reply that deserializes normally can still report
    ''' errors in these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class AcuseRecepcionCFDI
        
        ''' <summary>
        ''' Returned document as a string.
        ''' </summary>
        Private xmlField As String
        
        Private uUIDField As String
        
        Private faultstringField As String
        
        Private fechaField As String
        
        Private codEstatusField As String
        
        Private faultcodeField As String
        
        Private satSealField As String
        
        ''' <summary>
        ''' Array of Incidencia items; Nothing when the reply sends a nil wrapper.
        ''' </summary>
        Private incidenciasField() As Incidencia
        
        Private noCertificadoSATField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property xml() As String
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Property name UUID differs only in case from its field uUIDField; the element name
        ''' follows the property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property UUID() As String
            Get
                Return Me.uUIDField
            End Get
            Set
                Me.uUIDField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property faultstring() As String
            Get
                Return Me.faultstringField
            End Get
            Set
                Me.faultstringField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Fecha() As String
            Get
                Return Me.fechaField
            End Get
            Set
                Me.fechaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Status code as text; callers compare strings rather than numbers.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CodEstatus() As String
            Get
                Return Me.codEstatusField
            End Get
            Set
                Me.codEstatusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property faultcode() As String
            Get
                Return Me.faultcodeField
            End Get
            Set
                Me.faultcodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property SatSeal() As String
            Get
                Return Me.satSealField
            End Get
            Set
                Me.satSealField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArray writes one Incidencias wrapper with an Incidencia child for each item. A nil
        ''' wrapper reads back as Nothing, while an empty wrapper gives a zero-length array, so
        ''' callers must handle both cases.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true)>  _
        Public Property Incidencias() As Incidencia()
            Get
                Return Me.incidenciasField
            End Get
            Set
                Me.incidenciasField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property NoCertificadoSAT() As String
            Get
                Return Me.noCertificadoSATField
            End Get
            Set
                Me.noCertificadoSATField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry in the Incidencias list; every field is optional text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class Incidencia
        
        ''' <summary>
        ''' Identifier of this entry as sent by the service.
        ''' </summary>
        Private idIncidenciaField As String
        
        Private uuidField As String
        
        Private codigoErrorField As String
        
        Private workProcessIdField As String
        
        Private mensajeIncidenciaField As String
        
        Private rfcEmisorField As String
        
        Private noCertificadoPacField As String
        
        Private fechaRegistroField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property IdIncidencia() As String
            Get
                Return Me.idIncidenciaField
            End Get
            Set
                Me.idIncidenciaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Uuid() As String
            Get
                Return Me.uuidField
            End Get
            Set
                Me.uuidField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Error code as text; no numeric range is enforced here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property CodigoError() As String
            Get
                Return Me.codigoErrorField
            End Get
            Set
                Me.codigoErrorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property WorkProcessId() As String
            Get
                Return Me.workProcessIdField
            End Get
            Set
                Me.workProcessIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Message text that describes the entry.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property MensajeIncidencia() As String
            Get
                Return Me.mensajeIncidenciaField
            End Get
            Set
                Me.mensajeIncidenciaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property RfcEmisor() As String
            Get
                Return Me.rfcEmisorField
            End Get
            Set
                Me.rfcEmisorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property NoCertificadoPac() As String
            Get
                Return Me.noCertificadoPacField
            End Get
            Set
                Me.noCertificadoPacField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property FechaRegistro() As String
            Get
                Return Me.fechaRegistroField
            End Get
            Set
                Me.fechaRegistroField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for quick_stamp, with the same three members and the same base64 encoding as
    ''' the stamp request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class quick_stamp
        
        ''' <summary>
        ''' Document bytes, sent as base64 text.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)>  _
        Public Property xml() As Byte()
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply wrapper for stamped, holding one AcuseRecepcionCFDI.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stampedResponse
        
        Private stampedResultField As AcuseRecepcionCFDI
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property stampedResult() As AcuseRecepcionCFDI
            Get
                Return Me.stampedResultField
            End Get
            Set
                Me.stampedResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for stamped, with the same shape as stamp and quick_stamp; only the element
    ''' name and the action that carries it differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stamped
        
        ''' <summary>
        ''' Document bytes, sent as base64 text.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true)>  _
        Public Property xml() As Byte()
            Get
                Return Me.xmlField
            End Get
            Set
                Me.xmlField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply wrapper for stamp in this namespace; StampSOAP resolves the unqualified name
    ''' stampResponse to this copy, not to the one in the first namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stampResponse
        
        Private stampResultField As AcuseRecepcionCFDI
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property stampResult() As AcuseRecepcionCFDI
            Get
                Return Me.stampResultField
            End Get
            Set
                Me.stampResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Signature of StampSOAP.stampCompleted handlers, since names resolve within this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub stampCompletedEventHandler(ByVal sender As Object, ByVal e As stampCompletedEventArgs)
    
    ''' <summary>
    ''' The event arguments that StampSOAP actually builds for stamp completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class stampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As stampResponse
            Get
                ' Throws on a recorded error or cancellation before the result is cast.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),stampResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature of StampSOAP.stampedCompleted handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub stampedCompletedEventHandler(ByVal sender As Object, ByVal e As stampedCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments built by OnstampedOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class stampedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As stampedResponse
            Get
                ' Reading Result after a failure rethrows that failure wrapped, and after a
                ' cancellation throws InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),stampedResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature of StampSOAP.quick_stampCompleted handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub quick_stampCompletedEventHandler(ByVal sender As Object, ByVal e As quick_stampCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments built by Onquick_stampOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class quick_stampCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As quick_stampResponse
            Get
                ' Guards the cast in the same way as the other Result getters.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),quick_stampResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Signature of StampSOAP.query_pendingCompleted handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub query_pendingCompletedEventHandler(ByVal sender As Object, ByVal e As query_pendingCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion arguments built by Onquery_pendingOperationCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class query_pendingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As query_pendingResponse
            Get
                ' Throws on a recorded error or cancellation; otherwise the next line returns the
                ' reply at index 0, which may be Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),query_pendingResponse)
            End Get
        End Property
    End Class
    
End Namespace
