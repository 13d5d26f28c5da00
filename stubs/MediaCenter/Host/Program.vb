' Stand-in for Windows Media Center's shell, not the real one: starts entry points of registration
' files and passes what the user types on to them, as answers to their dialogs or as member paths to
' read or call on the objects of the page shown.
Imports System.Runtime.Remoting.Lifetime

Module Program

    Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.WriteLine("Usage: MediaCenterHost.exe REGISTRATIONFILE [ENTRYPOINT] [REGISTRATIONFILE [ENTRYPOINT]] ...")
            Environment.Exit(1)
        End If
        ' The changers live in this domain and the add-ins' domains use them at any time: their remoting
        ' lease must outlast the host (Mono takes no zero lease time for "never").
        LifetimeServices.LeaseTime = TimeSpan.FromDays(3650)
        Dim objShell As New Shell
        ' Each registration file (.xml) starts its entry point: the argument after it, else its first.
        For intArgument As Integer = 0 To args.Length - 1
            If args(intArgument).EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then
                Dim bolEntryPoint As Boolean = intArgument + 1 < args.Length AndAlso Not args(intArgument + 1).EndsWith(".xml", StringComparison.OrdinalIgnoreCase)
                objShell.Launch(args(intArgument), If(bolEntryPoint, args(intArgument + 1), Nothing), Nothing)
            End If
        Next

        Do
            objShell.WaitUntilReady()
            Dim strLine As String = Console.ReadLine()
            If strLine Is Nothing Then Exit Do
            Dim objDialog As EntryPointRunner = objShell.DialogRunner()
            If objDialog IsNot Nothing Then
                objDialog.Answer(strLine)
            ElseIf strLine.Trim() = "quit" Then
                Exit Do
            ElseIf strLine.Trim() <> "" Then
                objShell.CommandRunner().RunCommand(strLine.Trim())
            End If
        Loop
        objShell.Uninitialize()
        ' Ends at once, as Media Center's end ends the add-ins' threads: Mono's Environment.Exit can wait without end
        ' on an add-in thread whose web request is under way.
        EndProcess(0)
    End Sub

    Private Declare Sub EndProcess Lib "libc" Alias "_exit" (ByVal intStatus As Integer)

End Module
