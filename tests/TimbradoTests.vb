Imports System.Web.Services.Protocols
Imports CFD33.com.facturadorelectronico
Imports Xunit

''' <summary>
''' Grouping under the "server" collection makes xUnit run these tests one after another instead of
''' in parallel with other tests in that collection.
''' </summary>
<Collection("server")>
Public Class TimbradoTests

    <Fact>
    Public Sub ObtenerTimbrado_AddsTimbreFiscalDigital()
        ' The seal value passed into the document is expected to come back unchanged as SelloCFD
        ' in the stamp.
        Dim stamped = New app.wsTimbrado().obtenerTimbrado(Cfdi("c2VsbG8="), User, Password)

        ' Matching on local-name() finds the element whatever namespace prefix it carries, and
        ' ".//" searches all descendants.
        Dim tfd = stamped.SelectSingleNode(".//*[local-name()='TimbreFiscalDigital']")
        Assert.Equal("Comprobante", stamped.LocalName)
        Assert.Equal("1.1", tfd.Attributes("Version").Value)
        Assert.Equal("c2VsbG8=", tfd.Attributes("SelloCFD").Value)
        ' Passing Nothing discards the parsed value, so only the UUID's format is checked.
        Assert.True(Guid.TryParse(tfd.Attributes("UUID").Value, Nothing))
        Assert.NotEmpty(tfd.Attributes("SelloSAT").Value)
    End Sub

    <Fact>
    Public Sub CancelarComprobante_CancelsStampedUuid()
        Dim client As New timbradopruebas.wsTimbrado()
        ' Stamping first gives a UUID the service issued, so the cancellation targets an existing
        ' document.
        Dim uuid = Documents.Uuid(client.obtenerTimbrado(Cfdi(), User, Password))

        Assert.Equal("201", Estatus(client.cancelarComprobante(Cancelacion(Rfc, uuid), User, Password), uuid))
    End Sub

    <Fact>
    Public Sub CancelarComprobanteRetenciones_CancelsStampedRetenciones()
        Dim client As New app.wsTimbrado()
        Dim uuid = Documents.Uuid(client.obtenerTimbrado(Retenciones(), User, Password))

        Assert.Equal("201", Estatus(client.CancelarComprobanteRetenciones(Cancelacion(Rfc, uuid), User, Password), uuid))
    End Sub

    <Fact>
    Public Sub EnviarCancelacionPFX_CancelsWithIssuersPfx()
        Dim client As New timbradopruebas.wsTimbrado()
        Dim first = Documents.Uuid(client.obtenerTimbrado(Cfdi(), User, Password))
        Dim second = Documents.Uuid(client.obtenerTimbrado(Cfdi(), User, Password))

        ' Both UUIDs go in one request, and the single acuse must report a status for each one.
        Dim acuse = client.EnviarCancelacionPFX(User, Password, {first, second}, Pfx, PfxPassword, Rfc)

        Assert.Equal("201", Estatus(acuse, first))
        Assert.Equal("201", Estatus(acuse, second))
    End Sub



    <Fact>
    Public Sub EveryCall_RefusesOtherAccount()
        Dim client As New app.wsTimbrado()

        ' A wrong password must fail, with the message naming the password.
        Dim refused = Assert.Throws(Of SoapException)(Function() client.obtenerTimbrado(Cfdi(), User, "otra"))
        Assert.Contains("contraseña", refused.Message)
        ' A wrong user on cancellation must also fail.
        Assert.Throws(Of SoapException)(Function() client.cancelarComprobante(Cancelacion(Rfc, Guid.NewGuid().ToString()), "otro", Password))
        ' The stamp service of a second client also refuses the wrong password.
        Assert.Throws(Of SoapException)(Function() New finkok.facturacion.StampSOAP().stamp(New finkok.facturacion.stamp With {.xml = Bytes(Cfdi()), .username = User, .password = "otra"}))
    End Sub
End Class
