' A SOAP client proxy for four remote operations: obtenerTimbrado, cancelarComprobante,
' CancelarComprobanteRetenciones and EnviarCancelacionPFX. Each operation has a blocking method
' that calls Invoke and casts the first returned element to an XmlNode, and two Async overloads
' that call InvokeAsync with a callback created once and reused. That callback raises the matching
' Completed event with a typed EventArgs, whose Result rethrows any failure before returning the
' node. The endpoint comes from application settings at construction. The Url and
' UseDefaultCredentials properties share a flag, so default credentials turned on for a localhost
' endpoint are dropped when the endpoint moves elsewhere, unless the caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace facturadorelectronico.timbradopruebas
    
    ''' <summary>
    ''' Every operation below uses the binding namespace shown here. It names the request and
    ''' response wrapper elements and prefixes each SOAPAction header.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsTimbradoSoap", [Namespace]:="http://facturadorelectronico.com/timbrado/")>  _
    Public Class wsTimbrado
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks are created on the first Async call of each operation and then
        ''' reused. Later calls hand InvokeAsync the same delegate instance instead of allocating a
        ''' new one.
        ''' </summary>
        Private cancelarComprobanteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CancelarComprobanteRetencionesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EnviarCancelacionPFXOperationCompleted As System.Threading.SendOrPostCallback
        
        Private obtenerTimbradoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen a credential mode. False only while default credentials
        ''' were switched on automatically for a localhost endpoint. The Url setter reads this flag
        ''' to decide whether it may undo that automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from the application settings entry. It is assigned through the
        ''' shadowing Url setter below, so the localhost credential check applies from the start.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.CFD33_com_facturadorelectronico_timbradopruebas_wsTimbrado
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing property sets the flag to true. The next line
                ' must follow it to mark the choice as automatic again; swapped, the flag would
                ' stay true and a later move away from localhost would keep default credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting endpoint counts as an explicit choice. Later Url changes
                ' then never alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving the endpoint can reset credentials that were only
        ''' enabled because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit-choice flag stays false.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment by a caller, true or false, is recorded as explicit. From then on, Url
        ''' changes leave credentials alone.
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
        ''' These events are raised only from the private completion callbacks. With no handler
        ''' attached, an async result is discarded.
        ''' </summary>
        Public Event cancelarComprobanteCompleted As cancelarComprobanteCompletedEventHandler
        
        Public Event CancelarComprobanteRetencionesCompleted As CancelarComprobanteRetencionesCompletedEventHandler
        
        Public Event EnviarCancelacionPFXCompleted As EnviarCancelacionPFXCompletedEventHandler
        
        Public Event obtenerTimbradoCompleted As obtenerTimbradoCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal with Wrapped style means the three arguments travel as child elements
        ''' of one element named after the operation, in the order given to Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/cancelarComprobante", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelarComprobante(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String) As System.Xml.XmlNode
            ' The argument array must match the method's parameter order. Invoke returns the
            ' response parts with the return value at index zero. A SOAP fault surfaces as a
            ' SoapException instead of a result.
            Dim results() As Object = Me.Invoke("cancelarComprobante", New Object() {xmlCancelacion, usuario, password})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. The call then cannot be told apart from other calls that
        ''' also used Nothing when cancelling or handling the event.
        ''' </summary>
        Public Overloads Sub cancelarComprobanteAsync(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String)
            Me.cancelarComprobanteAsync(xmlCancelacion, usuario, password, Nothing)
        End Sub
        
        Public Overloads Sub cancelarComprobanteAsync(ByVal xmlCancelacion As String, ByVal usuario As String, ByVal password As String, ByVal userState As Object)
            If (Me.cancelarComprobanteOperationCompleted Is Nothing) Then
                Me.cancelarComprobanteOperationCompleted = AddressOf Me.OncancelarComprobanteOperationCompleted
            End If
            ' userState comes back in the event arguments and is the token CancelAsync matches.
            ' Use a distinct object per pending call to target one of them.
            Me.InvokeAsync("cancelarComprobante", New Object() {xmlCancelacion, usuario, password}, Me.cancelarComprobanteOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelarComprobanteOperationCompleted(ByVal arg As Object)
            ' cancelarComprobanteCompletedEvent is the hidden backing field of the event. Checking
            ' it skips building the EventArgs when nobody listens.
            If (Not (Me.cancelarComprobanteCompletedEvent) Is Nothing) Then
                ' InvokeAsync always hands the callback an InvokeCompletedEventArgs. The cast
                ' unpacks results, error, cancel state and userState for the typed args.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelarComprobanteCompleted(Me, New cancelarComprobanteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped literal binding as cancelarComprobante. Only the credential parameter names
        ''' differ, and those names become the element names on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/CancelarComprobanteRetenciones", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelarComprobanteRetenciones(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("CancelarComprobanteRetenciones", New Object() {xmlCancelacion, usuariotimbrado, passwordtimbrado})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub CancelarComprobanteRetencionesAsync(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String)
            Me.CancelarComprobanteRetencionesAsync(xmlCancelacion, usuariotimbrado, passwordtimbrado, Nothing)
        End Sub
        
        Public Overloads Sub CancelarComprobanteRetencionesAsync(ByVal xmlCancelacion As String, ByVal usuariotimbrado As String, ByVal passwordtimbrado As String, ByVal userState As Object)
            If (Me.CancelarComprobanteRetencionesOperationCompleted Is Nothing) Then
                Me.CancelarComprobanteRetencionesOperationCompleted = AddressOf Me.OnCancelarComprobanteRetencionesOperationCompleted
            End If
            Me.InvokeAsync("CancelarComprobanteRetenciones", New Object() {xmlCancelacion, usuariotimbrado, passwordtimbrado}, Me.CancelarComprobanteRetencionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarComprobanteRetencionesOperationCompleted(ByVal arg As Object)
            If (Not (Me.CancelarComprobanteRetencionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CancelarComprobanteRetencionesCompleted(Me, New CancelarComprobanteRetencionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The XmlElementAttribute on pfx sends the certificate bytes as base64 text inside a
        ''' single element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/EnviarCancelacionPFX", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarCancelacionPFX(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String) As System.Xml.XmlNode
            ' Six arguments, in the same order as the method signature, including the uuids array
            ' and the raw pfx bytes.
            Dim results() As Object = Me.Invoke("EnviarCancelacionPFX", New Object() {usuario, password, uuids, pfx, passwordPfx, rfc})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub EnviarCancelacionPFXAsync(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String)
            Me.EnviarCancelacionPFXAsync(usuario, password, uuids, pfx, passwordPfx, rfc, Nothing)
        End Sub
        
        Public Overloads Sub EnviarCancelacionPFXAsync(ByVal usuario As String, ByVal password As String, ByVal uuids() As String, ByVal pfx() As Byte, ByVal passwordPfx As String, ByVal rfc As String, ByVal userState As Object)
            If (Me.EnviarCancelacionPFXOperationCompleted Is Nothing) Then
                Me.EnviarCancelacionPFXOperationCompleted = AddressOf Me.OnEnviarCancelacionPFXOperationCompleted
            End If
            ' The same array layout as the blocking call. Keep both in step if a parameter is
            ' added.
            Me.InvokeAsync("EnviarCancelacionPFX", New Object() {usuario, password, uuids, pfx, passwordPfx, rfc}, Me.EnviarCancelacionPFXOperationCompleted, userState)
        End Sub
        
        Private Sub OnEnviarCancelacionPFXOperationCompleted(ByVal arg As Object)
            If (Not (Me.EnviarCancelacionPFXCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EnviarCancelacionPFXCompleted(Me, New EnviarCancelacionPFXCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CFDIcliente carries the document to process as a string. The reply is returned as a raw
        ''' XmlNode with no further typing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://facturadorelectronico.com/timbrado/obtenerTimbrado", RequestNamespace:="http://facturadorelectronico.com/timbrado/", ResponseNamespace:="http://facturadorelectronico.com/timbrado/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function obtenerTimbrado(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("obtenerTimbrado", New Object() {CFDIcliente, Usuario, password})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub obtenerTimbradoAsync(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String)
            Me.obtenerTimbradoAsync(CFDIcliente, Usuario, password, Nothing)
        End Sub
        
        Public Overloads Sub obtenerTimbradoAsync(ByVal CFDIcliente As String, ByVal Usuario As String, ByVal password As String, ByVal userState As Object)
            If (Me.obtenerTimbradoOperationCompleted Is Nothing) Then
                Me.obtenerTimbradoOperationCompleted = AddressOf Me.OnobtenerTimbradoOperationCompleted
            End If
            ' As with the other operations, the callback is cached on first use and completion is
            ' reported through obtenerTimbradoCompleted.
            Me.InvokeAsync("obtenerTimbrado", New Object() {CFDIcliente, Usuario, password}, Me.obtenerTimbradoOperationCompleted, userState)
        End Sub
        
        Private Sub OnobtenerTimbradoOperationCompleted(ByVal arg As Object)
            If (Not (Me.obtenerTimbradoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent obtenerTimbradoCompleted(Me, New obtenerTimbradoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base, which cancels the pending call registered under this userState.
        ''' Its event then reports Cancelled, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty instance return false before parsing. Any other string
            ' that is not an absolute URI makes the Uri constructor throw.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Handler signature for cancelarComprobanteCompleted. The sender is the proxy that issued the
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub cancelarComprobanteCompletedEventHandler(ByVal sender As Object, ByVal e As cancelarComprobanteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class cancelarComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response parts copied from InvokeCompletedEventArgs. Index zero holds the
        ''' operation's return value when the call succeeded.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly (the proxy's completion callback) builds these
        ''' args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws if the call failed or was cancelled, wrapping the stored error. Check
                ' Error and Cancelled first to avoid the exception.
                Me.RaiseExceptionIfNecessary
                ' Reached only after a successful call, when results holds the deserialized return
                ' value.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for CancelarComprobanteRetencionesCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CancelarComprobanteRetencionesCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarComprobanteRetencionesCompletedEventArgs)
    
    ''' <summary>
    ''' Same shape as cancelarComprobanteCompletedEventArgs. It wraps the
    ''' CancelarComprobanteRetenciones reply.
    ''' </summary>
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
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws on error or cancellation before the results array is touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for EnviarCancelacionPFXCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub EnviarCancelacionPFXCompletedEventHandler(ByVal sender As Object, ByVal e As EnviarCancelacionPFXCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion args for EnviarCancelacionPFX. The result is the reply node.
    ''' </summary>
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
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Reading Result after a failure rethrows the failure instead of returning
                ' Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for obtenerTimbradoCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub obtenerTimbradoCompletedEventHandler(ByVal sender As Object, ByVal e As obtenerTimbradoCompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion args for obtenerTimbrado, built by OnobtenerTimbradoOperationCompleted.
    ''' </summary>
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
        
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws when the call ended in error or was cancelled. Otherwise index zero is
                ' cast to XmlNode and returned.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
End Namespace
