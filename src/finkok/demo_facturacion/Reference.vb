' A SOAP client over HTTP for a remote stamping service, plus the serializable request and
' response classes it sends and receives. Each of the five operations (stamp, sign_stamp, stamped,
' quick_stamp, query_pending) can be called two ways: a blocking call through Invoke that returns
' a typed response, or a non-blocking call through InvokeAsync whose result arrives later through
' a completion event. A caller fills a request object with XML bytes or a uuid plus username,
' password and secret_key. The proxy sends that object as the bare body element and reads back a
' wrapper that holds an AcuseRecepcionCFDI or a QueryPendingResult. The endpoint Url and the
' default-credentials flag share state, so the order in which they are set matters.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace finkok.demo_facturacion
    
    ''' <summary>
    ''' Proxy class. Every operation is sent as a document/literal message with Bare parameter
    ''' style, so the request object itself becomes the SOAP body element, with no extra wrapper
    ''' element. The binding attribute ties the class to the service's WSDL binding named
    ''' Application.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Application", [Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class StampSOAP
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each async operation has a completion delegate, cached here and in the four fields
        ''' below. Each one is created on the first async call of its operation and then reused, so
        ''' repeated async calls allocate no new delegate.
        ''' </summary>
        Private stampOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sign_stampOperationCompleted As System.Threading.SendOrPostCallback
        
        Private stampedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private quick_stampOperationCompleted As System.Threading.SendOrPostCallback
        
        Private query_pendingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen deliberately. If it is False, the Url
        ''' setter may turn default credentials off when the endpoint moves from a local address to
        ''' a remote one. If it is True, the setter never touches them.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the endpoint from application settings and then picks a credential policy from that
        ''' address. Local high-port endpoints get default Windows credentials automatically. Any
        ''' other endpoint leaves credentials to the caller.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = Global.CFD33.com.My.MySettings.Default.CFD33_com_finkok_demo_facturacion_StampSOAP
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the previous line. The shadowed UseDefaultCredentials
                ' setter has just forced the flag to True, and resetting it to False marks the
                ' choice as automatic, so a later switch to a remote Url can undo it.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set to True even though credentials were never
                ' touched. Later Url changes therefore leave UseDefaultCredentials as the caller
                ' sets it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that changing the endpoint can also withdraw default credentials
        ''' that were granted automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This assigns MyBase directly, not the shadowed property, so the explicit
                    ' flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored whatever the outcome above. A string that is not an
                ' absolute URI makes the local check throw in the condition before this line is
                ' reached.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that any assignment by the caller counts as deliberate. This
        ''' works even when the value set equals the current one.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this flag is True, the Url setter no longer resets credentials, so the
                ' caller's choice survives later endpoint changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' There is one completion event per operation. It is raised only by the matching
        ''' OnXOperationCompleted method, after an XAsync call finishes. Subscribe before calling
        ''' XAsync, because a result that completes with no handler attached is dropped.
        ''' </summary>
        Public Event stampCompleted As stampCompletedEventHandler
        
        Public Event sign_stampCompleted As sign_stampCompletedEventHandler
        
        Public Event stampedCompleted As stampedCompletedEventHandler
        
        Public Event quick_stampCompleted As quick_stampCompletedEventHandler
        
        Public Event query_pendingCompleted As query_pendingCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. The action name "stamp" in the attribute and the name passed to Invoke
        ''' must both match the method, because Invoke uses that name to find the attribute metadata
        ''' for serialization.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("stamp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function stamp(<System.Xml.Serialization.XmlElementAttribute("stamp", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal stamp1 As stamp) As <System.Xml.Serialization.XmlElementAttribute("stampResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> stampResponse
            ' Invoke serializes stamp1 as the body, posts it, and returns the deserialized out
            ' values. With Bare style the single response element is element 0. A SOAP fault from
            ' the server surfaces as an exception from Invoke, so no result is returned in that
            ' case.
            Dim results() As Object = Me.Invoke("stamp", New Object() {stamp1})
            Return CType(results(0),stampResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no user state. Completion events from it carry Nothing as
        ''' UserState, so several such calls cannot be told apart or cancelled one at a time.
        ''' </summary>
        Public Overloads Sub stampAsync(ByVal stamp1 As stamp)
            Me.stampAsync(stamp1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call and returns at once. userState is handed back unchanged in the
        ''' completion event args and is also the key that CancelAsync uses to cancel this call.
        ''' </summary>
        Public Overloads Sub stampAsync(ByVal stamp1 As stamp, ByVal userState As Object)
            ' Lazy creation of the completion delegate. A check-then-assign race between threads
            ' would at worst build two equivalent delegates.
            If (Me.stampOperationCompleted Is Nothing) Then
                Me.stampOperationCompleted = AddressOf Me.OnstampOperationCompleted
            End If
            ' The library invokes the cached callback when the call ends, whether it succeeded,
            ' failed or was cancelled. The outcome is passed as an InvokeCompletedEventArgs.
            Me.InvokeAsync("stamp", New Object() {stamp1}, Me.stampOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Adapts the library's untyped completion into the typed stampCompleted event.
        ''' </summary>
        Private Sub OnstampOperationCompleted(ByVal arg As Object)
            ' stampCompletedEvent is the hidden backing field that Visual Basic creates for the
            ' stampCompleted event. It is Nothing when no handler is attached, and then the result
            ' is discarded.
            If (Not (Me.stampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array, the Error, the Cancelled flag and the UserState are
                ' forwarded as they are. Code that reads the typed result should check Error and
                ' Cancelled first.
                RaiseEvent stampCompleted(Me, New stampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same call pattern as stamp, but it sends a sign_stamp request and expects a
        ''' sign_stampResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("sign_stamp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function sign_stamp(<System.Xml.Serialization.XmlElementAttribute("sign_stamp", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal sign_stamp1 As sign_stamp) As <System.Xml.Serialization.XmlElementAttribute("sign_stampResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> sign_stampResponse
            ' A mismatch between the action name given here and the attribute would make Invoke
            ' fail before anything is sent.
            Dim results() As Object = Me.Invoke("sign_stamp", New Object() {sign_stamp1})
            Return CType(results(0),sign_stampResponse)
        End Function
        
        Public Overloads Sub sign_stampAsync(ByVal sign_stamp1 As sign_stamp)
            Me.sign_stampAsync(sign_stamp1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each call runs independently. Several sign_stamp calls may be in flight at once, and
        ''' each is told apart only by its userState.
        ''' </summary>
        Public Overloads Sub sign_stampAsync(ByVal sign_stamp1 As sign_stamp, ByVal userState As Object)
            If (Me.sign_stampOperationCompleted Is Nothing) Then
                Me.sign_stampOperationCompleted = AddressOf Me.Onsign_stampOperationCompleted
            End If
            Me.InvokeAsync("sign_stamp", New Object() {sign_stamp1}, Me.sign_stampOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Reached when a sign_stampAsync call finishes. It raises sign_stampCompleted only if a
        ''' handler is attached.
        ''' </summary>
        Private Sub Onsign_stampOperationCompleted(ByVal arg As Object)
            If (Not (Me.sign_stampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sign_stampCompleted(Me, New sign_stampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking stamped call. It returns a stampedResponse whose stampedResult is an
        ''' AcuseRecepcionCFDI, like the other stamping calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("stamped", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function stamped(<System.Xml.Serialization.XmlElementAttribute("stamped", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal stamped1 As stamped) As <System.Xml.Serialization.XmlElementAttribute("stampedResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> stampedResponse
            Dim results() As Object = Me.Invoke("stamped", New Object() {stamped1})
            Return CType(results(0),stampedResponse)
        End Function
        
        Public Overloads Sub stampedAsync(ByVal stamped1 As stamped)
            Me.stampedAsync(stamped1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the cached stampedOperationCompleted delegate after the first call.
        ''' </summary>
        Public Overloads Sub stampedAsync(ByVal stamped1 As stamped, ByVal userState As Object)
            If (Me.stampedOperationCompleted Is Nothing) Then
                Me.stampedOperationCompleted = AddressOf Me.OnstampedOperationCompleted
            End If
            Me.InvokeAsync("stamped", New Object() {stamped1}, Me.stampedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the library's completion args into stampedCompletedEventArgs for
        ''' stampedCompleted subscribers.
        ''' </summary>
        Private Sub OnstampedOperationCompleted(ByVal arg As Object)
            If (Not (Me.stampedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent stampedCompleted(Me, New stampedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking quick_stamp call. The request has the same four fields as stamp, and the reply
        ''' wraps an AcuseRecepcionCFDI in quick_stampResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("quick_stamp", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function quick_stamp(<System.Xml.Serialization.XmlElementAttribute("quick_stamp", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal quick_stamp1 As quick_stamp) As <System.Xml.Serialization.XmlElementAttribute("quick_stampResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> quick_stampResponse
            Dim results() As Object = Me.Invoke("quick_stamp", New Object() {quick_stamp1})
            Return CType(results(0),quick_stampResponse)
        End Function
        
        Public Overloads Sub quick_stampAsync(ByVal quick_stamp1 As quick_stamp)
            Me.quick_stampAsync(quick_stamp1, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is passed through unchanged, so callers can match each quick_stampCompleted
        ''' event to the call that started it.
        ''' </summary>
        Public Overloads Sub quick_stampAsync(ByVal quick_stamp1 As quick_stamp, ByVal userState As Object)
            If (Me.quick_stampOperationCompleted Is Nothing) Then
                Me.quick_stampOperationCompleted = AddressOf Me.Onquick_stampOperationCompleted
            End If
            Me.InvokeAsync("quick_stamp", New Object() {quick_stamp1}, Me.quick_stampOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Quick_stamp completion bridge. Without a subscriber, the finished call's result and any
        ''' error are lost without notice.
        ''' </summary>
        Private Sub Onquick_stampOperationCompleted(ByVal arg As Object)
            If (Not (Me.quick_stampCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent quick_stampCompleted(Me, New quick_stampCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking query_pending call. Unlike the other four operations, it sends a uuid instead
        ''' of XML bytes and returns a QueryPendingResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("query_pending", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function query_pending(<System.Xml.Serialization.XmlElementAttribute("query_pending", [Namespace]:="http://facturacion.finkok.com/stamp")> ByVal query_pending1 As query_pending) As <System.Xml.Serialization.XmlElementAttribute("query_pendingResponse", [Namespace]:="http://facturacion.finkok.com/stamp")> query_pendingResponse
            Dim results() As Object = Me.Invoke("query_pending", New Object() {query_pending1})
            ' A Nothing element 0 from the server also casts without error, so the caller should
            ' check the returned wrapper and its query_pendingResult for Nothing.
            Return CType(results(0),query_pendingResponse)
        End Function
        
        Public Overloads Sub query_pendingAsync(ByVal query_pending1 As query_pending)
            Me.query_pendingAsync(query_pending1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous query_pending. Its completion raises query_pendingCompleted.
        ''' </summary>
        Public Overloads Sub query_pendingAsync(ByVal query_pending1 As query_pending, ByVal userState As Object)
            If (Me.query_pendingOperationCompleted Is Nothing) Then
                Me.query_pendingOperationCompleted = AddressOf Me.Onquery_pendingOperationCompleted
            End If
            Me.InvokeAsync("query_pending", New Object() {query_pending1}, Me.query_pendingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises query_pendingCompleted with a query_pendingCompletedEventArgs built from the
        ''' completion outcome.
        ''' </summary>
        Private Sub Onquery_pendingOperationCompleted(ByVal arg As Object)
            If (Not (Me.query_pendingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent query_pendingCompleted(Me, New query_pendingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only forwards to the base class. Pass the same userState that was given to an XAsync
        ''' call to cancel that call. Its completion event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address counts as a local development endpoint. Only an absolute URI
        ''' whose host is localhost, compared without regard to case, on port 1024 or higher
        ''' qualifies.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns False before the Uri constructor runs, which would otherwise throw
            ' on a null argument.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be a valid absolute URI, or the constructor throws
            ' UriFormatException and the caller receives it.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body for the stamp operation. It carries the document bytes plus the account fields.
    ''' Each property maps to an XML element of the same name, in the same namespace as the
    ''' operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stamp
        
        ''' <summary>
        ''' Raw bytes of the XML document to be stamped. The serializer turns them into base64 text
        ''' on the wire, so callers pass the encoded bytes of the document and not a string.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Sent alongside username and password in the same request. It travels inside the SOAP
        ''' body like the other fields.
        ''' </summary>
        Private secret_keyField As String
        
        ''' <summary>
        ''' base64Binary makes XmlSerializer write the byte array as base64 text. IsNullable means a
        ''' Nothing array is written as an element marked xsi:nil instead of being left out.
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
        ''' IsNullable applies to every property in these classes. A Nothing value is sent as an
        ''' explicit nil element, and a nil element received back is read as Nothing.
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
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property secret_key() As String
            Get
                Return Me.secret_keyField
            End Get
            Set
                Me.secret_keyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of a query_pending call. It is serialized in a different XML namespace from the
    ''' request wrappers, so changing that namespace breaks deserialization of the reply. Every
    ''' field, including the counts and the dates, is kept as text, and callers must parse it
    ''' themselves.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class QueryPendingResult
        
        Private statusField As String
        
        ''' <summary>
        ''' The document as text here, unlike the requests, which carry the document as bytes.
        ''' </summary>
        Private xmlField As String
        
        Private uuidField As String
        
        Private uuid_statusField As String
        
        Private next_attemptField As String
        
        ''' <summary>
        ''' A string even though it names a count. No numeric parsing happens here, so a missing
        ''' value stays Nothing rather than zero.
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
        ''' The brackets escape the Visual Basic keyword Error. The XML element name is still
        ''' "error".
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
        ''' Bracketed because Date is a Visual Basic keyword. The value is not turned into a
        ''' DateTime, and its text is kept exactly as received.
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
    ''' Reply wrapper for query_pending. Its single element carries the QueryPendingResult, and
    ''' Invoke returns this object as result element 0.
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
    ''' Request body for query_pending. It has the same account fields as the stamping requests, but
    ''' it sends a uuid in place of document bytes.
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
        ''' Selects which item the service reports on. Here it is plain text with no format check,
        ''' so any string is sent unchanged.
        ''' </summary>
        Private uuidField As String
        
        Private secret_keyField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property secret_key() As String
            Get
                Return Me.secret_keyField
            End Get
            Set
                Me.secret_keyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply wrapper for quick_stamp. If the server sends quick_stampResult as nil, the property is
    ''' Nothing and callers must check it before reading the receipt.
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
    ''' Receipt shared by the stamping operations. A single object can hold both success fields
    ''' (xml, UUID, Fecha, SatSeal, NoCertificadoSAT) and fault fields (faultstring, faultcode,
    ''' CodEstatus) plus a list of Incidencia entries. Nothing here decides which case applies, so
    ''' callers inspect the fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class AcuseRecepcionCFDI
        
        Private xmlField As String
        
        Private uUIDField As String
        
        ''' <summary>
        ''' Fault text sent inside an ordinary response body. A reply that carries it still
        ''' deserializes normally and raises no exception from Invoke.
        ''' </summary>
        Private faultstringField As String
        
        Private fechaField As String
        
        Private codEstatusField As String
        
        Private faultcodeField As String
        
        Private satSealField As String
        
        ''' <summary>
        ''' Problem entries attached to the receipt. This can be Nothing, for a nil element, as well
        ''' as an empty array.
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
        ''' XmlArray means one Incidencias element wrapping one child element per Incidencia. The
        ''' wrapper itself can arrive nil.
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
    ''' A single problem entry inside AcuseRecepcionCFDI.Incidencias. Like the other reply types, it
    ''' is read in the second namespace, and every field is text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="apps.services.soap.core.views")>  _
    Public Class Incidencia
        
        Private idIncidenciaField As String
        
        Private uuidField As String
        
        Private codigoErrorField As String
        
        Private workProcessIdField As String
        
        Private mensajeIncidenciaField As String
        
        Private rfcEmisorField As String
        
        Private noCertificadoPacField As String
        
        ''' <summary>
        ''' Registration time kept as text, so any parsing and time-zone handling are left to the
        ''' caller.
        ''' </summary>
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
    ''' Request body for quick_stamp. It has the same four fields and encoding as stamp, but a
    ''' different element name on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class quick_stamp
        
        ''' <summary>
        ''' Document bytes sent as base64. Nothing is sent as a nil element, not as an empty one.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private secret_keyField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property secret_key() As String
            Get
                Return Me.secret_keyField
            End Get
            Set
                Me.secret_keyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as stampResponse. Only the element name stampedResult differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stampedResponse
        
        ''' <summary>
        ''' Receipt returned by the stamped operation. It is Nothing when the server sends a nil
        ''' element.
        ''' </summary>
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
    ''' Request body for the stamped operation. It carries the same document bytes and account
    ''' fields as stamp.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class stamped
        
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private secret_keyField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property secret_key() As String
            Get
                Return Me.secret_keyField
            End Get
            Set
                Me.secret_keyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply wrapper for sign_stamp, holding an AcuseRecepcionCFDI under the element name
    ''' sign_stampResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class sign_stampResponse
        
        Private sign_stampResultField As AcuseRecepcionCFDI
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property sign_stampResult() As AcuseRecepcionCFDI
            Get
                Return Me.sign_stampResultField
            End Get
            Set
                Me.sign_stampResultField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for sign_stamp. Its fields and their encoding match the other stamping
    ''' requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://facturacion.finkok.com/stamp")>  _
    Public Class sign_stamp
        
        ''' <summary>
        ''' Raw document bytes. The serializer base64-encodes them, following the DataType on the
        ''' xml property.
        ''' </summary>
        Private xmlField() As Byte
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private secret_keyField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property secret_key() As String
            Get
                Return Me.secret_keyField
            End Get
            Set
                Me.secret_keyField = value
            End Set
        End Property
    End Class
    
End Namespace
