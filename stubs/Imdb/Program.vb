' Stand-in for imdb.com: serves the pages the IMDB data provider reads. Start: ImdbStandIn.exe [port]
Module Program

    Sub Main(ByVal args() As String)
        Dim intPort As Integer = If(args.Length > 0, CInt(args(0)), ImdbServer.DefaultPort)
        Dim objServer As New ImdbServer(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "imdb.xml"), intPort)
        objServer.Start()
        Console.WriteLine("imdb.com stand-in listening on 127.0.0.1:" & intPort & " (as a web proxy)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
