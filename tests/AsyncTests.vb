Imports System.Reflection
Imports System.Threading.Tasks
Imports System.Web.Services.Protocols
Imports CFD33.com.finkok
Imports Xunit

''' <summary>
''' The tests share the "server" collection's ServerFixture, so the server is already listening and
''' these tests run one after another with the collection's other tests, against ledgers that keep
''' every stamp of the run.
''' </summary>
<Collection("server")>
Public Class AsyncTests

    ''' <summary>
    ''' Each handler completes a TaskCompletionSource with the event arguments, so the test can
    ''' await a callback the client raises on its own.
    ''' </summary>
    <Fact>
    Public Async Function EveryClient_RaisesCompletedWithResultAndUserState() As Task
        Dim app As New facturadorelectronico.app.wsTimbrado()
        Dim timbrado As New TaskCompletionSource(Of Object)()
        AddHandler app.obtenerTimbradoCompleted, Sub(sender, e) timbrado.TrySetResult(e)
        app.obtenerTimbradoAsync(Cfdi(), User, Password, "app")
        Dim uuid = Documents.Uuid((Await Completion(timbrado)).Result)

        Dim pruebas As New facturadorelectronico.timbradopruebas.wsTimbrado()
        Dim cancelled As New TaskCompletionSource(Of Object)()
        AddHandler pruebas.EnviarCancelacionPFXCompleted, Sub(sender, e) cancelled.TrySetResult(e)
        pruebas.EnviarCancelacionPFXAsync(User, Password, {uuid}, Pfx, PfxPassword, Rfc, "pruebas")
        Dim cancelledArgs = Await Completion(cancelled)
        Assert.Equal("pruebas", cancelledArgs.UserState)
        ' The answer is 205, not 201, because each address has its own Ledger and the UUID stamped
        ' at app is unknown to timbradopruebas. The PFX from Documents opens with PfxPassword and
        ' names the RFC, so the call passes the 701 and 702 checks.
        Assert.Equal("205", Estatus(cancelledArgs.Result, uuid))

        Dim demo As New demo_facturacion.StampSOAP()
        Dim signed As New TaskCompletionSource(Of Object)()
        AddHandler demo.sign_stampCompleted, Sub(sender, e) signed.TrySetResult(e)
        ' Cfdi("") leaves Sello empty, which a plain stamp would refuse with 302; sign_stamp seals
        ' it first, so a UUID comes back.
        demo.sign_stampAsync(New demo_facturacion.sign_stamp With {.xml = Bytes(Cfdi("")), .username = User, .password = Password}, "demo")
        Dim signedArgs = Await Completion(signed)
        Assert.Equal("demo", signedArgs.UserState)
        Assert.NotNull(signedArgs.Result.sign_stampResult.UUID)

        Dim facturacionClient As New facturacion.StampSOAP()
        Dim queried As New TaskCompletionSource(Of Object)()
        AddHandler facturacionClient.query_pendingCompleted, Sub(sender, e) queried.TrySetResult(e)
        facturacionClient.query_pendingAsync(New facturacion.query_pending With {.uuid = uuid, .username = User, .password = Password}, "facturacion")
        Dim queriedArgs = Await Completion(queried)
        ' A UUID this address never stamped is not a failed call: the answer carries an error
        ' element, while Error stays Nothing.
        Assert.Null(queriedArgs.Error)
        Assert.False(queriedArgs.Cancelled)
        Assert.Equal("facturacion", queriedArgs.UserState)
        Assert.NotNull(queriedArgs.Result.query_pendingResult.error)
    End Function

    ''' <summary>
    ''' A wrong password makes the server answer with a SOAP fault and HTTP 500. Error then holds
    ''' the SoapException, and reading Result throws TargetInvocationException.
    ''' </summary>
    <Fact>
    Public Async Function FailedCall_ResultThrowsAndErrorTellsWhy() As Task
        Dim client As New facturacion.StampSOAP()
        Dim done As New TaskCompletionSource(Of Object)()
        AddHandler client.stampedCompleted, Sub(sender, e) done.TrySetResult(e)

        client.stampedAsync(New facturacion.stamped With {.xml = Bytes(Cfdi()), .username = User, .password = "otra"})
        Dim failed As facturacion.stampedCompletedEventArgs = Await Completion(done)

        Assert.IsAssignableFrom(Of SoapException)(failed.Error)
        Assert.False(failed.Cancelled)
        Assert.Throws(Of TargetInvocationException)(Function() failed.Result)
    End Function

    ''' <summary>
    ''' Both calls share one client, and each completion is routed to its own TaskCompletionSource
    ''' by e.UserState, so CancelAsync("cancelled") can be shown to cancel that call alone.
    ''' </summary>
    <Fact>
    Public Async Function CancelAsync_ReportsCancelledForThatCallOnly() As Task
        Dim client As New facturadorelectronico.timbradopruebas.wsTimbrado()
        Dim results As New Dictionary(Of String, TaskCompletionSource(Of Object)) From {{"kept", New TaskCompletionSource(Of Object)()}, {"cancelled", New TaskCompletionSource(Of Object)()}}
        AddHandler client.obtenerTimbradoCompleted, Sub(sender, e) results(e.UserState).TrySetResult(e)

        client.obtenerTimbradoAsync(Cfdi(), User, Password, "kept")
        client.obtenerTimbradoAsync(Cfdi(), User, Password, "cancelled")
        client.CancelAsync("cancelled")
        Dim cancelledArgs As facturadorelectronico.timbradopruebas.obtenerTimbradoCompletedEventArgs = Await Completion(results("cancelled"))
        Dim keptArgs As facturadorelectronico.timbradopruebas.obtenerTimbradoCompletedEventArgs = Await Completion(results("kept"))

        Assert.True(cancelledArgs.Cancelled)
        ' Reading Result of a cancelled call throws InvalidOperationException instead of returning
        ' a value.
        Assert.Throws(Of InvalidOperationException)(Function() cancelledArgs.Result)
        Assert.False(keptArgs.Cancelled)
        Assert.NotNull(Documents.Uuid(keptArgs.Result))
    End Function
End Class
