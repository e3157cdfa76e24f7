' Stamps the CFDI file named on the command line at the address that the library's settings give.
' Usage: CFD33com.Example.exe factura.xml [user] [password]
Imports CFD33.com.finkok.demo_facturacion

Module Program
    Function Main(args As String()) As Integer
        Dim request As New stamp With {
            .xml = IO.File.ReadAllBytes(args(0)),
            .username = If(args.Length > 1, args(1), "demo"),
            .password = If(args.Length > 2, args(2), "demo")}
        Dim acuse = New StampSOAP().stamp(request).stampResult
        If acuse.Incidencias Is Nothing OrElse acuse.Incidencias.Length = 0 Then
            Console.WriteLine($"UUID: {acuse.UUID}")
            Console.WriteLine($"CodEstatus: {acuse.CodEstatus}")
            Return 0
        End If
        For Each incidencia In acuse.Incidencias
            Console.WriteLine($"{incidencia.CodigoError}: {incidencia.MensajeIncidencia}")
        Next
        Return 1
    End Function
End Module
