Imports Xunit

''' <summary>The device stand-ins on their fixed ports, shared by every test that reaches them.</summary>
Public Class DeviceFixture
    Implements IDisposable

    Public ReadOnly Changer As New DeviceStandIns.SonyChanger({1, 2, 3, 10, 400})
    Public ReadOnly Receiver As New DeviceStandIns.DenonReceiver()

    Public Sub New()
        Changer.Start()
        Receiver.Start()
    End Sub

    ''' <summary>Waits up to ten seconds for the receiver to be switched to an input.</summary>
    Public Function WaitForInput(ByVal strInput As String) As Boolean
        For intTry As Integer = 1 To 100
            SyncLock Receiver.Inputs
                If Receiver.Inputs.Count > 0 AndAlso Receiver.Inputs.Last() = strInput Then Return True
            End SyncLock
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Changer.Stop()
        Receiver.Stop()
    End Sub

End Class

<CollectionDefinition("Devices")>
Public Class DeviceCollection
    Implements ICollectionFixture(Of DeviceFixture)
End Class
