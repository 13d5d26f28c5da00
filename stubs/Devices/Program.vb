' Starts the device stand-ins: the Sony BDP-CX7000ES changer on 127.0.0.1:6001 and the Denon
' receiver on 127.0.0.1:23. Typed commands play the user at the devices: stop, announce SLOT, quit.
Module Program

    Sub Main()
        Dim objChanger As New SonyChanger({1, 2, 3, 10, 400})
        Dim objReceiver As New DenonReceiver()
        objChanger.Start()
        objReceiver.Start()
        AddHandler objReceiver.InputSwitched, Sub(strInput) Console.WriteLine("Receiver switched to " & strInput)
        Console.WriteLine("Sony changer on 127.0.0.1:" & SonyChanger.Port & ", Denon receiver on 127.0.0.1:" & DenonReceiver.Port & ": stop, announce SLOT, quit")
        Do
            Dim strLine As String = Console.ReadLine()
            If strLine Is Nothing OrElse strLine = "quit" Then Exit Do
            If strLine = "stop" Then objChanger.StopPlayback()
            If strLine.StartsWith("announce ") Then objChanger.AnnounceDiscId(CInt(strLine.Substring(9)))
        Loop
    End Sub

End Module
