' Runs as a hidden tray form that logs start-up details, sends uncaught exceptions to a log and a
' reporting web service, and drives several background jobs from the tray icon. Once shown, it
' hides itself and starts an update check thread. It also starts a recurring library timer that
' uploads database changes and runs folder monitoring. Disc info cache files are mirrored between
' a local folder and a server share through file system watchers. Disc arrivals reach WndProc as
' device-change messages; they are debounced and handed to a worker thread whose downloader calls
' back into InfoRequest and Notify. Worker threads do not touch controls directly: balloons go
' through BeginInvoke, and popup data is left in fields with a flag that a one-second form timer
' polls.
Imports System.Globalization
Imports System.Reflection.Assembly
Imports BelneBex
Imports MyMoviesCommon.Common
Imports System.Threading
Imports System.Runtime.InteropServices
Imports My_Movies_Tray.WebService.Tray
Imports System.IO

Partial Public Class DefaultForm

#Region "Win32 Interop"

    ''' <summary>
    ''' Mirror of the volume broadcast header that comes with a device arrival: four 32-bit fields
    ''' read in this order by Marshal.PtrToStructure in OnDeviceChange, where dbcv_unitmask holds
    ''' one bit per drive letter, bit 0 for A.
    ''' </summary>
    Public Structure DEV_BROADCAST_VOLUME
        Dim dbcv_size As Integer
        Dim dbcv_devicetype As Integer
        Dim dbcv_reserved As Integer
        Dim dbcv_unitmask As Integer
    End Structure

    ''' <summary>
    ''' Constants and native entry points for device-change notifications; the message handling
    ''' below compares WM_DEVICECHANGE, DBT_DEVICEARRIVAL and DBT_DEVTYP_VOLUME with Integer values
    ''' taken from the message.
    ''' </summary>
    Public Class Win32
        Public Const WM_DEVICECHANGE As Long = &H219
        Public Const DBT_DEVICEARRIVAL As Long = &H8000
        Public Const DBT_DEVICEREMOVECOMPLETE As Long = &H8004
        Public Const DBT_DEVTYP_VOLUME As Long = &H2
        Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Long = &H0
        Public Const DEVICE_NOTIFY_SERVICE_HANDLE As Long = &H1
        Public Const DBT_DEVTYP_DEVICEINTERFACE As Long = &H5

        ''' <summary>
        ''' Sequential layout keeps the fields in declared order when this class is marshalled to or
        ''' from native memory.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Public Class DEV_BROADCAST_DEVICEINTERFACE
            Public dbcc_size As Integer
            Public dbcc_devicetype As Integer
            Public dbcc_reserved As Integer
            Public dbcc_classguid As System.Guid
            Public dbcc_name As Short
        End Class

        ''' <summary>
        ''' SetLastError:=True keeps the native error code available to Marshal.GetLastWin32Error
        ''' after the call returns.
        ''' </summary>
        <DllImport("user32.DLL", SetLastError:=True)> _
        Public Shared Function RegisterDeviceNotification( _
          ByVal IntPtr As IntPtr, _
          ByVal NotificationFilter As IntPtr, _
          ByVal Flags As Integer) As IntPtr
        End Function

        <DllImport("kernel32.DLL")> _
        Public Shared Function GetLastError() As Integer
        End Function

        Public Shared GUID_IO_MEDIA_ARRIVAL As System.Guid
    End Class

#End Region

#Region "Application Events"

    ''' <summary>
    ''' Display form of the version built in the constructor; each of the three exception reporters
    ''' sends it with its report.
    ''' </summary>
    Private strProgramVersion As String = ""
    ''' <summary>
    ''' Counts of titles added and removed by folder monitoring since the last summary balloon; the
    ''' monitoring callbacks write them and the library timer reads and resets them, both under
    ''' objMonitoringLock.
    ''' </summary>
    Private intMonitoringAdded As Integer = 0
    Private intMonitoringDeleted As Integer = 0
    Private objMonitoringLock As New Object
    ''' <summary>
    ''' Time of the latest monitoring callback; the summary balloon waits until 30 seconds have
    ''' passed since it. Nothing here is Date.MinValue, so before any change the difference is very
    ''' large.
    ''' </summary>
    Private datMonitoringLastChange As Date = Nothing
    ''' <summary>
    ''' Server-based timer whose Elapsed event runs on a pool thread; each pass disables it first
    ''' and re-arms it with the next interval before leaving.
    ''' </summary>
    Private tmrCheckLibrary As New Timers.Timer
    ''' <summary>
    ''' Used by ReadDiscId to lock the drive tray while the disc id is read and to unlock it
    ''' afterwards.
    ''' </summary>
    Private TrayControl As New CDTrayControl

#Region "New"

    ''' <summary>
    ''' Builds and logs a display version, installs the process-wide exception handlers, then builds
    ''' the designer controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        WriteLog("--------------------------------------------------")
        WriteLog("My Movies - Tray Application")
        WriteLog("Machine Name: " & Environment.MachineName)
        WriteLog("OS Version: " & Environment.OSVersion.VersionString)

        ' The assembly version has four parts, major.minor.build.revision, which the branches
        ' below reshape into display text.
        Dim strVersion As String = GetExecutingAssembly.GetName().Version.ToString
        Dim strVersionText As String
        If Int32.Parse(strVersion.Split(".")(3)) > 0 Then
            strVersionText = (Int32.Parse(strVersion.Split(".")(0)).ToString + "." + strVersion.Split(".")(1) + Int32.Parse(strVersion.Split(".")(2)).ToString)
        ElseIf Int32.Parse(strVersion.Split(".")(2)) > 0 Then
            strVersionText = (Int32.Parse(strVersion.Split(".")(0)).ToString + "." + strVersion.Split(".")(1) + (Int32.Parse(strVersion.Split(".")(2)) - 1).ToString)
        Else
            strVersionText = (Int32.Parse(strVersion.Split(".")(0)).ToString + "." + (Int32.Parse(strVersion.Split(".")(1)) - 1).ToString + (Int32.Parse(strVersion.Split(".")(2)) + 9).ToString)
        End If
        If Int32.Parse(strVersion.Split(".")(3)) > 0 Then
            strVersionText += " (Pre Release " + strVersion.Split(".")(3) + ")"
        End If
        strVersion = strVersionText
        WriteLog("Version: " & strVersion)
        ' Kept in a field for the exception reports, which run later and possibly on other
        ' threads.
        strProgramVersion = strVersion

        WriteLog("--------------------------------------------------")

        ' The unhandled exception handler in Main only handles exceptions in Sub Main.
        ' Therefore redirect unhandled exceptions outside the Main sub to generic handling
        Dim MyDomain As AppDomain = AppDomain.CurrentDomain
        ' Both handlers are attached before InitializeComponent, so failures raised while the
        ' controls are built are already covered.
        AddHandler MyDomain.UnhandledException, AddressOf UnhandledExceptionHandler

        ' Add handler for unhandled Threading exceptions too.
        AddHandler Application.ThreadException, AddressOf UnhandledThreadExceptionHandler

        InitializeComponent()

    End Sub

#End Region

