' Stand-in for a Denon AVR-4310 receiver (not the real device): listens on 127.0.0.1:23 and records
' each input it is switched to by the telnet command SI<input> + CR.
Imports System.Net
Imports System.Net.Sockets

Public Class DenonReceiver

    Public Const Port As Integer = 23

    Public Event InputSwitched(ByVal strInput As String)
    Public ReadOnly Inputs As New List(Of String)
    Private objListener As TcpListener

    Public Sub Start()
        objListener = New TcpListener(IPAddress.Loopback, Port)
        objListener.Start()
        Dim thrAccept As New Threading.Thread(AddressOf AcceptConnections)
        thrAccept.IsBackground = True
        thrAccept.Start()
    End Sub

    Public Sub [Stop]()
        objListener.Stop()
    End Sub

    Private Sub AcceptConnections()
        Try
            Do
                Using objClient As TcpClient = objListener.AcceptTcpClient()
                    Dim strReceived As String = New IO.StreamReader(objClient.GetStream(), Text.Encoding.ASCII).ReadToEnd()
                    For Each strCommand As String In strReceived.Split({vbCr}, StringSplitOptions.RemoveEmptyEntries)
                        If strCommand.StartsWith("SI") Then
                            SyncLock Inputs
                                Inputs.Add(strCommand.Substring(2))
                            End SyncLock
                            RaiseEvent InputSwitched(strCommand.Substring(2))
                        End If
                    Next
                End Using
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

End Class
