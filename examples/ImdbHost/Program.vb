' Example host for a data provider such as 007's IMDB: loads it through BelneBex.DataProvider and
' runs typed commands (search TEXT, title ID, person ID, release ID, quit).
Imports System.Reflection

Module Program

    Sub Main(ByVal args() As String)
        ' With no argument the provider is taken from install/imdb.dll, resolved against the
        ' current directory rather than the program's folder.
        Dim strProviderFile As String = IO.Path.GetFullPath(If(args.Length > 0, args(0), "install/imdb.dll"))
        ' Picks the first exported type that is a DataProvider or derives from one; First throws
        ' if the assembly has none.
        Dim typProvider As Type = Assembly.LoadFrom(strProviderFile).GetExportedTypes().First(Function(t) GetType(BelneBex.DataProvider).IsAssignableFrom(t))
        Dim objProvider As BelneBex.DataProvider = CType(Activator.CreateInstance(typProvider), BelneBex.DataProvider)
        Dim strTemporary As String = IO.Path.Combine(IO.Path.GetTempPath(), "ImdbHost") & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(strTemporary)
        objProvider.TemporaryStorage = strTemporary
        Console.WriteLine(objProvider.ProviderDescription & ": search TEXT, title ID, person ID, release ID, quit")

        Do
            Console.Write("> ")
            Dim strLine As String = Console.ReadLine()
            If strLine Is Nothing OrElse strLine.Trim() = "quit" Then Exit Do
            ' For "search  The Matrix" the command is "search" and the argument is what follows
            ' it, trimmed: "The Matrix"; a bare "title" gives an empty argument.
            Dim strCommand As String = strLine.Trim().Split(" "c)(0)
            Dim strArgument As String = strLine.Trim().Substring(strCommand.Length).Trim()
            Dim fncCall As Func(Of Xml.XmlDocument)
            Select Case strCommand
                Case "search"
                    fncCall = Function() objProvider.SearchTitle(strArgument)
                Case "title"
                    fncCall = Function() objProvider.RetrieveTitle(strArgument)
                Case "person"
                    fncCall = Function() objProvider.RetrievePerson(strArgument)
                Case "release"
                    ' Release hands the same id to both release methods and yields Nothing, so no
                    ' XML is printed.
                    fncCall = Function()
                                  objProvider.ReleaseTitle(strArgument)
                                  objProvider.ReleasePerson(strArgument)
                                  Return Nothing
                              End Function
                Case Else
                    Console.WriteLine("Unknown command.")
                    Continue Do
            End Select

            ' The call runs on its own thread while the host polls the provider's progress.
            Dim xmlResult As Xml.XmlDocument = Nothing
            Dim thrCall As New Threading.Thread(Sub() xmlResult = fncCall())
            thrCall.Start()
            ' The check comes after each sleep, so at least one progress line prints, and the loop
            ' ends only once the provider reports ProcessCompleted.
            Do
                Threading.Thread.Sleep(250)
                Console.WriteLine("Progress: " & objProvider.ProcessCompletePercentage & "% " & objProvider.CurrentProcessDescription)
            Loop Until objProvider.ProcessCompleted
            ' Join makes sure the thread has stored xmlResult before it is read.
            thrCall.Join()

            If xmlResult IsNot Nothing Then xmlResult.Save(Console.Out)
            Console.WriteLine()
            Console.WriteLine("LastError: " & objProvider.LastError)
            ' Every file in the folder is listed, including those left by earlier commands.
            For Each strFile As String In IO.Directory.GetFiles(strTemporary)
                Console.WriteLine("Image: " & strFile)
            Next
        Loop
    End Sub

End Module
