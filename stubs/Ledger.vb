' STAND-IN: the stamping and cancelling work of one address of the replacement server
' (StubServer.vb), in memory. It checks the document's shape and seal, not the issuer's
' certificate, and its SelloSAT is signed with a key made at start-up, not the SAT's.
' Refusal codes: 301 malformed document, 302 unsigned, 307 stamped before, 603 never stamped here,
' 701 PFX that does not open with its password, 702 PFX whose certificate does not name the RFC.
' Each cancelled UUID is answered 201 cancelled, 202 cancelled before or 205 not found.
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml

''' <summary>
''' Only the root's name, namespace and Version, and below a non-empty issuer RFC, decide whether a
''' document is accepted. No schema is validated in this stub, unlike a real stamping service, which
''' checks the CFDI against the SAT's schemas and rules.
''' </summary>
Public Class Refusal
    Inherits Exception

    Public ReadOnly Code As String

    Public Sub New(code As String, message As String)
        MyBase.New(message)
        Me.Code = code
    End Sub
End Class

Public Class Ledger
    Public Const NoCertificadoSAT As String = "00001000000000000001"
    Public Const RfcProvCertif As String = "AAA010101AAA"
    Public Const Stamped As String = "timbrado"
    Public Const Pending As String = "pendiente"
    Private Const CfdiNs As String = "http://www.sat.gob.mx/cfd/3"
    Private Const RetencionesNs As String = "http://www.sat.gob.mx/esquemas/retencionpago/1"
    Private Const TfdNs As String = "http://www.sat.gob.mx/TimbreFiscalDigital"

    Private Shared ReadOnly key As New RSACryptoServiceProvider(2048)
    Private ReadOnly records As New List(Of Record)

    Public Class Record
        Public Uuid, Rfc, Sello, Xml, Fecha, SelloSAT, Status As String
        Public Retenciones, Cancelled As Boolean
    End Class

    ' Adds a TimbreFiscalDigital 1.1 to a signed CFDI 3.3 (or, where retenciones is allowed, a
    ' retenciones document), after signing it with the server's key when sign is set.
    Public Function Stamp(text As String, retencionesAllowed As Boolean, sign As Boolean, status As String) As Record
        Dim doc = Load(text)
        Dim root = doc.DocumentElement
        Dim retenciones = retencionesAllowed AndAlso root.LocalName = "Retenciones" AndAlso root.NamespaceURI = RetencionesNs
        If Not retenciones AndAlso Not (root.LocalName = "Comprobante" AndAlso root.NamespaceURI = CfdiNs AndAlso root.GetAttribute("Version") = "3.3") Then
            Throw New Refusal("301", "El documento no es un CFDI 3.3" & If(retencionesAllowed, " ni de retenciones", ""))
        End If
        Dim emisor = root("Emisor", root.NamespaceURI)
        Dim rfc = If(emisor Is Nothing, "", emisor.GetAttribute(If(retenciones, "RFCEmisor", "Rfc")))
        If rfc = "" Then Throw New Refusal("301", "El documento no tiene el RFC del emisor")
        If sign Then
            root.RemoveAttribute("Sello")
            root.SetAttribute("NoCertificado", NoCertificadoSAT)
            root.SetAttribute("Sello", Seal(root.OuterXml))
        End If
        Dim sello = root.GetAttribute("Sello")
        ' Any non-empty Sello passes here: it is never verified against a certificate or the
        ' document's original string, whereas a real stamping service refuses a seal that does not
        ' verify.
        If sello = "" Then Throw New Refusal("302", "El documento no está sellado")
        SyncLock records
            If doc.GetElementsByTagName("TimbreFiscalDigital", TfdNs).Count > 0 OrElse records.Exists(Function(r) r.Sello = sello) Then
                Throw New Refusal("307", "El documento contiene un timbre previo")
            End If
            Dim record As New Record With {.Uuid = Guid.NewGuid().ToString().ToUpperInvariant(), .Rfc = rfc, .Sello = sello,
                .Fecha = Timestamp(), .Status = status, .Retenciones = retenciones}
            record.SelloSAT = Seal($"||1.1|{record.Uuid}|{record.Fecha}|{RfcProvCertif}|{sello}|{NoCertificadoSAT}||")
            Dim complemento = root("Complemento", root.NamespaceURI)
            If complemento Is Nothing Then complemento = CType(root.AppendChild(doc.CreateElement(root.Prefix, "Complemento", root.NamespaceURI)), XmlElement)
            Dim tfd = CType(complemento.AppendChild(doc.CreateElement("tfd", "TimbreFiscalDigital", TfdNs)), XmlElement)
            tfd.SetAttribute("Version", "1.1")
            tfd.SetAttribute("UUID", record.Uuid)
            tfd.SetAttribute("FechaTimbrado", record.Fecha)
            tfd.SetAttribute("RfcProvCertif", RfcProvCertif)
            tfd.SetAttribute("SelloCFD", sello)
            tfd.SetAttribute("NoCertificadoSAT", NoCertificadoSAT)
            tfd.SetAttribute("SelloSAT", record.SelloSAT)
            record.Xml = root.OuterXml
            records.Add(record)
            Return record
        End SyncLock
    End Function

    ' The record of a document stamped here before, found by its seal.
    Public Function FindStamp(text As String) As Record
        Dim sello = Load(text).DocumentElement.GetAttribute("Sello")
        SyncLock records
            Dim record = records.Find(Function(r) sello <> "" AndAlso r.Sello = sello)
            If record Is Nothing Then Throw New Refusal("603", "El documento no se ha timbrado en este servicio")
            Return record
        End SyncLock
    End Function

    Public Function Find(uuid As String) As Record
        SyncLock records
            Return records.Find(Function(r) String.Equals(r.Uuid, uuid, StringComparison.OrdinalIgnoreCase))
        End SyncLock
    End Function

    ' Cancels the UUIDs of a cancellation XML: its root's RfcEmisor and every UUID element.
    Public Function Cancel(text As String, retenciones As Boolean) As XmlElement
        Dim root = Load(text).DocumentElement
        Dim uuids = root.SelectNodes("//*[local-name()='UUID']").Cast(Of XmlNode)().Select(Function(n) n.InnerText.Trim()).ToArray()
        ' The cancellation request's own signature is never checked in this stub, while the SAT's
        ' cancellation service takes only a signed request.
        If root.GetAttribute("RfcEmisor") = "" OrElse uuids.Length = 0 Then Throw New Refusal("301", "La cancelación no tiene RfcEmisor o UUID")
        Return Acuse(root.GetAttribute("RfcEmisor"), uuids, retenciones)
    End Function

    Public Function CancelWithPfx(pfx As Byte(), passwordPfx As String, rfc As String, uuids As String()) As XmlElement
        Dim certificate As X509Certificate2
        Try
            certificate = New X509Certificate2(pfx, passwordPfx)
        Catch ex As CryptographicException
            Throw New Refusal("701", "El PFX no abre con esa contraseña")
        End Try
        If rfc = "" OrElse certificate.Subject.IndexOf(rfc, StringComparison.OrdinalIgnoreCase) < 0 Then
            Throw New Refusal("702", "El certificado del PFX no es del RFC " & rfc)
        End If
        Return Acuse(rfc, uuids, False)
    End Function

    Private Function Acuse(rfc As String, uuids As String(), retenciones As Boolean) As XmlElement
        Dim doc As New XmlDocument()
        Dim result = doc.CreateElement("Acuse")
        result.SetAttribute("Fecha", Timestamp())
        result.SetAttribute("RfcEmisor", rfc)
        SyncLock records
            For Each uuid In uuids
                Dim record = records.Find(Function(r) String.Equals(r.Uuid, uuid, StringComparison.OrdinalIgnoreCase) AndAlso r.Rfc = rfc AndAlso r.Retenciones = retenciones)
                Dim folios = result.AppendChild(doc.CreateElement("Folios"))
                folios.AppendChild(doc.CreateElement("UUID")).InnerText = uuid
                folios.AppendChild(doc.CreateElement("EstatusUUID")).InnerText = If(record Is Nothing, "205", If(record.Cancelled, "202", "201"))
                If record IsNot Nothing Then record.Cancelled = True
            Next
        End SyncLock
        Return result
    End Function

    Private Shared Function Timestamp() As String
        Return DateTime.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Load(text As String) As XmlDocument
        Dim doc As New XmlDocument() With {.PreserveWhitespace = True}
        Try
            doc.LoadXml(text)
        Catch ex As XmlException
            Throw New Refusal("301", "XML mal formado: " & ex.Message)
        End Try
        Return doc
    End Function

    Private Shared Function Seal(text As String) As String
        SyncLock key
            Return Convert.ToBase64String(key.SignData(Encoding.UTF8.GetBytes(text), "SHA256"))
        End SyncLock
    End Function
End Class
