''' <summary>
''' Shows the library as a caller uses it: dotnet run --project example -- HOST PORT
''' </summary>
Module Program

    Sub Main(args As String())
        Dim encoder As New EncoderSettings With {.EncoderName = "Studio"}
        encoder.DestinationServers.Add(New ServerInfo With {.PrimaryHost = "streaming.encoderhost.example", .Mount = "live"})
        encoder.DestinationServers.Add(New ServerInfo With {.PrimaryHost = "backup.local", .Port = 8000, .Mount = "live"})

        Dim settings As New ServerSettings
        settings.Encoders.Add(encoder)
        Console.WriteLine("Encoder: " & encoder.ToString)
        Console.WriteLine("HasEncoders: " & settings.HasEncoders)

        ' Port 0, or none given, takes Utilities.ServerTcpPort.
        Dim host = If(args.Length > 0, args(0), "localhost")
        Dim port = If(args.Length > 1, CInt(args(1)), 0)
        Console.WriteLine("Service: " & Utilities.GetServiceAddress(host, port))

        Console.WriteLine("Result: " & New IEncoderManager.BooleanResult(False, "encoder not found").ToString)
    End Sub

End Module
