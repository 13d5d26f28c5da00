' Drives a disc changer over one TCP connection with a binary framed protocol. Each frame holds
' version byte 2, a length, a device byte, a command byte, the parameters and a checksum. Public
' request methods build a frame, set bolRequestInProgress and send it through SendRequest. They
' then either read a one-byte acknowledgement or parse the reply in ReadResponse, which updates
' the cached fields and raises the change events. A one-second timer reads unsolicited broadcast
' frames whenever no request is waiting, so both paths share one stream and take turns through
' that flag. Requests need the stream that Open creates, and Close ends both the timer and the
' socket.
Option Strict Off
Imports System.Net.Sockets
Imports System.Text
Imports System.Timers
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' One TcpClient and its stream serve the whole lifetime of an instance. The cached disc, title,
''' chapter, track and status fields hold the last decoded values, and -1 in a numeric field means
''' the device sent &amp;HFF in that position.
''' </summary>
Public Class TcpControl
    Private strIP As String = ""
    ''' <summary>
    ''' True from just before a request is sent until its ACK or reply has been read. The broadcast
    ''' timer checks it so it never takes bytes meant for a waiting request.
    ''' </summary>
    Private bolRequestInProgress As Boolean = False
    Private bytDiscIdData As New List(Of Byte)
    ''' <summary>
    ''' Device numbers start at 1, and GetDeviceId turns 1 into the device byte &amp;H80 (128).
    ''' Every frame except the one from TocDataReq carries that byte.
    ''' </summary>
    Private intDeviceNumber As Integer = 1
    ''' <summary>
    ''' Created once in the constructor; Open connects it only when it is not already connected.
    ''' </summary>
    Private WithEvents objClient As TcpClient
    ''' <summary>
    ''' Used for both writing requests and reading replies, and Nothing until Open connects.
    ''' </summary>
    Private WithEvents stmClientReader As NetworkStream
    ''' <summary>
    ''' Keyed by disc number, each value being the fully assembled ID byte array from ReadResponse.
    ''' A later complete transfer for the same disc replaces the earlier array.
    ''' </summary>
    Private hshAACSId As New Hashtable
    Private hshGracenoteId As New Hashtable
    ''' <summary>
    ''' Disc number decoded from two BCD bytes, so &amp;H02, &amp;H50 gives 250. It is set by
    ''' status, disc data and disc ID replies.
    ''' </summary>
    Private intDisc As Integer = 0
    Private intTitle As Integer = 0
    Private intChapter As Integer = 0
    Private intStartTrack As Integer = 0
    Private intLastTrack As Integer = 0
    Private itmStatus As Status = Status.Unknown
    Private itmDiscType As DiscType = DiscType.Unknown
    Private strModelName As String = ""
    ''' <summary>
    ''' Filled across five presence packets of 80 flags each, so a complete set holds 400 flags in
    ''' disc order. It stays Nothing until a packet numbered 0 arrives.
    ''' </summary>
    Private lstDiscExits As List(Of Boolean) = Nothing
    Private tmrCheckBroadcast As System.Timers.Timer = New System.Timers.Timer

    ''' <summary>
    ''' Every event is raised on the thread that read the frame. That is the caller's thread for
    ''' request methods and a thread-pool thread for broadcasts read by the timer.
    ''' </summary>
    Public Event DiscChanged(ByVal Disc As Integer)
    Public Event TitleChanged(ByVal Title As Integer)
    Public Event ChapterChanged(ByVal Chapter As Integer)
    Public Event StartTrackChanged(ByVal StartTrack As Integer)
    Public Event LastTrackChanged(ByVal LastTrack As Integer)
    Public Event StatusChanged(ByVal Status As Status)
    Public Event DiscTypeChanged(ByVal DiscType As DiscType)
    ''' <summary>
    ''' Slot is the disc number, Type is a fixed text label for which of the two ID kinds arrived,
    ''' and Data is the assembled byte array.
    ''' </summary>
    Public Event DiscIdReceived(ByVal Slot As Integer, ByVal [Type] As String, ByVal Data As Object)
    ''' <summary>
    ''' List is the lstDiscExits object itself. A later packet numbered 0 replaces the field with a
    ''' new list rather than clearing this one.
    ''' </summary>
    Public Event DiscsExistsReceived(ByVal List As List(Of Boolean))
    Public Event WriteChangerLog(ByVal LogString As String)

    ''' <summary>
    ''' Each request code equals the code of its reply in Response.
    ''' </summary>
    Private Enum RequestCommand As Integer
        CisCommandVersionReq = 128
        StatusReq = 130
        DiscDataReq = 138
        IpTocDataReq = 203
        IpDiscExistBitReq = 204
        DiscInformationReq = 141
        IpDiscIdDataReq = 206
        ModelNameReq = 160
    End Enum

    Private Enum ParameterLessCommand As Integer
        NumericKey0 = 0
        NumericKey1 = 1
        NumericKey2 = 2
        NumericKey3 = 3
        NumericKey4 = 4
        NumericKey5 = 5
        NumericKey6 = 6
        NumericKey7 = 7
        NumericKey8 = 8
        NumericKey9 = 9
        DiscSkipPlus = 10
        DiscSkipMinus = 11
        Audio = 13
        Subtitle = 14
        Angle = 15
        Previous = 16
        [Next] = 17
        Play = 18
        Pause = 19
        [Stop] = 20
        CursorUp = 21
        CursorCursorLeft = 22
        Enter = 23
        CursorCursorRight = 24
        CursorCursorDown = 25
        TopMenu = 26
        Menu = 27
        [Return] = 28
        TimeText = 29
        OneAllDiscs = 30
        SubtitleOnOff = 31
        Clear = 34
        Display = 35
        InstantReplay = 36
        InstantSearch = 37
        RevStep = 38
        RwdStep = 39
        PictureNavi = 40
        Shuffle = 41
        [Set] = 45
        Dimmer = 46
        Load = 47
        Home = 48
        [Option] = 49
        Red = 50
        Green = 51
        Blue = 52
        Yellow = 53
        Sort = 54
        Group = 55
    End Enum

    ''' <summary>
    ''' Command codes placed in byte 3 of frames that carry parameters. PowerSet, DiscDirectSet and
    ''' BroadCastModeSet expect a single ACK byte 253 in answer rather than a full frame.
    ''' </summary>
    Private Enum ParameterCommand As Integer
        SetupLockSet = 68
        DiscDirectSet = 74
        OpenCloseSet = 80
        RepeatModeSet = 81
        FlOffSet = 85
        PauseSet = 87
        PowerSet = 96
        BroadCastModeSet = 98
        ParentalControlRelease = 99
        DiscLockRelease = 100
    End Enum

    Private Enum DiscInformationDataType As Integer
        AlbumTitleOrDiscName = 0
        TrackName = 1
        AlbumGenre = 2
    End Enum

    ''' <summary>
    ''' The Information values ask for a summary reply carrying the total length and the packet
    ''' count. The matching Data values are what ReadResponse sends when fetching the numbered
    ''' packets of that content.
    ''' </summary>
    Public Enum DiscIdDataType As Integer
        InformationGracenote = 0
        InformationAACS = 1
        DataGracenote = 2
        DataAACS = 3
    End Enum

    ''' <summary>
    ''' Sent as the single parameter of BroadCastModeSet; Open and PowerSet both ask for OnAll.
    ''' </summary>
    Private Enum BroadcastMode As Integer
        Off = 0
        Basic = 1
        OnAll = 2
        OnDiscId = 3
    End Enum

    ''' <summary>
    ''' Sent as the last of the seven DiscDirectSet parameter bytes.
    ''' </summary>
    Public Enum DiscDirectSetControl As Integer
        Play = 0
        Pause = 1
        PlayMusicFileInDataMedia = 16
        PauseMusicFileInDataMedia = 17
        PlayPhotoFileInDataMedia = 32
        PausePhotoFileInDataMedia = 33
    End Enum

    ''' <summary>
    ''' Read from byte 3 of each incoming frame. A byte with no member here still converts and falls
    ''' through to the Case Else log in ReadResponse.
    ''' </summary>
    Private Enum Response As Integer
        NoExecuteable = 14
        NoFunction = 15
        CisCommandVersionData = 128
        StatusData = 130
        DiscData = 138
        TocData = 139
        DiscExistBit = 140
        DiscInformation = 141
        DiscIdData = 142
        ModelName = 160
        IpTocData = 203
        IpDiscExistBit = 204
        IpDiscIdData = 206
    End Enum

    ''' <summary>
    ''' Cast from parameter byte 2 of a DiscData reply. A byte value that is not listed still
    ''' converts and keeps its number.
    ''' </summary>
    Public Enum DiscType As Integer
        NoDisc = 0
        CDDA = 1
        DVD = 3
        BD = 5
        DataCDUnknown = 32
        DataCDMusicDataMedia = 33
        DataCDPhotoDataMedia = 34
        DataCDMusicAndPhotoDataMedia = 35
        DataDVDUnknown = 48
        DataDVDMusicDataMedia = 49
        DataDVDPhotoDataMedia = 50
        DataDVDMusicAndPhotoDataMedia = 51
        DataBDUnknown = 64
        DataBDMusicDataMedia = 65
        DataBDPhotoDataMedia = 66
        DataBDMusicAndPhotoDataMedia = 67
        Unknown = 255
    End Enum

    ''' <summary>
    ''' Cast from parameter byte 6 of a StatusData reply. PowerSet treats Unknown and PowerOff alike
    ''' as not yet switched on.
    ''' </summary>
    Public Enum Status As Integer
        PowerOff = 0
        [Stop] = 16
        Play = 17
        Pause = 18
        Load = 32
        FrontDoorOpen = 48
        [Error] = 238
        Unknown = 255
    End Enum

    ''' <summary>
    ''' Only stores the address and creates an unconnected client. The timer starts ticking at once
    ''' but reads nothing until Open has created the stream.
    ''' </summary>
    Public Sub New(ByVal IP As String)
        strIP = IP
        objClient = New TcpClient
        ' AddHandler is used because the timer field is not declared WithEvents, so a Handles
        ' clause cannot attach to it.
        AddHandler tmrCheckBroadcast.Elapsed, New ElapsedEventHandler(AddressOf CheckBroadcastTimer_Elapsed)
        tmrCheckBroadcast.Interval = 1000
        tmrCheckBroadcast.Enabled = True
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread. A broadcast read here therefore
    ''' raises this class's events on that thread, and UI handlers must marshal to their own thread.
    ''' The timer is stopped while handling so ticks do not overlap, and started again even when
    ''' the read fails. Data is read only when no request is waiting for its own reply.
    ''' </summary>
    Private Sub CheckBroadcastTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        tmrCheckBroadcast.Enabled = False

        Try
            If Not bolRequestInProgress Then
                If stmClientReader IsNot Nothing Then
                    If stmClientReader.DataAvailable Then
                        RaiseEvent WriteChangerLog("BDPCX7000ES.CheckBroadcastTimer_Elapsed - Data In Buffer. Reading Broadcast Response.")
                        ReadResponse()
                    End If
                End If
            End If
        Finally
            tmrCheckBroadcast.Interval = 1000
            tmrCheckBroadcast.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns True without redoing setup when already connected. Otherwise it connects to port
    ''' 6001, takes the stream and asks for broadcast mode OnAll, returning True whether or not that
    ''' request was acknowledged. Any exception while connecting is logged and becomes False.
    ''' </summary>
    Public Function Open() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.Open")
        Try
            If Not objClient.Connected Then
                ' The 2-second receive timeout bounds the wait for the broadcast-mode ACK. A
                ' device that stays silent makes ReadByte throw on timeout, and BroadcastModeSet
                ' catches that and reports False.
                objClient.ReceiveTimeout = 2000
                objClient.ReceiveBufferSize = 8192
                objClient.Connect(strIP, 6001)
                RaiseEvent WriteChangerLog("BDPCX7000ES.Open - Port opened")
                stmClientReader = objClient.GetStream

                Dim bm As BroadcastMode = BroadcastMode.OnAll

                If BroadcastModeSet(bm) Then
                    RaiseEvent WriteChangerLog("BDPCX7000ES.Open - BroadcastMode set to '" & bm.ToString & "'")
                Else
                    RaiseEvent WriteChangerLog("BDPCX7000ES.Open - BroadcastMode could not be set. Device is powered off")
                End If

                ' Once setup is done, each later blocking read may wait up to 5 seconds before
                ' throwing.
                objClient.ReceiveTimeout = 5000
                Return True
            Else
                Return True
            End If
        Catch Exc As Exception
            RaiseEvent WriteChangerLog("BDPCX7000ES.Open - Port could not be opened '" & Exc.Message & Exc.StackTrace & "'")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Exceptions from closing the client are swallowed, so Close does not throw from the socket
    ''' side.
    ''' </summary>
    Public Sub Close()
        RaiseEvent WriteChangerLog("BDPCX7000ES.Close")
        ' The broadcast timer, which a failed read no longer stops, ends with the connection.
        tmrCheckBroadcast.Dispose()
        Try
            objClient.Close()
        Catch Exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads exactly one frame: four header bytes, then length minus one further bytes holding the
    ''' parameters and the trailing checksum. The command byte picks a branch. Most branches only
    ''' log, while the status, disc data, disc presence and disc ID branches update fields and raise
    ''' events. Reads block on the stream, so callers enter only after sending a request or seeing
    ''' DataAvailable.
    ''' </summary>
    Private Sub ReadResponse()
        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse")

        Dim bytCommandBuffer() As Byte = New Byte(3) {}
        ReadBytes(bytCommandBuffer, 4)

        Dim bytVersionNumber As Byte = bytCommandBuffer(0)
        Dim bytPacketLength As Byte = bytCommandBuffer(1)
        ' The version and device bytes are read only to keep the stream aligned and for logging.
        Dim intDeviceId As Integer = bytCommandBuffer(2)
        Dim enumResponseReceived As Response = CType(bytCommandBuffer(3), Response)

        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Command Received: " & enumResponseReceived.ToString & _
                ", Packet Length: " & bytPacketLength & ". Command Buffer Follows:")
        DisplayReceiveBuffer(bytCommandBuffer)

        ' New Byte(n) makes n+1 elements, so a length byte of 9 gives New Byte(7), which is 8
        ' bytes. A length byte of 0 would ask for New Byte(-2), which throws, so Math.Max clamps
        ' the bound to -1 and yields an empty array.
        Dim bytParameterBuffer() As Byte = New Byte(Math.Max(bytPacketLength - 2, -1)) {}
        ReadBytes(bytParameterBuffer, bytParameterBuffer.Length)
        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Packet Follows:")
        DisplayReceiveBuffer(bytParameterBuffer)

        ' Makes sure every fixed index the chosen branch reads exists, and drops the frame with a
        ' log line otherwise. Reply types that read no fixed positions have a minimum of 0 and
        ' always pass.
        If bytParameterBuffer.Length < GetMinimumParameterLength(enumResponseReceived) Then
            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Error! Packet too short for " & enumResponseReceived.ToString & _
                    ": " & bytParameterBuffer.Length & " bytes")
            Return
        End If

        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Reading Command")

        Select Case enumResponseReceived
            Case Response.NoExecuteable
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - NoExecuteable")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - NoExecuteable, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.NoFunction
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - NoFunction")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - NoFunction, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.CisCommandVersionData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - CisCommandVersionData")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - CisCommandVersionData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.StatusData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - StatusData")
                ' Two BCD bytes become one number by printing them in hex and parsing the text as
                ' decimal, so &H01, &H23 gives "1" & "23", which is 123. An &HFF in either byte
                ' marks the value as absent and stores -1.
                If bytParameterBuffer(0) <> &HFF And bytParameterBuffer(1) <> &HFF Then
                    intDisc = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(0)) & String.Format("{0:X2}", bytParameterBuffer(1)))
                Else
                    intDisc = -1
                End If
                RaiseEvent DiscChanged(intDisc)
                If bytParameterBuffer(2) <> &HFF And bytParameterBuffer(3) <> &HFF Then
                    intTitle = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(2)) & String.Format("{0:X2}", bytParameterBuffer(3)))
                Else
                    intTitle = -1
                End If
                RaiseEvent TitleChanged(intTitle)
                If bytParameterBuffer(4) <> &HFF And bytParameterBuffer(5) <> &HFF Then
                    intChapter = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(4)) & String.Format("{0:X2}", bytParameterBuffer(5)))
                Else
                    intChapter = -1
                End If
                RaiseEvent ChapterChanged(intChapter)
                ' Status and DiscChanged are raised even when the value has not changed, so
                ' handlers see every status frame.
                itmStatus = CType(bytParameterBuffer(6), Status)
                RaiseEvent StatusChanged(itmStatus)
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - StatusData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.DiscData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscData")
                If bytParameterBuffer(0) <> &HFF And bytParameterBuffer(1) <> &HFF Then
                    intDisc = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(0)) & String.Format("{0:X2}", bytParameterBuffer(1)))
                Else
                    intDisc = -1
                End If
                RaiseEvent DiscChanged(intDisc)
                ' DiscType is cast from the raw byte in the same way Status is; an unlisted byte
                ' value keeps its number.
                itmDiscType = CType(bytParameterBuffer(2), DiscType)
                RaiseEvent DiscTypeChanged(itmDiscType)
                If bytParameterBuffer(3) <> &HFF And bytParameterBuffer(4) <> &HFF Then
                    intStartTrack = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(3)) & String.Format("{0:X2}", bytParameterBuffer(4)))
                Else
                    intStartTrack = -1
                End If
                RaiseEvent StartTrackChanged(intStartTrack)
                If bytParameterBuffer(5) <> &HFF And bytParameterBuffer(6) <> &HFF Then
                    intLastTrack = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(5)) & String.Format("{0:X2}", bytParameterBuffer(6)))
                Else
                    intLastTrack = -1
                End If
                RaiseEvent LastTrackChanged(intLastTrack)
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.TocData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - TocData")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - TocData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            ' Parameter byte 0 is the packet number, 0 to 4. Bytes 1 to 10 each give 8 flags, most
            ' significant bit first, so each packet adds 80 discs. Packet 0 starts a new list, and
            ' packet 4 completes the 400 flags and raises DiscsExistsReceived.
            Case Response.DiscExistBit
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscExistBit")
                Dim bytStart As Byte = bytParameterBuffer(0)
                If bytStart = 0 Then
                    lstDiscExits = New List(Of Boolean)
                End If
                For intCounter As Integer = 1 To 10
                    lstDiscExits.AddRange(GetBitPatternFromByte(bytParameterBuffer(intCounter)))
                Next
                If bytStart = 4 Then
                    RaiseEvent DiscsExistsReceived(lstDiscExits)
                End If
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscExistBit, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")

            Case Response.DiscInformation
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscInformation")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscInformation, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.ModelName
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - ModelName")
                Dim objEncoding As ASCIIEncoding = New ASCIIEncoding
                Dim strModel As String = objEncoding.GetString(bytParameterBuffer)
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - ModelName '" & strModel & "'")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - ModelName, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Response.IpTocData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpTocData")
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpTocData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            ' Handled the same way as DiscExistBit, with the packet number also logged.
            Case Response.IpDiscExistBit
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpDiscExistBit")
                Dim bytStart As Byte = bytParameterBuffer(0)
                If bytStart = 0 Then
                    lstDiscExits = New List(Of Boolean)
                End If
                For intCounter As Integer = 1 To 10
                    lstDiscExits.AddRange(GetBitPatternFromByte(bytParameterBuffer(intCounter)))
                Next
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpDiscExistBit, Packet Number '" & bytStart & "' Received.")
                If bytStart = 4 Then
                    RaiseEvent DiscsExistsReceived(lstDiscExits)
                End If
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpDiscExistBit, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            ' The first reply gives the disc number in BCD (bytes 0 to 1) and the ID type (byte
            ' 2). It also gives the total data length as a big-endian 4-byte number (bytes 3 to 6)
            ' and the packet count as a big-endian 2-byte number (bytes 7 to 8). For an
            ' Information type, each data packet is then requested and read inline here before
            ' this frame's handling ends.
            Case Response.IpDiscIdData
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpDiscIdData")
                If bytParameterBuffer(0) <> &HFF And bytParameterBuffer(1) <> &HFF Then
                    intDisc = Integer.Parse(String.Format("{0:X}", bytParameterBuffer(0)) & String.Format("{0:X2}", bytParameterBuffer(1)))
                Else
                    intDisc = -1
                End If
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData - Disc '" & intDisc & "'")
                RaiseEvent DiscChanged(intDisc)
                Dim intType As DiscIdDataType = CType(bytParameterBuffer(2), DiscIdDataType)
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData - Type '" & intType.ToString & "'")
                Dim bytLengthBuffer() As Byte = {bytParameterBuffer(3), _
                                                bytParameterBuffer(4), _
                                                bytParameterBuffer(5), _
                                                bytParameterBuffer(6)}
                ' Big-endian, so the bytes 0, 0, 1, 2 give 258.
                Dim intLengthDiscIdData As Long = CalculateInt64FromBytes(bytLengthBuffer)
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Data Length: " & intLengthDiscIdData)
                Dim bytTotalPackageBuffer() As Byte = {bytParameterBuffer(7), _
                                                    bytParameterBuffer(8)}
                Dim intTotalPackages As Integer = CInt(CalculateInt64FromBytes(bytTotalPackageBuffer))
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Total Packages: " & intTotalPackages)
                ' A reply whose type is one of the Data values skips the transfer below and only
                ' raises DiscChanged and logs.
                If intType = DiscIdDataType.InformationAACS Or intType = DiscIdDataType.InformationGracenote Then
                    RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Information of type AACS")

                    Dim bolComplete As Boolean = False
                    Dim lstData As New List(Of Byte)
                    ' Packet numbers start at 1 and go in the last request parameter. A packet
                    ' whose request cannot be sent because bytes are pending is skipped, which
                    ' leaves lstData short.
                    For intCounter As Integer = 1 To intTotalPackages
                        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Requesting Packet Number '" & intCounter & "'")
                        Dim bytPacketType() As Byte
                        If intType = DiscIdDataType.InformationAACS Then
                            bytPacketType = {0, 0, DiscIdDataType.DataAACS, 0, intCounter}
                        Else
                            bytPacketType = {0, 0, DiscIdDataType.DataGracenote, 0, intCounter}
                        End If
                        ' The frame is version 2, then length 2 + 5 = 7, the device byte, the
                        ' command, the five parameters and a 0 placeholder. CalculateRadixChecksum
                        ' then fills that placeholder.
                        Dim bytReqBuffer() As Byte = {2, 2 + bytPacketType.Length, GetDeviceId(intDeviceNumber), _
                                RequestCommand.IpDiscIdDataReq, bytPacketType(0), bytPacketType(1), _
                                bytPacketType(2), bytPacketType(3), bytPacketType(4), 0}
                        bytReqBuffer(bytReqBuffer.Length - 1) = CalculateRadixChecksum(bytReqBuffer)
                        If SendRequest(bytReqBuffer) Then
                            Dim bytBuffer2() As Byte = New Byte(3) {}
                            ReadBytes(bytBuffer2, 4)

                            Dim bytVersionNumber2 As Byte = bytBuffer2(0)
                            Dim bytPacketLength2 As Byte = bytBuffer2(1)
                            Dim intDeviceId2 As Integer = bytBuffer2(2)
                            Dim enumResponseReceived2 As Response = CType(bytBuffer2(3), Response)

                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Command Received: " & enumResponseReceived.ToString & _
                                    ", Packet Length: " & bytPacketLength & ". Command Buffer Follows:")
                            DisplayReceiveBuffer(bytBuffer2)

                            Dim bytReceivedBuffer2() As Byte = New Byte(Math.Max(bytPacketLength2 - 2, -1)) {}
                            ReadBytes(bytReceivedBuffer2, bytReceivedBuffer2.Length)
                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Packet Follows:")
                            DisplayReceiveBuffer(bytReceivedBuffer2)

                            ' Each data packet has 9 leading bytes before its payload and ends
                            ' with a mode byte and the checksum. So 11 bytes is the smallest
                            ' packet, and it has an empty payload; shorter ones are skipped.
                            If bytReceivedBuffer2.Length < 11 Then
                                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Error! Packet too short: " & bytReceivedBuffer2.Length & " bytes")
                                Continue For
                            End If

                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Reading Command")

                            ' The mode byte sits just before the checksum, and a value of 255
                            ' marks the final packet.
                            Dim bytPacketMode As Byte = bytReceivedBuffer2(bytReceivedBuffer2.Length - 2)

                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Mode: " & bytPacketMode)
                            ' The payload is everything from index 9 up to the mode byte. A
                            ' 20-byte buffer gives 20 - 11 = 9 payload bytes at indices 9 to 17.
                            ' Dim x(n) makes n+1 elements, hence length - 12 as the upper bound.
                            Dim bytBufferData(bytReceivedBuffer2.Length - 12) As Byte
                            Array.Copy(bytReceivedBuffer2, 9, bytBufferData, 0, bytReceivedBuffer2.Length - 11)
                            lstData.AddRange(bytBufferData)
                            If bytPacketMode = 255 Then
                                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Last package received")
                                bolComplete = True
                            End If
                        End If
                    Next
                    RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Finished requesting all packages")
                    ' Collected data is accepted only when a final packet was seen and the byte
                    ' count equals the announced length. In every other case only an error line is
                    ' logged and no event fires.
                    If bolComplete Then
                        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Last package received as expected")
                        If lstData.ToArray.Length = intLengthDiscIdData Then
                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, DiscIdData contains '" & lstData.ToArray.Length & "' bytes as expected data length")
                            If intType = DiscIdDataType.InformationAACS Then
                                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Raising event of DiscIdReceived with type AACS")
                                RaiseEvent DiscIdReceived(intDisc, "AACS", lstData.ToArray)
                                ' Adds the disc's entry or replaces the existing one, so each disc
                                ' keeps only its latest complete ID.
                                If Not hshAACSId.ContainsKey(intDisc) Then
                                    hshAACSId.Add(intDisc, lstData.ToArray)
                                Else
                                    hshAACSId(intDisc) = lstData.ToArray
                                End If
                            Else
                                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Raising event of DiscIdReceived with type Gracenote")
                                RaiseEvent DiscIdReceived(intDisc, "Gracenote", lstData.ToArray)
                                If Not hshGracenoteId.ContainsKey(intDisc) Then
                                    hshGracenoteId.Add(intDisc, lstData.ToArray)
                                Else
                                    hshGracenoteId(intDisc) = lstData.ToArray
                                End If
                            End If
                        Else
                            RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Error! DiscIdData contains '" & _
                                                       lstData.ToArray.Length & "' bytes and not expected data length of '" & _
                                                       intLengthDiscIdData & "' bytes")
                        End If
                    Else
                        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - DiscIdData, Error! Last package not received as expected")
                    End If
                End If
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - IpDiscIdData, Bytes in Buffer '" & stmClientReader.DataAvailable.ToString & "'")
            Case Else
                RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Error! Unknown Command Received: " & enumResponseReceived.ToString)
        End Select

        RaiseEvent WriteChangerLog("BDPCX7000ES.ReadResponse - Command Read: " & enumResponseReceived.ToString)
    End Sub

    ''' <summary>
    ''' A packet can arrive in more than one segment, so reading goes on until intCount bytes are
    ''' in. If the stream ends first, the rest of the buffer stays 0.
    ''' </summary>
    Private Sub ReadBytes(ByVal bytBuffer() As Byte, ByVal intCount As Integer)
        Dim intRead As Integer = 0
        Do While intRead < intCount
            ' Read returns 0 only when the remote side has closed. A receive timeout instead
            ' throws an IOException, which passes up to the caller of ReadBytes.
            Dim intReceived As Integer = stmClientReader.Read(bytBuffer, intRead, intCount - intRead)
            If intReceived = 0 Then Exit Do
            intRead += intReceived
        Loop
    End Sub

    ''' <summary>
    ''' Refuses to write while unread bytes wait in the stream, so that the next frame read is this
    ''' request's reply and not an earlier broadcast. A False result means nothing was written.
    ''' </summary>
    Private Function SendRequest(ByVal bytBuffer() As Byte) As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.SendRequest")

        If Not stmClientReader.DataAvailable Then
            RaiseEvent WriteChangerLog("BDPCX7000ES.SendRequest - Sending Request. Buffer Follows:")
            DisplaySendBuffer(bytBuffer)

            stmClientReader.Write(bytBuffer, 0, bytBuffer.Length)
            RaiseEvent WriteChangerLog("BDPCX7000ES.SendRequest - Returning True")

            Return True
        Else
            RaiseEvent WriteChangerLog("BDPCX7000ES.SendRequest - Error! Data In Buffer.")
            RaiseEvent WriteChangerLog("BDPCX7000ES.SendRequest - Returning False")

            Return False
        End If
    End Function

    ''' <summary>
    ''' Logs the frame as comma-separated two-digit hex, so {2, 2, 128} becomes "02, 02, 80".
    ''' </summary>
    Private Sub DisplaySendBuffer(ByVal bytBuffer() As Byte)
        Dim strStream As String = ""
        For intCounter As Integer = 0 To bytBuffer.Length - 1
            If strStream = "" Then
                strStream = TwoLong(String.Format("{0:X}", bytBuffer(intCounter)))
            Else
                strStream = strStream & ", " & TwoLong(String.Format("{0:X}", bytBuffer(intCounter)))
            End If
        Next
        RaiseEvent WriteChangerLog("BDPCX7000ES.DisplaySendBuffer " & strStream)
    End Sub

    ''' <summary>
    ''' Uses the same format for received bytes, preceded by a separate header log line.
    ''' </summary>
    Private Sub DisplayReceiveBuffer(ByVal bytBuffer() As Byte)
        RaiseEvent WriteChangerLog("BDPCX7000ES.DisplayReceiveBuffer")
        Dim strStream As String = ""
        For intCounter As Integer = 0 To bytBuffer.Length - 1
            If strStream = "" Then
                strStream = TwoLong(String.Format("{0:X}", bytBuffer(intCounter)))
            Else
                strStream = strStream & ", " & TwoLong(String.Format("{0:X}", bytBuffer(intCounter)))
            End If
        Next
        RaiseEvent WriteChangerLog("BDPCX7000ES.DisplayReceiveBuffer " & strStream)
    End Sub

    ''' <summary>
    ''' Sends one parameter byte, 1 for on or 0 for off, and expects the single ACK byte 253.
    ''' Powering off returns True right after the ACK. Powering on goes on to poll status until the
    ''' device reports a state other than Unknown or PowerOff. It then re-sends broadcast mode OnAll
    ''' until that is acknowledged. Both waits share one 120-second budget counted from the ACK, and
    ''' running out returns False.
    ''' </summary>
    Public Function PowerSet(ByVal bolOn As Boolean) As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - On '" & bolOn.ToString & "'")

        Dim bytParameterBuffer() As Byte
        If bolOn Then
            bytParameterBuffer = {1}
        Else
            bytParameterBuffer = {0}
        End If

        Dim bytBuffer() As Byte = {2, 2 + bytParameterBuffer.Length, GetDeviceId(intDeviceNumber), _
              ParameterCommand.PowerSet, bytParameterBuffer(0), 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            Dim intACK As Integer = 0
            Try
                ' A read timeout throws and is swallowed, so intACK stays 0, and an end of stream
                ' returns -1. Either way the ACK test below fails.
                intACK = stmClientReader.ReadByte
            Catch Exc As Exception

            End Try

            If intACK = 253 Then
                RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - ACK received.")
                If bolOn Then
                    RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - ACK received.")
                    ' Cleared before polling because StatusRequest and BroadcastModeSet set and
                    ' clear the flag themselves.
                    bolRequestInProgress = False
                    Dim datStartPowerSet As Date = Now
                    RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Setting status to unknown.")
                    ' Forcing Unknown makes the wait loop below run at least once. This way a
                    ' status left over from before power-on cannot end the wait early.
                    itmStatus = Status.Unknown
                    RaiseEvent StatusChanged(itmStatus)
                    While (itmStatus = Status.Unknown Or itmStatus = Status.PowerOff) And DateDiff(DateInterval.Second, datStartPowerSet, Now) <= 120
                        RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Sending StatusRequest")
                        StatusRequest()
                        Dim datTimeOut As DateTime = Now
                        ' Busy-waits between polls until DateDiff reports more than 2 seconds. It
                        ' pumps the Windows Forms message queue with DoEvents so a UI caller stays
                        ' responsive meanwhile.
                        While DateDiff(DateInterval.Second, datTimeOut, Now) <= 2
                            Thread.Sleep(0)
                            Application.DoEvents()
                        End While
                    End While
                    ' Elapsed time over 120 seconds is taken as the reason the loop ended;
                    ' otherwise a powered-on status was received.
                    If DateDiff(DateInterval.Second, datStartPowerSet, Now) > 120 Then
                        RaiseEvent WriteChangerLog("BDPCX7000ES.Open - Timeout, device still returning Power Off or not returning after two minutes. Returning False")
                        Return False
                    Else
                        RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Status '" & itmStatus.ToString & "' received.")
                    End If
                    Dim bolRet As Boolean = False
                    ' The flag is False between attempts, so the timer can drain pending broadcast
                    ' bytes that would otherwise make SendRequest refuse the next try.
                    While Not bolRet And DateDiff(DateInterval.Second, datStartPowerSet, Now) <= 120
                        bolRet = BroadcastModeSet(BroadcastMode.OnAll)
                        Dim datTimeOut As DateTime = Now
                        While DateDiff(DateInterval.Second, datTimeOut, Now) <= 2
                            Thread.Sleep(0)
                            Application.DoEvents()
                        End While
                    End While
                    If DateDiff(DateInterval.Second, datStartPowerSet, Now) > 120 Then
                        RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Timeout, broadcast mode not set after two minutes. Returning False")
                        Return False
                    Else
                        RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Device is on, and broadcastmode is set. Returning True")
                        Return True
                    End If
                Else
                    Return True
                End If
            Else
                RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - ACK not received. Returning False")
                bolRequestInProgress = False
                Return False
            End If
        Else
            RaiseEvent WriteChangerLog("BDPCX7000ES.PowerSet - Request not sent. Returning False")
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a single-parameter frame with length 3. For OnAll on device 1 the bytes are 2, 3,
    ''' 128, 98, 2, and the checksum is 256 - (3+128+98+2) = 256 - 231 = 25. It returns True only on
    ''' ACK 253 and clears bolRequestInProgress on every path.
    ''' </summary>
    Private Function BroadcastModeSet(ByVal itmBroadcastMode As BroadcastMode) As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.BroadcastModeSet")

        Dim bytBuffer() As Byte = {2, 3, GetDeviceId(intDeviceNumber), _
            ParameterCommand.BroadCastModeSet, itmBroadcastMode, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            Dim intACK As Integer = 0
            Try
                intACK = stmClientReader.ReadByte
            Catch Exc As Exception

            End Try

            If intACK = 253 Then
                RaiseEvent WriteChangerLog("BDPCX7000ES.BroadcastModeSet - ACK received. Returning True")
                bolRequestInProgress = False
                Return True
            Else
                RaiseEvent WriteChangerLog("BDPCX7000ES.BroadcastModeSet - ACK not received. Returning False")
                bolRequestInProgress = False
                Return False
            End If
        Else
            RaiseEvent WriteChangerLog("BDPCX7000ES.BroadcastModeSet - Request not sent. Returning False")
            bolRequestInProgress = False
            Return False
        End If

    End Function

    ''' <summary>
    ''' Disc, track and chapter are sent as BCD pairs. Each number is split into hundreds and
    ''' remainder, and each part's decimal digits are read as hex. For disc 250, the hundreds "2"
    ''' give &amp;H02 and the remainder 50 read as hex gives &amp;H50. A track or chapter of 0 or
    ''' less sends 0, 0, and disc numbers outside 1 to 400 are rejected before anything is sent.
    ''' </summary>
    Public Function DirectDiscSet( _
            ByVal intDisc As Integer, _
            ByVal itmDiscDirectSetControl As DiscDirectSetControl, _
            Optional ByVal intTrack As Integer = 0, _
            Optional ByVal intChapter As Integer = 0) As Boolean

        RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet")

        If intDisc >= 1 And intDisc <= 400 Then
            Dim intDiscHigh As Integer = Integer.Parse(Math.Floor(intDisc / 100).ToString, Globalization.NumberStyles.HexNumber)
            ' With Option Strict Off, subtracting the string "200" converts it to a number. So the
            ' remainder, 50, is computed numerically before being turned back into text for the
            ' hex parse.
            Dim intDiscLow As Integer = Integer.Parse((intDisc - (intDiscHigh * 100).ToString).ToString, Globalization.NumberStyles.HexNumber)
            Dim intTrackHigh As Integer
            Dim intTrackLow As Integer
            If intTrack > 0 Then
                intTrackHigh = Integer.Parse(Math.Floor(intTrack / 100).ToString, Globalization.NumberStyles.HexNumber)
                intTrackLow = Integer.Parse((intTrack - (intTrackHigh * 100).ToString).ToString, Globalization.NumberStyles.HexNumber)
            Else
                intTrackHigh = 0
                intTrackLow = 0
            End If
            Dim intChapterHigh As Integer
            Dim intChapterLow As Integer
            If intChapter > 0 Then
                intChapterHigh = Integer.Parse(Math.Floor(intChapter / 100).ToString, Globalization.NumberStyles.HexNumber)
                intChapterLow = Integer.Parse((intChapter - (intChapterHigh * 100).ToString).ToString, Globalization.NumberStyles.HexNumber)
            Else
                intChapterHigh = 0
                intChapterLow = 0
            End If

            Dim bytParameter() As Byte = {intDiscHigh, intDiscLow, intTrackHigh, intTrackLow, _
                          intChapterHigh, intChapterLow, itmDiscDirectSetControl}

            Dim bytBuffer() As Byte = {2, 2 + bytParameter.Length, _
                        GetDeviceId(intDeviceNumber), ParameterCommand.DiscDirectSet, _
                        bytParameter(0), bytParameter(1), bytParameter(2), bytParameter(3), bytParameter(4), _
                        bytParameter(5), bytParameter(6), 0}
            bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

            bolRequestInProgress = True

            If SendRequest(bytBuffer) Then
                Dim intACK As Integer = 0
                Try
                    intACK = stmClientReader.ReadByte
                Catch Exc As Exception

                End Try

                If intACK = 253 Then

                    ' After the ACK, if no bytes are already waiting, one more byte is read as a
                    ' count and count - 1 following bytes are read and logged. If bytes are
                    ' waiting, the method returns at once and leaves them for the timer. A
                    ' ReadByte exception leaves the count at 0, which gives the empty-packet log.
                    ' Both ACK branches return True.
                    If Not stmClientReader.DataAvailable Then

                        Dim intNrOfData As Integer = 0
                        Try
                            intNrOfData = stmClientReader.ReadByte
                        Catch Exc As Exception

                        End Try
                        If intNrOfData > 2 Then
                            ' New Byte(count - 2) holds count - 1 bytes, matching the read length.
                            Dim bytBuffer2() As Byte = New Byte(intNrOfData - 2) {}
                            ReadBytes(bytBuffer2, intNrOfData - 1)
                            RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - Received Packet Follows:")
                            DisplayReceiveBuffer(bytBuffer2)
                        Else
                            RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - Received Empty Packet")
                        End If

                        RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - ACK received. Returning True")
                        bolRequestInProgress = False
                        Return True
                    Else
                        RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - ACK received. Returning True")
                        bolRequestInProgress = False
                        Return True
                    End If
                Else
                    RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - ACK not received. Returning False")
                    bolRequestInProgress = False
                    Return False
                End If
            Else
                RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - Request not sent. Returning False")
                bolRequestInProgress = False
                Return False
            End If
        Else
            RaiseEvent WriteChangerLog("BDPCX7000ES.DirectDiscSet - Disc number must be from 1 to 400")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the parameterless frame 2, 2, 128, 130 and the checksum 252, since 2+128+130 = 260,
    ''' 260 mod 256 = 4 and 256 - 4 = 252. ReadResponse parses the reply synchronously, so its
    ''' events fire before True is returned. Exceptions from the read pass to the caller.
    ''' </summary>
    Public Function StatusRequest() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.StatusRequest")

        Dim bytBuffer() As Byte = {2, 2, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.StatusReq, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as StatusRequest. The reply fills the disc, disc type, start track
    ''' and last track fields and raises their events.
    ''' </summary>
    Public Function DiscDataRequest() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.DiscDataRequest")

        Dim bytBuffer() As Byte = {2, 2, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.DiscDataReq, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Places the ID type in the third of five parameters. The last parameter, 0 here, is where
    ''' ReadResponse puts packet numbers 1 and up when fetching data. Passing an Information type
    ''' makes ReadResponse fetch all data packets before this method returns.
    ''' </summary>
    Public Function DiscIdDataReq(ByVal itmDiscIdDataType As DiscIdDataType) As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.IpDiscIdDataReq")

        Dim bytTypeBuffer() As Byte = {0, 0, itmDiscIdDataType, 0, 0}

        Dim bytBuffer() As Byte = {2, 2 + bytTypeBuffer.Length, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.IpDiscIdDataReq, bytTypeBuffer(0), bytTypeBuffer(1), _
                                   bytTypeBuffer(2), bytTypeBuffer(3), bytTypeBuffer(4), 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' The reply is decoded as ASCII in ReadResponse and only logged; strModelName is not set.
    ''' </summary>
    Public Function ModelNameRequest() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.ModelNameRequest")

        Dim bytBuffer() As Byte = {2, 2, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.ModelNameReq, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' The reply reaches a ReadResponse branch that only logs.
    ''' </summary>
    Public Function CisCommandVersionRequest() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.CisCommandVersionRequest")

        Dim bytBuffer() As Byte = {2, 2, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.CisCommandVersionReq, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Requests presence packets 0 to 4 in order, one round trip each. ReadResponse starts the list
    ''' on packet 0 and raises DiscsExistsReceived after packet 4. Returns False at the first
    ''' request that cannot be sent, leaving the list partly filled.
    ''' </summary>
    Public Function DiscExistsBit() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.IpDiscExistBit")

        For intCounter As Integer = 0 To 4
            Dim bytBuffer() As Byte = {2, 3, GetDeviceId(intDeviceNumber), _
                   RequestCommand.IpDiscExistBitReq, intCounter, 0}
            bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

            bolRequestInProgress = True

            If SendRequest(bytBuffer) Then
                ReadResponse()
                bolRequestInProgress = False
            Else
                bolRequestInProgress = False
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sends three zero parameters and the fixed device byte 208 instead of the value from
    ''' GetDeviceId. The reply is only logged.
    ''' </summary>
    Public Function TocDataReq() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.IpTocDataReq")

        Dim bytTypeBuffer() As Byte = {0, 0, 0}

        Dim bytBuffer() As Byte = {2, 2 + bytTypeBuffer.Length, 208, _
                                   RequestCommand.IpTocDataReq, bytTypeBuffer(0), bytTypeBuffer(1), _
                                   bytTypeBuffer(2), 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' The reply reaches a ReadResponse branch that only logs.
    ''' </summary>
    Public Function DiscInformationRequest() As Boolean
        RaiseEvent WriteChangerLog("BDPCX7000ES.DiscInformationRequest")

        Dim bytBuffer() As Byte = {2, 2, GetDeviceId(intDeviceNumber), _
                                   RequestCommand.DiscInformationReq, 0}
        bytBuffer(bytBuffer.Length - 1) = CalculateRadixChecksum(bytBuffer)

        bolRequestInProgress = True

        If SendRequest(bytBuffer) Then
            ReadResponse()
            bolRequestInProgress = False
            Return True
        Else
            bolRequestInProgress = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns False before Open, because a Boolean property getter that returns nothing yields the
    ''' default False.
    ''' </summary>
    Public ReadOnly Property BytesInBuffer As Boolean
        Get
            If stmClientReader IsNot Nothing Then
                Return stmClientReader.DataAvailable
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the live table rather than a copy, so callers see later updates and can change its
    ''' contents.
    ''' </summary>
    Public ReadOnly Property ChangerContentAACS As Hashtable
        Get
            Return hshAACSId
        End Get
    End Property

    ''' <summary>
    ''' Declared without a return type, so it returns Object, and Option Strict Off lets the result
    ''' go into Byte arrays. Device 1 gives &amp;H80 and device 2 gives &amp;H81.
    ''' </summary>
    Private Function GetDeviceId(ByVal intDevice As Integer)
        Return (&H80 + (intDevice - 1))
    End Function

    ''' <summary>
    ''' Each value is the highest buffer index its ReadResponse branch reads, plus one. Keep it in
    ''' step whenever a branch reads further.
    ''' </summary>
    Private Shared Function GetMinimumParameterLength(ByVal enumResponse As Response) As Integer
        Select Case enumResponse
            Case Response.StatusData, Response.DiscData
                Return 7
            Case Response.DiscExistBit, Response.IpDiscExistBit
                Return 11
            Case Response.IpDiscIdData
                Return 9
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Sums every byte after the first, including the placeholder in the last slot, then returns
    ''' the amount that brings that sum to a multiple of 256. Callers pass 0 in the last slot, so
    ''' storing the result there makes bytes 1 to the end sum to 0 mod 256.
    ''' </summary>
    Private Function CalculateRadixChecksum(ByVal bytes As Byte()) As Integer
        If bytes.Length < 2 Then
            Throw New Exception("two bytes are needed to calculate the checksum")
        End If

        Dim result As Integer
        For index As Integer = 1 To bytes.Length - 1
            result += bytes(index)
        Next
        result = result Mod 256
        Return (256 - result) Mod 256
    End Function

    ''' <summary>
    ''' Big-endian, so the first byte is most significant: {1, 0} gives 256, and an empty array
    ''' gives 0.
    ''' </summary>
    Private Function CalculateInt64FromBytes(ByVal bytes As Byte()) As Int64
        Dim intResult As Int64 = 0
        For intCount As Integer = bytes.Length To 1 Step -1
            intResult = intResult + bytes(bytes.Length - intCount) * Convert.ToInt64(Math.Pow(2, (8 * (intCount - 1))))
        Next

        Return intResult
    End Function

    ''' <summary>
    ''' Keeps the last two characters after prefixing "00", so "A" becomes "0A" and "FF" stays "FF".
    ''' </summary>
    Private Shared Function TwoLong(ByVal strInput As String) As String
        Dim strOutput As String

        strOutput = "00" & strInput
        strOutput = strOutput.Substring(strOutput.Length - 2, 2)

        Return strOutput
    End Function

    ''' <summary>
    ''' Returns 8 flags, most significant bit first, by dividing off each power of two and keeping
    ''' the remainder. &amp;HA0 gives True, False, True, then five False.
    ''' </summary>
    Private Function GetBitPatternFromByte(ByVal bytByte As Byte) As List(Of Boolean)
        Dim lstRet As New List(Of Boolean)
        lstRet.Add(bytByte \ &H80 = 1)
        bytByte = (bytByte Mod &H80)
        lstRet.Add(bytByte \ &H40 = 1)
        bytByte = (bytByte Mod &H40)
        lstRet.Add(bytByte \ &H20 = 1)
        bytByte = (bytByte Mod &H20)
        lstRet.Add(bytByte \ &H10 = 1)
        bytByte = (bytByte Mod &H10)
        lstRet.Add(bytByte \ &H8 = 1)
        bytByte = (bytByte Mod &H8)
        lstRet.Add(bytByte \ &H4 = 1)
        bytByte = (bytByte Mod &H4)
        lstRet.Add(bytByte \ &H2 = 1)
        bytByte = (bytByte Mod &H2)
        lstRet.Add(bytByte = 1)
        Return lstRet
    End Function

End Class
