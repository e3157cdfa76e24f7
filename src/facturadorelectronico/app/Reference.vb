' Wraps a SOAP web service in a client class that offers four remote operations, each with a
' blocking method and two Async overloads. A blocking method sends its arguments in order and
' returns the reply as an XmlNode. An Async call runs in the background; when it ends, the base
' protocol class calls that operation's callback, which copies the outcome into an
' operation-specific EventArgs and raises the matching Completed event. The Result property of
' those args rethrows any error before returning the XmlNode. The endpoint is read from
' application settings at construction, and a flag records whether default credentials were chosen
' by the caller, so that moving off a local endpoint can drop credentials the class enabled on its
' own.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace facturadorelectronico.app
    
    ''' <summary>
    ''' The binding attribute gives the binding name and XML namespace that the base class uses for
    ''' every operation below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsTimbradoSoap", [Namespace]:="http://facturadorelectronico.com/timbrado/")>  _
    Public Class wsTimbrado
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for this operation, created on the first Async call and reused by
        ''' later ones; the next three fields follow the same pattern for their operations.
        ''' </summary>
        Private cancelarComprobanteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelarComprobanteRetencionesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarCancelacionPFXOperationCompleted As System.Threading.SendOrPostCallback
        
        Private obtenerTimbradoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local
        ''' endpoint. The caller setting UseDefaultCredentials, or the constructor finding a remote
        ''' endpoint, makes it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url setter below, so the credential bookkeeping also
            ' covers the initial endpoint.
            Me.Url = My.MySettings.Default.CFD33_com_facturadorelectronico_app_wsTimbrado
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Uses the public setter, which marks the choice as explicit.
                Me.UseDefaultCredentials = true
                ' Clears the flag the setter just raised, marking the choice as automatic. Without
                ' this, a later switch to a remote URL would keep sending default credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint, the credential setting counts as the caller's, so the Url
                ' setter never changes it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Drops credentials only in one case. Credentials were switched on automatically
                ' for a local endpoint, and the new URL is not local. For example, moving from
                ' localhost on port 8080 to a remote host turns them off. Moving between two local
                ' URLs keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit flag stays false.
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
                ' Any assignment by the caller, even of the current value, stops the Url setter
                ' from changing credentials later.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only after an Async call to this operation completes and only if a handler is
        ''' attached. The other three events follow the same pattern.
        ''' </summary>
        Public Event cancelarComprobanteCompleted As cancelarComprobanteCompletedEventHandler
        
        Public Event CancelarComprobanteRetencionesCompleted As CancelarComprobanteRetencionesCompletedEventHandler
        
        Public Event EnviarCancelacionPFXCompleted As EnviarCancelacionPFXCompletedEventHandler
        
        Public Event obtenerTimbradoCompleted As obtenerTimbradoCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/cancelarComprobante", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelarComprobante(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String) As System.Xml.XmlNode
            ' Arguments go positionally in the order the SOAP method attribute expects. Invoke
            ' blocks until the reply arrives and throws if the service returns a SOAP fault.
            Dim results() As Object = Me.Invoke("cancelarComprobante", New Object() {xmlCancelacion, usuario, password})
            ' The single return value is the first element of the results array. The caller
            ' receives the reply body as raw XML and must interpret it.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub cancelarComprobanteAsync(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String)
            ' Passes Nothing as userState, so completion handlers cannot tell concurrent calls
            ' apart by state.
            Me.cancelarComprobanteAsync(xmlCancelacion, usuario, password, Nothing)
        End Sub
        
        Public Overloads Sub cancelarComprobanteAsync(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String, ByVal userState As Object)
            ' Lazy creation means the delegate is allocated once per client instance, not once per
            ' call.
            If (Me.cancelarComprobanteOperationCompleted Is Nothing) Then
                Me.cancelarComprobanteOperationCompleted = AddressOf Me.OncancelarComprobanteOperationCompleted
            End If
            ' userState travels with the call and comes back in the Completed event. It is also
            ' the key CancelAsync uses to cancel this call.
            Me.InvokeAsync("cancelarComprobante", New Object() {xmlCancelacion, usuario, password}, Me.cancelarComprobanteOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelarComprobanteOperationCompleted(ByVal arg As Object)
            ' cancelarComprobanteCompletedEvent is the hidden delegate field Visual Basic creates
            ' for the event. Checking it skips building event args when no handler listens.
            If (Not (Me.cancelarComprobanteCompletedEvent) Is Nothing) Then
                ' The base class passes the outcome as InvokeCompletedEventArgs, carrying the
                ' results array, any error, the cancel flag and the userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelarComprobanteCompleted(Me, New cancelarComprobanteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/CancelarComprobanteRetenciones", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelarComprobanteRetenciones(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String) As System.Xml.XmlNode
            ' Same request shape as cancelarComprobante, but sent to a separate service operation.
            Dim results() As Object = Me.Invoke("CancelarComprobanteRetenciones", New Object() {xmlCancelacion, usuariotimbrado, passwordtimbrado})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub CancelarComprobanteRetencionesAsync(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String)
            Me.CancelarComprobanteRetencionesAsync(xmlCancelacion, usuariotimbrado, passwordtimbrado, Nothing)
        End Sub
        
        Public Overloads Sub CancelarComprobanteRetencionesAsync(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String, ByVal userState As Object)
            ' Same lazy one-time delegate creation as the other operations.
            If (Me.CancelarComprobanteRetencionesOperationCompleted Is Nothing) Then
                Me.CancelarComprobanteRetencionesOperationCompleted = AddressOf Me.OnCancelarComprobanteRetencionesOperationCompleted
            End If
            Me.InvokeAsync("CancelarComprobanteRetenciones", New Object() {xmlCancelacion, usuariotimbrado, passwordtimbrado}, Me.CancelarComprobanteRetencionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarComprobanteRetencionesOperationCompleted(ByVal arg As Object)
            ' Raises nothing if no handler is attached, so the outcome of the call is silently
            ' discarded.
            If (Not (Me.CancelarComprobanteRetencionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelarComprobanteRetencionesCompleted(Me, New CancelarComprobanteRetencionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/EnviarCancelacionPFX", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarCancelacionPFX(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String) As System.Xml.XmlNode
            ' Argument order must match the parameter list: credentials, identifiers, certificate
            ' bytes, certificate password, then rfc.
            Dim results() As Object = Me.Invoke("EnviarCancelacionPFX", New Object() {usuario, password, uuids, pfx, passwordPfx, rfc})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub EnviarCancelacionPFXAsync(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String)
            Me.EnviarCancelacionPFXAsync(usuario, password, uuids, pfx, passwordPfx, rfc, Nothing)
        End Sub
        
        Public Overloads Sub EnviarCancelacionPFXAsync(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String, ByVal userState As Object)
            ' Cached the same way as the other completion delegates.
            If (Me.EnviarCancelacionPFXOperationCompleted Is Nothing) Then
                Me.EnviarCancelacionPFXOperationCompleted = AddressOf Me.OnEnviarCancelacionPFXOperationCompleted
            End If
            Me.InvokeAsync("EnviarCancelacionPFX", New Object() {usuario, password, uuids, pfx, passwordPfx, rfc}, Me.EnviarCancelacionPFXOperationCompleted, userState)
        End Sub
        
        Private Sub OnEnviarCancelacionPFXOperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden delegate field before converting the callback argument.
            If (Not (Me.EnviarCancelacionPFXCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EnviarCancelacionPFXCompleted(Me, New EnviarCancelacionPFXCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/obtenerTimbrado", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function obtenerTimbrado(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String) As System.Xml.XmlNode
            ' CFDIcliente is sent as a string element, so any XML inside it is escaped as text
            ' rather than embedded as markup.
            Dim results() As Object = Me.Invoke("obtenerTimbrado", New Object() {CFDIcliente, Usuario, password})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub obtenerTimbradoAsync(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String)
            Me.obtenerTimbradoAsync(CFDIcliente, Usuario, password, Nothing)
        End Sub
        
        Public Overloads Sub obtenerTimbradoAsync(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String, ByVal userState As Object)
            ' Created once and reused for later obtenerTimbrado Async calls.
            If (Me.obtenerTimbradoOperationCompleted Is Nothing) Then
                Me.obtenerTimbradoOperationCompleted = AddressOf Me.OnobtenerTimbradoOperationCompleted
            End If
            Me.InvokeAsync("obtenerTimbrado", New Object() {CFDIcliente, Usuario, password}, Me.obtenerTimbradoOperationCompleted, userState)
        End Sub
        
        Private Sub OnobtenerTimbradoOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.obtenerTimbradoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw results so that Result can check the error and cancel flag before
                ' casting.
                RaiseEvent obtenerTimbradoCompleted(Me, New obtenerTimbradoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending Async call started with this same userState. Its Completed event
        ''' then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared without case, and its
        ''' port is 1024 or higher. A null or empty URL counts as not local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw, and that exception
            ' escapes from the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' For example, localhost on port 8080 is local. Plain localhost defaults to port 80,
            ' and a remote host on port 8080 has the wrong host, so neither counts.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handler type for the cancelarComprobante Completed event; the other three delegates differ
    ''' only in their args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub cancelarComprobanteCompletedEventHandler(ByVal sender As Object, ByVal e As cancelarComprobanteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelarComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array from the base class; element zero holds the reply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws first if the call failed or was cancelled, so reading Result never yields
                ' a reply from an unsuccessful call.
                Me.RaiseExceptionIfNecessary
                ' Read this only after checking Error or Cancelled, or expect the exception above.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CancelarComprobanteRetencionesCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarComprobanteRetencionesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CancelarComprobanteRetencionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same contract as the other Result properties: it throws on error or cancellation,
        ''' otherwise returns element zero.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarCancelacionPFXCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarCancelacionPFXCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EnviarCancelacionPFXCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this in a handler after a failed call throws instead of returning Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub obtenerTimbradoCompletedEventHandler(ByVal sender As Object, ByVal e As obtenerTimbradoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class obtenerTimbradoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws if the background call failed or was cancelled; otherwise returns the reply node.
        ''' </summary>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
End Namespace
