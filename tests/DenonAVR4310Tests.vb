Imports System.Net
Imports System.Net.Sockets
Imports Xunit

Public Class DenonAVR4310Tests

    Private Shared ReadOnly strLogFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "My Movies", "DenonAVR4310.log")

    <Fact>
    Public Sub SwitchInputSendsSIAndTheInputThenCarriageReturn()
        Dim objListener As New TcpListener(IPAddress.Loopback, 23)
        objListener.Start()
        Try
            Dim objReceived As Task(Of String) = Task.Run(Function()
                                                              Using objClient As TcpClient = objListener.AcceptTcpClient()
                                                                  Return New IO.StreamReader(objClient.GetStream(), Text.Encoding.ASCII).ReadToEnd()
                                                              End Using
                                                          End Function)
            Dim objSwitcher As BelneBex.InputSwitcher = New Denon_AVR4310.DenonAVR4310()
            objSwitcher.IP = "127.0.0.1"
            objSwitcher.SwitchInput("DVD")
            Assert.True(objReceived.Wait(5000))
            Assert.Equal("SIDVD" & vbCr, objReceived.Result)
        Finally
            objListener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub FailedConnectIsOnlyLogged()
        Dim objSwitcher As BelneBex.InputSwitcher = New Denon_AVR4310.DenonAVR4310()
        objSwitcher.SwitchInput("TV")
        Assert.Contains("Could not connect", IO.File.ReadAllLines(strLogFile).Last())
    End Sub

End Class
