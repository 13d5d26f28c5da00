' Stand-in for a Sony BDP-CX7000ES disc changer (not the real device): listens on 127.0.0.1:6001 and
' answers the binary packets of its control protocol from a small state (power, status, current slot,
' broadcast mode, occupied slots, an AACS disc id per slot). Set commands are answered with the byte
' &HFD (acknowledged) or &HFE (not executed: powered off or no disc in the slot); a direct disc set that
' is acknowledged is followed, once the disc is loaded, by a packet of the status it came to: its length
' (parameters + 2), the parameters and the checksum.
' StartPlayback, StopPlayback and AnnounceDiscId play what the device does by itself: they broadcast a
' status or a disc id announcement when the broadcast mode is on.
Imports System.Net
Imports System.Net.Sockets

Public Class SonyChanger

    Public Const Port As Integer = 6001
    Private Const SlotCount As Integer = 400
    Private Const DiscIdChunk As Integer = 16

    Public Enum DeviceStatus As Byte
        PowerOff = &H0
        [Stop] = &H10
        Play = &H11
    End Enum

    Public Status As DeviceStatus = DeviceStatus.PowerOff
    Public CurrentSlot As Integer = 0
    Public BroadcastMode As Byte = 0
    Private ReadOnly lstOccupied As List(Of Integer)
    Private intAnnouncedSlot As Integer = 0
    Private objListener As TcpListener
    Private objStream As NetworkStream

    Public Sub New(ByVal aryOccupiedSlots As IEnumerable(Of Integer))
        lstOccupied = aryOccupiedSlots.ToList()
    End Sub

    ''' <summary>The AACS disc id of the disc in a slot: 20 bytes made from the slot number.</summary>
    Public Shared Function DiscId(ByVal intSlot As Integer) As Byte()
        Using objSha1 As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create()
            Return objSha1.ComputeHash(Text.Encoding.ASCII.GetBytes("Disc in slot " & intSlot))
        End Using
    End Function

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

    ''' <summary>Playback stops at the device, as when its stop button is pressed.</summary>
    Public Sub StopPlayback()
        Status = DeviceStatus.Stop
        If BroadcastMode <> 0 Then Send(StatusPacket())
    End Sub

    ''' <summary>
    ''' Playback starts at the device, as when its play button is pressed. The status broadcast
    ''' reaches the network in two segments 1.5 s apart, the second starting inside the parameters.
    ''' </summary>
    Public Sub StartPlayback()
        Status = DeviceStatus.Play
        If BroadcastMode = 0 Then Return
        Dim bytStatus() As Byte = StatusPacket()
        Send(bytStatus.Take(6).ToArray())
        Threading.Thread.Sleep(1500)
        Send(bytStatus.Skip(6).ToArray())
    End Sub

    ''' <summary>The device announces the AACS disc id of the disc in a slot.</summary>
    Public Sub AnnounceDiscId(ByVal intSlot As Integer)
        intAnnouncedSlot = intSlot
        Dim bytLength() As Byte = BitConverter.GetBytes(DiscId(intSlot).Length).Reverse().ToArray()
        Dim intPackets As Integer = (DiscId(intSlot).Length + DiscIdChunk - 1) \ DiscIdChunk
        If BroadcastMode <> 0 Then Send(Packet(&HCE, ToBcd(intSlot).Concat({CByte(1)}).Concat(bytLength).Concat({CByte(0), CByte(intPackets)}).ToArray()))
    End Sub

    Private Sub AcceptConnections()
        Try
            Do
                Using objClient As TcpClient = objListener.AcceptTcpClient()
                    objStream = objClient.GetStream()
                    Dim bytRequest() As Byte = ReadPacket()
                    Do While bytRequest IsNot Nothing
                        Answer(bytRequest(3), bytRequest.Skip(4).Take(bytRequest.Length - 5).ToArray())
                        bytRequest = ReadPacket()
                    Loop
                End Using
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    ''' <summary>One packet: version, length (parameters + 2), device id, command, parameters, checksum.</summary>
    Private Function ReadPacket() As Byte()
        Dim intVersion As Integer = objStream.ReadByte()
        Dim intLength As Integer = objStream.ReadByte()
        If intVersion < 0 Or intLength < 0 Then Return Nothing
        Dim bytPacket(intLength + 2) As Byte
        bytPacket(0) = CByte(intVersion)
        bytPacket(1) = CByte(intLength)
        Dim intRead As Integer = 2
        Do While intRead < bytPacket.Length
            Dim intCount As Integer = objStream.Read(bytPacket, intRead, bytPacket.Length - intRead)
            If intCount = 0 Then Return Nothing
            intRead += intCount
        Loop
        Return bytPacket
    End Function

    Private Sub Answer(ByVal bytCommand As Byte, ByVal bytParameters() As Byte)
        Select Case bytCommand
            Case &H60 ' power
                Status = If(bytParameters(0) = 1, DeviceStatus.Stop, DeviceStatus.PowerOff)
                Send({&HFD})
            Case &H62 ' broadcast mode
                BroadcastMode = bytParameters(0)
                Send({&HFD})
            Case &H4A ' direct disc set
                Dim intSlot As Integer = FromBcd(bytParameters(0), bytParameters(1))
                If Status = DeviceStatus.PowerOff OrElse Not lstOccupied.Contains(intSlot) Then
                    Send({&HFE})
                Else
                    CurrentSlot = intSlot
                    Status = DeviceStatus.Play
                    Send({&HFD})
                    Threading.Thread.Sleep(500)
                    Dim bytStatus() As Byte = StatusPacket()
                    Send({bytStatus(1)}.Concat(bytStatus.Skip(4)).ToArray())
                End If
            Case &H82 ' status
                Send(StatusPacket())
            Case &HA0 ' model name
                Send(Packet(&HA0, Text.Encoding.ASCII.GetBytes("BDP-CX7000ES")))
            Case &HCC ' exist bits: 80 slots per packet, most significant bit first
                Dim bytBits(10) As Byte
                bytBits(0) = bytParameters(0)
                For Each intSlot As Integer In lstOccupied.Where(Function(s) (s - 1) \ 80 = bytParameters(0))
                    bytBits(1 + ((intSlot - 1) Mod 80) \ 8) = bytBits(1 + ((intSlot - 1) Mod 80) \ 8) Or CByte(&H80 >> ((intSlot - 1) Mod 8))
                Next
                Send(Packet(&HCC, bytBits))
            Case &HCE ' disc id data: the parameters are 0, 0, type, 0, packet number
                Dim bytId() As Byte = DiscId(intAnnouncedSlot)
                Dim intPacket As Integer = bytParameters(4)
                Dim bytChunk() As Byte = bytId.Skip((intPacket - 1) * DiscIdChunk).Take(DiscIdChunk).ToArray()
                Dim bolLast As Boolean = intPacket * DiscIdChunk >= bytId.Length
                Dim bytHeader() As Byte = ToBcd(intAnnouncedSlot).Concat({bytParameters(2)}).Concat(BitConverter.GetBytes(bytId.Length).Reverse()).Concat({CByte(0), CByte(intPacket)}).ToArray()
                Send(Packet(&HCE, bytHeader.Concat(bytChunk).Concat({If(bolLast, CByte(&HFF), CByte(0))}).ToArray()))
        End Select
    End Sub

    Private Function StatusPacket() As Byte()
        Dim bytDisc() As Byte = If(CurrentSlot = 0, {CByte(&HFF), CByte(&HFF)}, ToBcd(CurrentSlot))
        Return Packet(&H82, bytDisc.Concat({CByte(0), CByte(1), CByte(0), CByte(1), CByte(Status)}).ToArray())
    End Function

    Private Shared Function Packet(ByVal bytCommand As Byte, ByVal bytParameters() As Byte) As Byte()
        Dim bytPacket() As Byte = {CByte(2), CByte(bytParameters.Length + 2), CByte(&H80), bytCommand}.Concat(bytParameters).Concat({CByte(0)}).ToArray()
        bytPacket(bytPacket.Length - 1) = CByte((256 - bytPacket.Skip(1).Sum(Function(b) CInt(b)) Mod 256) Mod 256)
        Return bytPacket
    End Function

    ''' <summary>Disc numbers travel as decimal digits: 123 is &H01 &H23.</summary>
    Private Shared Function ToBcd(ByVal intNumber As Integer) As Byte()
        Return {Convert.ToByte(CStr(intNumber \ 100), 16), Convert.ToByte((intNumber Mod 100).ToString("00"), 16)}
    End Function

    Private Shared Function FromBcd(ByVal bytHigh As Byte, ByVal bytLow As Byte) As Integer
        Return Integer.Parse(bytHigh.ToString("X") & bytLow.ToString("X2"))
    End Function

    Private Sub Send(ByVal bytData() As Byte)
        SyncLock lstOccupied
            objStream.Write(bytData, 0, bytData.Length)
        End SyncLock
    End Sub

End Class
