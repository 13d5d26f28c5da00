Imports MyMoviesCommon

Namespace BelneBex

    ''' <summary>
    ''' The program's events (the add-in launched, a title added), recorded in the events log.
    ''' </summary>
    Public Module EventHandling

        Public Sub Launched()
            Common.WriteLog("Launched", 0, "events.txt")
        End Sub

        ''' <summary>A title was added to the collection: its id, the event's type (as CreateTitleEvent's) and value.</summary>
        Public Sub TitleAdded(ByVal intTitle As Integer, ByVal intEventType As Integer, ByVal intValue As Integer)
            Common.WriteLog("TitleAdded " & intTitle & ", type " & intEventType & ", value " & intValue, 0, "events.txt")
        End Sub

    End Module

End Namespace
