' Stand-in for the Sony777ESControl serial control library (not the real one): it keeps the state
' of the Sony DVP-CX777ES changer on each COM port (power, stopped, loaded slot, its 400 slots) and
' answers each command as the device would.
Public Class Sony777ES

    Private Class ChangerState
        Public Power As Boolean
        Public Stopped As Boolean = True
        Public LoadedSlot As Integer
    End Class

    Private Const SlotCount As Integer = 400
    Private Shared ReadOnly dicChangers As New Dictionary(Of Integer, ChangerState)

    Private Shared Function Changer(ByVal intPort As Integer) As ChangerState
        SyncLock dicChangers
            If Not dicChangers.ContainsKey(intPort) Then dicChangers.Add(intPort, New ChangerState())
            Return dicChangers(intPort)
        End SyncLock
    End Function

    ''' <summary>Turns the changer on (1) or off (0).</summary>
    Public Function Power_Command(ByVal intPort As Integer, ByVal intState As Integer) As Boolean
        Changer(intPort).Power = (intState = 1)
        Return True
    End Function

    Public Function Stop_Command(ByVal intPort As Integer) As Boolean
        If Not Changer(intPort).Power Then Return False
        Changer(intPort).Stopped = True
        Return True
    End Function

    ''' <summary>Loads and plays the disc of a slot; fails when the changer is off or has no such slot.</summary>
    Public Function LoadDisc_Command(ByVal intPort As Integer, ByVal intSlot As Integer, ByVal intTitle As Integer, ByVal intChapter As Integer) As Boolean
        Dim objChanger As ChangerState = Changer(intPort)
        If Not objChanger.Power Or intSlot < 1 Or intSlot > SlotCount Then Return False
        objChanger.LoadedSlot = intSlot
        objChanger.Stopped = False
        Return True
    End Function

End Class
