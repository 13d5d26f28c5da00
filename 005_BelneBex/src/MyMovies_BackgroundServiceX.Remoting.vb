Imports System.Reflection
Imports System.ComponentModel

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.AddIn

Imports System.Runtime
Imports System.Threading
Imports System.Globalization
Imports System.Xml.Schema

Imports System.Web
Imports System.Web.Services.Protocols

Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Remoting.Channels.Http
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Remoting.Messaging
Imports System.Xml.Serialization

Imports System.Runtime.InteropServices

Imports Microsoft.Win32
Imports System.IO


Partial Public Class MyMovies_BackgroundServiceX

    <Serializable()> Partial Private Class ThreadDefault

#Region "Variables - General"

#Region "Variables - To be passed to new add-in thread"
#End Region

#Region "Variables - Database parameters"
        Dim strInstallPath As String
        Dim strDatabasePath As String
#End Region

#Region "Variables - FileSystemWatcher"
        Dim intMonitoringAdded As Integer = 0 'Keep count of monitored records
        Dim intMonitoringDeleted As Integer = 0 'Keep count of monitored records
        Dim datMonitoringLastChange As DateTime = DateTime.MinValue 'Time when something was last changed

        'Timer to trigger initial scan and then continously scan if monitored directories has beene changed
        Private tmrCheckLibrary As New Timers.Timer

        'Handshake string used to validate that the web server and client are matching in versions
        Dim strWebServiceHandShake As String = Nothing

        'Flag initial library update that runs on add-in startup
        Dim bolInitialLibraryUpdateRunning As Boolean = True

        'Hold file system watchers
        Dim aryFileSystemWatchers As New ArrayList

        'Hold all subfolders which has changed
        Dim aryChangedDirectories As New ArrayList

        'Hold all renamed subfolders
        Dim aryRenamedDirectories As New ArrayList

        'Hold all changed files
        Dim aryChangedFiles As New ArrayList

        'Hold all renamed files
        Dim aryRenamedFiles As New ArrayList

        'Holds list of all watched folders
        Dim aryWatchedFolders As New ArrayList

        'Variables used to keep track if client requests are processed since last time
        Dim bolRescanRequestIgnored As Boolean = False

        'TRUE = Update locations if server folder is missing or if new folder space is available
        'REMAIND TRUE UNTIL CAN FIND A SAFE WAY THAT ONE INSTANCE OF MC DOESN'T KEEP WRITING CONIFG & UPDATE DB ALL THE TIME WHEN TWO OR MORE MC ARE RUNNING ON SAME MACHINE AND NOT LOCKING OUT EACH OTHER
        Dim bolUpdateLocationsWhenAvailable As Boolean = True

        'Empty slot count to kick of a new scan
        Dim intEmptySlots As Integer = -1 'Set to -1 to make it force scan when add-in is started
#End Region

#Region "Variables - Remoting"
        Dim strMachineName As String = "Unknown"

        Dim usCulture As New CultureInfo("en-US")
#End Region

#End Region

#Region "Launch Thread"

        Private WithEvents bgwWorker As New BackgroundWorker

#End Region

#Region "Variables - Folder monitoring"
        Dim objMonitoring As FolderMonitoring = Nothing
        Dim aryMonitoredFolders As New ArrayList
#End Region

