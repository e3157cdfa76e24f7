Imports Xunit

Public Class EndpointTests

    ''' <summary>
    ''' A fresh set is built on each call, so the Url changes made in one loop do not carry into the
    ''' next.
    ''' </summary>
    Private Shared Function NewClients() As Object()
        Return {New facturadorelectronico.app.wsTimbrado(), New facturadorelectronico.timbradopruebas.wsTimbrado(), New finkok.demo_facturacion.StampSOAP(), New finkok.facturacion.StampSOAP()}
    End Function

    <Fact>
    Public Sub New_TakesLocalAddressFromSettingsWithDefaultCredentials()
        Dim urls = NewClients().Select(Function(client) CStr(client.Url)).ToArray()

        ' These are the settings' addresses, all on localhost port 8089.
        Assert.Equal({"http://localhost:8089/facturadorelectronico/app", "http://localhost:8089/facturadorelectronico/timbradopruebas",
                      "http://localhost:8089/finkok/demo_facturacion", "http://localhost:8089/finkok/facturacion"}, urls)
        Assert.All(NewClients(), Sub(client) Assert.True(client.UseDefaultCredentials))
    End Sub

    <Fact>
    Public Sub Url_MovingOffLocalAddress_TurnsDefaultCredentialsOffUnlessCallerSetThem()
        For Each client In NewClients()
            client.Url = "http://localhost:9000/otra"
            ' Per these assertions, localhost with an explicit port keeps default credentials on,
            ' while localhost without a port or another host turns them off. A True that the
            ' caller set survives a later Url change.
            Assert.True(client.UseDefaultCredentials)
            client.Url = "http://localhost/puerto-bajo"
            Assert.False(client.UseDefaultCredentials)
        Next
        For Each client In NewClients()
            client.Url = "https://pac.example.com/timbrado"
            Assert.False(client.UseDefaultCredentials)
        Next
        For Each client In NewClients()
            client.UseDefaultCredentials = True
            client.Url = "https://pac.example.com/timbrado"
            Assert.True(client.UseDefaultCredentials)
        Next
    End Sub
End Class
