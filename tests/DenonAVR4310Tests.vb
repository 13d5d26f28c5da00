Imports Xunit

<Collection("Devices")>
Public Class DenonAVR4310Tests

    ''' <summary>
    ''' Log file under the common application data folder; the failed-connect test checks only its
    ''' last line, so that line must come from its own call.
    ''' </summary>
    Private Shared ReadOnly strLogFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "My Movies", "DenonAVR4310.log")
    Private ReadOnly objDevices As DeviceFixture

    Public Sub New(ByVal fixture As DeviceFixture)
        objDevices = fixture
    End Sub

    <Fact>
    Public Sub SwitchInputSendsSIAndTheInputThenCarriageReturn()
        Dim objSwitcher As BelneBex.InputSwitcher = New Denon_AVR4310.DenonAVR4310()
        objSwitcher.IP = "127.0.0.1"
        objSwitcher.SwitchInput("SAT/CBL")
        Assert.True(objDevices.WaitForInput("SAT/CBL"))
    End Sub

    <Fact>
    Public Sub FailedConnectIsOnlyLogged()
        Dim objSwitcher As BelneBex.InputSwitcher = New Denon_AVR4310.DenonAVR4310()
        ' No IP is set here, so the connection fails. The call must not throw, and the failure
        ' shows only as the log's last line.
        objSwitcher.SwitchInput("TV")
        Assert.Contains("Could not connect", IO.File.ReadAllLines(strLogFile).Last())
    End Sub

End Class
