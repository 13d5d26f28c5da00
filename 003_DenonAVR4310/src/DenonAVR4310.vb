' Lets a host program switch the source input of a networked receiver through the
' BelneBex.InputSwitcher interface. The host sets the address through the write-only IP property
' and then calls SwitchInput. SwitchInput opens a TCP connection, writes one text command and
' closes the connection again. InputNames supplies the names meant to be passed to SwitchInput,
' and the fixed flags report the driver as TCP/IP rather than RS-232. Each step of SwitchInput is
' appended to a log file through WriteLog, and connection or write failures are logged there
' instead of being thrown to the caller.
Imports BelneBex

Public Class DenonAVR4310
    Implements BelneBex.InputSwitcher

    ''' <summary>
    ''' Holds the address assigned through IP and read by SwitchInput; it stays empty until IP is
    ''' assigned.
    ''' </summary>
    Private strIP As String = ""
    Private intPort As Integer = 0

    Public ReadOnly Property Name() As String Implements BelneBex.InputSwitcher.Name
        Get
            Name = "Denon AVR-4310 TCP/IP"
        End Get
    End Property
    Public ReadOnly Property Version() As Double Implements BelneBex.InputSwitcher.Version
        Get
            Version = 1.0
        End Get
    End Property
    Public ReadOnly Property Description() As String Implements BelneBex.InputSwitcher.Description
        Get
            Description = "Denon AVR-4310 TCP/IP Input Switcher"
        End Get
    End Property
    Public ReadOnly Property InputNames() As System.Collections.ArrayList Implements BelneBex.InputSwitcher.InputNames
        Get
            ' A new list is built on every read, so a caller that changes it does not affect later
            ' reads; each entry is sent unchanged after the SI prefix.
            Dim alReturn As System.Collections.ArrayList
            alReturn = New System.Collections.ArrayList
            alReturn.Add("PHONO")
            alReturn.Add("CD")
            alReturn.Add("TUNER")
            alReturn.Add("DVD")
            alReturn.Add("HDP")
            alReturn.Add("TV")
            alReturn.Add("SAT/CBL")
            alReturn.Add("VCR")
            alReturn.Add("DVR")
            alReturn.Add("V.AUX")
            alReturn.Add("NET/USB")
            alReturn.Add("XM")
            alReturn.Add("SIRIUS")
            alReturn.Add("HDRADIO")
            alReturn.Add("IPOD")
            InputNames = alReturn
        End Get
    End Property
    Public Sub SwitchInput(ByVal InputName As String) Implements BelneBex.InputSwitcher.SwitchInput
        WriteLog("DenonAVR4310.SwitchInput - Input '" & InputName & "', IP '" & strIP & "'")

        Try
            Dim client As New System.Net.Sockets.TcpClient()
            Try
                WriteLog("DenonAVR4310.SwitchInput - Trying to connect to host '" & strIP & "' on port '23'")
                ' The port is fixed at 23 here; the value stored by the Port property is not read.
                client.Connect(strIP, 23)

                WriteLog("DenonAVR4310.SwitchInput - Connected")
            Catch oEx As Exception
                ' On a failed connect the client is closed and the method returns without
                ' rethrowing, so the caller sees no error; only the log records it.
                client.Close()
                WriteLog("DenonAVR4310.SwitchInput - Could not connect '" & oEx.Message & "'")
                Exit Sub
            End Try

            Try
                WriteLog("DenonAVR4310.SwitchInput - Creating stream")
                Dim Stream As System.IO.Stream = client.GetStream()
                If Stream.CanWrite Then
                    WriteLog("DenonAVR4310.SwitchInput - Stream supports writing")
                    Dim ascii As New System.Text.ASCIIEncoding

                    'Writing commands in seperate writes seems to not work that well
                    Dim byteSI() As Byte = ascii.GetBytes("SI")
                    ' For InputName "DVD", the three writes below send "SI", then "DVD", then
                    ' carriage return 0x0D, so the bytes on the wire read "SIDVD" followed by CR.
                    Dim byteInput() As Byte = ascii.GetBytes(InputName)
                    Dim byteCr() As Byte = {&HD}

                    WriteLog("DenonAVR4310.SwitchInput - Writing SI name")
                    Stream.Write(byteSI, 0, byteSI.Length)
                    WriteLog("DenonAVR4310.SwitchInput - Writing Input '" & InputName & "'")
                    Stream.Write(byteInput, 0, byteInput.Length)
                    WriteLog("DenonAVR4310.SwitchInput - Writing Cr")
                    Stream.Write(byteCr, 0, byteCr.Length)

                    WriteLog("DenonAVR4310.SwitchInput - Done, anything happend?")

                    WriteLog("DenonAVR4310.SwitchInput - Closing stream")
                    Stream.Close()
                    WriteLog("DenonAVR4310.SwitchInput - Disposing stream")
                    Stream.Dispose()

                    WriteLog("DenonAVR4310.SwitchInput - Closing TCP/IP connection")
                    client.Close()
                Else
                    WriteLog("DenonAVR4310.SwitchInput - Stream does not support writing")
                End If
            Finally
                ' Runs on every path past a successful connect, including when the stream reports
                ' that it cannot be written.
                client.Close()
            End Try

        Catch ex As Exception
            ' Any other failure, such as a write error, is logged with its stack trace and
            ' swallowed.
            WriteLog(ex.Message & ex.StackTrace)
        End Try
    End Sub
    Public WriteOnly Property IP() As String Implements BelneBex.InputSwitcher.IP
        Set(ByVal Value As String)
            strIP = Value
        End Set
    End Property
    Public ReadOnly Property IsRS232() As Boolean Implements BelneBex.InputSwitcher.IsRS232
        Get
            IsRS232 = False
        End Get
    End Property
    Public ReadOnly Property IsTCPIP() As Boolean Implements BelneBex.InputSwitcher.IsTCPIP
        Get
            IsTCPIP = True
        End Get
    End Property
    Public WriteOnly Property Port() As Integer Implements BelneBex.InputSwitcher.Port
        Set(ByVal Value As Integer)
            ' Only stored; SwitchInput connects on port 23 regardless of this value.
            intPort = Value
        End Set
    End Property

    Private Sub WriteLog(ByVal strString As String)

        ' Opens the log in append mode on each call, creating the file if absent; the My Movies
        ' folder under the common application data path must already exist.
        Dim sw As New System.IO.StreamWriter(Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DenonAVR4310.log", True, System.Text.Encoding.Default)
        ' Each line starts with the local time to hundredths of a second, after " . ", followed by
        ' " - " and the message.
        sw.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss . ff") & " - " & strString)
        sw.Close()

    End Sub
End Class
