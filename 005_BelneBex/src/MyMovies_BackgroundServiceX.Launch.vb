' Runs the start-up sequence of the background add-in on a worker thread and, if every check
' passes, starts a one-second library-check timer. The gate checks run in order: the host category
' must be "background", a database connection must exist or be set up, the product must be
' activated, and the tray application must start. Then it records the install path, file storage
' path and machine name in shared fields, and starts remoting with a port offset chosen from the
' session type. Next it opens the database once to compare its version, and, on a console session,
' asks the first-run questions about changers, folder monitoring and disabled autorun. Each failed
' gate logs, may show a host dialog, and leaves with Exit Sub, so later steps and the timer depend
' on all earlier steps succeeding.
Imports System
Imports System.Collections
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels.Http
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Lifetime
Imports System.Security.Principal
Imports System.Timers
Imports System.Data.Common

Imports Microsoft.MediaCenter.AddIn
Imports Microsoft.MediaCenter.Extensibility


Partial Public Class MyMovies_BackgroundServiceX
    Inherits MarshalByRefObject
    Implements Microsoft.MediaCenter.AddIn.IAddInModule
    Implements Microsoft.MediaCenter.AddIn.IAddInEntryPoint

    Partial Private Class ThreadDefault

        ''' <summary>
        ''' Reads strUserName, strCategory and objHost, which must be set before this runs. Each
        ''' dialog goes through objHost.HostControl.Dialog, which blocks this thread until the user
        ''' answers.
        ''' </summary>
        Public Sub Launch()
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name, 255, "log.txt")

            ' A machine setting of 1 shows a one-time dialog at start-up. The setting is written
            ' back to 0 straight away, so the dialog appears on the next launch only if someone
            ' sets it to 1 again.
            If GetMachineConfiguration("DebugBackgroundAddIn", "", 0) = 1 Then
                objHost.HostControl.Dialog(LocalizationString(23248, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                SetMachineConfiguration("DebugBackgroundAddIn", 0, "", True)
            End If

            ' Launch only continues when the host started it in the "background" category. Any
            ' other category logs and returns before anything is initialised.
            If strCategory <> "background" Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Category is '" & strCategory & "', while 'background' was expected. Closing down Add-In.", 255, "log.txt")
                Exit Sub
            End If

            ' Check database server server setting
            Dim strServer As String = GetMachineConfiguration("Server", "", Nothing)
            ' With no "Server" value, only Standalone and ServerAndClient installs may create a
            ' default connection here. Any other installation type is treated as a client that
            ' still needs setting up, and the add-in stops.
            If strServer Is Nothing Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - ", 255, "log.txt")
                If GetMachineConfiguration("InstallationType", "", "") = "Standalone" _
                Or GetMachineConfiguration("InstallationType","","") = "ServerAndClient" Then
                    Dim strError As String = Nothing
                    ' SetDefaultConnection reports failure through its return value and may fill
                    ' strError. A dialog is shown only when a message came back; the add-in ends
                    ' either way.
                    If Not InitialConfiguration.SetDefaultConnection(strError) Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There was a problem setting the default connection", 255, "log.txt")
                        If Not strError Is Nothing Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Notifying the user with the message '" & strError & "'", 255, "log.txt")
                            objHost.HostControl.Dialog(strError, "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        End If
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", 255, "log.txt")
                        Exit Sub
                    Else
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default connection have been set", 255, "log.txt")
                    End If
                Else
                    ' Reached for every InstallationType other than the two above, including an
                    ' empty value when the setting is missing.
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Install is configured as client, but connection is not yet set. The background add-in is ending.", 255, "log.txt")
                    Exit Sub
                End If
            End If

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Checking activation", 255, "log.txt")

            ' Check that the installation is activated
            Dim activation As Boolean = IsActivated(True, True)
            ' If activation fails, ActivateProduct gets one try. If that also fails, the add-in
            ' ends; if it succeeds, start-up carries on in this same run.
            If Not activation Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Installation is not activated.", 255, "log.txt")
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Performing initial activation.", 255, "log.txt")
                Dim strError As String = Nothing
                If Not InitialConfiguration.ActivateProduct(strError) Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There was a problem activating the product", 255, "log.txt")
                    If Not strError Is Nothing Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Notifying the user with the message '" & strError & "'", 255, "log.txt")
                        objHost.HostControl.Dialog(strError, "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                    End If
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", 255, "log.txt")
                    Exit Sub
                Else
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Product is activated", 255, "log.txt")
                End If
            End If

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting Tray Application if not already started", 255, "log.txt")
            ' The add-in needs the tray application. If it cannot be started, the user sees a
            ' localised message and start-up stops before paths, remoting or the database are
            ' touched.
            If Not Common.StartTrayApplication() Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Tray application not started.", 255, "log.txt")
                objHost.HostControl.Dialog(LocalizationString(50440, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                Exit Sub
            End If

            ' These values go into fields rather than locals, so they stay available after Launch
            ' returns.
            strInstallPath = GetInstallPath()
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Detected My Movies installation at: '" & strInstallPath & "'.", 255, "log.txt")
            strDatabasePath = Common.GetFilePath()
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Detected My Movies file storage location at: '" & strDatabasePath & "'.", 255, "log.txt")

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Reading machine name.", 255, "log.txt")
            ' If the host name lookup throws, strMachineName keeps whatever value it held before,
            ' and the log line below shows that value.
            Try
                strMachineName = Dns.GetHostName
            Catch excOuter As Exception
                ' Do nothing here. It is a tuff call whether this should be recorded as an error.
            End Try
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name is '" & strMachineName & "'.", 255, "log.txt")

            ' Reading the host capabilities is the first use of objHost that is guarded. If it
            ' throws, the user is told (if the dialog itself works) and the add-in ends before
            ' remoting starts.
            Dim boolIsConsole As Boolean = False
            Try
                boolIsConsole = objHost.HostInfo.Capabilities.Contains(Capabilities.Console)
            Catch excOuter As Exception
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not access objHost to get console information '" & excOuter.Message & "'. Altering user and closing down.", 1, "log.txt")
                Try
                    objHost.HostControl.Dialog(LocalizationString(22971, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                Catch excInner As Exception
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not alert the user.", 1, "log.txt")
                End Try
                Exit Sub
            End Try
            ' The console and terminal-service sessions both use offset 0. Extender sessions add
            ' their user number, so several sessions on one machine can each run remoting.
            If boolIsConsole Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console detected, starting remoting service on default port.", 255, "log.txt")
                Remoting_Start(0)
            Else
                ' Extender sessions are recognised by a user name that starts with "mcx", compared
                ' without regard to case.
                If strUserName.ToLower.StartsWith("mcx") Then
                    Dim intUserNumber As Integer = -1
                    Try
                        ' Takes the single character after "mcx" and converts it to an Integer
                        ' through VB's implicit conversion. "Mcx2" gives 2 and then
                        ' Remoting_Start(2). A non-digit character or a name too short throws, the
                        ' error is swallowed, and the value stays -1. Only one character is read,
                        ' so "Mcx12" gives 1.
                        intUserNumber = Environment.UserName.Substring(3, 1)
                    Catch excOuter As Exception
                    End Try
                    ' A value of -1 means no user number was parsed. In that case remoting is
                    ' skipped, but start-up goes on.
                    If intUserNumber > -1 Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected with username '" & strUserName & "', starting remoting port " & intUserNumber & " numbers higher than default port.", 255, "log.txt")
                        Remoting_Start(intUserNumber)
                    Else
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected, but user number could not be found. Remoting was not started.", 255, "log.txt")
                    End If
                Else
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session was detected to be a terminal service session, starting remoting on default port.", 255, "log.txt")
                    Remoting_Start(0)
                End If
            End If

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name read as '" & strMachineName & "'.", 255, "log.txt")

            'do early initialisation of database 
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Ensuring default user settings.", 255, "log.txt")
            ' Default user settings are created before the database check and the first-run
            ' prompts, which read user configuration.
            Common.CreateDefaultUserSettings()
            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Finished checking start menu link.", 255, "log.txt")

            ' "Server" is read again instead of reusing strServer, so this check sees the
            ' configuration as it is now, after the default-connection step above.
            If Not GetMachineConfiguration("Server", "", Nothing) Is Nothing Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Found.", 255, "log.txt")
                ' The provider factory comes from the configured provider name, so the same code
                ' opens whatever database type Common reports.
                Dim objConn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                objConn.ConnectionString = Common.GetConnectionString(30, Nothing) ' Make me really quick
                Try
                    Common.WriteLog("AddIn.Launch- Open objConn", 255, "log.txt")
                    ' If opening fails, the service stops here. The timer and all later prompts
                    ' never start.
                    OpenConn(objConn)
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database opened sucessfully.", 255, "log.txt")
                Catch excOuter As Exception
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database could not be opened '" & excOuter.Message & "', closing down the service.", 255, "log.txt")
                    Exit Sub
                End Try

                ' Check database version number
                Dim intVersion As Integer = Common.GetDatabaseVersion(objConn)
                ' The database must match intCurrentDatabaseVersion exactly. With a current
                ' version of 40, a database at 39 shows message 10476 and a database at 41 shows
                ' message 10478. Both close the connection and end the add-in.
                If intVersion < Database.intCurrentDatabaseVersion Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database version was '" & intVersion & "', expected '" & Database.intCurrentDatabaseVersion & "'", 255, "log.txt")
                    objHost.HostControl.Dialog(LocalizationString(10476, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                    CloseConn(objConn)
                    Exit Sub
                ElseIf intVersion > Database.intCurrentDatabaseVersion Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database version was '" & intVersion & "', expected '" & Database.intCurrentDatabaseVersion & "'", 255, "log.txt")
                    objHost.HostControl.Dialog(LocalizationString(10478, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                    CloseConn(objConn)
                    Exit Sub
                End If

                ' The connection was only needed for the version check. It is closed only if still
                ' open, since CloseConn has already run on the mismatch paths that returned.
                If objConn.State = ConnectionState.Open Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Closing database.", 255, "log.txt")
                    Common.WriteLog("AddIn.Launch- Close objConn", 255, "log.txt")
                    CloseConn(objConn)
                End If
            Else
                ' Without a server the add-in cannot work. It may warn the user, then always
                ' returns, so the changer, folder and autorun steps and the timer are skipped.
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Not Set.", 255, "log.txt")

                Dim intConfigurationWarning As Integer = GetUserConfiguration("ConfigurationWarning", "Background Service", 1, Nothing)
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Configuration Warning detected to be '" & intConfigurationWarning.ToString & "'", 255, "log.txt")
                ' Ask the configuration warning setting
                If GetUserConfiguration("ConfigurationWarning", "Background Service", 1, Nothing) = 1 Then
                    Dim alButtons As New ArrayList
                    alButtons.Add(LocalizationString(22687, "", False))
                    alButtons.Add(LocalizationString(22688, "", False))
                    ' Custom text buttons return 100 for the first and 101 for the second.
                    ' Choosing the second button stores 0, which stops this warning from showing
                    ' on later launches.
                    If objHost.HostControl.Dialog(LocalizationString(22589, "", False), "My Movies", CType(alButtons, IEnumerable), 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 101 Then
                        SetUserConfiguration("ConfigurationWarning", 0, "Background Service", True, Nothing)
                    End If
                End If
                Exit Sub
            End If

            ' This check and the ones below query the host capabilities again without a Try. They
            ' rely on the guarded read above having succeeded.
            If objHost.HostInfo.Capabilities.Contains(Capabilities.Console) Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session detected to be running on console.", 255, "log.txt")
            Else
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session is not running on console.", 255, "log.txt")
            End If

            ' The relative path resolves against the process's current directory. Any failure to
            ' delete is ignored, because the file is only cleanup.
            If File.Exists(".\folder.jpg") Then
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Deleting incorrect folder.jpg from ehome folder.", 255, "log.txt")
                Try
                    File.Delete(".\folder.jpg")
                Catch excOuter As Exception
                End Try
            End If

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Media Changers: " & objHost.MediaChangers.Length, 255, "log.txt")
            ' Builds a semicolon-separated list from drive 0 of each changer, each entry ending in
            ' "\;". Two changers at D: and E: give "D:\;E:\;".
            Dim strPaths As String = Nothing
            If objHost.MediaChangers.Length > 0 Then
                Dim changer As MediaChanger

                For Each changer In objHost.MediaChangers
                    Dim ddcCurrent As DiscData = changer.DriveDiscData(0)
                    strPaths &= ddcCurrent.DrivePath & "\;"
                Next
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Setting the system to ignore the changer drives '" & strPaths & "' for ShowDiscsInDrives.", 255, "log.txt")
                ' The ignore list is written only when changers exist. With none, any earlier
                ' stored value is left unchanged.
                SetMachineConfiguration("ShowDiscsInDrivesIgnore", strPaths, "", True)
            End If

            ' The changer questions are asked only on the console and only while
            ' ChangerMonitoringEnabled still has its unset default of -1.
            If objHost.HostInfo.Capabilities.Contains(Capabilities.Console) Then
                ' Ask changer monitoring
                If objHost.MediaChangers.Length > 0 Then
                    If GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1, Nothing) = -1 Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is not configured.", 255, "log.txt")
                        ' intResponse uses three states: -1 means no decision yet, 0 means
                        ' declined and 1 means enable. Only 0 and 1 are stored at the end.
                        Dim intResponse As Integer = -1

                        ' ConfigureCountry runs first, so the "Country" value read below reflects
                        ' the current configuration.
                        Common.ConfigureCountry()

                        ' The data-region question is asked only once, while AcceptUSorUK is
                        ' unset. If it is already set, intResponse stays -1 until the
                        ' changer-title step below.
                        If GetUserConfiguration("AcceptUSorUK", "", Nothing, Nothing) Is Nothing Then
                            Dim strCountry As String = GetUserConfiguration("Country", "", "", Nothing)
                            If strCountry <> "" Then
                                ' The message is formatted with the country name, and a return of
                                ' 2 counts as acceptance. Either answer counts as a decision, so
                                ' intResponse becomes 1 and the country choice does not block
                                ' changer monitoring.
                                If objHost.HostControl.Dialog(String.Format(LocalizationString(22302, "", False), strCountry), "My Movies", New Integer() {4, 8}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 2 Then
                                    SetUserConfiguration("AcceptUSorUK", [Boolean].TrueString, "", True, Nothing)
                                Else
                                    SetUserConfiguration("AcceptUSorUK", [Boolean].FalseString, "", True, Nothing)
                                End If
                                intResponse = 1
                            Else
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default country not found, asking user to use US or UK.", 255, "log.txt")
                                ' No country is known, so the user is asked whether to fall back
                                ' to US or UK data. Again, a return of 2 means yes.
                                If objHost.HostControl.Dialog(LocalizationString(22303, "", False), "My Movies", New Integer() {4, 8}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 2 Then
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User accepted to use US or UK data.", 255, "log.txt")
                                    ' Accepting the fallback clears "Country" to an empty string
                                    ' and marks US or UK data as accepted.
                                    SetUserConfiguration("Country", "", "", True, Nothing)
                                    SetUserConfiguration("AcceptUSorUK", [Boolean].TrueString, "", True, Nothing)
                                    intResponse = 1
                                Else
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User did not want to use US or UK data, disabling folder monitoring.", 255, "log.txt")
                                    ' Declining here turns off folder monitoring, not changer
                                    ' monitoring, and sets intResponse to 0. Because
                                    ' FolderMonitoringEnabled is no longer -1, the folder
                                    ' monitoring question below is skipped in this run.
                                    SetUserConfiguration("FolderMonitoringEnabled", 0, "Background Service", True, Nothing)
                                    intResponse = 0
                                End If
                            End If
                        End If

                        ' A decline (0) from the country step above is kept unless the user
                        ' picks "Ask me later", which sets -1, so
                        ' ChangerMonitoringEnabled stays unset and the whole changer question
                        ' repeats on the next launch.
                        If GetUserConfiguration("ChangerRemovedTitle", "Background Service", Nothing, Nothing) Is Nothing Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title handling is not configured.", 255, "log.txt")
                            Dim alButtons As New ArrayList
                            alButtons.Add(LocalizationString(22304, "", False))
                            alButtons.Add(LocalizationString(22305, "", False))
                            alButtons.Add(LocalizationString(22306, "", False))
                            ' Three custom buttons return 100, 101 or 102 in that order. Anything
                            ' other than 100 or 101, including the third button, is handled as
                            ' "Ask me later".
                            Dim intResponseRemoved As Integer = objHost.HostControl.Dialog(LocalizationString(22307, "", False), "My Movies", CType(alButtons, IEnumerable), 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                            ' A definite answer stores the title handling. It raises intResponse
                            ' to 1 unless the country step already set it to 0.
                            If intResponseRemoved = 100 Then
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Remove' to question weather or not to keep discs in Media Changers.", 255, "log.txt")
                                SetUserConfiguration("ChangerRemovedTitle", "Remove", "Background Service", True, Nothing)
                                If intResponse <> 0 Then intResponse = 1
                            ElseIf intResponseRemoved = 101 Then
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Keep' to question weather or not to keep discs in Media Changers.", 255, "log.txt")
                                SetUserConfiguration("ChangerRemovedTitle", "Keep", "Background Service", True, Nothing)
                                If intResponse <> 0 Then intResponse = 1
                            Else
                                ' The confirmation dialog is shown, then intResponse is forced to
                                ' -1, so nothing is stored below.
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Ask me later' to question weather or not to keep discs in Media Changers.", 255, "log.txt")
                                objHost.HostControl.Dialog(LocalizationString(22308, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                intResponse = -1
                            End If
                        Else
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title is already configured.", 255, "log.txt")
                            ' The title handling is already stored, so it does not block enabling.
                            ' The same rule applies: only a decline stays at 0.
                            If intResponse <> 0 Then intResponse = 1
                        End If

                        ' When intResponse is -1, neither branch runs and ChangerMonitoringEnabled
                        ' stays -1, so the whole changer block repeats on the next console launch.
                        If intResponse = 1 Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Enabling changer monitoring.", 255, "log.txt")
                            SetUserConfiguration("ChangerMonitoringEnabled", 1, "Background Service", True, Nothing)
                        ElseIf intResponse = 0 Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Disabling changer monitoring.", 255, "log.txt")
                            SetUserConfiguration("ChangerMonitoringEnabled", 0, "Background Service", True, Nothing)
                            objHost.HostControl.Dialog(LocalizationString(22309, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        End If
                    Else
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is already configured to '" & GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1, Nothing) & "'.", 255, "log.txt")
                    End If
                End If
            End If

            ' The folder monitoring question follows the same pattern: console only, and only
            ' while FolderMonitoringEnabled is -1.
            If objHost.HostInfo.Capabilities.Contains(Capabilities.Console) Then
                If GetUserConfiguration("FolderMonitoringEnabled", "Background Service", -1, Nothing) = -1 Then
                    ' Client installs are never asked. Their setting stays -1, so this check runs
                    ' again on each launch.
                    If GetMachineConfiguration("InstallationType", "", "") <> "Client" Then
                        Dim alButtons As New ArrayList
                        ' This button list mixes standard button codes with one custom text
                        ' button. The code treats a return of 2 as enable and 3 as disable.
                        alButtons.Add(4)
                        alButtons.Add(8)
                        alButtons.Add(LocalizationString(22310, "", False))
                        ' lngResult uses -1 for no decision, 0 for disable and 1 for enable. Any
                        ' return other than 2 or 3 leaves -1, so nothing is stored and the
                        ' question comes back next time.
                        Dim lngResult As Integer = -1

                        Dim intResponse As Integer = objHost.HostControl.Dialog(LocalizationString(22311, "", False), "My Movies", CType(alButtons, IEnumerable), 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        Common.WriteLog(intResponse.ToString(), 255, "log.txt")

                        If intResponse = 2 Then
                            lngResult = 1

                            ' The country steps below repeat the ones in the changer block, so
                            ' whichever block runs first in a session asks the question. When
                            ' AcceptUSorUK is already set, they are skipped.
                            Common.ConfigureCountry()

                            If GetUserConfiguration("AcceptUSorUK", "", Nothing, Nothing) Is Nothing Then
                                Dim strCountry As String = GetUserConfiguration("Country", "", "", Nothing)
                                If strCountry <> "" Then
                                    If objHost.HostControl.Dialog(String.Format(LocalizationString(22302, "", False), strCountry), "My Movies", New Integer() {4, 8}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 2 Then
                                        SetUserConfiguration("AcceptUSorUK", [Boolean].TrueString, "", True, Nothing)
                                    Else
                                        SetUserConfiguration("AcceptUSorUK", [Boolean].FalseString, "", True, Nothing)
                                    End If
                                Else
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default country not found, asking user to use US or UK.", 255, "log.txt")
                                    If objHost.HostControl.Dialog(LocalizationString(22303, "", False), "My Movies", New Integer() {4, 8}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 2 Then
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User accepted to use US or UK data.", 255, "log.txt")
                                        SetUserConfiguration("Country", "", "", True, Nothing)
                                        SetUserConfiguration("AcceptUSorUK", [Boolean].TrueString, "", True, Nothing)
                                    Else
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User did not want to use US or UK data, disabling Media Changer monitoring.", 255, "log.txt")
                                        ' Declining US or UK data in this block turns off changer
                                        ' monitoring instead, and sets folder monitoring to
                                        ' disabled through lngResult 0.
                                        SetUserConfiguration("ChangerMonitoringEnabled", 0, "Background Service", True, Nothing)
                                        lngResult = 0
                                    End If
                                End If
                            End If
                        ElseIf intResponse = 3 Then
                            ' A return of 3 disables folder monitoring without asking about the
                            ' country.
                            lngResult = 0
                        End If
                        ' Enabling also turns on monitoring of the Media Center video and DVD
                        ' library folders, which are stored under a deeper configuration path.
                        ' Both outcomes end with a confirmation dialog.
                        If lngResult >= 0 Then
                            If lngResult = 1 Then
                                ' Set monitoring enabled
                                SetUserConfiguration("FolderMonitoringEnabled", 1, "Background Service", True, Nothing)
                                SetUserConfiguration("IncludeMediaCenterVideoFolders", 1, "Background Service\MediaFolders\Monitoring", True, Nothing) 'Set video folder monitoring enabled
                                SetUserConfiguration("IncludeMediaCenterDVDLibraryFolders", 1, "Background Service\MediaFolders\Monitoring", True, Nothing) 'Set dvd library folder monitoring enabled
                                objHost.HostControl.Dialog(LocalizationString(22312, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                            Else
                                ' Set monitoring disabled
                                SetUserConfiguration("FolderMonitoringEnabled", 0, "Background Service", True, Nothing)
                                objHost.HostControl.Dialog(LocalizationString(22314, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                            End If
                        End If
                    End If
                End If

                ' Ask Operating mode
                If GetUserConfiguration("FolderMonitoringEnabled", "Background Service", 0, Nothing) = 1 Then
                    ' Here an unset FolderMonitoringEnabled reads as 0, so the operating mode is
                    ' asked for only after monitoring has been enabled, in this run or an earlier
                    ' one.
                    If GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", Nothing, Nothing) Is Nothing Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Folder monitoring operating mode is not configured.", 255, "log.txt")
                        Dim alButtons As New ArrayList
                        alButtons.Add(LocalizationString(22457, "", False))
                        alButtons.Add(LocalizationString(22458, "", False))
                        alButtons.Add(LocalizationString(22459, "", False))
                        Dim intResponse As Integer = objHost.HostControl.Dialog(LocalizationString(22460, "", False), "My Movies", CType(alButtons, IEnumerable), 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        ' 100, 101 and 102 map to Strict, Loose and Confirmative, in button order.
                        If intResponse = 100 Then
                            SetUserConfiguration("FolderMonitoringOperatingType", "Strict", "Background Service", True, Nothing)
                        ElseIf intResponse = 101 Then
                            SetUserConfiguration("FolderMonitoringOperatingType", "Loose", "Background Service", True, Nothing)
                        ElseIf intResponse = 102 Then
                            SetUserConfiguration("FolderMonitoringOperatingType", "Confirmative", "Background Service", True, Nothing)
                        Else
                            ' Any other return, such as the dialog being dismissed, shows a notice
                            ' and stores nothing, so the mode question repeats on the next launch.
                            objHost.HostControl.Dialog(LocalizationString(22461, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        End If
                    Else
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Folder monitoring operating mode is configured as '" & GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", "", Nothing) & "'.", 255, "log.txt")
                    End If
                End If
            End If

            ' Ask ignore disabled autorun
            Dim boolIsAutorunDisabled As Boolean = IsAutorunDisabled()
            ' The autorun prompt runs on any session type. It is suppressed only after the user
            ' has chosen the third button, which stores IgnoreDisabledAutorun as 1.
            If boolIsAutorunDisabled And GetUserConfiguration("IgnoreDisabledAutorun", "Background Service", 0, Nothing) = 0 Then
                Dim albuttons As New ArrayList
                albuttons.Add(LocalizationString(23285, "", False))
                albuttons.Add(LocalizationString(23286, "", False))
                albuttons.Add(LocalizationString(23287, "", False))
                Dim intResponse As Integer = objHost.HostControl.Dialog(LocalizationString(23288, "", False), "My Movies", CType(albuttons, IEnumerable), 0, True, GetInstallPath() & "MyMovies.png", Nothing)

                ' The second button hands the change to the elevated helper program. The task name
                ' is passed through a shared variable, and the helper reports back through a
                ' second variable.
                If intResponse = 101 Then
                    ' Ask for Administrative user
                    SetMyMoviesVariable("MyMovies-UAC-Task", "EnableAutorun")
                    ' UseShellExecute must be True here so the helper can be started through the
                    ' shell and show its elevation prompt.
                    Dim pstartiStartupInfo As New ProcessStartInfo
                    pstartiStartupInfo.FileName = GetInstallPath() & "My Movies UAC.exe"
                    pstartiStartupInfo.UseShellExecute = True
                    pstartiStartupInfo.CreateNoWindow = True
                    pstartiStartupInfo.WindowStyle = ProcessWindowStyle.Hidden
                    ' The return variable is cleared before the helper starts, so a "Success" left
                    ' from an earlier run cannot be read as this run's result.
                    SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")

                    Dim boolStartException As Boolean = False
                    Dim objProcess As Process
                    Try
                        objProcess = Process.Start(pstartiStartupInfo)
                        ' This waits in 10-second steps and logs each time it times out. Launch
                        ' blocks until the helper exits, with no upper limit.
                        While Not objProcess.WaitForExit(10000)
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Waiting for UAC process to exit", 255, "log.txt")
                        End While
                    Catch excStartEx As Exception
                        boolStartException = True
                    End Try
                    Dim boolError As Boolean = True
                    ' Only the exact value "Success" counts as success. A missing value or any
                    ' other text is an error.
                    If Not GetMyMoviesVariable("MyMovies-UAC-Task-Return") Is Nothing Then
                        If GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                            boolError = False
                        End If
                    End If
                    ' check the error
                    If boolError Then
                        ' Failing to start the helper shows a different message from a helper that
                        ' ran but did not report success.
                        If boolStartException Then
                            ' Processing could not be started, alert the user
                            objHost.HostControl.Dialog(LocalizationString(23289, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        Else
                            ' Unknown error
                            objHost.HostControl.Dialog(LocalizationString(23290, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        End If
                    Else
                        objHost.HostControl.Dialog(LocalizationString(23291, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                    End If
                Else
                    ' Ignore disabled autorun
                    If intResponse = 102 Then
                        ' The first button stores nothing, so the autorun question comes back on
                        ' the next launch. Only the third button suppresses it.
                        SetUserConfiguration("IgnoreDisabledAutorun", 1, "Background Service", True, Nothing)
                    End If
                End If
            End If

            ' Alert the user about media changers
            If objHost.MediaChangers.Length > 0 Then
                ' On a non-console session this only logs that changers need the console. The
                ' changer prompts above were already skipped.
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Found one or more Media Changers.", 255, "log.txt")
                If Not objHost.HostInfo.Capabilities.Contains(Capabilities.Console) Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console required to use Media Changers.", 255, "log.txt")
                End If
            End If

            ' The library-check timer starts only here, at the very end, so every early return
            ' above leaves it disabled.
            AddHandler tmrCheckLibrary.Elapsed, AddressOf Me.CheckLibraryTimer_Elapsed
            ' The interval is in milliseconds, so CheckLibraryTimer_Elapsed fires about once a
            ' second once the timer is enabled.
            tmrCheckLibrary.Interval = 1000
            tmrCheckLibrary.Enabled = True
        End Sub
    End Class
End Class
