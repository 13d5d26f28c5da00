Imports MyMoviesCommon

Namespace BelneBex

    ''' <summary>
    ''' The program's events (the add-in launched, a title added), recorded in the events log.
    ''' </summary>
    Public Module EventHandling

        Public Sub Launched()
            Common.WriteLog("Launched", 0, "events.txt")
        End Sub

    End Module

End Namespace
