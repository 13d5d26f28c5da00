Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Security.Principal
Imports System.Environment
Imports System.IO.Ports
Imports System.Globalization
Imports System.Timers
Imports System.Reflection.Assembly
Imports System.Collections.Hashtable
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Serialization.Formatters

Partial Public Class BelneBex_BackgroundService
    <Serializable> _
    Partial Private Class ThreadDefault

#Region " System "

        Private Shared strDestinationType As String
        Private Shared objCurrentInfo As Object

        Public objHost As Microsoft.MediaCenter.Hosting.AddInHost = Nothing

        Private strInstallPath As String
        Private strDatabasePath As String

        ''' <summary>
        ''' Both counters start at 0. CreatedItem and DeletedItem raise them with
        ''' Interlocked.Increment, and the library check pass reads them and resets them with
        ''' Interlocked.Exchange once it has shown its summary.
        ''' </summary>
        Private intMonitoringAdded As Integer = Nothing
        Private intMonitoringDeleted As Integer = Nothing
        ''' <summary>
        ''' Until the first change arrives this holds the Date default, so the seconds-since-change
        ''' figure in the library check is very large.
        ''' </summary>
        Private datMonitoringLastChange As Date = Nothing

        ''' <summary>
        ''' The library check pass switches this timer off while it runs and sets it back to 10000
        ''' ms while changes are waiting to be reported, or to 60000 ms otherwise.
        ''' </summary>
        Private tmrCheckLibrary As New Timers.Timer()
        Private strWebServiceHandShake As String = Nothing
        Private bolInitialLibraryUpdateRunning As Boolean = True

        Private aryFileSystemWatchers As New ArrayList
        Private aryChangedDirectories As New ArrayList
        Private aryRenamedDirectories As New ArrayList
        Private aryChangedFiles As New ArrayList
        Private aryRenamedFiles As New ArrayList
        Private aryWatchedFolders As New ArrayList
        Private bolRescanRequestIgnored As Boolean = False
        ''' <summary>
        ''' Starting at True makes the first changer pass with no unknown discs call
        ''' MediaChangerFirewire_AddItems(True), which refreshes the disc locations once.
        ''' </summary>
        Private bolUpdateLocationsWhenAvailable As Boolean = True
        ''' <summary>
        ''' The starting value of -1 fails the "greater than 0" part of the empty-slot test, so slot
        ''' counts alone cannot trigger a refresh until this holds a positive value.
        ''' </summary>
        Private intEmptySlots As Integer = -1
        Private strMachineName As String = "Unknown"
        Private usCulture As New System.Globalization.CultureInfo("en-US")

        Private WithEvents bgwWorker As New BackgroundWorker
        Private objMonitoring As FolderMonitoring = Nothing
        ''' <summary>
        ''' This list must exist before the first library check, which clears and refills this same
        ''' instance and hands it to objMonitoring.
        ''' </summary>
        Private aryMonitoredFolders As New ArrayList

#End Region

#Region " Remoting "

        Private Sub Remoting_Start(ByVal intAddPort As Integer)
            Common.WriteLog("AddIn.Remoting_Start." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Add Port: " & intAddPort.ToString, Common.DebugLevel.Notification, "log.txt")

            ' The server listens at 1408 plus the offset, so an offset of 3 gives port 1410;
            ' Remoting_RegistrerEvents works out its port the same way and must reach this one.
            Dim intPort As Integer = 1408 + intAddPort

            Try
                Const port As String = "port"
                Const name As String = "name"

                'Create the client
                Dim clientProvider As New BinaryClientFormatterSinkProvider

                'Create the server
                Dim serverProvider As New BinaryServerFormatterSinkProvider
                ' Full is the level .NET remoting needs before delegates and object references can
                ' cross the channel, and the event subscriptions made in Remoting_RegistrerEvents
                ' depend on that.
                serverProvider.TypeFilterLevel = TypeFilterLevel.Full
                Dim ipInjector As New IpInjectorSinkProvider

                Dim props As IDictionary = New Hashtable
                props(port) = intPort.ToString()
                props(name) = "BelneBex"
                ' With this property set, the TCP channel accepts connections only from the local
                ' machine.
                props("rejectRemoteRequests") = True

                'chain port server here
                serverProvider.Next = ipInjector

                Dim tcpChannel As IChannel = New TcpChannel(props, clientProvider, serverProvider)
                ' If this registration throws, for example because a channel with the same name is
                ' already registered, the Catch below logs it and the event registration never
                ' runs.
                ChannelServices.RegisterChannel(tcpChannel)

                'Expose an object
                RemotingConfiguration.RegisterWellKnownServiceType(GetType(Remoting), "BelneBex", WellKnownObjectMode.Singleton)

                Common.WriteLog("AddIn.Remoting_Start." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Started on port " & intPort.ToString & ".", Common.DebugLevel.Notification, "log.txt")

                ' The local proxy can only be set up once the server object above is exposed, so
                ' this call must come after that step.
                Remoting_RegistrerEvents()

            Catch ex As Exception
                Common.WriteLog("AddIn.Remoting_Start." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Starting failed on port '" & intPort.ToString & "': '" & ex.Message & "'.", Common.DebugLevel.Notification, "log.txt")
            End Try
        End Sub

        Private Sub Remoting_RegistrerEvents()
            Common.WriteLog("AddIn.Remoting_RegistrerEvents." & strUserName & "." & Threading.Thread.CurrentThread.Name & ".", Common.DebugLevel.Notification, "log.txt")

            Dim intPort As Integer = 1408

            ' A console session keeps port 1408. A session whose user name begins with "mcx" in
            ' any case adds the number after those three letters, so "Mcx3" gives 1411. A suffix
            ' that is not a number throws, and the method then logs and exits before any client
            ' channel is registered.
            If _
                Not objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                If _
                    strUserName.ToLower.StartsWith("mcx") Then
                    Try
                        intPort = intPort + CInt(strUserName.Remove(0, 3))
                    Catch ex As Exception
                        Common.WriteLog("AddIn.Remoting_RegistrerEvents." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Failed: '" & ex.Message & "'.", Common.DebugLevel.Notification, "log.txt")
                        Exit Sub
                    End Try
                End If
            End If

            Const port As String = "port"

            'create the client
            Dim clientProvider As New BinaryClientFormatterSinkProvider

            'create the server
            Dim serverProvider As New BinaryServerFormatterSinkProvider
            serverProvider.TypeFilterLevel = TypeFilterLevel.Full

            Dim props As IDictionary = New Hashtable
            ' Port 0 lets the system pick a free port for this channel, which carries the server's
            ' event callbacks back to this object.
            props(port) = 0
            props("rejectRemoteRequests") = True
            ' Object references created for the callbacks name the loopback address, so the server
            ' calls back on the same machine.
            props("machineName") = "127.0.0.1"

            Dim tcpChannel As New TcpChannel(props, clientProvider, serverProvider)
            ' This registration is outside the Try, so a failure here goes up to the Catch in
            ' Remoting_Start.
            ChannelServices.RegisterChannel(tcpChannel)

            Try
                ' Activator.GetObject only creates a proxy. The server is first contacted when the
                ' handlers below are added.
                Dim Proxy As Remoting = DirectCast( _
                    Activator.GetObject( _
                        GetType(Remoting), "tcp://127.0.0.1:" & intPort & "/BelneBex"), Remoting)

                ' Each handler is attached to an event of the server-side singleton, so calls that
                ' raise these events on the server run these methods in this add-in.
                AddHandler Proxy.AddIn_PingRemoteServer, AddressOf PingRemoteServer
                AddHandler Proxy.AddIn_CopyDVD_Start, AddressOf CopyDVD_Start
                AddHandler Proxy.AddIn_CopyDVD_Cancel, AddressOf CopyDVD_Cancel
                AddHandler Proxy.AddIn_CopyDVD_ReturnStatus, AddressOf CopyDVD_ReturnStatus
                AddHandler Proxy.AddIn_CopyDVD_InProgress, AddressOf CopyDVD_InProgress
                AddHandler Proxy.AddIn_CopyDVD_ProgressDetails, AddressOf CopyDVD_ProgressDetails
                AddHandler Proxy.AddIn_DiscScan_InProgress, AddressOf DiscScan_InProgress
                AddHandler Proxy.AddIn_DiscScan_ProgressDetails, AddressOf DiscScan_ProgressDetails
                AddHandler Proxy.AddIn_PlayDVD, AddressOf PlayDVD

                Common.WriteLog("AddIn.Remoting_RegistrerEvents." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Registred.", Common.DebugLevel.Notification, "log.txt")

            Catch ex As Exception
                Common.WriteLog("AddIn.Remoting_RegistrerEvents." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Failed: '" & ex.Message & "'.", Common.DebugLevel.Notification, "log.txt")
            End Try

        End Sub

        <OneWay()> Public Sub PingRemoteServer(ByRef bolPong As Boolean)
            bolPong = True
        End Sub

        <OneWay()> Public Sub DiscScan_InProgress(ByRef bolInProgress As Boolean)
            Common.WriteLog("AddIn.DiscScan_InProgress", Common.DebugLevel.Notification, "log.txt")
            ' The caller learns whether a disc rescan is currently running.
            bolInProgress = bolRescanInProgress
        End Sub


        <OneWay()> Public Sub DiscScan_ProgressDetails(ByRef intPercentComplete As Integer)
            ' Both counts must be above zero, and otherwise the value passed in is left as it is.
            ' For example, 3 scanned of 8 gives 37.5, and Math.Round's default rounding to the
            ' nearest even number makes that 38.
            If _
                intRescanTotalDiscs > 0 And intRescanScannedDiscs > 0 Then
                intPercentComplete = CInt(Math.Round(intRescanScannedDiscs / intRescanTotalDiscs * 100))
            End If
        End Sub

        <OneWay()> Public Sub PlayDVD( _
            ByVal strPath As String, ByVal intTitle As Integer, ByVal intChapter As Integer, ByRef bolSuccess As Boolean, ByRef strMessage As String)

            Common.WriteLog("AddIn.PlayDVD." & strUserName & "." & Threading.Thread.CurrentThread.Name, Common.DebugLevel.Notification, "log.txt")

            ' Title and chapter are added to the path, so title 2 and chapter 5 give "path?2/5". A
            ' chapter is only added when a title above zero is given.
            If _
                intTitle > 0 Then
                strPath = strPath & "?" & intTitle
                If _
                    intChapter > 0 Then
                    strPath = strPath & "/" & intChapter
                End If
            End If

            Common.WriteLog("AddIn.PlayDVD." & strUserName & "." & Threading.Thread.CurrentThread.Name & " - Playing path '" & strPath & "'", Common.DebugLevel.Notification, "log.txt")

            ' Success goes back in bolSuccess, and strMessage is only set when PlayMedia throws.
            Try
                objHost.MediaCenterEnvironment.PlayMedia(Microsoft.MediaCenter.MediaType.DVD, strPath, False)
                bolSuccess = True
            Catch ex As Exception
                bolSuccess = False
                strMessage = "Playback failed '" & ex.Message & "'"
            End Try

        End Sub

#End Region

    End Class
End Class