#Region "Unhandled Exceptions and Thread Exceptions"

    ''' <summary>
    ''' Logs and reports an exception that reached the AppDomain unhandled. ExceptionObject is typed
    ''' Object, so reading Message and StackTrace relies on late binding. Every reporting failure is
    ''' swallowed, so the handler itself does not throw.
    ''' </summary>
    Public Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        WriteLog("Tray.UnhandledExceptionHandler - " & e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, 0)

        '
        Try
            ' Timeout in seconds from machine configuration, default 3, converted to milliseconds
            ' for the proxy so a slow service cannot hold the handler long.
            Dim intMinimumTimeOut As Integer = GetMachineConfiguration("MinimumTimeOut", "WebService", 3)

            Dim wscCollectionManagement As New WebService.Tray.WebServiceV3
            wscCollectionManagement.Timeout = intMinimumTimeOut * 1000
            ' Sends message and stack trace with the program version and the configured user name,
            ' empty when unset; any failure falls into the empty catch, leaving only the log
            ' entry.
            wscCollectionManagement.ReportExceptionV2(e.ExceptionObject.Message & " - " & e.ExceptionObject.StackTrace, "Tray Application", strProgramVersion, GetMachineConfiguration("UserName", "WebService", ""))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same logging and reporting as the AppDomain handler, for exceptions raised on the Windows
    ''' Forms UI thread through Application.ThreadException.
    ''' </summary>
    Public Sub UnhandledThreadExceptionHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        WriteLog("Tray.UnhandledThreadExceptionHandler - " & e.Exception.Message & " - " & e.Exception.StackTrace, 0)

        '
        Try
            Dim intMinimumTimeOut As Integer = GetMachineConfiguration("MinimumTimeOut", "WebService", 3)

            Dim wscCollectionManagement As New WebService.Tray.WebServiceV3
            wscCollectionManagement.Timeout = intMinimumTimeOut * 1000
            wscCollectionManagement.ReportExceptionV2(e.Exception.Message & " - " & e.Exception.StackTrace, "Tray Application", strProgramVersion, GetMachineConfiguration("UserName", "WebService", ""))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For code that caught an exception itself but wants it logged and reported the same way; the
    ''' library timer uses it. Reporting errors are swallowed here too.
    ''' </summary>
    Public Sub CaughtException(ByVal ex As Exception)
        WriteLog("Tray.CaughtException - " & ex.Message & " - " & ex.StackTrace, 0)

        '
        Try
            Dim intMinimumTimeOut As Integer = GetMachineConfiguration("MinimumTimeOut", "WebService", 3)

            Dim wscCollectionManagement As New WebService.Tray.WebServiceV3
            wscCollectionManagement.Timeout = intMinimumTimeOut * 1000
            wscCollectionManagement.ReportExceptionV2(ex.Message & " - " & ex.StackTrace, "Tray Application", strProgramVersion, GetMachineConfiguration("UserName", "WebService", ""))
        Catch ex2 As Exception

        End Try

    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' Localizes the tray menu, clears the update-in-progress flag and handles the first-run
    ''' argument passed after installation.
    ''' </summary>
    Private Sub DefaultForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Localization
        tsmMyMovies.Text = LocalizationString(22923)
        tsmCollectionManagement.Text = LocalizationString(22924)
        tsmClose.Text = LocalizationString(22925)
        tsmConfiguration.Text = LocalizationString(23309)
        tsmDisplayDiscInsertNotifications.Text = LocalizationString(23310)
        tsmCheckForProgramUpdates.Text = LocalizationString(23480)

        'Tray Control
        SetMachineConfiguration("Dune-UpdateInProgress", 0, "", True)

        'Check arguments passed
        Dim strArguments() As String = Environment.GetCommandLineArgs
        ' GetCommandLineArgs puts the program path at index 0, so the loop logs it along with any
        ' real arguments.
        If strArguments.Length > 0 Then
            WriteLog("Tray.DefaultForm_Load - Arguments received")

            For intArgument As Integer = 0 To strArguments.Length - 1
                WriteLog("Tray.DefaultForm_Load - Argument '" & strArguments(intArgument) & "'")

                'Check for first run
                If strArguments(intArgument) = "/FirstRun" Then
                    WriteLog("Tray.DefaultForm_Load - FirstRun after installation")

                    'Set language
                    WriteLog("Tray.DefaultForm_Load - Checking if language is set from prior installation.")
                    ' The language is only set when no earlier installation left one, so a
                    ' reinstall keeps the user's choice; otherwise the LCID of the current UI
                    ' culture is stored.
                    If GetUserConfiguration("Language", , Nothing) Is Nothing Then
                        WriteLog("Tray.DefaultForm_Load - Language is not set from prior installation.")
                        WriteLog("Tray.DefaultForm_Load - System language is '" & CultureInfo.CurrentUICulture.LCID & "'.")
                        WriteLog("Tray.DefaultForm_Load - Setting language to system language.")
                        SetUserConfiguration("Language", CultureInfo.CurrentUICulture.LCID, "", False, Nothing)
                    End If

                    'Is Media Center
                    If GetMachineConfiguration("ProductType", , "-") = "My Movies for Windows Media Center" Then

                        'Register the Media Center as "My Movies is installed on the computer"
                        SetMyMoviesVariable("MyMovies-UAC-Task", "RegisterMCE")
                        ' The helper process reads its task and language from these shared
                        ' variables; the language falls back to "1033" when unset.
                        SetMyMoviesVariable("MyMovies-UAC-Task-Language", GetUserConfiguration("Language", , "1033"))

                        ' The registration runs in a separate helper executable from the install
                        ' folder, started through the shell with a hidden window; its result comes
                        ' back through the MyMovies-UAC-Task-Return variable, not an exit code.
                        Dim UACprocess As New ProcessStartInfo
                        UACprocess.FileName = GetInstallPath() & "My Movies UAC.exe"
                        UACprocess.UseShellExecute = True
                        UACprocess.CreateNoWindow = True
                        UACprocess.WindowStyle = ProcessWindowStyle.Hidden

                        WriteLog("Tray.DefaultForm_Load - Starting UAC process")
                        ' Cleared before the start so a value left by an earlier run cannot be
                        ' read as this run's result.
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")
                        Dim blnException As Boolean = False
                        ' A refused elevation or a missing executable makes Process.Start throw;
                        ' blnException then lets the log tell that apart from a task that ran and
                        ' failed.
                        Try
                            Dim UACstartedprocess As Process = Process.Start(UACprocess)
                            WriteLog("Tray.DefaultForm_Load - UAC process started")

                            ' Waits in 10-second slices with a log line for each, which blocks the
                            ' load handler, and so the UI thread, until the helper exits.
                            Do While Not UACstartedprocess.WaitForExit(10000)
                                WriteLog("Tray.DefaultForm_Load - Waiting for UAC process to exit")
                            Loop
                        Catch ex As Exception
                            blnException = True
                        End Try
                        WriteLog("Tray.DefaultForm_Load - UAC process ended")

                        ' Success only when the helper wrote exactly "Success"; no value or any
                        ' other text counts as failure.
                        Dim blnError As Boolean = True
                        If Not GetMyMoviesVariable("MyMovies-UAC-Task-Return") Is Nothing Then
                            If GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                                blnError = False
                            Else
                                WriteLog("Tray.DefaultForm_Load - UAC process did return well, the error was '" & GetMyMoviesVariable("MyMovies-UAC-Task-Return") & "'")
                            End If
                        Else
                            WriteLog("Tray.DefaultForm_Load - UAC process did not return a proccess status")
                        End If
                        ' Both result variables are cleared after reading so the next run starts
                        ' empty.
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", Nothing)
                        SetMyMoviesVariable("MyMovies-UAC-Task-ReturnDetails", Nothing)

                        If blnError Then
                            If blnException Then
                                WriteLog("Tray.DefaultForm_Load - UAC elevation failed")
                            Else
                                WriteLog("Tray.DefaultForm_Load - UAC task failed")
                            End If
                        Else
                            WriteLog("Tray.DefaultForm_Load - UAC task successfull")
                        End If
                    End If
                End If
            Next
        Else
            WriteLog("Tray.DefaultForm_Load - Arguments not received")
        End If

    End Sub

#End Region

#Region "Form Shown"

    ''' <summary>
    ''' Hides the form as soon as it appears, leaving only the tray icon, then sets menu state and
    ''' starts the background work.
    ''' </summary>
    Private Sub DefaultForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        WriteLog("Tray.DefaultForm_Load - Hiding Application")
        Me.Hide()
        WriteLog("Tray.DefaultForm_Load - Hidden")

        ' Check if AnyDVD ver < min req AnyDVD ver
        '
        NofifyAnyDVDVersion()

        ' Handle WHS Info Cache
        '
        WriteLog("Tray.DefaultForm_Load - Enabling WHS Info Cache")
        ' The Media Center entry and its separator show only for the Media Center product type;
        ' "-" is the fallback when no type is set, which hides them.
        If Not GetMachineConfiguration("ProductType", , "-") = "My Movies for Windows Media Center" Then
            tsmMyMovies.Visible = False
            tssMyMovies.Visible = False
        End If

        ' The collection management entry shows only when the install path is known and its
        ' executable exists there.
        Dim blnCollectionManagement As Boolean = False
        Dim strInstallPath As String = GetInstallPath()
        If Not strInstallPath = "" Then
            If File.Exists(strInstallPath & "My Movies.exe") Then
                blnCollectionManagement = True
            End If
        End If
        If Not blnCollectionManagement Then
            tsmCollectionManagement.Visible = False
            tssCollectionManagement.Visible = False
        End If

        ' Both check marks come from user configuration with a default of 1, so a new user has
        ' both options on.
        If GetUserConfiguration("DisplayDiscInsertNotifications", "Tray", 1) = 1 Then
            tsmDisplayDiscInsertNotifications.Checked = True
        Else
            tsmDisplayDiscInsertNotifications.Checked = False
        End If

        If GetUserConfiguration("CheckProgramUpdates", "Tray", 1) = 1 Then
            tsmCheckForProgramUpdates.Checked = True
        Else
            tsmCheckForProgramUpdates.Checked = False
        End If

        '
        HandleWHSInfoCache()

        ' Runs on its own thread, though it only wires and enables the library timer, whose first
        ' tick comes one second later.
        Dim thrFolderMonitor As New Thread(AddressOf StartFolderMonitoring)
        thrFolderMonitor.Name = "FolderMonitorThread"
        thrFolderMonitor.Start()

        ' The update check makes a web call, so it runs off the UI thread, and only when the user
        ' has the option on.
        If tsmCheckForProgramUpdates.Checked Then
            ' Check for program updates
            ' 
            Dim thrCheckForUpdate As New Thread(AddressOf CheckForUpdate)
            thrCheckForUpdate.Name = "CheckForUpdateThread"
            thrCheckForUpdate.Start()
        End If

        ' Setup timer for notifications
        '
        tmrDialogNotification.Interval = 1000
        ' This form timer polls bolDisplayNotification once a second, so popups prepared by disc
        ' threads are shown on the UI thread.
        tmrDialogNotification.Enabled = True
        tmrDialogNotification.Start()

    End Sub

#End Region

#Region "Check For Updates"

    ''' <summary>
    ''' Asks the web service for newer releases and, when a non-pre-release entry comes back, shows
    ''' a balloon whose click opens its download address.
    ''' </summary>
    Private Sub CheckForUpdate()
        'Check for updates
        WriteLog("Tray.CheckForUpdate")

        ' Default here is 5 seconds; it is applied after the handshake, so it replaces the timeout
        ' the handshake set.
        Dim intMinimumTimeOut As Integer = GetMachineConfiguration("MinimumTimeOut", "WebService", 5)

        Dim wscCheckForUpdate As New WebService.Tray.WebServiceV3
        EnsureWebServiceHandShake(wscCheckForUpdate)
        wscCheckForUpdate.Timeout = intMinimumTimeOut * 1000

        Dim intVersion As Integer = Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Replace(".", ""))

        Dim strVersion As String = ""
        If Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(3)) > 0 Then
            strVersion = (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(0)).ToString + "." + GetExecutingAssembly.GetName().Version.ToString.Split(".")(1) + Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(2)).ToString)
        ElseIf Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(2)) > 0 Then
            strVersion = (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(0)).ToString + "." + GetExecutingAssembly.GetName().Version.ToString.Split(".")(1) + (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(2)) - 1).ToString)
        Else
            strVersion = (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(0)).ToString + "." + (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(1)) - 1).ToString + (Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(2)) + 9).ToString)
        End If
        If Int32.Parse(GetExecutingAssembly.GetName().Version.ToString.Split(".")(3)) > 0 Then
            strVersion += " (Pre Release " + GetExecutingAssembly.GetName().Version.ToString.Split(".")(3) + ")"
        End If

        ' A four-digit result is multiplied by ten before it is sent, so 3210 goes out as 32100.
        If intVersion < 10000 Then
            intVersion = intVersion * 10
        End If
        WriteLog("Tray.CheckForUpdate - Product Type '" & GetMachineConfiguration("ProductType", , "-") & "'")
        WriteLog("Tray.CheckForUpdate - Current Version '" & intVersion & "'")

        Dim xmlReleaseNotes As Xml.XmlNode = Nothing
        Try
            ' Called only when a network is available; an exception leaves xmlReleaseNotes
            ' Nothing, which ends the check silently.
            If My.Computer.Network.IsAvailable Then
                xmlReleaseNotes = wscCheckForUpdate.LatestReleasesV2(strWebServiceHandShake, intVersion, GetMachineConfiguration("ProductType", , "-"), GetUserConfiguration("Language", , "1033"))
            End If
        Catch ex As Exception

        End Try
        If Not xmlReleaseNotes Is Nothing Then
            WriteLog("Tray.CheckForUpdate - Response '" & xmlReleaseNotes.OuterXml & "'")
            ' Only a Release child whose prerelease attribute equals Boolean.FalseString, "False",
            ' counts; pre-release entries are ignored.
            Dim xmlRelease As Xml.XmlNode = xmlReleaseNotes.SelectSingleNode("Release[@prerelease = '" & Boolean.FalseString & "']")
            If Not xmlRelease Is Nothing Then
                WriteLog("Tray.CheckForUpdate - Updated release found, notifying user")
                ' Stored for OpenDownloadPage; NotifyIcon_BalloonTipClosed clears it again.
                strUpdateUrl = GetNodeAttribute(xmlRelease, "url", "")
                ShowBalloonTip(5000, LocalizationString(23517), String.Format(LocalizationString(23518), vbCrLf, "My Movies " & strVersion, GetNodeAttribute(xmlRelease, "name", "")), ToolTipIcon.Warning)
                ' OpenDownloadPage opens the address only while strUpdateUrl is set, so clicks
                ' after the balloon has closed do nothing.
                AddHandler NotifyIcon.BalloonTipClicked, AddressOf OpenDownloadPage
            End If
        End If

    End Sub

#End Region

#Region "User Notification on Monitoring Activity"

    ''' <summary>
    ''' Time of the last folder comparison; Nothing is Date.MinValue, so the first pass with an
    ''' active monitor compares at once.
    ''' </summary>
    Private datMonitorCheck As Date = Nothing
    ''' <summary>
    ''' Created on the first timer pass where folder monitoring is enabled and set to run in the
    ''' tray; it is kept from then on.
    ''' </summary>
    Private objMonitoring As FolderMonitoring = Nothing
    ''' <summary>
    ''' Folder list from the last comparison, used to detect folders added to or removed from
    ''' configuration.
    ''' </summary>
    Private aryMonitoredFolders As New ArrayList

    ''' <summary>
    ''' Only wires the Elapsed handler and starts the timer at one second; the handler re-arms the
    ''' timer itself on every path.
    ''' </summary>
    Private Sub StartFolderMonitoring()
        WriteLog("Tray.StartFolderMonitoring")

        AddHandler tmrCheckLibrary.Elapsed, AddressOf CheckLibraryTimer_Elapsed
        tmrCheckLibrary.Interval = 1000
        tmrCheckLibrary.Enabled = True
    End Sub

    ''' <summary>
    ''' One library pass: it waits while a backup or restore runs, otherwise opens the database and
    ''' checks its version. It then uploads changes, processes title info storage and runs folder
    ''' monitoring and the summary balloon, and re-arms the timer.
    ''' </summary>
    Private Sub CheckLibraryTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        'Check library for folder monitoring
        WriteLog("Tray.CheckLibraryTimer_Elapsed", 1000)

        'Disable the time to avoid executing it again.
        tmrCheckLibrary.Enabled = False

        ' A backup or restore flag of 1 means wait; that branch re-arms the timer with its current
        ' interval.
        If Not GetMachineConfiguration("BackupOrRestoreInProgress", , 0) = 1 Then
            'Connect to the database.
            Dim cnnDB As Data.Common.DbConnection = Nothing
            Try
                cnnDB = Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName).CreateConnection
                cnnDB.ConnectionString = GetConnectionString(30)
                ' An open failure is swallowed here and handled by the State check below, which
                ' retries in one minute.
                Try
                    Database.OpenConn(cnnDB)
                Catch ex As Exception

                End Try
                ' Any state other than Open counts as a failed connection, and the timer then
                ' waits one minute.
                If cnnDB.State = ConnectionState.Open Then
                    WriteLog("Tray.CheckLibraryTimer_Elapsed - Database connection open", 1000)

                    'Is the database the correct version
                    If GetDatabaseVersion(cnnDB) > Database.intCurrentDatabaseVersion Then
                        ' A newer schema than this program expects is left untouched; the pass is
                        ' retried every minute.
                        WriteLog("Tray.CheckLibraryTimer_Elapsed - Database is a higher version than expected. Checking again in one minute.")

                        'Check again in one minute.
                        tmrCheckLibrary.Interval = 60000
                        tmrCheckLibrary.Enabled = True
                    ElseIf GetDatabaseVersion(cnnDB) < Database.intCurrentDatabaseVersion Then
                        ' An older schema waits for the collection management program to upgrade
                        ' it; until then nothing is uploaded.
                        WriteLog("Tray.CheckLibraryTimer_Elapsed - Database is a lower version than expected. Waiting for user to start Collection Management to upgrade. Checking again in one minute.")

                        'Check again in one minute.
                        tmrCheckLibrary.Interval = 60000
                        tmrCheckLibrary.Enabled = True
                    Else
                        'Upload the changes in the database and process title info storage
                        WriteLog("Tray.CheckLibraryTimer_Elapsed - Uploading collection changes", 1000)
                        ' Runs only when the schema version matches exactly;
                        ' UploadCollectionChanges and ProcessTitleInfoStorage both use this
                        ' connection before it is closed.
                        UploadCollectionChanges(cnnDB)
                        WriteLog("Tray.CheckLibraryTimer_Elapsed - Processing title info storage", 1000)
                        ProcessTitleInfoStorage(cnnDB)
                        WriteLog("Tray.CheckLibraryTimer_Elapsed - Closing connection", 1000)
                        Database.CloseConn(cnnDB)

                        If objMonitoring Is Nothing Then
                            ' Monitoring starts only when it is enabled and its operating location
                            ' is "Tray" rather than the default "MediaCenter"; these settings are
                            ' read only while no monitor exists.
                            If GetUserConfiguration("FolderMonitoringEnabled", "Background Service", 0) = 1 _
                            And GetUserConfiguration("FolderMonitoringOperatingLocation", "Background Service", "MediaCenter") = "Tray" Then
                                objMonitoring = New FolderMonitoring
                                objMonitoring.OperatingMode = GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", "Strict")
                                objMonitoring.DataCountry = GetUserConfiguration("Country", , "")
                                objMonitoring.DataAcceptUSorUK = GetUserConfiguration("AcceptUSOrUK", , Boolean.FalseString)
                                objMonitoring.UserLanguage = GetUserConfiguration("Language", , "1033")
                                ' The counters these callbacks change are guarded by
                                ' objMonitoringLock, which the summary step below also takes.
                                objMonitoring.CreatedItem = New FolderMonitoring.CreatedItemDelegate(AddressOf CreatedItem)
                                objMonitoring.DeletedItem = New FolderMonitoring.DeletedItemDelegate(AddressOf DeletedItem)
                                objMonitoring.SendMessage = New FolderMonitoring.SendMessageDelegate(AddressOf MonitorSendMessage)
                            End If
                        End If
                        If Not objMonitoring Is Nothing Then
                            ' Folder configuration is compared at most once a minute, while the
                            ' timer itself ticks every ten seconds.
                            If DateDiff(DateInterval.Second, datMonitorCheck, Now) > 60 Then
                                datMonitorCheck = Now

                                'Has monitored folders changed
                                Dim blnFoldersChanged As Boolean = False
                                ' Compared in both directions, so an added or a removed folder
                                ' sets the flag; order and duplicates make no difference.
                                Dim aryFolders As ArrayList = GetMonitoringFolders()
                                For Each strFolder As String In aryFolders
                                    If Not aryMonitoredFolders.Contains(strFolder) Then
                                        blnFoldersChanged = True
                                    End If
                                Next
                                For Each strFolder As String In aryMonitoredFolders
                                    If Not aryFolders.Contains(strFolder) Then
                                        blnFoldersChanged = True
                                    End If
                                Next
                                ' The stored list is refreshed every time, changed or not, so the
                                ' next comparison starts from the current configuration.
                                aryMonitoredFolders.Clear()
                                aryMonitoredFolders.AddRange(aryFolders)
                                If blnFoldersChanged Then
                                    WriteLog("Tray.CheckLibraryTimer_Elapsed - The monitored folders have changed.")
                                    ' InitializeFolderMonitoring runs only when the set of folders
                                    ' differs from the last comparison.
                                    objMonitoring.MonitoredFolders = aryMonitoredFolders
                                    objMonitoring.InitializeFolderMonitoring()
                                    WriteLog("Tray.CheckLibraryTimer_Elapsed - Monitored folders initialized.")
                                End If

                                WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Last addition to database was " & CType(DateDiff(DateInterval.Second, datMonitoringLastChange, Now), String) & " seconds ago.")
                                ' A balloon appears once changes exist and none has arrived for 30
                                ' seconds. With 3 additions and 1 deletion, both counts go into
                                ' one message and both reset to zero.
                                If intMonitoringAdded > 0 Or intMonitoringDeleted > 0 Then
                                    If DateDiff(DateInterval.Second, datMonitoringLastChange, Now) >= 30 Then
                                        ' The lock stops a callback from incrementing a counter
                                        ' between the message being built and the counter being
                                        ' reset.
                                        SyncLock objMonitoringLock
                                            If intMonitoringAdded > 0 And intMonitoringDeleted > 0 Then
                                                ShowBalloonTip(3000, LocalizationString(23334), String.Format(LocalizationString(23333), intMonitoringAdded, intMonitoringDeleted), ToolTipIcon.Info)
                                                intMonitoringAdded = 0
                                                intMonitoringDeleted = 0
                                            ElseIf intMonitoringAdded > 0 Then
                                                ShowBalloonTip(3000, LocalizationString(23330), String.Format(LocalizationString(23331), intMonitoringAdded), ToolTipIcon.Info)
                                                intMonitoringAdded = 0
                                            ElseIf intMonitoringDeleted > 0 Then
                                                ShowBalloonTip(3000, LocalizationString(23329), String.Format(LocalizationString(23332), intMonitoringDeleted), ToolTipIcon.Info)
                                                intMonitoringDeleted = 0
                                            End If
                                        End SyncLock

                                        'Check again in ten seconds.
                                        tmrCheckLibrary.Interval = 10000
                                        tmrCheckLibrary.Enabled = True
                                    Else
                                        'Check again in ten seconds.
                                        tmrCheckLibrary.Interval = 10000
                                        tmrCheckLibrary.Enabled = True
                                    End If
                                Else
                                    'Check again in ten seconds.
                                    tmrCheckLibrary.Interval = 10000
                                    tmrCheckLibrary.Enabled = True
                                End If
                            Else
                                'Check again in ten seconds.
                                tmrCheckLibrary.Interval = 10000
                                ' Outside the one-minute comparison window the pass ends here and
                                ' returns in ten seconds.
                                tmrCheckLibrary.Enabled = True
                            End If
                        Else
                            'Check again in ten seconds.
                            tmrCheckLibrary.Interval = 10000
                            ' Without a monitor the timer still ticks every ten seconds, so
                            ' collection changes keep being uploaded.
                            tmrCheckLibrary.Enabled = True
                        End If
                    End If
                    ' Closes the connection on the version-mismatch paths; on the matching path it
                    ' was already closed above and is closed again here.
                    Database.CloseConn(cnnDB)
                Else
                    WriteLog("Tray.CheckLibraryTimer_Elapsed - Could not connect to the database, checking again in one minute.")
                    tmrCheckLibrary.Interval = 60000
                    tmrCheckLibrary.Enabled = True
                End If
            Catch ex As Exception
                ' Any exception in the pass closes the connection, is logged and reported through
                ' CaughtException, and the pass retries after one minute.
                WriteLog("Tray.CheckLibraryTimer_Elapsed - Exception occurred, trying again in one minute.")

                'Catch error, and check again in one minute.
                Database.CloseConn(cnnDB)
                CaughtException(ex)
                tmrCheckLibrary.Interval = 60000
                tmrCheckLibrary.Enabled = True
            End Try
        Else
            'A backup or restore is in progress, try again next time.
            WriteLog("Tray.CheckLibraryTimer_Elapsed - There is currently a backup or restore in progress. Waiting to check library.", 1000)
            ' Re-armed without changing the interval, so the wait is whatever the last pass set.
            tmrCheckLibrary.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Callback from the monitor for user messages: only type 1 shows a warning balloon, and other
    ''' types are dropped. With no Return statement it always returns False.
    ''' </summary>
    Private Function MonitorSendMessage(ByVal strTitle As String, ByVal strMessage As String, ByVal intType As Integer) As Boolean
        'Display messages from monitoring
        If intType = 1 Then
            ShowBalloonTip(3000, strTitle, strMessage, ToolTipIcon.Warning)
        End If
    End Function

    ''' <summary>
    ''' Shows a balloon of the tray icon from the form's thread, whose message loop paints it and closes it after its
    ''' time: Mono shows a balloon as a window of the thread that asks for it, and the update check, the library timer,
    ''' folder monitoring and the disc notifications ask from threads of their own. Once the form has closed there is no
    ''' icon left to show it on, and the balloon is dropped.
    ''' </summary>
    Private Sub ShowBalloonTip(ByVal intTimeout As Integer, ByVal strTitle As String, ByVal strText As String, ByVal enuIcon As ToolTipIcon)
        ' BeginInvoke throws InvalidOperationException when the form has no window handle, which
        ' is the closed-form case.
        Try
            BeginInvoke(New MethodInvoker(Sub() NotifyIcon.ShowBalloonTip(intTimeout, strTitle, strText, enuIcon)))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' Monitor callback for an added title: only the time and the count are kept, the title name is
    ''' logged, and the other arguments are not used here.
    ''' </summary>
    Private Sub CreatedItem(ByVal strPath As String, ByVal intTitle As Integer, ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String, ByVal strDiscName As String, ByVal strCountry As String, ByVal intIdentificationType As Integer, ByVal intAddedTo As Integer, ByVal strDetails As String)
        'Received the notification of an added title
        WriteLog("CollectionManagement.CreatedItem - Title added '" & strTitle & "'")

        SyncLock objMonitoringLock
            datMonitoringLastChange = Now
            intMonitoringAdded += 1
        End SyncLock

        WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds")
        ' Shortening the interval brings the next pass within ten seconds; the summary still waits
        ' for 30 quiet seconds after the last change.
        tmrCheckLibrary.Interval = 10000

        WriteLog("CollectionManagement.CreatedItem - Number of added titles is '" & intMonitoringAdded.ToString & "'")

    End Sub

    ''' <summary>
    ''' Same bookkeeping as CreatedItem, for a removed title.
    ''' </summary>
    Private Sub DeletedItem(ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String)
        'Received the notification of a deleted title
        SyncLock objMonitoringLock
            datMonitoringLastChange = Now
            intMonitoringDeleted += 1
        End SyncLock

        WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds")
        tmrCheckLibrary.Interval = 10000

        WriteLog("CollectionManagement.DeletedItem - Number of deleted titles is '" & intMonitoringDeleted.ToString & "'")

    End Sub

    ''' <summary>
    ''' Builds the list from up to three configuration collections: the user's Media Center video
    ''' and movie folders, each only when opted in, and the program's own monitoring list, which is
    ''' always read. Duplicates across sources are kept.
    ''' </summary>
    Private Function GetMonitoringFolders() As ArrayList
        'Retrieve the monitored folders.
        WriteLog("Tray.GetMonitoringFolders")

        Dim aryFolders As New ArrayList

        'User retricted windows media center folders.
        If GetUserConfiguration("IncludeMediaCenterVideoFolders", "Background Service\MediaFolders\Monitoring", 0) = 1 Then
            aryFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Video", "CurrentUser", "Folder"))
        End If
        If GetUserConfiguration("IncludeMediaCenterDVDLibraryFolders", "Background Service\MediaFolders\Monitoring", 0) = 1 Then
            aryFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Movie", "CurrentUser", "Folder"))
        End If
        aryFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\My Movies\Background Service\MediaFolders\Monitoring", "CurrentUser", "Folder"))

        For Each strFolder As String In aryFolders
            WriteLog("Tray.GetMonitoringFolders - Added folder '" & strFolder & "'.")
        Next

        Return aryFolders

    End Function

