' Stand-in for Windows Media Center's shell (ehshell.exe), not the real one: "ehshell /entrypoint:{APPLICATION}\{ENTRY POINT}"
' opens a window that shows that Media Center was opened at that entry point; Media Center's own pages are not here.
' Mono starts a program with its arguments parsed as a shell does, which drops the backslash between the two ids, so
' the ids are read with or without it.
Imports System.Text.RegularExpressions

Module Program

    Sub Main(ByVal args() As String)
        Dim strIds() As String = Regex.Matches(If(args.FirstOrDefault(Function(s) s.StartsWith("/entrypoint:", StringComparison.OrdinalIgnoreCase)), ""), "\{[^}]*\}").Cast(Of Match)().Select(Function(m) m.Value).ToArray()
        Dim strOpened As String = "Media Center opened at entry point " & String.Join("\", strIds)
        Console.WriteLine(strOpened)
        Dim frmShell As New Form With {.Text = "Windows Media Center", .Size = New Size(640, 160)}
        frmShell.Controls.Add(New Label With {.Text = strOpened, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Application.Run(frmShell)
    End Sub

End Module
