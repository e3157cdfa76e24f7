Imports System.Diagnostics
Imports System.Threading.Tasks
Imports CFD33.com.Stubs
Imports Xunit

' Starts the replacement server of stubs/ on the port that the settings name, for the whole run.
Public Class ServerFixture
    Implements IDisposable

    ''' <summary>
    ''' The port is read from the app client's configured Url, so the server listens where the
    ''' clients call by default, and it accepts only Documents' User and Password.
    ''' </summary>
    Private ReadOnly server As New StubServer(New Uri(New facturadorelectronico.app.wsTimbrado().Url).Port, Documents.User, Documents.Password)

    ''' <summary>
    ''' xUnit builds this fixture once, before the collection's first test, and calls Dispose after
    ''' its last test, which closes the listener.
    ''' </summary>
    Public Sub New()
        server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub
End Class

''' <summary>
''' The name must match the Collection("server") attribute of the test classes for them to share the
''' fixture.
''' </summary>
<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

' The documents the tests send, each with a folio and, unless given, a seal of its own.
Public Module Documents
    Public Const User As String = "pruebas"
    Public Const Password As String = "secreto"
    Public Const Rfc As String = "EKU9003173C9"
    Public Const PfxPassword As String = "clave-pfx"

    ''' <summary>
    ''' Folio comes from a new GUID, and so does Sello when sello is Nothing, so each document is
    ''' new to the Ledger, which spots repeats by Sello. Cfdi("") gives an empty Sello, refused with
    ''' 302 unless the call signs. A fixed seal such as "c2VsbG8=" is refused with 307 the second
    ''' time it is stamped at one address.
    ''' </summary>
    Public Function Cfdi(Optional sello As String = Nothing) As String
        Return $"<cfdi:Comprobante xmlns:cfdi=""http://www.sat.gob.mx/cfd/3"" Version=""3.3"" Folio=""{Guid.NewGuid()}"" Fecha=""2026-12-16T10:00:00"" Sello=""{If(sello, Convert.ToBase64String(Guid.NewGuid().ToByteArray()))}"" NoCertificado=""30001000000400002434"" SubTotal=""100.00"" Moneda=""MXN"" Total=""116.00"" TipoDeComprobante=""I"" LugarExpedicion=""64000"">" &
            $"<cfdi:Emisor Rfc=""{Rfc}"" Nombre=""EMPRESA DEMO"" RegimenFiscal=""601""/><cfdi:Receptor Rfc=""XAXX010101000"" UsoCFDI=""G03""/></cfdi:Comprobante>"
    End Function

    Public Function Bytes(xml As String) As Byte()
        Return Text.Encoding.UTF8.GetBytes(xml)
    End Function

    Public Function Retenciones() As String
        ' The RFC sits in RFCEmisor, the attribute Ledger reads for a retenciones document.
        Return $"<retenciones:Retenciones xmlns:retenciones=""http://www.sat.gob.mx/esquemas/retencionpago/1"" Version=""1.0"" FolioInt=""1"" Sello=""{Convert.ToBase64String(Guid.NewGuid().ToByteArray())}"" NumCert=""30001000000400002434"" FechaExp=""2026-12-16T10:00:00-06:00"" CveRetenc=""14"">" &
            $"<retenciones:Emisor RFCEmisor=""{Rfc}""/></retenciones:Retenciones>"
    End Function

    ''' <summary>
    ''' Ledger.Cancel finds the UUID elements by local name, so the default namespace does not hide
    ''' them.
    ''' </summary>
    Public Function Cancelacion(rfcEmisor As String, ParamArray uuids() As String) As String
        Return $"<Cancelacion xmlns=""http://cancelacfd.sat.gob.mx"" RfcEmisor=""{rfcEmisor}"" Fecha=""2026-12-16T11:00:00""><Folios>{String.Concat(uuids.Select(Function(u) $"<UUID>{u}</UUID>"))}</Folios></Cancelacion>"
    End Function

    ' The UUID of the TimbreFiscalDigital in a stamped document.
    Public Function Uuid(stamped As Xml.XmlNode) As String
        ' Matching by local-name ignores the tfd prefix. A document without a timbre makes
        ' SelectSingleNode return Nothing, and .Value then throws NullReferenceException.
        Return stamped.SelectSingleNode(".//*[local-name()='TimbreFiscalDigital']/@UUID").Value
    End Function

    ' The EstatusUUID that a cancellation acuse gives for uuid.
    Public Function Estatus(acuse As Xml.XmlNode, uuid As String) As String
        ' The acuse's elements have no namespace, so plain names match; uuid must have the same
        ' case as in the acuse.
        Return acuse.SelectSingleNode($".//Folios[UUID='{uuid}']/EstatusUUID").InnerText
    End Function

    Public Async Function Completion(done As TaskCompletionSource(Of Object)) As Task(Of Object)
        ' If the event does not arrive within 30000 ms, WhenAny returns the delay task and
        ' Assert.Same fails; once it passes, Result does not block.
        Assert.Same(done.Task, Await Task.WhenAny(done.Task, Task.Delay(30000)))
        Return done.Task.Result
    End Function

    ' The issuer's certificate and key in a PFX of the legacy encryption, which Mono can open.
    Public ReadOnly Property Pfx As Byte()
        Get
            ' The PFX is made on the first read, and later reads return the same bytes.
            Static made As Byte()
            If made Is Nothing Then
                Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
                ' The subject carries the RFC as x500UniqueIdentifier, so the server's Subject
                ' search finds it and does not refuse with 702.
                Openssl(folder, $"req -x509 -newkey rsa:2048 -nodes -keyout key.pem -out cert.pem -days 1 -subj /CN=EMPRESA_DEMO/x500UniqueIdentifier={Rfc}")
                ' The export password is PfxPassword, which the tests send, so opening the PFX
                ' does not fail with 701.
                Openssl(folder, $"pkcs12 -export -legacy -in cert.pem -inkey key.pem -out emisor.pfx -passout pass:{PfxPassword}")
                made = IO.File.ReadAllBytes(IO.Path.Combine(folder, "emisor.pfx"))
                IO.Directory.Delete(folder, True)
            End If
            Return made
        End Get
    End Property

    Private Sub Openssl(folder As String, arguments As String)
        Using run = Process.Start(New ProcessStartInfo("openssl", arguments) With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardError = True})
            ' Standard error is read to its end before WaitForExit so a full pipe cannot stall
            ' openssl, and the text goes into the failure message.
            Dim errors = run.StandardError.ReadToEnd()
            run.WaitForExit()
            Assert.True(run.ExitCode = 0, "openssl " & arguments & ": " & errors)
        End Using
    End Sub
End Module
