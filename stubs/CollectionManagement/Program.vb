' Stand-in for the collection management program (My Movies.exe in the install folder), which is not in this
' repository, not the real one: it opens a window titled as that program, which the tray starts.
Module Program

    Sub Main()
        Dim frmCollection As New Form With {.Text = "My Movies - Collection Management", .Size = New Size(640, 160)}
        frmCollection.Controls.Add(New Label With {.Text = "The collection management program is not here.", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Application.Run(frmCollection)
    End Sub

End Module
