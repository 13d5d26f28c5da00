' Stand-in for Windows Media Center's shell, not the real one: starts an entry point of a registration
' file and passes what the user types on to it, as answers to its dialogs or as member paths to read or
' call on its page's objects.
Imports System.Runtime.Remoting.Lifetime

Module Program

    Sub Main(ByVal args() As String)
        If args.Length < 1 Then
            Console.WriteLine("Usage: MediaCenterHost.exe REGISTRATIONFILE [ENTRYPOINT]")
            Environment.Exit(1)
        End If
        ' The changers live in this domain and the add-ins' domains use them at any time: their remoting
        ' lease must outlast the host (Mono takes no zero lease time for "never").
        LifetimeServices.LeaseTime = TimeSpan.FromDays(3650)
        Dim objShell As New Shell
        objShell.Launch(args(0), If(args.Length > 1, args(1), Nothing), Nothing)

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
        Environment.Exit(0)
    End Sub

End Module
