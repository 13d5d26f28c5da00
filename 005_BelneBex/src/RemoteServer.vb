Partial Public Class BelneBex_BackgroundService

    Partial Private Class ThreadDefault

        ''' <summary>The remote server that Remoting_Start serves.</summary>
        Private ReadOnly objRemoteServer As New RemoteServer

    End Class

    ''' <summary>
    ''' The remote server that the add-in's pages (008) call: the Remoting object served on this machine
    ''' (tcp://127.0.0.1:1408/BelneBex). Starting it checks that it answers through its channel, so that a
    ''' server that could not be started shows in the log.
    ''' </summary>
    <Serializable>
    Private Class RemoteServer

        Public Sub StartServer()
            Dim objServer As Remoting = CType(Activator.GetObject(GetType(Remoting), "tcp://127.0.0.1:1408/BelneBex"), Remoting)
            If Not objServer.PingRemoteServer() Then Throw New InvalidOperationException("The remote server does not answer.")
        End Sub

    End Class

End Class
