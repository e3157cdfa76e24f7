Imports CFD33.com.finkok
Imports Xunit

<Collection("server")>
Public Class StampTests

    <Fact>
    Public Sub Stamp_AnswersReceiptOfStampedDocument()
        ' The seal is fixed so that the timbre's SelloCFD can be compared with it below.
        Dim xml = Cfdi("c2VsbG8=")
        Dim acuse = New demo_facturacion.StampSOAP().stamp(New demo_facturacion.stamp With {.xml = Bytes(xml), .username = User, .password = Password}).stampResult

        ' A successful answer has no Incidencias element, which the client reads as Nothing.
        Assert.Null(acuse.Incidencias)
        Assert.Equal("Comprobante timbrado satisfactoriamente", acuse.CodEstatus)
        ' Each receipt field must equal the matching TimbreFiscalDigital attribute inside the
        ' returned xml.
        Assert.Contains($"UUID=""{acuse.UUID}""", acuse.xml)
        Assert.Contains("SelloCFD=""c2VsbG8=""", acuse.xml)
        Assert.Contains($"SelloSAT=""{acuse.SatSeal}""", acuse.xml)
        Assert.Contains($"FechaTimbrado=""{acuse.Fecha}""", acuse.xml)
        Assert.Contains($"NoCertificadoSAT=""{acuse.NoCertificadoSAT}""", acuse.xml)
    End Sub

    <Fact>
    Public Sub SignStamp_SignsAndStampsUnsignedDocument()
        ' Cfdi("") has an empty Sello. sign_stamp fills it and sets NoCertificado to the SAT
        ' certificate number, which the receipt also reports.
        Dim acuse = New demo_facturacion.StampSOAP().sign_stamp(New demo_facturacion.sign_stamp With {.xml = Bytes(Cfdi("")), .username = User, .password = Password}).sign_stampResult

        Assert.Null(acuse.Incidencias)
        Dim stamped As New Xml.XmlDocument()
        stamped.LoadXml(acuse.xml)
        Assert.NotEmpty(stamped.DocumentElement.GetAttribute("Sello"))
        Assert.Equal(acuse.NoCertificadoSAT, stamped.DocumentElement.GetAttribute("NoCertificado"))
        Assert.Equal(acuse.UUID, Documents.Uuid(stamped))
    End Sub

    <Fact>
    Public Sub Stamped_AnswersEarlierReceipt()
        Dim client As New facturacion.StampSOAP()
        Dim xml = Bytes(Cfdi())
        Dim first = client.stamp(New facturacion.stamp With {.xml = xml, .username = User, .password = Password}).stampResult

        ' The same bytes carry the same Sello, so stamped finds the record that stamp made and
        ' returns its UUID, xml and seal unchanged.
        Dim again = client.stamped(New facturacion.stamped With {.xml = xml, .username = User, .password = Password}).stampedResult

        Assert.Equal(first.UUID, again.UUID)
        Assert.Equal(first.xml, again.xml)
        Assert.Equal(first.SatSeal, again.SatSeal)
    End Sub

    <Fact>
    Public Sub QuickStamp_StampsAndLeavesUuidPending()
        Dim client As New facturacion.StampSOAP()

        Dim acuse = client.quick_stamp(New facturacion.quick_stamp With {.xml = Bytes(Cfdi()), .username = User, .password = Password}).quick_stampResult

        Assert.Null(acuse.Incidencias)
        Assert.Contains(acuse.UUID, acuse.xml)
        ' quick_stamp stores its record as pendiente, and query_pending on the same address reads
        ' it back by UUID.
        Assert.Equal("pendiente", client.query_pending(New facturacion.query_pending With {.uuid = acuse.UUID, .username = User, .password = Password}).query_pendingResult.status)
    End Sub

    <Fact>
    Public Sub QueryPending_AnswersStoredStamp()
        Dim client As New demo_facturacion.StampSOAP()
        Dim acuse = client.quick_stamp(New demo_facturacion.quick_stamp With {.xml = Bytes(Cfdi()), .username = User, .password = Password}).quick_stampResult

        ' The lowercased UUID still finds the record, since Ledger.Find ignores case. pending.uuid
        ' comes back as stored, in upper case.
        Dim pending = client.query_pending(New demo_facturacion.query_pending With {.uuid = acuse.UUID.ToLowerInvariant(), .username = User, .password = Password}).query_pendingResult

        Assert.Null(pending.error)
        Assert.Equal("pendiente", pending.status)
        Assert.Equal(acuse.UUID, pending.uuid)
        Assert.Equal(acuse.xml, pending.xml)
        Assert.Equal(acuse.Fecha, pending.date)
    End Sub

    <Fact>
    Public Sub Stamp_RefusesDocumentStampedBeforeAndStampedRefusesUnknownOne()
        Dim client As New demo_facturacion.StampSOAP()
        Dim xml = Bytes(Cfdi())
        client.stamp(New demo_facturacion.stamp With {.xml = xml, .username = User, .password = Password})

        ' Sending the same bytes again repeats a seal the ledger already holds, so the answer is
        ' 307.
        Dim twice = client.stamp(New demo_facturacion.stamp With {.xml = xml, .username = User, .password = Password}).stampResult
        ' The xml that stamped returns already holds a TimbreFiscalDigital, so the facturacion
        ' address refuses it with 307, though its ledger never saw this document.
        Dim carriesTimbre = New facturacion.StampSOAP().quick_stamp(New facturacion.quick_stamp With {.xml = Bytes(client.stamped(New demo_facturacion.stamped With {.xml = xml, .username = User, .password = Password}).stampedResult.xml), .username = User, .password = Password}).quick_stampResult
        ' A new Cfdi() has a fresh seal that no record holds, so stamped answers 603.
        Dim unknown = client.stamped(New demo_facturacion.stamped With {.xml = Bytes(Cfdi()), .username = User, .password = Password}).stampedResult

        ' A refusal's answer holds only Incidencias, so UUID is Nothing.
        Assert.Null(twice.UUID)
        Assert.Equal("307", twice.Incidencias.Single().CodigoError)
        Assert.NotEmpty(twice.Incidencias.Single().MensajeIncidencia)
        Assert.Equal("307", carriesTimbre.Incidencias.Single().CodigoError)
        Assert.Equal("603", unknown.Incidencias.Single().CodigoError)
    End Sub
End Class
