''' <summary>
''' The start of the task helper: shows DefaultForm, which does the task named in the shared variables
''' and ends the process.
''' </summary>
Module Program

    <STAThread()>
    Sub Main()
        Application.Run(New DefaultForm())
    End Sub

End Module