#Region "Remoting"

        Private Sub Remoting_Start(ByVal intAddPort As Integer)
            Common.WriteLog("AddIn.Remoting_Start." + strUserName + "." + Thread.CurrentThread.Name + " - Add Port: " + intAddPort.ToString, LogIndentation.None, "log.txt")

            Dim intPort As Integer = 1408 + intAddPort

            Try
                Dim objClientProvider As New BinaryClientFormatterSinkProvider
                Dim objServerProvider As New BinaryServerFormatterSinkProvider
                objServerProvider.TypeFilterLevel = TypeFilterLevel.Full
                Dim objIpInjector As New IpInjectorSinkProvider

                Dim dictProperties As IDictionary = New Hashtable
                dictProperties("port") = intPort.ToString
                dictProperties("name") = "MyMovies"
                dictProperties("rejectRemoteRequests") = True
                objServerProvider.Next = objIpInjector

                Dim objChannel As IChannel = New TcpChannel(dictProperties, objClientProvider, objServerProvider)
                ChannelServices.RegisterChannel(objChannel)
                RemotingConfiguration.RegisterWellKnownServiceType(GetType(Remoting), "MyMovies", WellKnownObjectMode.Singleton)

                Common.WriteLog("AddIn.Remoting_Start." + strUserName + "." + Thread.CurrentThread.Name + " - Started on port " + intPort.ToString + ".", LogIndentation.None, "log.txt")

                Remoting_RegistrerEvents()
            Catch ex As Exception
                Common.WriteLog("AddIn.Remoting_Start." + strUserName + "." + Thread.CurrentThread.Name + " - Starting failed on port '" + intPort.ToString + "': '" + ex.Message + "'.", LogIndentation.None, "log.txt")
            End Try
        End Sub

        Private Sub Remoting_RegistrerEvents()
            Common.WriteLog("AddIn.Remoting_RegistrerEvents." + strUserName + "." + Thread.CurrentThread.Name + ".", LogIndentation.None, "log.txt")

            Dim intPort As Integer = 1408

            'Extender sessions use their own port
            If Not objHost.HostInfo.Capabilities.Contains(Microsoft.MediaCenter.AddIn.Capabilities.Console) Then
                If strUserName.ToLower.StartsWith("mcx") Then
                    Try
                        intPort += CInt(strUserName.Remove(0, 3))
                    Catch ex As Exception
                        Common.WriteLog("AddIn.Remoting_RegistrerEvents." + strUserName + "." + Thread.CurrentThread.Name + " - Failed: '" + ex.Message + "'.", LogIndentation.None, "log.txt")
                        Return
                    End Try
                End If
            End If

            Dim objClientProvider As New BinaryClientFormatterSinkProvider
            Dim objServerProvider As New BinaryServerFormatterSinkProvider
            objServerProvider.TypeFilterLevel = TypeFilterLevel.Full

            Dim dictProperties As IDictionary = New Hashtable
            dictProperties("port") = 0
            dictProperties("rejectRemoteRequests") = True

            Dim objChannel As New TcpChannel(dictProperties, objClientProvider, objServerProvider)
            ChannelServices.RegisterChannel(objChannel)

            Try
                Dim objRemoting As Remoting = CType(Activator.GetObject(GetType(Remoting), "tcp://127.0.0.1:" + CStr(intPort) + "/MyMovies"), Remoting)

                AddHandler objRemoting.AddIn_PingRemoteServer, AddressOf PingRemoteServer
                AddHandler objRemoting.AddIn_CopyDVD_Start, AddressOf CopyDVD_Start
                AddHandler objRemoting.AddIn_CopyDVD_Cancel, AddressOf CopyDVD_Cancel
                AddHandler objRemoting.AddIn_CopyDVD_ReturnStatus, AddressOf CopyDVD_ReturnStatus
                AddHandler objRemoting.AddIn_CopyDVD_InProgress, AddressOf CopyDVD_InProgress
                AddHandler objRemoting.AddIn_CopyDVD_ProgressDetails, AddressOf CopyDVD_ProgressDetails
                AddHandler objRemoting.AddIn_DiscScan_InProgress, AddressOf DiscScan_InProgress
                AddHandler objRemoting.AddIn_DiscScan_ProgressDetails, AddressOf DiscScan_ProgressDetails
                AddHandler objRemoting.AddIn_PlayDVD, AddressOf PlayDVD

                Common.WriteLog("AddIn.Remoting_RegistrerEvents." + strUserName + "." + Thread.CurrentThread.Name + " - Registred.", LogIndentation.None, "log.txt")
            Catch ex As Exception
                Common.WriteLog("AddIn.Remoting_RegistrerEvents." + strUserName + "." + Thread.CurrentThread.Name + " - Failed: '" + ex.Message + "'.", LogIndentation.None, "log.txt")
            End Try
        End Sub

        <OneWay()> _
        Public Sub PingRemoteServer(ByRef bolPong As Boolean)
            bolPong = True
        End Sub

        <OneWay()> _
        Public Sub DiscScan_InProgress(ByRef bolInProgress As Boolean)
            Common.WriteLog("AddIn.DiscScan_InProgress", LogIndentation.None, "log.txt")
            bolInProgress = bolRescanInProgress
        End Sub

        <OneWay()> _
        Public Sub DiscScan_ProgressDetails(ByRef intPercentComplete As Integer)
            If intRescanTotalDiscs > 0 And intRescanScannedDiscs > 0 Then
                intPercentComplete = CInt(Math.Round(intRescanScannedDiscs / intRescanTotalDiscs * 100))
            End If
        End Sub

        <OneWay()> _
        Public Sub PlayDVD(ByVal strPath As String, ByVal intTitle As Integer, ByVal intChapter As Integer, ByRef bolSuccess As Boolean, ByRef strMessage As String)
            Common.WriteLog("AddIn.PlayDVD." + strUserName + "." + Thread.CurrentThread.Name, LogIndentation.None, "log.txt")

            'Add title and chapter to the path
            If intTitle > 0 Then
                strPath = strPath + "?" + CStr(intTitle)
                If intChapter > 0 Then
                    strPath = strPath + "/" + CStr(intChapter)
                End If
            End If

            Common.WriteLog("AddIn.PlayDVD." + strUserName + "." + Thread.CurrentThread.Name + " - Playing path '" + strPath + "'", LogIndentation.None, "log.txt")

            Try
                objHost.HostControl.PlayMedia(Microsoft.MediaCenter.Extensibility.MediaType.Dvd, strPath, False)
                bolSuccess = True
            Catch ex As Exception
                bolSuccess = False
                strMessage = "Playback failed '" + ex.Message + "'"
            End Try
        End Sub

#End Region

    End Class

End Class
