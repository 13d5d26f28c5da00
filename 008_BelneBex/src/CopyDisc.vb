' Lets a Media Center UI find a DVD, HD DVD or Blu-ray disc in a local drive, identify its title
' through an online web service, and hand the copy to a separate local service reached by .NET
' remoting over TCP. The constructor connects to that service, and if a copy is already running it
' starts a background thread that polls progress; StartCopy starts the same thread once the
' service accepts a new copy. Source, destination and title choices are built on first request and
' cached in fields. Disc and text searches run on worker threads, fill the shared Titles
' collection, and re-post their change notifications to the UI thread through DeferredInvoke.
' Close unregisters the TCP channel and drops the proxy.
Imports System.Xml
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Runtime.Serialization.Formatters
Imports System.Collections
Imports System.Collections.Generic
Imports System.Management
Imports System.IO
Imports System.Threading
Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.InteropServices
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.MediaCenter.UI
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports MyMoviesCommon.MyMovies

Public Class CopyDisc
    Inherits ModelItem

    ''' <summary>
    ''' Uses the ANSI entry point. The three Long arguments are filled by reference, and a nonzero
    ''' return means success, which GetFreeSpace checks before trusting them.
    ''' </summary>
    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToCaller As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer
    ''' <summary>
    ''' When Nothing, disc checks scan every drive that DVDDrives returns. When set through Drive,
    ''' only that one drive is used.
    ''' </summary>
    Dim strDrive As String = Nothing
    ''' <summary>
    ''' GetServer derives the service port from this account name.
    ''' </summary>
    Dim strUserName As String = Environment.UserName
    ''' <summary>
    ''' These three choices are built once on first request and then reused, so drives or folders
    ''' that change later are not seen by this instance.
    ''' </summary>
    Dim choCopySources As Microsoft.MediaCenter.UI.Choice
    Dim choCopyDestinations As Microsoft.MediaCenter.UI.Choice
    Dim choTitles As ChoiceCollection
    ''' <summary>
    ''' Set on the first PerformSearchDisc run, so the disc is looked up at most once per instance.
    ''' It stays True even if that lookup returned nothing.
    ''' </summary>
    Dim bolDiscSearched As Boolean = False
    Dim bolCopyDone As Boolean = False
    Dim bolCopyInProgress As Boolean = False
    ''' <summary>
    ''' Filled by reference by CopyDVD_ProgressDetails. A value of -1 means no report has arrived
    ''' yet. Sizes and the rate are in kilobytes, and UpdateCopyProgress treats times as seconds.
    ''' </summary>
    Dim intPercentComplete As Int32 = -1
    Dim intTotalSizeKB As Int32 = -1
    Dim intTransferredKB As Int32 = -1
    Dim intTimeElapsed As Int32 = -1
    Dim intTimeRemaining As Int32 = -1
    Dim intReadRateKB As Int32 = -1
    ''' <summary>
    ''' Formatted text rebuilt on each poll and read by CopyStatus.
    ''' </summary>
    Dim strTotalMB As String = ""
    Dim strTimeRemaining As String = ""
    ''' <summary>
    ''' Remoting proxy and client channel, both set by GetServer. The constructor and Close treat
    ''' the connection as live only when both are non-Nothing.
    ''' </summary>
    Dim objServer As Remoting = Nothing
    Dim objChannel As TcpChannel = Nothing
    ''' <summary>
    ''' At most one poller is started at a time. StartCopy reuses a live one, and CancelCopy aborts
    ''' it and clears the field.
    ''' </summary>
    Dim objUpdateCopyProgressThread As Thread = Nothing
    ''' <summary>
    ''' Stored by Search for PerformSearch, because the thread entry point takes no arguments.
    ''' </summary>
    Dim strSearchString As String = ""

    ''' <summary>
    ''' Connects first, because the in-progress check needs the proxy. A copy left running by the
    ''' service is picked up here by starting the poller with IsCopyDone cleared.
    ''' </summary>
    Public Sub New()
        WriteLog("MCML.CopyDisc.New", 255, "log.txt")

        WriteLog("MCML.CopyDisc.New - Connecting to server", 255, "log.txt")
        GetServer(objServer, objChannel)
        If Not objServer Is Nothing And Not objChannel Is Nothing Then
            WriteLog("MCML.CopyDisc.New - Connected to server.", 255, "log.txt")

            WriteLog("MCML.CopyDisc.New - Checking if a copy is in process.", 255, "log.txt")
            Try
                ' If the remote call throws, IsCopyInProgress keeps its False default and no
                ' poller is started.
                IsCopyInProgress = objServer.CopyDVD_InProgress()
                WriteLog("MCML.CopyDisc.New - Copy in progress checked.", 255, "log.txt")
            Catch ex As Exception
            End Try
            If IsCopyInProgress Then
                IsCopyDone = False
                If objUpdateCopyProgressThread Is Nothing Then
                    objUpdateCopyProgressThread = New Thread(AddressOf UpdateCopyProgress)
                    objUpdateCopyProgressThread.Name = "UpdateProgress"
                    objUpdateCopyProgressThread.Start()
                End If
            End If
        Else
            WriteLog("MCML.CopyDisc.New - Not connected to server.", 255, "log.txt")
        End If
    End Sub

    ''' <summary>
    ''' Only acts when both connection fields are set. Afterwards objServer is Nothing, so
    ''' IsServiceRunning returns False and StartCopy and CancelCopy make no remote calls.
    ''' </summary>
    Public Sub Close()
        If Not objServer Is Nothing And Not objChannel Is Nothing Then
            WriteLog("MCML.CopyDisc.New - Closing channel", 255, "log.txt")
            Try
                ChannelServices.UnregisterChannel(objChannel)
            Catch ex As Exception
            End Try
            objServer = Nothing
            objChannel = Nothing
        End If
    End Sub


    ''' <summary>
    ''' True once a disc lookup has started on this instance, whatever its outcome.
    ''' </summary>
    Public ReadOnly Property DiscSearch() As Boolean
        Get
            Return bolDiscSearched
        End Get
    End Property

    Public Property Drive() As String
        Get
            Return strDrive
        End Get
        Set(ByVal value As String)
            strDrive = value
        End Set
    End Property

    ''' <summary>
    ''' Results come back through the ByRef parameters; the return value is always Nothing. The port
    ''' starts at 1408 and adds the number after an "mcx" prefix on the user name, so "Mcx3" gives
    ''' 1411. A suffix that CInt cannot convert returns at once and sets neither parameter. Any
    ''' other name uses 1408.
    ''' </summary>
    Private Function GetServer(ByRef Server As Remoting, ByRef Channel As TcpChannel)
        Try
            Dim intPort As Int32 = 1408
            If strUserName.ToLower.StartsWith("mcx") Then
                Try
                    intPort += CInt(strUserName.Remove(0, 3))
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
            Dim provider As New BinaryClientFormatterSinkProvider() ' IClientFormatterSinkProvider 
            Dim providerSvr As New BinaryServerFormatterSinkProvider
            providerSvr.TypeFilterLevel = TypeFilterLevel.Low
            Dim properties As IDictionary = New System.Collections.Hashtable()
            ' Port 0 makes the channel listen on a port the system picks instead of a fixed one.
            properties("port") = 0
            ' If the constructor throws, Channel stays Nothing and the caller reports no
            ' connection. If only registration throws, Channel is still set.
            Try
                Channel = New TcpChannel(properties, provider, providerSvr)
                ChannelServices.RegisterChannel(Channel, False)
            Catch exReg As Exception
                WriteLog("MCML.CopyDisc.RemoteServer_GetServer - Could not registrer channel '" & exReg.Message & "'", 255, "log.txt")
            End Try
            Try
                ' Activator.GetObject only builds a proxy and does not contact the service, so the
                ' log line below does not show that the service answered. An unreachable service
                ' shows up at the first remote call.
                Server = Activator.GetObject(GetType(Remoting), "tcp://127.0.0.1:" & intPort & "/BelneBex")
                WriteLog("MCML.CopyDisc.RemoteServer_GetServer - Connected to server 'tcp://127.0.0.1:" & intPort & "/MyMovies'", 255, "log.txt")
            Catch exConnect As Exception
                WriteLog("MCML.CopyDisc.RemoteServer_GetServer - Could not connect to server 'tcp://127.0.0.1:" & intPort & "/MyMovies', '" & exConnect.Message & "'", 255, "log.txt")
            End Try
        Catch exError As Exception
            Application.Current.CaughtException(exError)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True at the first drive that is not mounted and holds a valid disc. Formats are
    ''' tried in order DVD, HD DVD, then Blu-ray, and a result of 0 from an IsValid check means
    ''' valid. An empty drive list, or any exception, gives False.
    ''' </summary>
    Public Function IsDiscFound() As Boolean
        Dim strDrives As String
        Dim strTemp As String

        Try
            If strDrive Is Nothing Then
                strDrives = DVDDrives()
                If strDrives <> "" Then
                    ' DVDDrives returns drive names joined by "|".
                    For Each strTemp In strDrives.Split("|")
                        If Not IsDriveMounted(strTemp) Then
                            If IsValidDVD(strTemp) = 0 Then
                                Return True
                            ElseIf IsValidHDDVD(strTemp) = 0 Then
                                Return True
                            ElseIf IsValidBluRay(strTemp) = 0 Then
                                Return True
                            End If
                        End If
                    Next
                    Return False
                End If
            Else
                ' With a fixed Drive, the same mounted check and format order apply to that drive
                ' alone.
                If Not IsDriveMounted(strDrive) Then
                    If IsValidDVD(strDrive) = 0 Then
                        Return True
                    ElseIf IsValidHDDVD(strDrive) = 0 Then
                        Return True
                    ElseIf IsValidBluRay(strDrive) = 0 Then
                        Return True
                    End If
                End If
            End If
        Catch exError As Exception
            Application.Current.CaughtException(exError)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Asks the service to answer a ping. A missing proxy or a failed call gives False; Return
    ''' Nothing in a Boolean function also yields False.
    ''' </summary>
    Public Function IsServiceRunning() As Boolean
        WriteLog("MCML.CopyDisc.RemoteServer_Ping", 255, "log.txt")
        Try
            Dim bolTemp As Boolean = False
            If Not objServer Is Nothing Then
                Try
                    bolTemp = objServer.PingRemoteServer()
                    WriteLog("MCML.CopyDisc.RemoteServer_Ping - Success: '" & bolTemp.ToString & "'.", 255, "log.txt")
                Catch ex As Exception
                    WriteLog("MCML.CopyDisc.RemoteServer_Ping - Error: '" & ex.Message & "'.", 255, "log.txt")
                    bolTemp = False
                End Try
            Else
                WriteLog("MCML.CopyDisc.RemoteServer_Ping - Server is not connected.", 255, "log.txt")
            End If
            Return bolTemp
        Catch exError As Exception
            Application.Current.CaughtException(exError)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The setter raises a change notice on every assignment, even an unchanged value, and may be
    ''' called from any thread because the notice is re-posted to the UI thread.
    ''' </summary>
    Public Property IsCopyInProgress() As Boolean
        Get
            Return bolCopyInProgress
        End Get
        Set(ByVal value As Boolean)
            bolCopyInProgress = value
            FireIsCopyInProgressChanged()
        End Set
    End Property

    Public Property IsCopyDone() As Boolean
        Get
            Return bolCopyDone
        End Get
        Set(ByVal value As Boolean)
            bolCopyDone = value
            FireIsCopyDoneChanged()
        End Set
    End Property
    ''' <summary>
    ''' Built once. With Drive set, that drive is the only option and is not checked for a disc.
    ''' Otherwise each unmounted drive holding a valid disc is listed, with the same format order as
    ''' IsDiscFound. If nothing qualifies, Options is empty and Chosen stays unset.
    ''' </summary>
    Public Function CopySources() As Microsoft.MediaCenter.UI.Choice
        Dim Items As List(Of ListItem)
        Dim strDrives As String
        ' This local shadows the strDrive field, so the loop does not change the field.
        Dim strDrive As String

        Try
            Items = New List(Of ListItem)
            If choCopySources Is Nothing Then
                If Drive Is Nothing Then
                    strDrives = DVDDrives()
                    If strDrives <> "" Then
                        ' Display text and value are both the drive name.
                        For Each strDrive In strDrives.Split("|")
                            If Not IsDriveMounted(strDrive) Then
                                If IsValidDVD(strDrive) = 0 Then
                                    Items.Add(New ListItem(strDrive, strDrive))
                                ElseIf IsValidHDDVD(strDrive) = 0 Then
                                    Items.Add(New ListItem(strDrive, strDrive))
                                ElseIf IsValidBluRay(strDrive) = 0 Then
                                    Items.Add(New ListItem(strDrive, strDrive))
                                End If
                            End If
                        Next
                    End If
                Else
                    Items.Add(New ListItem(Drive, Drive))
                End If
                choCopySources = New Microsoft.MediaCenter.UI.Choice()
                choCopySources.Options = Items
                If choCopySources.Options.Count > 0 Then
                    choCopySources.Chosen = choCopySources.Options(0)
                End If
            End If
            Return choCopySources
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Options are added in a fixed order: configured copy folders, then Media Center video folders
    ''' if DVDCopySource-VideoFolders is 1, then local and network drive roots if
    ''' DVDCopySource-DriveRoots is 1. Both settings default to 1. The first option becomes Chosen.
    ''' </summary>
    Public Function CopyDestinations() As Microsoft.MediaCenter.UI.Choice
        Dim Items As List(Of ListItem)
        Dim arrTemp As ArrayList
        Dim strTemp As String
        Try
            Items = New List(Of ListItem)
            If choCopyDestinations Is Nothing Then
                arrTemp = GetConfigurationFolderCollection("SOFTWARE\My Movies\MediaFolders\DVDCopy", "CurrentUser", "Folder")
                For Each strTemp In arrTemp
                    Items.Add(New ListItem(strTemp, strTemp))
                Next
                If CInt(GetUserConfiguration("DVDCopySource-VideoFolders", "", 1)) = 1 Then
                    arrTemp = GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Video", "CurrentUser", "Folder")
                    For Each strTemp In arrTemp
                        Items.Add(New ListItem(strTemp, strTemp))
                    Next
                End If
                If CInt(GetUserConfiguration("DVDCopySource-DriveRoots", "", 1)) = 1 Then
                    ' In Win32_LogicalDisk, DriveType 3 is a local disk and 4 is a network drive.
                    Dim objSearcher As System.Management.SelectQuery = New SelectQuery("SELECT deviceid FROM win32_logicaldisk where DriveType = 3 or DriveType = 4")
                    Dim objMOS As ManagementObjectSearcher = New ManagementObjectSearcher(objSearcher)
                    Dim strFreeSpace As String = "Unknown"
                    For Each oItem As ManagementObject In objMOS.Get()
                        Dim strDrive As String = oItem.Properties("deviceid").Value.ToString
                        Dim longFreeSpace As Long = GetFreeSpace(strDrive)
                        ' Free bytes divided by 1024 twice gives megabytes, rounded. For example,
                        ' 5,368,709,120 bytes gives 5120. A failed lookup (-1) rounds to zero.
                        Dim dblTemp As Double = Math.Round(longFreeSpace / 1024 / 1024)
                        Dim strTemp2 As String = dblTemp.ToString & " " & LocalizationString(50745)
                        ' The display text carries free space, but the value is the bare root with
                        ' a trailing backslash, such as "D:\", and StartCopy passes that value.
                        Items.Add(New ListItem(strDrive & "\ (" & strTemp2 & ")", strDrive & "\"))
                    Next
                End If
                ' When no folder or drive was added, usually because both settings are off, drive
                ' roots are listed anyway so the destination list is not left empty from that
                ' cause.
                If Items.Count = 0 Then
                    Dim objSearcher As System.Management.SelectQuery = New SelectQuery("SELECT deviceid FROM win32_logicaldisk where DriveType = 3 or DriveType = 4")
                    Dim objMOS As ManagementObjectSearcher = New ManagementObjectSearcher(objSearcher)
                    Dim strFreeSpace As String = "Unknown"
                    For Each oItem As ManagementObject In objMOS.Get()
                        Dim strDrive As String = oItem.Properties("deviceid").Value.ToString
                        Dim longFreeSpace As Long = GetFreeSpace(strDrive)
                        Dim dblTemp As Double = Math.Round(longFreeSpace / 1024 / 1024)
                        Dim strTemp2 As String = dblTemp.ToString & " " & LocalizationString(50745)
                        Items.Add(New ListItem(strDrive & "\ (" & strTemp2 & ")", strDrive & "\"))
                    Next
                End If
                choCopyDestinations = New Microsoft.MediaCenter.UI.Choice()
                If Items.Count > 0 Then
                    choCopyDestinations.Options = Items
                End If
                ' Checked after the assignment because Options is left at its default when Items
                ' is empty.
                If choCopyDestinations.Options.Count > 0 Then
                    choCopyDestinations.Chosen = choCopyDestinations.Options(0)
                End If
            End If
            Return choCopyDestinations
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reading this builds the destination list if it does not exist yet.
    ''' </summary>
    Public ReadOnly Property CopyDestinationCount() As Integer
        Get
            Return CopyDestinations.Options.Count
        End Get
    End Property

    ''' <summary>
    ''' Starts with one entry that has an empty id and the default icon. The searches rebuild the
    ''' list with the same entry appended last. choTitles is created only here, so this getter must
    ''' run before SearchDisc or Search fill it.
    ''' </summary>
    Public ReadOnly Property Titles() As ChoiceCollection
        Get
            If choTitles Is Nothing Then
                Dim Items As List(Of RadioButtonImageItem)

                choTitles = New ChoiceCollection()
                Items = New List(Of RadioButtonImageItem)
                Items.Add(New RadioButtonImageItem("", LocalizationString(50184), New Microsoft.MediaCenter.UI.Image("file://" & GetInstallPath.Replace("\", "/") & "Images/Movie.Icon.Default.png")))
                choTitles.Choice.Options = Items
            End If
            Return choTitles
        End Get
    End Property

    ''' <summary>
    ''' Reading CopySources.Chosen for the log builds the source list if needed. The lookup runs on
    ''' a worker thread, and every path of that worker sets DisplayWaitCursor to False.
    ''' </summary>
    Public Sub SearchDisc()
        WriteLog("MCML.DiscCopy.SearchDisc", 255, "log.txt")
        WriteLog("MCML.DiscCopy.SearchDisc - Drive '" & CopySources.Chosen.ToString & "'", 255, "log.txt")
        Dim objSearchThread As New Thread(AddressOf PerformSearchDisc)
        objSearchThread.Name = "PerformSearchDisc"
        objSearchThread.Start()
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It identifies the disc, queries the web service, and replaces the
    ''' Titles options with the results plus the fallback entry.
    ''' </summary>
    Private Sub PerformSearchDisc()
        Dim Items As List(Of RadioButtonImageItem)

        WriteLog("MCML.DiscCopy.PerformSearchDisc", 255, "log.txt")

        Try
            If bolDiscSearched = False Then
                bolDiscSearched = True
                Items = New List(Of RadioButtonImageItem)

                ' Defaults to DVD. A disc that passes the HD DVD check is never tested for
                ' Blu-ray.
                Dim strType As String = "DVD"
                If IsValidHDDVD(CopySources.Chosen.ToString) = 0 Then
                    strType = "HD DVD"
                ElseIf IsValidBluRay(CopySources.Chosen.ToString) = 0 Then
                    strType = "Blu-ray"
                End If

                ' For a DVD the online id comes from the VIDEO_TS folder, and for Blu-ray from the
                ' drive root. HD DVD keeps an empty online id. A failure here is reported but does
                ' not stop the search.
                Dim strDiscId As String = GetDiscId(CopySources.Chosen.ToString, strType)
                Dim strOnlineId As String = ""
                If strType = "DVD" Then
                    Try
                        strOnlineId = DVD.OnlineId(CopySources.Chosen.ToString & "\VIDEO_TS")
                    Catch ex As Exception
                        Application.Current.CaughtException(ex)
                    End Try
                ElseIf strType = "Blu-ray" Then
                    Try
                        strOnlineId = BluRay.OnlineId(CopySources.Chosen.ToString)
                    Catch ex As Exception
                        Application.Current.CaughtException(ex)
                    End Try
                End If

                Dim strUserName As String = ""
                strUserName = GetMachineConfiguration("UserName", "WebService", "")
                Dim strPassword As String = ""
                strPassword = GetMachineConfiguration("Password", "WebService", "")
                ' Installer credentials are used only when both the user name and password are
                ' empty.
                If strUserName = "" And strPassword = "" Then
                    If GrantedInstaller() Then
                        strUserName = GrantedInstallerName()
                        strPassword = GrantedInstallerKey()
                    End If
                End If

                Dim objWebService As New WebService.WebServiceV3()
                Application.Current.EnsureWebServiceHandShake(objWebService, 0)
                ' Twenty seconds, in milliseconds.
                objWebService.Timeout = 20000
                Dim strCountry As String = GetUserConfiguration("Country", "", "")
                ' The stored text, default "False", is converted to Boolean by Visual Basic.
                Dim bolAcceptUSOrUK As Boolean = GetMachineConfiguration("AcceptUSOrUK", "", False.ToString)
                Dim xmlResponse As XmlNode = Nothing

                Try
                    WriteLog("MCML.CopyDisc.SearchDisc - Searching WebService for Disc Id '" & strDiscId & "' and Online Id '" & strOnlineId & "' on Country '" & strCountry & "'.", 255, "log.txt")
                    ' The adult flag is True only when IncludeAdultTitles is 1. An exception is
                    ' swallowed, leaving xmlResponse Nothing, so only the fallback entry is
                    ' listed.
                    xmlResponse = objWebService.SearchDiscV2(Application.Current.strWebServiceHandShake, strUserName, strPassword, strDiscId, strOnlineId, strCountry, bolAcceptUSOrUK, IIf(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), GetUserConfiguration("Language", "", "1033"))
                Catch exException As Exception
                End Try
                If Not xmlResponse Is Nothing Then
                    If GetNodeAttribute(xmlResponse, "status", "") = "ok" Then
                        ' Each titles/title node becomes one entry with text "Title (Country)". A
                        ' missing or unloadable thumbnail falls back to the default icon.
                        For Each objTitle As XmlNode In xmlResponse.SelectNodes("titles/title")
                            Dim strTitleId As String = GetNodeAttribute(objTitle, "id", "")
                            Dim strTitle As String = GetNodeAttribute(objTitle, "title", "")
                            Dim strEdition As String = GetNodeAttribute(objTitle, "edition", "")
                            Dim strCountry2 As String = GetNodeAttribute(objTitle, "country", "")
                            Dim strThumbnail As String = GetNodeAttribute(objTitle, "thumbnail", "")
                            Dim objThumbnailImage As Microsoft.MediaCenter.UI.Image = Nothing
                            If strThumbnail <> "" Then
                                Try
                                    objThumbnailImage = New Microsoft.MediaCenter.UI.Image(strThumbnail)
                                Catch ex As Exception

                                End Try
                            End If
                            If objThumbnailImage Is Nothing Then
                                objThumbnailImage = New Microsoft.MediaCenter.UI.Image("file://" & GetInstallPath.Replace("\", "/") & "Images/Movie.Icon.Default.png")
                            End If
                            Items.Add(New RadioButtonImageItem(strTitleId, strTitle & " (" & strCountry2 & ")", objThumbnailImage))
                        Next
                    End If
                End If
                ' Appended last in every case, so Options has at least one item and Options(0)
                ' below is valid. When results exist, the first result becomes Chosen.
                Items.Add(New RadioButtonImageItem("", LocalizationString(50184), New Microsoft.MediaCenter.UI.Image("file://" & GetInstallPath.Replace("\", "/") & "Images/Movie.Icon.Default.png")))
                choTitles.Choice.Options = Items
                choTitles.Choice.Chosen = choTitles.Choice.Options(0)
                Application.Current.DisplayWaitCursor = False
                FireTitlesChanged()
            Else
                Application.Current.DisplayWaitCursor = False
            End If
        Catch ex As Exception
            Application.Current.DisplayWaitCursor = False
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each call starts a new worker thread. Calls made close together share strSearchString, so a
    ''' worker reads whatever value was stored last.
    ''' </summary>
    Public Sub Search(ByVal strString As String)
        strSearchString = strString
        Dim objSearchThread As New Thread(AddressOf PerformSearch)
        objSearchThread.Name = "PerformSearch"
        objSearchThread.Start()
    End Sub

    ''' <summary>
    ''' A numeric string of 10 or more characters is treated as a barcode and must pass
    ''' ValidateBarCode. For example, "5012345678900" takes the barcode path, while "Alien" takes
    ''' the title search. An empty string shows a dialog instead of searching.
    ''' </summary>
    Private Sub PerformSearch()
        Dim Items As List(Of RadioButtonImageItem)

        Try
            If strSearchString <> "" Then
                If IsNumeric(strSearchString) And strSearchString.Length >= 10 Then
                    If Not ValidateBarCode(strSearchString) Then
                        Application.Current.DisplayWaitCursor = False
                        Dim env As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
                        env.Dialog(LocalizationString(50748), LocalizationString(50749), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
                        Return
                    End If
                End If
                Items = New List(Of RadioButtonImageItem)
                Dim strType As String = "DVD"
                ' The disc type is taken from the chosen source and passed to the title search so
                ' results match the disc format.
                If IsValidHDDVD(CopySources.Chosen.ToString) = 0 Then
                    strType = "HD DVD"
                ElseIf IsValidBluRay(CopySources.Chosen.ToString) = 0 Then
                    strType = "Blu-ray"
                End If

                Dim strUsername As String = ""
                strUsername = GetMachineConfiguration("UserName", "WebService", "")
                Dim strPassword As String = ""
                strPassword = GetMachineConfiguration("Password", "WebService", "")
                If strUsername = "" And strPassword = "" Then
                    If GrantedInstaller() Then
                        strUsername = GrantedInstallerName()
                        strPassword = GrantedInstallerKey()
                    End If
                End If

                Dim objWebService As New WebService.WebServiceV3()
                Application.Current.EnsureWebServiceHandShake(objWebService, 0)
                objWebService.Timeout = 20000
                Dim strCountry As String = GetUserConfiguration("Country", "", "")
                Dim bolAcceptUSOrUK As Boolean = GetMachineConfiguration("AcceptUSOrUK", "", False.ToString)
                Dim xmlResponse As XmlNode = Nothing

                Try
                    If IsNumeric(strSearchString) And strSearchString.Length >= 10 Then
                        WriteLog("MCML.CopyDisc.SearchDisc - Searching WebService for barcode '" & strSearchString & "' on Country '" & strCountry & "'.", 255, "log.txt")
                        xmlResponse = objWebService.SearchBarcodeV4(Application.Current.strWebServiceHandShake, strUsername, strPassword, strSearchString, strCountry, "", True, False, IIf(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), GetUserConfiguration("Language", "", "1033"))
                        If Not xmlResponse Is Nothing Then
                            If GetNodeAttribute(xmlResponse, "status", "") = "ok" Then
                                ' If the country-limited barcode search succeeds but finds no
                                ' titles, it is repeated with an empty country, and that second
                                ' response replaces the first.
                                If xmlResponse.SelectNodes("titles/title").Count = 0 Then
                                    WriteLog("MCML.CopyDisc.SearchDisc - Searching WebService for barcode '" & strSearchString & "' in all countries.", 255, "log.txt")
                                    xmlResponse = objWebService.SearchBarcodeV4(Application.Current.strWebServiceHandShake, strUsername, strPassword, strSearchString, "", "", True, False, IIf(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), GetUserConfiguration("Language", "", "1033"))
                                End If
                            End If
                        End If
                    Else
                        WriteLog("MCML.CopyDisc.SearchDisc - Searching WebService for search string '" & strSearchString & "' on Country '" & strCountry & "'.", 255, "log.txt")
                        ' The SqlDateTime bounds span the widest date range that type allows.
                        xmlResponse = objWebService.SearchTitleV4(Application.Current.strWebServiceHandShake, strUsername, strPassword, strSearchString, strCountry, SqlDateTime.MinValue.Value, SqlDateTime.MaxValue.Value, 24, strType, 0, bolAcceptUSOrUK, IIf(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0) = 1, True, False), GetUserConfiguration("Language", "", "1033"))
                    End If
                Catch exException As Exception
                    WriteLog(exException.Message, 255, "log.txt")
                End Try
                ' Result handling matches PerformSearchDisc: one entry per title, a default icon
                ' when the thumbnail fails, the fallback entry last, and the first entry chosen.
                If Not xmlResponse Is Nothing Then
                    If GetNodeAttribute(xmlResponse, "status", "") = "ok" Then
                        For Each objTitle As XmlNode In xmlResponse.SelectNodes("titles/title")
                            Dim strTitleId As String = GetNodeAttribute(objTitle, "id", "")
                            Dim strTitle As String = GetNodeAttribute(objTitle, "title", "")
                            Dim strEdition As String = GetNodeAttribute(objTitle, "edition", "")
                            Dim strCountry2 As String = GetNodeAttribute(objTitle, "country", "")
                            Dim strThumbnail As String = GetNodeAttribute(objTitle, "thumbnail", "")
                            Dim objThumbnailImage As Microsoft.MediaCenter.UI.Image = Nothing
                            If strThumbnail <> "" Then
                                Try
                                    objThumbnailImage = New Microsoft.MediaCenter.UI.Image(strThumbnail)
                                Catch ex As Exception

                                End Try
                            End If
                            If objThumbnailImage Is Nothing Then
                                objThumbnailImage = New Microsoft.MediaCenter.UI.Image("file://" & GetInstallPath.Replace("\", "/") & "Images/Movie.Icon.Default.png")
                            End If
                            Items.Add(New RadioButtonImageItem(strTitleId, strTitle & " (" & strCountry2 & ")", objThumbnailImage))
                        Next
                    End If
                End If
                Items.Add(New RadioButtonImageItem("", LocalizationString(50184), New Microsoft.MediaCenter.UI.Image("file://" & GetInstallPath.Replace("\", "/") & "Images/Movie.Icon.Default.png")))
                choTitles.Choice.Options = Items
                choTitles.Choice.Chosen = choTitles.Choice.Options(0)
                Application.Current.DisplayWaitCursor = False
                FireTitlesChanged()
            Else
                Application.Current.DisplayWaitCursor = False
                Dim env As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
                env.Dialog(LocalizationString(50747), LocalizationString(50746), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
            End If
        Catch ex As Exception
            Application.Current.DisplayWaitCursor = False
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the chosen source value, destination value and title id and name to the service. Local
    ''' flags change and the poller starts only when the service returns True. IsCopyDone is cleared
    ''' before IsCopyInProgress is set, so the UI never sees both True.
    ''' </summary>
    Public Sub StartCopy()
        Dim bolStarted As Boolean

        WriteLog("MCML.CopyDisc.StartCopy", 255, "log.txt")
        Try
            WriteLog("MCML.CopyDisc.StartCopy - Source: " & CopySources.Chosen.ToString, 255, "log.txt")
            WriteLog("MCML.CopyDisc.StartCopy - Destination: " & CopyDestinations.Chosen.ToString, 255, "log.txt")
            bolStarted = False
            If Not objServer Is Nothing Then
                Try
                    ' If the fallback entry is chosen, its empty id is what the service receives.
                    Dim objTitle As RadioButtonImageItem = Titles.Choice.Chosen
                    Dim objListItem As ListItem = CopySources.Chosen
                    Dim objListItem2 As ListItem = CopyDestinations.Chosen
                    bolStarted = objServer.CopyDVD_Start(objListItem.Item.ToString, objListItem2.Item.ToString, objTitle.Id, objTitle.Name)
                    WriteLog("Collection.RemoteServer_CopyDVD_Start - Started: '" & bolStarted.ToString & "'.", 255, "log.txt")
                Catch exException As Exception
                    Application.Current.CaughtException(exException)
                End Try
            Else
                WriteLog("Collection.RemoteServer_CopyDVD_Start - Server Is Nothing.", 255, "log.txt")
            End If
            If bolStarted Then
                IsCopyDone = False
                IsCopyInProgress = True
                ' OrElse keeps IsAlive from being read on Nothing. A finished poller thread is
                ' replaced with a new one.
                If objUpdateCopyProgressThread Is Nothing OrElse Not objUpdateCopyProgressThread.IsAlive Then
                    objUpdateCopyProgressThread = New Thread(AddressOf UpdateCopyProgress)
                    objUpdateCopyProgressThread.Name = "UpdateProgress"
                    objUpdateCopyProgressThread.Start()
                End If
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Local state is cleared only when the service confirms the cancel. The poller is aborted even
    ''' if it is inside its two-second sleep. Without a proxy, or on an exception, the result is
    ''' False.
    ''' </summary>
    Public Function CancelCopy() As Boolean
        Dim bolTemp As Boolean

        WriteLog("MCML.CopyDisc.CancelCopy", 255, "log.txt")

        Try
            bolTemp = False
            If Not objServer Is Nothing Then
                bolTemp = objServer.CopyDVD_Cancel()
            End If
            If bolTemp Then
                IsCopyInProgress = False
                IsCopyDone = False
                If Not objUpdateCopyProgressThread Is Nothing Then
                    objUpdateCopyProgressThread.Abort()
                    objUpdateCopyProgressThread = Nothing
                End If
            End If
            Return bolTemp
        Catch exError As Exception
            Application.Current.CaughtException(exError)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Polls the service, formats size and remaining-time text, and raises progress notices. It
    ''' ends when IsCopyInProgress turns False, whether set here or by CancelCopy.
    ''' </summary>
    Public Sub UpdateCopyProgress()
        Dim lngTotalMB As Long
        Dim lngTransferredMB As Long
        Dim intMinutes As Int32
        Dim intSeconds As Int32

        Try
            ' The loop runs only while IsCopyInProgress is True, polling every two seconds.
            ' The service reports 100 percent once the copy has ended, which sets IsCopyDone and
            ' clears IsCopyInProgress, so the loop ends.
            Do Until Not IsCopyInProgress
                If Not objServer Is Nothing Then
                    Try
                        ' A failed call keeps the previous values, and the loop continues.
                        objServer.CopyDVD_ProgressDetails(intPercentComplete, intTotalSizeKB, intTransferredKB, intTimeElapsed, intTimeRemaining, intReadRateKB)
                    Catch ex As Exception
                    End Try
                End If
                ' Visual Basic "/" divides as floating point, and assigning the result to Long
                ' rounds it. For example, 4,700,000 KB gives 4589.84, stored as 4590. Sizes of
                ' 1024 KB or less show "0" with the unit.
                If intTotalSizeKB > 1024 And intTransferredKB > 1024 Then
                    lngTotalMB = intTotalSizeKB / 1024
                    lngTransferredMB = intTransferredKB / 1024
                    strTotalMB = lngTransferredMB.ToString & " " & LocalizationString(22962) & " / " & lngTotalMB.ToString & " " & LocalizationString(22962)
                Else
                    strTotalMB = "0 " & LocalizationString(22962)
                End If
                If intTimeRemaining > -1 Then
                    ' For example, 125 seconds gives Floor(2.08) = 2 minutes and 125 - 120 = 5
                    ' seconds, padded to "2:05". With no report yet (-1), "0:00" is shown.
                    intMinutes = Math.Floor(intTimeRemaining / 60)
                    intSeconds = intTimeRemaining - intMinutes * 60

                    Dim strMinutes As String = intMinutes.ToString
                    Dim strSeconds As String = intSeconds.ToString

                    If strSeconds.Length = 0 Then
                        strSeconds = "00"
                    ElseIf strSeconds.Length = 1 Then
                        strSeconds = "0" & strSeconds
                    End If

                    strTimeRemaining = strMinutes & ":" & strSeconds
                Else
                    strTimeRemaining = "0:00"
                End If
                ' Done is set before in-progress is cleared, matching the order StartCopy uses in
                ' reverse.
                If intPercentComplete = 100 Then
                    IsCopyDone = True
                    IsCopyInProgress = False
                End If
                ' The notice comes before the sleep, so the first values appear as soon as the
                ' poller starts.
                FireProgressChanged()
                Threading.Thread.Sleep(2000)
            Loop
        Catch exError As Exception
            Application.Current.CaughtException(exError)
        End Try
    End Sub

    ''' <summary>
    ''' Combines the latest percent, the size text and the remaining time into one localized line.
    ''' Any formatting error gives an empty string.
    ''' </summary>
    Public ReadOnly Property CopyStatus() As String
        Get
            Try
                Return LocalizationString(10409) & " (" & intPercentComplete.ToString & "%, " & strTotalMB & "), " & LocalizationString(10410) & " " & strTimeRemaining & "."
            Catch exError As Exception
                Application.Current.CaughtException(exError)
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property PercentComplete() As Integer
        Get
            Return intPercentComplete
        End Get
    End Property

    ''' <summary>
    ''' These Fire helpers raise the notice directly on the application thread. From any other
    ''' thread, each helper re-queues itself through DeferredInvoke with a one-tick delay, so it
    ''' runs again on the application thread and takes the first branch.
    ''' </summary>
    Private Sub FireTitlesChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Titles")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireTitlesChanged), Nothing, New TimeSpan(1))
        End If
    End Sub

    Private Sub FireIsCopyInProgressChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("IsCopyInProgress")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireIsCopyInProgressChanged), Nothing, New TimeSpan(1))
        End If
    End Sub

    Private Sub FireIsCopyDoneChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("IsCopyDone")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireIsCopyDoneChanged), Nothing, New TimeSpan(1))
        End If
    End Sub

    ''' <summary>
    ''' One poll raises notices for both CopyStatus and PercentComplete, since both read the same
    ''' fields.
    ''' </summary>
    Private Sub FireProgressChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("CopyStatus")
            FirePropertyChanged("PercentComplete")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireProgressChanged), Nothing, New TimeSpan(1))
        End If
    End Sub

    ''' <summary>
    ''' Returns the total free bytes on the volume rather than the bytes available to the caller,
    ''' which quotas can make smaller. Returns -1 when the API call fails.
    ''' </summary>
    Public Function GetFreeSpace(ByVal Drive As String) As Long
        Dim x As Integer
        Dim FreeBytesAvailableToCaller As Long, TotalNumberOfBytes As Long, TotalNumberOfFreeBytes As Long
        x = GetDiskFreeSpaceEx(Drive, FreeBytesAvailableToCaller, TotalNumberOfBytes, TotalNumberOfFreeBytes)

        If x > 0 Then
            Return TotalNumberOfFreeBytes
        End If
        Return -1
    End Function
End Class
