' STAND-IN: starts the replacement of the two outside stamping services (see StubServer.vb).
' Usage: CFD33com.Stubs.exe [--port 8089] [--user demo] [--password demo]
Module Program
    Sub Main(args As String())
        Dim port = 8089, user = StubServer.DefaultUser, password = StubServer.DefaultPassword
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--port" : port = Integer.Parse(args(i + 1))
                Case "--user" : user = args(i + 1)
                Case "--password" : password = args(i + 1)
                Case Else : Throw New ArgumentException("Unknown option " & args(i))
            End Select
        Next
        Using server As New StubServer(port, user, password)
            server.Start()
            Console.WriteLine($"Stamping stand-in listening on http://localhost:{port}/ (user {user})")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub
End Module
