' Stand-in for the program's SOAP web service. Start: WebServiceStandIn.exe [port]. Downloaded as a
' release's installer and started with /silent, it stands in for that installer: it installs nothing
' and ends with 0.
Module Program

    Sub Main(ByVal args() As String)
        If args.Contains("/silent") Then
            Console.WriteLine("Release installer stand-in: nothing to install.")
            Return
        End If
        Dim intPort As Integer = If(args.Length > 0, CInt(args(0)), WebServiceServer.DefaultPort)
        Dim objServer As New WebServiceServer(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "webservice.xml"), intPort)
        objServer.Start()
        Console.WriteLine("Web service stand-in on http://127.0.0.1:" & intPort & "/WebServiceV3.asmx")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
