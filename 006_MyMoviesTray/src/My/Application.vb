Namespace My

    ''' <summary>
    ''' The start: the Sub Main that MyType WindowsForms supplies runs the application with DefaultForm
    ''' as its main form. The form hooks the exception handlers and reads the command line itself.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.My_Movies_Tray.DefaultForm
        End Sub

    End Class

End Namespace
