' STAND-IN: a small replacement, for local runs and tests, of the two outside CFDI stamping
' services that the library's clients call. It is not those services: it serves them over
' HttpListener on localhost, keeps its records in memory, one Ledger an address, and signs with a
' key made at start-up.
'   /facturadorelectronico/app, /facturadorelectronico/timbradopruebas: wsTimbrado (SOAP 1.1,
'     document/literal, wrapped); each answer is one XML node in <op>Result.
'   /finkok/demo_facturacion, /finkok/facturacion: StampSOAP (document/literal, bare).
' A call with other credentials than the server's gets a SOAP fault.
Imports System.Net
Imports System.Text
Imports System.Xml

Public Class StubServer
    Implements IDisposable

    Public Const DefaultUser As String = "demo"
    Public Const DefaultPassword As String = "demo"
    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const TimbradoNs As String = "http://facturadorelectronico.com/timbrado/"
    Private Const StampNs As String = "http://facturacion.finkok.com/stamp"
    Private Const ViewsNs As String = "apps.services.soap.core.views"

    Private ReadOnly listener As New HttpListener()
    Private ReadOnly user As String
    Private ReadOnly password As String
    Private ReadOnly ledgers As New Dictionary(Of String, Ledger)

    Public Sub New(port As Integer, user As String, password As String)
        Me.user = user
        Me.password = password
        For Each path In {"/facturadorelectronico/app", "/facturadorelectronico/timbradopruebas", "/finkok/demo_facturacion", "/finkok/facturacion"}
            ledgers(path) = New Ledger()
        Next
        listener.Prefixes.Add($"http://localhost:{port}/")
    End Sub

    Public Sub Start()
        listener.Start()
        Dim loopThread As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        loopThread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

    Private Sub Serve()
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception When Not listener.IsListening
                Return
            End Try
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(context))
        End While
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim response = context.Response
        Dim path = context.Request.Url.AbsolutePath.TrimEnd("/"c)
        Dim ledger As Ledger = Nothing
        If Not ledgers.TryGetValue(path, ledger) Then
            response.StatusCode = 404
            response.Close()
            Return
        End If
        Dim reply As XmlDocument
        Try
            Dim request As New XmlDocument()
            request.Load(context.Request.InputStream)
            Dim op = CType(request.GetElementsByTagName("Body", SoapNs)(0).SelectSingleNode("*"), XmlElement)
            If Field(op, "usuario", "Usuario", "usuariotimbrado", "username") <> user OrElse Field(op, "password", "passwordtimbrado") <> password Then
                reply = Fault("soap:Client", "Usuario o contraseña inválidos")
            ElseIf op.NamespaceURI = TimbradoNs AndAlso path.StartsWith("/facturadorelectronico/") Then
                reply = Timbrado(ledger, op)
            ElseIf op.NamespaceURI = StampNs AndAlso path.StartsWith("/finkok/") Then
                reply = Stamp(ledger, op)
            Else
                reply = Fault("soap:Client", "Operación desconocida: " & op.Name)
            End If
        Catch ex As Exception
            reply = Fault("soap:Server", ex.Message)
        End Try
        If reply.GetElementsByTagName("Fault", SoapNs).Count > 0 Then response.StatusCode = 500
        response.ContentType = "text/xml; charset=utf-8"
        Dim bytes = New UTF8Encoding(False).GetBytes(reply.OuterXml)
        response.OutputStream.Write(bytes, 0, bytes.Length)
        response.Close()
    End Sub

    ' wsTimbrado: every answer is one node, the document or acuse, or <error codigo mensaje/>.
    Private Function Timbrado(ledger As Ledger, op As XmlElement) As XmlDocument
        Dim result = Envelope(op, TimbradoNs)
        Dim node As XmlNode
        Try
            Select Case op.LocalName
                Case "obtenerTimbrado"
                    Dim doc As New XmlDocument()
                    doc.LoadXml(ledger.Stamp(Field(op, "CFDIcliente"), True, False, Ledger.Stamped).Xml)
                    node = doc.DocumentElement
                Case "cancelarComprobante"
                    node = ledger.Cancel(Field(op, "xmlCancelacion"), False)
                Case "CancelarComprobanteRetenciones"
                    node = ledger.Cancel(Field(op, "xmlCancelacion"), True)
                Case "EnviarCancelacionPFX"
                    Dim uuids = op("uuids", TimbradoNs).SelectNodes("*").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToArray()
                    node = ledger.CancelWithPfx(Convert.FromBase64String(Field(op, "pfx")), Field(op, "passwordPfx"), Field(op, "rfc"), uuids)
                Case Else
                    Return Fault("soap:Client", "Operación desconocida: " & op.LocalName)
            End Select
        Catch ex As Refusal
            Dim errorElement = New XmlDocument().CreateElement("error")
            errorElement.SetAttribute("codigo", ex.Code)
            errorElement.SetAttribute("mensaje", ex.Message)
            node = errorElement
        End Try
        result.AppendChild(result.OwnerDocument.ImportNode(node, True))
        Return result.OwnerDocument
    End Function

    ' StampSOAP: a receipt (AcuseRecepcionCFDI) with Incidencias when refused, or a QueryPendingResult.
    Private Function Stamp(ledger As Ledger, op As XmlElement) As XmlDocument
        Dim result = Envelope(op, StampNs)
        If op.LocalName = "query_pending" Then
            Dim record = ledger.Find(Field(op, "uuid"))
            If record Is Nothing Then
                Add(result, "error", "UUID no encontrado: " & Field(op, "uuid"))
            Else
                Add(result, "status", record.Status)
                Add(result, "xml", record.Xml)
                Add(result, "uuid", record.Uuid)
                Add(result, "date", record.Fecha)
            End If
            Return result.OwnerDocument
        End If
        Dim codEstatus As String
        Try
            Dim xml = New IO.StreamReader(New IO.MemoryStream(Convert.FromBase64String(Field(op, "xml")))).ReadToEnd()
            Dim record As Ledger.Record
            Select Case op.LocalName
                Case "stamp", "sign_stamp"
                    ' Here sign_stamp seals the document with the server's own key and writes the
                    ' SAT certificate number into NoCertificado, whereas the real sign_stamp seals
                    ' with the issuer's certificate registered on the account.
                    record = ledger.Stamp(xml, False, op.LocalName = "sign_stamp", Ledger.Stamped)
                    codEstatus = "Comprobante timbrado satisfactoriamente"
                Case "quick_stamp"
                    record = ledger.Stamp(xml, False, False, Ledger.Pending)
                    codEstatus = "Comprobante timbrado, pendiente de entrega"
                Case "stamped"
                    record = ledger.FindStamp(xml)
                    codEstatus = "Comprobante timbrado previamente"
                Case Else
                    Return Fault("soap:Client", "Operación desconocida: " & op.LocalName)
            End Select
            Add(result, "xml", record.Xml)
            Add(result, "UUID", record.Uuid)
            Add(result, "Fecha", record.Fecha)
            Add(result, "CodEstatus", codEstatus)
            Add(result, "SatSeal", record.SelloSAT)
            Add(result, "NoCertificadoSAT", Ledger.NoCertificadoSAT)
        Catch ex As Refusal
            Dim incidencia = Add(Add(result, "Incidencias", Nothing), "Incidencia", Nothing)
            Add(incidencia, "CodigoError", ex.Code)
            Add(incidencia, "MensajeIncidencia", ex.Message)
        End Try
        Return result.OwnerDocument
    End Function

    ' The text of op's first child element named one of names, or "" when there is none.
    Private Shared Function Field(op As XmlElement, ParamArray names() As String) As String
        For Each child In op.SelectNodes("*").Cast(Of XmlElement)()
            If names.Contains(child.LocalName) Then Return child.InnerText
        Next
        Return ""
    End Function

    ' A new envelope holding <opResponse><opResult/></opResponse>; returns the opResult element.
    Private Shared Function Envelope(op As XmlElement, ns As String) As XmlElement
        Dim doc As New XmlDocument()
        Dim body = doc.AppendChild(doc.CreateElement("soap", "Envelope", SoapNs)).AppendChild(doc.CreateElement("soap", "Body", SoapNs))
        Return CType(body.AppendChild(doc.CreateElement(op.LocalName & "Response", ns)).AppendChild(doc.CreateElement(op.LocalName & "Result", ns)), XmlElement)
    End Function

    Private Shared Function Add(parent As XmlElement, name As String, text As String) As XmlElement
        Dim child = parent.OwnerDocument.CreateElement(name, ViewsNs)
        If text IsNot Nothing Then child.InnerText = text
        Return CType(parent.AppendChild(child), XmlElement)
    End Function

    Private Shared Function Fault(code As String, message As String) As XmlDocument
        Dim doc As New XmlDocument()
        Dim faultElement = doc.AppendChild(doc.CreateElement("soap", "Envelope", SoapNs)).AppendChild(doc.CreateElement("soap", "Body", SoapNs)).AppendChild(doc.CreateElement("soap", "Fault", SoapNs))
        faultElement.AppendChild(doc.CreateElement("faultcode")).InnerText = code
        faultElement.AppendChild(doc.CreateElement("faultstring")).InnerText = message
        faultElement.AppendChild(doc.CreateElement("detail"))
        Return doc
    End Function
End Class
