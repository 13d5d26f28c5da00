Namespace MyMoviesChangerInterface

    ''' <summary>
    ''' A changer handler: drives one kind of disc changer. The playback code creates the handler whose
    ''' HandlerName equals the changer's registry Type.
    ''' </summary>
    Public Interface Changer
        Event LoadDiscIdReceived(ByVal Slot As Integer, ByVal Type As String, ByVal Data As Object)
        ReadOnly Property HandlerName() As String
        ReadOnly Property HandlerDescription() As String
        Function Initialize(ByVal strChangerName As String) As Integer
        Function LoadDisc(ByVal strSlot As String) As Integer
        ReadOnly Property DiscLoadSupported() As Boolean
        ReadOnly Property ChangerContentType() As String
        ReadOnly Property ChangerContent() As Hashtable
        ReadOnly Property SlotsOccupied() As List(Of Boolean)
        Sub Close()
        ReadOnly Property LastError() As String
    End Interface

End Namespace