#End Region

#Region "Monitoring WHS Info Cache"

    ''' <summary>
    ''' Runs once from the Shown handler on the UI thread. When a WHS server name is configured, it
    ''' syncs disc info cache files in both directions and then watches both folders for new files.
    ''' </summary>
    Private Sub HandleWHSInfoCache()
        WriteLog("Tray.HandleWHSInfoCache")

        Dim strServer As String = CType(GetUserConfiguration("MonitorServer", "WHS", ""), String)
        If Not strServer = "" Then
            WriteLog("Tray.HandleWHSInfoCache - Server configured")

            ' Check if "My Movies" "WHS Info Cache" folder exists 
            '
            If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache") Then
                ' Both local folders are created first: HandleWHSFile saves into the first, and
                ' both file handlers copy cover images into the second.
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache")
            End If
            If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache") Then
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache")
            End If

            ' Check if server is online an WHS 1 NAS Storage share exists
            '
            If Directory.Exists("\\" & strServer & "\DvdInfoCache$") Then
                ' The hidden share is reached by UNC path; when it is unreachable, the whole
                ' server side, watcher included, is skipped until the next start.
                WriteLog("Tray.HandleWHSInfoCache - Server Info Cache found")

                ' Check if our XML File exists in WHS Info Cache 
                ' If not, delete and copy current Info Cache to WHS Info Cache share
                ' 
                Dim strFile As String
                ' Existing server files are copied down first, so files present before start-up
                ' are covered and the watcher only has to catch new ones.
                For Each strFile In Directory.GetFiles("\\" & strServer & "\DvdInfoCache$")
                    HandleWHSFile(strFile)
                Next

                ' Create watcher
                '
                fswWHSFileWather = New System.IO.FileSystemWatcher("\\" & strServer & "\DvdInfoCache$")
                ' Created events arrive on a pool thread, so HandleWHSFile runs there for new
                ' files.
                AddHandler fswWHSFileWather.Created, AddressOf WHSFileCreated
                fswWHSFileWather.EnableRaisingEvents = True
                fswWHSFileWather.IncludeSubdirectories = True
                fswWHSFileWather.NotifyFilter = System.IO.NotifyFilters.FileName
            Else
                WriteLog("Tray.HandleWHSInfoCache - Server Info Cache not found")
            End If

            ' Check if Local "My Movies" "WHS Info Cache" folder contains any files
            '
            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache") Then
                ' now recheck for each xml in the For Each to check if our XML is contained in.
                '
                Dim strFile As String
                ' Upload pass for local files the server lacks, followed by a watcher for new
                ' local files.
                For Each strFile In Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache")
                    HandleLocalFile(strFile)
                Next

                ' Create watcher
                '
                fswLocalFileWather = New System.IO.FileSystemWatcher(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache")
                AddHandler fswLocalFileWather.Created, AddressOf LocalFileCreated
                fswLocalFileWather.EnableRaisingEvents = True
                fswLocalFileWather.IncludeSubdirectories = True
                fswLocalFileWather.NotifyFilter = System.IO.NotifyFilters.FileName
            End If
        Else
            WriteLog("Tray.HandleWHSInfoCache - Server not configured")
        End If
    End Sub

    ''' <summary>
    ''' Copies one server cache file into the local cache when its name starts with "MMDISCID" and
    ''' no local copy exists. Cover image paths inside are redirected to copies under the common
    ''' application data folder named after the file: MMDISCID123.xml yields MMDISCID123-LARGE.jpg
    ''' and MMDISCID123-SMALL.jpg.
    ''' </summary>
    Private Sub HandleWHSFile(ByVal strFile As String)
        ' Check file name
        '
        If Path.GetFileName(strFile).StartsWith("MMDISCID") Then
            ' Check whether file exists in the local Info cache
            '
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache\" & Path.GetFileName(strFile)) Then
                ' Read the xml file
                '
                Dim xmlDocument As New Xml.XmlDocument
                Try
                    ' A file that cannot be read or is not valid XML fails to load;
                    ' DocumentElement then stays Nothing and the file is skipped.
                    xmlDocument.Load(strFile)
                Catch ex As Exception

                End Try
                If Not xmlDocument.DocumentElement Is Nothing Then
                    ' Fix Large Image
                    '
                    Dim xmlLargeImageNode As Xml.XmlNode = xmlDocument.SelectSingleNode("METADATA/MDR-DVD/largeCoverParams")
                    If Not xmlLargeImageNode Is Nothing Then
                        ' Get the original path
                        Dim strLargeImage As String = xmlLargeImageNode.InnerText
                        ' Image paths that do not exist on this machine are left as they are;
                        ' overwrite is allowed, so a later copy replaces an earlier one.
                        If File.Exists(strLargeImage) Then
                            ' Copy the downloaded image file if it exists to cache folder
                            ' 
                            File.Copy(strLargeImage, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-LARGE.jpg", True)
                            xmlLargeImageNode.InnerText = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-LARGE.jpg"
                        End If
                    End If

                    ' Fix Small Image
                    Dim xmlSmallImageNode As Xml.XmlNode = xmlDocument.SelectSingleNode("METADATA/MDR-DVD/smallCoverParams")
                    If Not xmlSmallImageNode Is Nothing Then
                        ' Get the original path
                        Dim strSmallImage As String = xmlSmallImageNode.InnerText
                        If File.Exists(strSmallImage) Then
                            ' Copy the downloaded image file if it exists to cache folder
                            ' 
                            File.Copy(strSmallImage, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-SMALL.jpg", True)
                            xmlSmallImageNode.InnerText = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-SMALL.jpg"
                        End If
                    End If

                    ' Saved under the same file name, so the existence check above stops the same
                    ' file being copied down twice.
                    xmlDocument.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\eHome\DvdInfoCache\" & Path.GetFileName(strFile))
                End If
            End If
        End If
    End Sub

    Private fswWHSFileWather As FileSystemWatcher
    Private fswLocalFileWather As FileSystemWatcher

    ''' <summary>
    ''' Because subdirectories are included, files created in subfolders arrive here too and pass
    ''' the same name check.
    ''' </summary>
    Private Sub WHSFileCreated(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        WriteLog("Tray.FileCreated - '" & e.FullPath & "'")
        HandleWHSFile(e.FullPath)
    End Sub

    Private Sub LocalFileCreated(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        WriteLog("Tray.FileCreated - '" & e.FullPath & "'")
        HandleLocalFile(e.FullPath)
    End Sub

    ''' <summary>
    ''' Mirror of HandleWHSFile in the other direction: it uploads a local "MMDISCID" file when the
    ''' server share exists and lacks it. The server setting and the share are checked again on
    ''' every call. Cover images are still copied to the local common application data folder, and
    ''' the uploaded file points there.
    ''' </summary>
    Private Sub HandleLocalFile(ByVal strFile As String)
        ' Check file name
        ' 
        If Path.GetFileName(strFile).StartsWith("MMDISCID") Then
            Dim strServer As String
            strServer = CType(GetUserConfiguration("MonitorServer", "WHS", ""), String)
            If Not strServer = "" Then
                If Directory.Exists("\\" & strServer & "\DvdInfoCache$") Then
                    If Not File.Exists("\\" & strServer & "\DvdInfoCache$\" & Path.GetFileName(strFile)) Then
                        ' Read the xml file
                        '
                        Dim xmlDocument As New Xml.XmlDocument
                        Try
                            xmlDocument.Load(strFile)
                        Catch ex As Exception

                        End Try
                        If Not xmlDocument.DocumentElement Is Nothing Then
                            ' Fix Large Image
                            '
                            Dim xmlLargeImageNode As Xml.XmlNode = xmlDocument.SelectSingleNode("METADATA/MDR-DVD/largeCoverParams")
                            If Not xmlLargeImageNode Is Nothing Then
                                ' Get the original path
                                Dim strLargeImage As String = xmlLargeImageNode.InnerText
                                If File.Exists(strLargeImage) Then
                                    ' Copy the downloaded image file if it exists to WHS Info Cache
                                    ' 
                                    File.Copy(strLargeImage, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-LARGE.jpg", True)
                                    xmlLargeImageNode.InnerText = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-LARGE.jpg"
                                End If
                            End If

                            ' Fix Small Image
                            Dim xmlSmallImageNode As Xml.XmlNode = xmlDocument.SelectSingleNode("METADATA/MDR-DVD/smallCoverParams")
                            If Not xmlSmallImageNode Is Nothing Then
                                ' Get the original path
                                Dim strSmallImage As String = xmlSmallImageNode.InnerText
                                If File.Exists(strSmallImage) Then
                                    ' Copy the downloaded image file if it exists to WHS Info Cache
                                    ' 
                                    File.Copy(strSmallImage, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-SMALL.jpg", True)
                                    xmlSmallImageNode.InnerText = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\WHSInfoCache\" & Path.GetFileNameWithoutExtension(strFile) & "-SMALL.jpg"
                                End If
                            End If

                            'Save file to network location
                            xmlDocument.Save("\\" & strServer & "\DvdInfoCache$\" & Path.GetFileName(strFile))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "Check AnyDVD Version"

    ''' <summary>
    ''' Runs on the UI thread from the Shown handler, so it calls the icon directly instead of
    ''' through ShowBalloonTip. The same number is passed in and compared against, and a smaller
    ''' returned timestamp shows the upgrade balloon.
    ''' </summary>
    Private Sub NofifyAnyDVDVersion()
        WriteLog("Tray.NofifyAnyDVDVersion")

        'Check if AnyDVD ver < min req AnyDVD ver
        '
        If AnyDVD_GetTimeStamp(20080111) < 20080111 Then
            WriteLog("Tray.NofifyAnyDVDVersion - AnyDVD should be upgraded")
            NotifyIcon.ShowBalloonTip(3000, "My Movies", LocalizationString(22853), ToolTipIcon.Info)
        End If

    End Sub

#End Region

#Region "Form Close"

    ''' <summary>
    ''' Hiding and disposing the icon removes it from the notification area when the form closes.
    ''' </summary>
    Private Sub DefaultForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        WriteLog("Tray.DefaultForm_FormClosed")

        ' This does the actual form closing
        ' 
        NotifyIcon.Visible = False
        NotifyIcon.Dispose()
        WriteLog("Tray.DefaultForm_FormClosed - NofityIcon hidden")
    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Starts the Media Center shell at a fixed entry point, using a path built from the parent of
    ''' the system directory; a localized message shows when the shell is absent.
    ''' </summary>
    Private Sub tsmMyMovies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMyMovies.Click
        If File.Exists(Environment.SystemDirectory & "\..\eHome\ehshell.exe") Then
            Dim psi As New ProcessStartInfo
            psi.FileName = Environment.SystemDirectory & "\..\eHome\ehshell.exe"
            psi.Arguments = "/entrypoint:{07002340-f744-4df2-a829-969f40f7ab83}\{c820956c-5258-4202-a5bf-466aff76b30b}"
            Process.Start(psi)
        Else
            MessageBox.Show(Me, LocalizationString(22854))
        End If

    End Sub

    Private Sub tsmCollectionManagement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCollectionManagement.Click
        Process.Start(GetInstallPath() & "My Movies.exe")
    End Sub

    Private Sub NotifyIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseDoubleClick
        Process.Start(GetInstallPath() & "My Movies.exe")
    End Sub

    ''' <summary>
    ''' Clearing the address means that a click on any later balloon, such as a disc or monitoring
    ''' one, does not open the download page.
    ''' </summary>
    Private Sub NotifyIcon_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon.BalloonTipClosed
        If Not strUpdateUrl Is Nothing Then
            strUpdateUrl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Written by CheckForUpdate on the update thread and read by the balloon handlers on the UI
    ''' thread.
    ''' </summary>
    Private strUpdateUrl As String = Nothing

    ''' <summary>
    ''' Attached with AddHandler despite having no parameters; Visual Basic's relaxed delegate
    ''' conversion lets it serve as the BalloonTipClicked handler.
    ''' </summary>
    Private Sub OpenDownloadPage()
        If Not strUpdateUrl Is Nothing Then
            Process.Start(strUpdateUrl)
        End If
    End Sub

    ''' <summary>
    ''' After confirmation the icon is hidden and disposed before End, which stops the program at
    ''' once.
    ''' </summary>
    Private Sub tsmClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmClose.Click
        If MessageBox.Show(Me, LocalizationString(22855), "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            NotifyIcon.Visible = False
            NotifyIcon.Dispose()
            End
        End If
    End Sub

#End Region

#Region "Change Disc Inserted Notifications Settings"

    ''' <summary>
    ''' Stores the check state as 1 or 0 under Tray; Notify reads this setting on every disc, so the
    ''' change applies without a restart.
    ''' </summary>
    Private Sub tsmDisplayDiscInsertNotifications_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDisplayDiscInsertNotifications.Click
        If tsmDisplayDiscInsertNotifications.Checked Then
            SetUserConfiguration("DisplayDiscInsertNotifications", 1, "Tray", True, Nothing)
        Else
            SetUserConfiguration("DisplayDiscInsertNotifications", 0, "Tray", True, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same for the update check, which is read only in the Shown handler, so the change applies at
    ''' the next start.
    ''' </summary>
    Private Sub tsmCheckForProgramUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCheckForProgramUpdates.Click
        If tsmCheckForProgramUpdates.Checked Then
            SetUserConfiguration("CheckProgramUpdates", 1, "Tray", True, Nothing)
        Else
            SetUserConfiguration("CheckProgramUpdates", 0, "Tray", True, Nothing)
        End If
    End Sub

#End Region

#Region "Disc Insert Detection and Notification"

    ''' <summary>
    ''' Runs on its own thread for each accepted arrival. A disc that passes one of the checks, a 0
    ''' result, refreshes datDiscInserted, which OnDeviceChange uses to ignore arrivals within 15
    ''' seconds; the download runs for any disc.
    ''' </summary>
    Private Sub DiscInserted(ByVal objDrive As Object)
        WriteLog("Tray.DiscInserted")

        Dim strDrive As String = CStr(objDrive)
        If IsValidHDDVD(strDrive) = 0 Then
            datDiscInserted = Now
        ElseIf IsValidBluRay(strDrive) = 0 Then
            datDiscInserted = Now
        ElseIf IsValidDVD(strDrive) = 0 Then
            datDiscInserted = Now
        Else
            WriteLog("Tray.DiscInserted - Disc is neither a valid DVD, HD-DVD or Blu-ray.")
        End If

        WriteLog("Tray.DiscInserted - '" & strDrive & "'")

        ' DownloadData runs on this thread, and InfoRequest and Notify are called back from it.
        Dim dddDiscDataDownloader As New DiscDataDownloader
        dddDiscDataDownloader.InfoRequest = New DiscDataDownloader.InfoRequestDelegate(AddressOf InfoRequest)
        dddDiscDataDownloader.Notify = New DiscDataDownloader.NotifyDelegate(AddressOf Notify)
        dddDiscDataDownloader.DownloadData(strDrive)
    End Sub

    ''' <summary>
    ''' Called back for an unknown disc: shows the request dialog modally from the disc thread and,
    ''' on OK, sends the entered details with the disc id.
    ''' </summary>
    Private Sub InfoRequest(ByVal strDrive As String, ByVal strDiscId As String)
        WriteLog("Tray.InfoRequest '" & strDrive & "', '" & strDiscId & "'")

        Dim irqInfoRequest As New InfoRequest()
        irqInfoRequest.strDrive = strDrive
        If irqInfoRequest.ShowDialog() = DialogResult.OK Then
            'Send info to server
            Dim wscCollectionManagement As New WebService.Tray.WebServiceV3
            EnsureWebServiceHandShake(wscCollectionManagement)
            ' Replaces the 5-second timeout set by the handshake with 20 seconds for the upload.
            wscCollectionManagement.Timeout = 20000

            Dim strTitle As String = irqInfoRequest.txtTitle.Text
            ' A disc name is appended to the title, so "Title" with disc name "Disc 2" becomes
            ' "Title (Disc 'Disc 2')".
            If Not irqInfoRequest.txtDiscName.Text = "" Then
                strTitle += " (Disc '" & irqInfoRequest.txtDiscName.Text & "')"
            End If
            ' The original option is sent as 1 when checked and 0 otherwise.
            wscCollectionManagement.SendDiscInfo(strWebServiceHandShake, GetMachineConfiguration("UserName", "WebService", ""), strDiscId, irqInfoRequest.txtBarcode.Text, strTitle, IIf(irqInfoRequest.rbtOriginal.Checked, 1, 0), irqInfoRequest.txtDetails.Text, GetUserConfiguration("Language", , "1033"))
        End If
    End Sub

    ''' <summary>
    ''' Called back with download results. When notifications are on and no ehshell process runs, a
    ''' missing title shows a balloon. Otherwise the popup text and image are stored, and
    ''' bolDisplayNotification is set for the form timer.
    ''' </summary>
    Private Sub Notify(ByVal strTitle As String, ByVal strDrive As String, ByVal strType As String, ByVal strEdition As String, ByVal strDisc As String, ByVal strCountry As String, ByVal strCover As String, ByVal intComplete As Integer)
        WriteLog("Tray.Notify")

        If GetUserConfiguration("DisplayDiscInsertNotifications", "Tray", 1) = 1 Then
            ' Check whather My Movies Media Center Addin is running in Media Center.
            ' If it is, don't display popup.
            '
            Dim blnMyMoviesMediaCenterIsRunning As Boolean = False
            ' Any process name containing "ehshell" counts; IndexOf with a string compares
            ' case-sensitively.
            For Each prcRunning As Process In System.Diagnostics.Process.GetProcesses
                Try
                    If prcRunning.ProcessName.IndexOf("ehshell") > -1 Then
                        blnMyMoviesMediaCenterIsRunning = True
                    End If
                Catch ex As InvalidOperationException
                    ' A process that ended meanwhile (Mono reads its name only now).
                End Try
            Next

            If Not blnMyMoviesMediaCenterIsRunning Then
                WriteLog("Tray.Notify - Media Center is not running")

                If strTitle Is Nothing Then
                    'Title not found
                    ShowBalloonTip(5000, LocalizationString(22970), String.Format(LocalizationString(22856), strDrive), ToolTipIcon.Warning)
                Else
                    'Title found
                    Dim intWait As Integer = 0
                    ' The expected wait grows with missing data: intComplete 40 gives (60/100)*30
                    ' = 18, plus 12 = 30; at 100 or more no wait is added. The Double result is
                    ' rounded when stored in the Integer.
                    If intComplete < 100 Then
                        'Not complete, add extra time

                        intWait = (((100 - intComplete) / 100) * 30)
                        intWait += 12
                    End If

                    Dim imgCover As Image = Nothing
                    If Not strCover = "" Then
                        Try
                            ' Any failure, including an image that cannot be decoded, leaves
                            ' imgCover Nothing, so the default image from the install Images
                            ' folder is used below.
                            imgCover = Image.FromStream(DownloadWebDataStream(strCover, 5, 1000, 0))
                        Catch ex As Exception

                        End Try
                    End If

                    Me.strPopupTitle = LocalizationString(23311)

                    Me.strPopupMessage = LocalizationString(23312) & " " & strTitle & " (" & strType & ")" & vbCrLf
                    Me.strPopupMessage += LocalizationString(23313) & " " & strEdition & vbCrLf
                    Me.strPopupMessage += LocalizationString(23314) & " " & strDisc & vbCrLf
                    Me.strPopupMessage += LocalizationString(23315) & " " & LocalizationListString(strCountry, , "/countries/country") & vbCrLf
                    Me.strPopupMessage += vbCrLf
                    Me.strPopupMessage += String.Format(LocalizationString(23316), intComplete, intWait)

                    If Not imgCover Is Nothing Then
                        Me.imgPopupImage = imgCover
                    Else
                        Me.imgPopupImage = Image.FromFile(Path.Combine(GetInstallPath(), "Images", "Movie.Icon.Default.png"))
                    End If
                    ' Set after the text and image are stored; the form timer reads all four
                    ' fields on the UI thread.
                    Me.bolDisplayNotification = True
                End If
            Else
                WriteLog("Tray.Notify - Media Center is running")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handoff fields between disc threads and the UI timer; a second disc that arrives before a
    ''' tick overwrites them, so only the newer popup is shown.
    ''' </summary>
    Private bolDisplayNotification As Boolean = False
    Private strPopupTitle As String = Nothing
    Private strPopupMessage As String = Nothing
    Private imgPopupImage As Image = Nothing
    ''' <summary>
    ''' Time the last recognized disc arrived; Nothing is Date.MinValue, so the first arrival is
    ''' always handled.
    ''' </summary>
    Private datDiscInserted As Date = Nothing

    Private Sub tmrDialogNotification_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDialogNotification.Tick
        'Added for a small pause after insert

        If bolDisplayNotification Then
            ' Cleared before showing, so one set flag produces one popup.
            bolDisplayNotification = False

            DisplayNotification()
        End If
    End Sub

    ''' <summary>
    ''' Each call opens a new non-modal PopupNotify with a 76 by 104 icon and a WaitTime of 8000.
    ''' </summary>
    Private Sub DisplayNotification()
        Dim fnfForm As New PopupNotify() With _
              { _
                .Title = strPopupTitle, _
                .Message = strPopupMessage, _
                .GradientColor = Color.Gray, _
                .BackColor = Color.WhiteSmoke, _
                .IconImage = imgPopupImage, _
                .IconHeight = 104, _
                .IconWidth = 76, _
                .WaitTime = 8000 _
              }
        fnfForm.Show()
    End Sub

#End Region

#Region "DVD Disc Id"

    Public Declare Function GetForegroundWindow Lib "user32" () As Integer
    ''' <summary>
    ''' Declare statements pass String as ANSI by default, which matches the A-suffixed aliases.
    ''' </summary>
    Public Declare Function GetWindowTextLength Lib "user32.dll" Alias "GetWindowTextLengthA" (ByVal hwnd As Int32) As Int32
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Int32, ByVal lpString As String, ByVal cch As Int32) As Int32

    ''' <summary>
    ''' Reads a window caption. The length plus one leaves room for the terminating null, and
    ''' GetWindowText returns the count actually copied, which trims the buffer. A window with no
    ''' caption yields its handle in angle brackets, such as "&lt;1234&gt;".
    ''' </summary>
    Private Function GetWindowTitle(ByVal lngWindow As Integer) As String
        Dim intLength As Integer
        Dim strBuffer As String

        intLength = GetWindowTextLength(lngWindow) + 1

        If intLength > 1 Then
            strBuffer = Space(intLength)
            intLength = GetWindowText(lngWindow, strBuffer, intLength)
            Return strBuffer.Substring(0, intLength)
        Else
            Return "<" & lngWindow & ">"
        End If
    End Function

    ''' <summary>
    ''' Reads an id for the disc with the tray locked and unlocks it in Finally even when reading
    ''' fails. HD DVD and Blu-ray ids are the SHA-1 of the first key file found in a fixed list of
    ''' folders, written as 40 hex digits; any other type goes through GetDiscId as a DVD.
    ''' </summary>
    Private Function ReadDiscId(ByVal strDrive As String, ByVal strType As String) As String
        WriteLog("Tray.ReadDiscId")

        WriteLog("Tray.ReadDiscId - Locking Tray")
        ' A drive such as "E:\" becomes the device path "//./E:".
        TrayControl.LockTray("//./" & strDrive.Substring(0, 2))

        Dim strDiscId As String = Nothing
        Try

            ' Any type other than these two is read as a DVD.
            If strType = "HD DVD" Or strType = "Blu-ray" Then
                WriteLog("Tray.ReadDiscId - Reading disc id for HD-DVD or Blu-ray")

                Dim sha As New System.Security.Cryptography.SHA1CryptoServiceProvider
                Dim strmFileHDDVD As FileStream = Nothing

                If strType = "HD DVD" Then
                    ' HD DVD key files are tried in this order, and the first one found is hashed.
                    If File.Exists(strDrive & "\AACS\VTKF000.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\AACS\VTKF000.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\AACS\VTKF.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\AACS\VTKF.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\SLY!\VTKF000.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\SLY!\VTKF000.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\ANY!\VTKF000.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\ANY!\VTKF000.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\!ANY\VTKF000.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\!ANY\VTKF000.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\!SLY\VTKF000.AACS") Then
                        strmFileHDDVD = New FileStream(strDrive & "\!SLY\VTKF000.AACS", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\ADV_OBJ\DISCID.DAT") Then
                        strmFileHDDVD = New FileStream(strDrive & "\ADV_OBJ\DISCID.DAT", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    End If
                Else
                    ' Blu-ray key files are tried in the same way, in this order.
                    If File.Exists(strDrive & "\AACS\Unit_Key_RO.inf") Then
                        strmFileHDDVD = New FileStream(strDrive & "\AACS\Unit_Key_RO.inf", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\SLY!\Unit_Key_RO.inf") Then
                        strmFileHDDVD = New FileStream(strDrive & "\SLY!\Unit_Key_RO.inf", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\ANY!\Unit_Key_RO.inf") Then
                        strmFileHDDVD = New FileStream(strDrive & "\ANY!\Unit_Key_RO.inf", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\!ANY\Unit_Key_RO.inf") Then
                        strmFileHDDVD = New FileStream(strDrive & "\!ANY\Unit_Key_RO.inf", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    ElseIf File.Exists(strDrive & "\!SLY\Unit_Key_RO.inf") Then
                        strmFileHDDVD = New FileStream(strDrive & "\!SLY\Unit_Key_RO.inf", FileMode.Open, FileAccess.Read, FileShare.Read, 4096)
                    End If
                End If

                ' When none of the listed files exists, the stream stays Nothing and so does the
                ' id.
                If Not strmFileHDDVD Is Nothing Then
                    Dim hsh() As Byte
                    Try
                        ' ComputeHash reads the stream to its end; Finally releases the file even
                        ' if hashing fails.
                        hsh = sha.ComputeHash(strmFileHDDVD)
                Finally
                        strmFileHDDVD.Dispose()
                End Try

                ' BitConverter gives dash-separated byte pairs; removing the dashes leaves a
                ' 40-character hex string.
                strDiscId = BitConverter.ToString(hsh).Replace("-", "")
            End If
        Else
            WriteLog("Tray.ReadDiscId - Reading disc id for DVD")

            strDiscId = GetDiscId(strDrive, "DVD")
            If Not strDiscId Is Nothing Then
                WriteLog("Tray.ReadDiscId - Disc id read as '" & strDiscId & "'")
            Else
                WriteLog("Tray.ReadDiscId - Could not read disc id")
            End If
        End If

        Finally
        WriteLog("Tray.ReadDiscId - Unlocking tray")
        TrayControl.UnLockTray("//./" & strDrive.Substring(0, 2))
        End Try

        Return strDiscId
    End Function

#End Region

#Region "Detect Disc Insert"

    ''' <summary>
    ''' Handles a device-change message: only arrivals of volume type are acted on, and only when no
    ''' recognized disc arrived in the last 15 seconds.
    ''' </summary>
    Private Sub OnDeviceChange(ByVal msg As Message)
        WriteLog("Tray.OnDeviceChange")

        Dim wParam As Integer = msg.WParam.ToInt32()
        If wParam = Win32.DBT_DEVICEARRIVAL Then
            WriteLog("Tray.OnDeviceChange - New device arrived")
            ' Offset 4 is the second 32-bit field of the broadcast header, its device type, read
            ' before the full volume structure is marshalled.
            Dim dbch_devicetype As Integer = Marshal.ReadInt32(msg.LParam, 4)
            If dbch_devicetype = Win32.DBT_DEVTYP_VOLUME Then
                WriteLog("Tray.OnDeviceChange - New device is a volume")
                ' An arrival 10 seconds after a recognized disc is only logged; one 16 seconds
                ' after it starts a new thread.
                Dim intSecondsSinceLastEvent As Long = DateDiff(DateInterval.Second, datDiscInserted, Now)
                If intSecondsSinceLastEvent > 15 Then
                    WriteLog("Tray.OnDeviceChange - New event, handling it.")

                    Dim dbch_volume As DEV_BROADCAST_VOLUME = _
                                  CType(Marshal.PtrToStructure( _
                                  msg.LParam, _
                                  GetType(DEV_BROADCAST_VOLUME)), _
                                  DEV_BROADCAST_VOLUME)
                    ' The drive, for example "E:\", is handed to the new thread, so a second arrival
                    ' before the thread starts cannot change it.
                    Dim strDrive As String = Chr(Me.FirstDriveFromMask(dbch_volume.dbcv_unitmask)) & ":\"

                    Dim thrNewThread As New Threading.Thread(AddressOf DiscInserted)
                    thrNewThread.Name = "DiscInserted-" & strDrive & "-" & Guid.NewGuid.ToString
                    thrNewThread.Start(strDrive)
                Else
                    WriteLog("Tray.OnDeviceChange - Prior event handled '" & CStr(intSecondsSinceLastEvent) & "' seconds ago.")
                End If
            End If
        Else
            WriteLog("Tray.OnDeviceChange - Parameter was '" & wParam.ToString & "', which is not a device arrival")
        End If
    End Sub

    ''' <summary>
    ''' Returns the letter code for the lowest set bit among bits 0 to 25: mask 16, bit 4, gives
    ''' Asc("A")+4, the code for E. If none of those bits is set, the loop ends without a Return and
    ''' the result is the default Byte 0.
    ''' </summary>
    Private Function FirstDriveFromMask(ByVal unitmask As Long) As Byte
        Dim i As Integer
        For i = 0 To 25
            If unitmask And CLng(2 ^ i) Then
                Return CByte(Asc("A") + i)
            End If
        Next
    End Function

    ''' <summary>
    ''' Device-change messages go to OnDeviceChange and are not passed to the base procedure; all
    ''' other messages take the normal path.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Win32.WM_DEVICECHANGE Then
            WriteLog("Tray.WndProc.DeviceChange")

            OnDeviceChange(m)
        Else
            MyBase.WndProc(m)
        End If
    End Sub

#End Region

#Region "Handle WebService HandShake"

    ''' <summary>
    ''' Handshake key shared by every web call in this form; the update thread and the disc threads
    ''' both read and replace it.
    ''' </summary>
    Private strWebServiceHandShake As String = Nothing
    ''' <summary>
    ''' Makes sure strWebServiceHandShake holds a key the service accepts. The proxy is typed
    ''' Object, so Timeout, ConfirmHandShake and CreateHandShake are resolved at run time. An
    ''' existing key is confirmed first; a failed call, no response or a status other than "ok"
    ''' leads to a new key.
    ''' </summary>
    Private Sub EnsureWebServiceHandShake(ByVal wscWebService As Object, Optional ByVal intTimeout As Integer = 5)
        WriteLog("Tray.EnsureWebServiceHandShake")

        'Set the timeout to the minimum timeout for database access.
        If intTimeout = 0 Then
            ' A timeout of 0 means the configured minimum, default 5 seconds; without an argument
            ' the default of 5 applies.
            intTimeout = GetMachineConfiguration("MinimumTimeOut", "WebService", 5)
        End If
        wscWebService.Timeout = intTimeout * 1000

        Dim blnCreateHandshake As Boolean = False
        If Not strWebServiceHandShake Is Nothing Then
            Dim xmlHandShakeResponse As Xml.XmlNode = Nothing
            Try
                xmlHandShakeResponse = wscWebService.ConfirmHandShake(strWebServiceHandShake)
            Catch ex As Exception

            End Try
            If Not xmlHandShakeResponse Is Nothing Then
                If Not GetNodeAttribute(xmlHandShakeResponse, "status", "") = "ok" Then
                    blnCreateHandshake = True
                End If
            Else
                blnCreateHandshake = True
            End If
        Else
            blnCreateHandshake = True
        End If

        If blnCreateHandshake Then
            WriteLog("Tray.EnsureWebServiceHandShake - Creating new handshake.")
            ' A new key is a fresh GUID; the service receives it along with the MD5 result of the
            ' key wrapped in a fixed prefix and suffix, and on success that result becomes the
            ' handshake.
            Dim md5Encryption As New MD5Encryption
            Dim strKey As String = Guid.NewGuid.ToString
            Dim strCryptKey As String = md5Encryption.Encrypt("MMWS2" & strKey & "MMWS2")
            strWebServiceHandShake = Nothing

            Dim iCount As Integer = 0
            ' At most two attempts, with iCount 0 and 1. Comparing a String with Nothing by =
            ' treats Nothing as an empty string, so the loop continues while no key is set; if
            ' both attempts fail the key stays Nothing.
            Do While iCount <= 1 And strWebServiceHandShake = Nothing
                Dim xmlHandShakeResponse As Xml.XmlNode = Nothing
                Try
                    xmlHandShakeResponse = wscWebService.CreateHandShake(strKey, strCryptKey)
                Catch ex As Exception
                    WriteLog("Tray.EnsureWebServiceHandShake - WebService contact error '" & ex.Message & "'.")
                End Try
                If Not xmlHandShakeResponse Is Nothing Then
                    If GetNodeAttribute(xmlHandShakeResponse, "status", "") = "ok" Then
                        strWebServiceHandShake = strCryptKey
                        WriteLog("Tray.EnsureWebServiceHandShake - Created.")
                    Else
                        WriteLog("Tray.EnsureWebServiceHandShake - Creation Failed.")
                    End If
                Else
                    WriteLog("Tray.EnsureWebServiceHandShake - WebService responded in a not expected way.")
                End If
                iCount += 1
            Loop
        End If
    End Sub

#End Region

#End Region

End Class
