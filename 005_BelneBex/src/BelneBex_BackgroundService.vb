' Runs the start-up sequence of the background add-in on its worker thread. It first checks
' several conditions in order: the add-in runs in the background category, a database connection
' is configured (standalone and server-and-client installs create a default one), the installation
' is activated, and the tray application is running. The first failed check writes a log entry,
' often shows a Media Center dialog, and stops. It then picks a remoting offset from the session
' type, starts the remote server worker, creates default user settings and checks the database
' version numbers against intCurrentDatabaseVersion. Next it asks one-time questions about media
' changers, disc drive modes, Media Center autoplay and Windows autorun, storing the answers in
' machine or user configuration so most are skipped once answered. When a system change is
' accepted it runs the UAC helper from the install folder, and finally it attaches handlers to two
' timers and enables them at one-second intervals.
Imports System.Threading
Imports Microsoft.MediaCenter
Imports BelneBex.MediaCenterShared

Partial Public Class BelneBex_BackgroundService
    Inherits System.MarshalByRefObject
    Implements Microsoft.MediaCenter.Hosting.IAddInModule
    Implements Microsoft.MediaCenter.Hosting.IAddInEntryPoint

    Partial Private Class ThreadDefault

        ''' <summary>
        ''' Every Exit Sub in this method returns before the timers at the end get their handlers
        ''' and are enabled, so an early return leaves that work idle until the next launch.
        ''' Failures of the remoting start and of the server worker are only logged, so the steps
        ''' after them still run.
        ''' </summary>
        Sub Launch()

            ' Collects changer drive paths further down. It starts as Nothing, which VB string
            ' concatenation treats as an empty string, so the first append yields just that path.
            Dim strDriveLetter As String

            ' Each log line starts with the method, the user name and the thread name, so entries
            ' from add-ins in different sessions carry their origin.
            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name, Levels.Development)

            ' Debug switch. While the machine setting DebugBackgroundAddIn is 1, a dialog holds
            ' start-up until the user confirms. The setting is then written back to 0, so the
            ' pause happens only on the first launch after it was set.
            If GetMachineConfiguration("DebugBackgroundAddIn", , 0) = 1 Then

                objHost.MediaCenterEnvironment.Dialog(LocalizationString(23248), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)

                SetMachineConfiguration("DebugBackgroundAddIn", 0, "", True)

            End If

            ' Launch proceeds only for the background entry category. Any other value of
            ' strCategory ends it at once, before any configuration is read or changed.
            If strCategory <> "background" Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Category is '" & strCategory & "', while 'background' was expected. Closing down Add-In.", Levels.Development)
                Exit Sub
            End If


            ' A Nothing server means no connection has been stored yet. Standalone and
            ' ServerAndClient installs try to create the default connection themselves. Any other
            ' installation type, such as a client, ends here and waits to be configured.
            Dim strServer As String = GetMachineConfiguration("Server")
            If strServer Is Nothing Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - ", Levels.Development)
                If GetMachineConfiguration("InstallationType", , "") = "Standalone" Or GetMachineConfiguration("InstallationType", , "") = "ServerAndClient" Then
                    Dim strErrorMessage As String = Nothing
                    ' SetDefaultConnection reports failure through its return value and may hand
                    ' back a message in strErrorMessage. Only a non-Nothing message is shown to
                    ' the user, but start-up stops either way.
                    If Not InitialConfiguration.SetDefaultConnection(strErrorMessage) Then
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There was a problem setting the default connection", Levels.Development)
                        If strErrorMessage IsNot Nothing Then
                            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Notifying the user with the message '" & strErrorMessage & "'", Levels.Development)
                            objHost.MediaCenterEnvironment.Dialog(strErrorMessage, "BelneBex", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                        End If
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", Levels.Development)
                        Exit Sub
                    Else
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default connection have been set", Levels.Development)
                    End If
                Else
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Install is configured as client, but connection is not yet set. The background add-in is ending.", Levels.Development)
                    Exit Sub
                End If
            End If


            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Checking activation", Levels.Development)
            ' Activation is checked only after the connection step, so an unconfigured client
            ' install never reaches it. An inactive install shows a dialog and ends start-up.
            If Not IsActivated(True, True) Then

                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Installation is not activated.", Levels.Development)
                objHost.MediaCenterEnvironment.Dialog(LocalizationString(52464), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)

                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", Levels.Development)
                Exit Sub
            End If

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting Tray Application if not already started", Levels.Development)
            ' When the tray application cannot be ensured, the user gets a dialog and Launch stops
            ' before remoting or any later step.
            If Not EnsureTrayApplication() Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Tray application not started.", Levels.Development)
                objHost.MediaCenterEnvironment.Dialog(LocalizationString(50440), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                Exit Sub
            End If

            ' Cached in the shared strInstallPath. The dialogs in this method still call
            ' GetInstallPath directly each time.
            strInstallPath = GetInstallPath()

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Detected BelneBex installation at: '" & strInstallPath & "'.", Levels.Development)

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Reading machine name.", Levels.Development)

            Try
                ' A failing host name lookup is swallowed, leaving strMachineName at whatever it
                ' held before. Here the value is only logged.
                strMachineName = System.Net.Dns.GetHostName()
            Catch ee As Exception
            End Try

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name is '" & strMachineName & "'." _
           , Levels.Development)


            Dim blnConsole As Boolean = False
            Try
                ' The console capability picks the remoting offset below. It also gates the disc
                ' listener, the changer questions and the drive-mode prompt later. An exception
                ' here means objHost cannot be used, which is fatal: the user is alerted if that
                ' still works, and Launch stops.
                blnConsole = objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console")
            Catch eee As Exception
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not access objHost to get console information '" & eee.Message & "'. Altering user and closing down.", Levels.User)
                Try
                    objHost.MediaCenterEnvironment.Dialog(LocalizationString(22971), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                Catch eeee As Exception
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not alert the user.", Levels.User)
                End Try

                Exit Sub

            End Try

            ' Remoting choice. The console and ordinary terminal sessions pass 0. Extender
            ' sessions, whose user names start with mcx, pass a per-user number that the log
            ' describes as an offset above the default port.
            If blnConsole Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console detected.", Levels.Development)
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting remoting service on default port.", Levels.Development)
                Remoting_Start(0)
            Else
                If strUserName.ToLower.StartsWith("mcx") Then
                    Dim intUserNumber As Integer = -1
                    Try
                        ' The fourth character of the Windows user name is converted implicitly to
                        ' Integer: for Mcx2, Substring(3, 1) gives "2" and the offset is 2. A name
                        ' shorter than four characters, or a non-digit there, throws and leaves
                        ' -1, so remoting is not started for that session.
                        intUserNumber = Environment.UserName.Substring(3, 1)
                    Catch ee As Exception
                    End Try
                    If intUserNumber > -1 Then
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected with username '" & strUserName & "', starting remoting port " & intUserNumber & " numbers higher than default port.", Levels.Development)
                        Remoting_Start(intUserNumber)
                    Else
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected, but user number could not be found. Remoting was not started.", Levels.Development)
                    End If
                Else
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session was detected to be a terminal service session, starting remoting on default port.", Levels.Development)
                    Remoting_Start(0)
                End If

            End If

            Try
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting RemoteServer worker", Levels.Development)
                ' A failure to start the remote server worker is logged with its stack trace but
                ' does not stop start-up.
                objRemoteServer.StartServer()
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Worker started", Levels.Development)
            Catch eee As Exception
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting failed '" & eee.Message & eee.StackTrace & "'", Levels.Development)
            End Try


#Region "Ensure settings"

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name read as '" & strMachineName & "'." _
                    , Levels.Development)

            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Ensuring default user settings." _
               , Levels.Development)
            ' Default per-user settings are created before the GetUserConfiguration reads further
            ' down.
            CreateDefaultUserSettings()
            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Finished checking start menu link.", Levels.Development)

            ' Server is read again rather than reusing strServer, which was Nothing on the path
            ' that created a default connection above.
            strServer = GetMachineConfiguration("Server")
            If Not strServer Is Nothing Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Found.", Levels.Development)
                'Open the database connection

                Dim objConn As System.Data.Common.DbConnection = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
                objConn.ConnectionString = GetConnectionString(30)

                Try
                    WriteLog("AddIn.Launch- Open objConn", Levels.Development)
                    ' If the database cannot be opened, the service stops here with only a log
                    ' entry and no dialog.
                    objConn.Open()
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database opened sucessfully.", Levels.Development)
                Catch exConn As Exception
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database could not be opened '" & exConn.Message & "', closing down the service.", Levels.Development)
                    Exit Sub
                End Try

                Dim intDatabaseVersion As Integer = -1
                ' Both numbers come from the database through the open connection before the
                ' version rules below are applied.
                intDatabaseVersion = GetDatabaseVersion(objConn)

                Dim intRequiredClientDatabaseVersion As Integer = -1
                intRequiredClientDatabaseVersion = GetRequiredClientDatabaseVersion(objConn)

                If intDatabaseVersion < intCurrentDatabaseVersion Then
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database version was '" & intDatabaseVersion & "', expected '" & intCurrentDatabaseVersion & "'", Levels.Development)
                    If Not (strServer.ToLower = "LOCALHOST".ToLower Or strServer.ToLower = "127.0.0.1".ToLower Or strServer.ToLower = Environment.MachineName.ToLower) Then
                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(52492), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                    Else
                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(52491), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                    End If
                    objConn.Close()
                    Exit Sub
                ElseIf intRequiredClientDatabaseVersion > intCurrentDatabaseVersion Or intRequiredClientDatabaseVersion = -1 Then
                    ' Reached when the database demands a newer client than
                    ' intCurrentDatabaseVersion, for example 13 against 12. It is also reached
                    ' when the required version stays -1. Start-up then stops with only this log
                    ' entry, no dialog.
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Required client database version was '" & intDatabaseVersion & "', expected '" & intCurrentDatabaseVersion & "'", Levels.Development)
                    objConn.Close()
                    Exit Sub
                End If

                ' The connection serves only the version checks and is closed before start-up
                ' continues.
                If objConn.State = ConnectionState.Open Then
                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Closing database.", Levels.Development)
                    WriteLog("AddIn.Launch- Close objConn", Levels.Development)
                    objConn.Close()
                End If

                'Update the points (Just in case)
                UpdatePoints(CStr(GetMachineConfiguration("ProductType", , "Product Type")) & " " & GetVersion)

            Else
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Not Set.", Levels.Development)

                ' The warning is shown while this user configuration is 1.
                ' The user can choose not to see it again, which sets it to 0.
                Dim intStatus As Integer
                ' Defaults to 1, so a user who has never answered sees the warning.
                intStatus = GetUserConfiguration("ConfigurationWarning", "Background Service", 1)
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Configuration Warning detected to be '" & intStatus.ToString & "'", Levels.Development)
                If GetUserConfiguration("ConfigurationWarning", "Background Service", 1) = 1 Then
                    Dim arr As New ArrayList
                    arr.Add(LocalizationString(22687))
                    arr.Add(LocalizationString(22688))
                    ' Two custom buttons are offered, and only the second one changes a setting.
                    Dim intResult As Integer = objHost.MediaCenterEnvironment.Dialog(LocalizationString(22589), "BelneBex", arr, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                    If intResult = DialogResult.CustomButton2 Then SetUserConfiguration("ConfigurationWarning", 0, "Background Service")
                End If

                ' With no server configured, the rest of start-up is skipped: disc listener,
                ' changer questions, autoplay and autorun prompts, and timers.
                Exit Sub

            End If


            ' The disc drive listener is registered only in the console session. Extender and
            ' remote sessions skip it.
            If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then

                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session detected to be running on console.", Levels.Development)

                ' Registering a listener on the console will ensure that
                ' a notification will be supplied when a disc drive is inserted
                RegisterDiscDriveListener()

            Else

                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session is not running on console.", Levels.Development)

            End If

            ' The relative path resolves against the process's current directory. A failed delete
            ' is ignored, and the check runs again on the next launch.
            If System.IO.File.Exists(".\folder.jpg") Then
                ' The application sometimes store a file named folder.jpg in the current ehome folder. This is to be deleted.
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Deleting incorrect folder.jpg from ehome folder.", Levels.Development)
                Try
                    System.IO.File.Delete(".\folder.jpg")
                Catch ee As Exception
                End Try
            End If

            ' Media Changers are not available in the Preview release
            If objHost.MediaCenterEnvironment.MediaChangers IsNot Nothing Then
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Media Changers: " & objHost.MediaCenterEnvironment.MediaChangers.Count, Levels.Development)
                ' Media Changers needs to be ignored in the Show Discs dialogs as it can
                ' crash the system.
                If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                    ' Only the first drive of each changer is read. Each path gets a backslash and
                    ' a semicolon, so changers at E: and F: give "E:\;F:\;", which is stored in
                    ' ShowDiscsInDrivesIgnore. This runs in every session type.
                    For Each Changer As MediaChanger In objHost.MediaCenterEnvironment.MediaChangers
                        Dim drive As DiscData = Changer.GetDriveDiscData().Item(0)
                        strDriveLetter = strDriveLetter & drive.DrivePath & "\" & ";"
                    Next

                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Setting the system to ignore the changer drives '" & strDriveLetter & "' for ShowDiscsInDrives.", Levels.Development)
                    SetMachineConfiguration("ShowDiscsInDrivesIgnore", strDriveLetter)

                End If

                ' The changer questions below are asked only in the console session and only while
                ' at least one changer exists.
                If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then

                    If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                        ' A stored -1, or no value, which returns the -1 default, means changer
                        ' monitoring has never been decided. Any other stored value skips the
                        ' whole set of questions.
                        If GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1) = -1 Then
                            ' Changer monitoring is not configured

                            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is not configured.", Levels.Development)

                            Dim intSupported As Integer = -1
                            Dim blnSupported As Boolean

                            ConfigureCountry()

                            ' This question is asked only while AcceptUSorUK has never been
                            ' stored. With a Country value, Yes and No are both saved, as the
                            ' strings True or False, and intSupported becomes 1.
                            If GetMachineConfiguration("AcceptUSorUK") Is Nothing Then
                                Dim strCountry As String = GetMachineConfiguration("Country", , "")
                                If strCountry <> "" Then
                                    ' This is a non-english country. Disable lookups for this country in english
                                    blnSupported = objHost.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(22302), strCountry), GrantedInstallerProductName, New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage) = DialogResult.Yes

                                    If blnSupported Then
                                        SetMachineConfiguration("AcceptUSorUK", Boolean.TrueString)
                                    Else
                                        SetMachineConfiguration("AcceptUSorUK", Boolean.FalseString)
                                    End If
                                    intSupported = 1
                                Else
                                    ' With no country, only Yes saves anything: Country is cleared
                                    ' and AcceptUSorUK set to True. No stores nothing, so the
                                    ' question comes back on the next console launch.
                                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default country not found, asking user to use US or UK.", Levels.Development)
                                    ' The country is not found - asking the user to use US or UK
                                    blnSupported = objHost.MediaCenterEnvironment.Dialog(LocalizationString(22303), GrantedInstallerProductName, New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage) = DialogResult.Yes

                                    If blnSupported Then
                                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User accepted to use US or UK data.", Levels.Development)
                                        SetMachineConfiguration("Country", "")
                                        SetMachineConfiguration("AcceptUSorUK", Boolean.TrueString)
                                        intSupported = 1
                                    End If
                                End If
                            End If

                            ' This step sets intSupported in every branch, overwriting the value
                            ' from the country question, so it alone decides the test below.
                            ' Remove, Keep or an answer already stored give 1, and ask-later gives
                            ' -1.
                            If GetUserConfiguration("ChangerRemovedTitle", "Background Service") Is Nothing Then
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title handling is not configured.", Levels.Development)
                                ' Changer remove title handling is not configured. Asking question about switching or keeping 
                                ' titles in media changers.

                                Dim arr As New ArrayList
                                arr.Add(LocalizationString(22304))
                                arr.Add(LocalizationString(22305))
                                arr.Add(LocalizationString(22306))

                                ' The custom buttons map in order: the first to Remove, the second
                                ' to Keep. Any other result, including the third button, is
                                ' treated as ask later and shows an extra notice.
                                Dim intResult As Integer = objHost.MediaCenterEnvironment.Dialog(LocalizationString(22307), "BelneBex", arr, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)

                                If intResult = DialogResult.CustomButton1 Then
                                    ' User wants to switch
                                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Remove' to question weather or not to keep discs in Media Changers.", Levels.Development)
                                    SetUserConfiguration("ChangerRemovedTitle", "Remove", "Background Service")
                                    intSupported = 1
                                ElseIf intResult = DialogResult.CustomButton2 Then
                                    ' User wants to keep
                                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Keep' to question weather or not to keep discs in Media Changers.", Levels.Development)
                                    SetUserConfiguration("ChangerRemovedTitle", "Keep", "Background Service")
                                    intSupported = 1
                                Else
                                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Ask me later' to question weather or not to keep discs in Media Changers.", Levels.Development)
                                    ' User wants to be asked after another change of titles in Media Changers
                                    objHost.MediaCenterEnvironment.Dialog(LocalizationString(22308), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                                    intSupported = -1

                                End If
                            Else
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title is already configured.", Levels.Development)
                                intSupported = 1
                            End If

                            ' Only 1 or 0 stores ChangerMonitoringEnabled. With -1 nothing is
                            ' stored, the setting keeps returning its -1 default, and this whole
                            ' set of questions runs again on the next console launch.
                            If intSupported = 1 Then
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Enabling changer monitoring.", Levels.Development)
                                SetUserConfiguration("ChangerMonitoringEnabled", 1, "Background Service")

                            ElseIf intSupported = 0 Then
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Disabling changer monitoring.", Levels.Development)
                                SetUserConfiguration("ChangerMonitoringEnabled", 0, "Background Service")
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(22309), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)

                            End If
                        Else
                            ' The current value is read again just for the log entry.
                            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is already configured to '" & GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1) & "'.", Levels.Development)
                        End If
                    End If

                End If
            Else
                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There are no Media Changers", Levels.Development)
            End If

            If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                ' The drive-mode check runs only in the console session and only when Enabled is 1
                ' under DiscCopier in machine configuration.
                If CInt(GetMachineConfiguration("Enabled", "DiscCopier", 0)) = 1 Then
                    ' DiscCopier is enabled

                    Dim blnFound As Boolean = False
                    Dim blnFoundUnknown As Boolean = False
                    ' Loaded once from the DriveConfiguration key. It feeds both the flags below
                    ' and, if the user declines, the rewriting of operation modes.
                    Dim drcAvailableConfiguration As List(Of DiscDriveConfiguration) = GetDiscDriveConfigurationCollection("SOFTWARE\BelneBex\DriveConfiguration", "LocalMachine")
                    ' For each present drive, every configuration entry with the same drive letter
                    ' is inspected. If two entries share a letter, both contribute to the flags.
                    For Each strDiscDrive As String In DiscDrives()
                        Dim drcDriveConfiguration As DiscDriveConfiguration = Nothing
                        For Each drcPossibleDriveConfiguration As DiscDriveConfiguration In drcAvailableConfiguration
                            If drcPossibleDriveConfiguration.DriveLetter = strDiscDrive Then
                                drcDriveConfiguration = drcPossibleDriveConfiguration

                                If drcDriveConfiguration IsNot Nothing Then
                                    ' blnFound marks a drive whose mode is Unknown or not
                                    ' recognised. blnFoundUnknown marks a drive in BelneBexPlayback
                                    ' mode. Manual drives set neither. Drives with no matching
                                    ' configuration entry are not counted.
                                    Select Case drcDriveConfiguration.OperationMode
                                        Case DiscDriveOperationMode.Unknown
                                            blnFound = True

                                        Case DiscDriveOperationMode.Manual
                                            ' Manual

                                        Case DiscDriveOperationMode.BelneBexPlayback
                                            ' BelneBex Playback
                                            blnFoundUnknown = True

                                        Case Else
                                            ' Unknown
                                            blnFound = True
                                    End Select
                                Else
                                    blnFound = True
                                End If

                            End If

                        Next

                    Next
                    If blnFound = True Or blnFoundUnknown = True Then
                        ' The prompt appears only when at least one drive is flagged and Media
                        ' Center's autoplay handlers are still enabled.
                        If MediaCenterCommon.AutoPlayHandlersDisabled = False Then

                            Dim strCaption As String = ""
                            Dim strMessage As String = ""

                            ' When both flags are set, the Unknown-mode message wins. The playback
                            ' message is used only when no flagged drive is Unknown or
                            ' unrecognised.
                            If blnFound Then

                                strCaption = LocalizationString(52575)
                                strMessage = LocalizationString(52305)

                            ElseIf blnFoundUnknown Then

                                strCaption = LocalizationString(52575)
                                strMessage = LocalizationString(52576)

                            End If

                            ' Accepting stores the disable-autoplay task under UACTask, where the
                            ' helper can read it. The helper is then run from the install folder
                            ' and this thread waits for it.
                            If objHost.MediaCenterEnvironment.Dialog(strMessage, strCaption, DialogButtons.Yes Or DialogButtons.No, 0, True) = DialogResult.Yes Then

                                SetMyMoviesVariable(UACTask, UACTaskDisableWMCAutoPlay)

                                ' Wait for registry update
                                Thread.Sleep(200)

                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - " & UACTask & " set to '" & UACTaskDisableWMCAutoPlay & "'", Levels.Development)
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Check read of " & UACTask & " is '" & GetMyMoviesVariable(UACTask).ToString & "'", Levels.Development)

                                Dim UACRunex As New ProcessStartInfo
                                UACRunex.FileName = GetInstallPath() & "My Movies UAC.exe"
                                UACRunex.UseShellExecute = True
                                UACRunex.CreateNoWindow = True
                                UACRunex.WindowStyle = ProcessWindowStyle.Hidden

                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting UAC process", Levels.Development)
                                ' The return variable is cleared before the helper starts, so a
                                ' Success left by an earlier run cannot be read as this run's
                                ' result.
                                SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")

                                Dim blnError As Boolean = False
                                Try
                                    Dim proc As Process = Process.Start(UACRunex)

                                    ' WaitForExit is polled in ten-second slices with a log entry
                                    ' per slice. There is no overall limit, so this thread stays
                                    ' blocked for as long as the helper runs.
                                    Do Until proc.WaitForExit(10000) = True
                                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Waiting for UAC process to exit", Levels.Development)
                                    Loop

                                Catch ee As Exception
                                    ' Any exception while starting or waiting sets blnError, which
                                    ' only chooses which of the two failure messages appears
                                    ' below.
                                    blnError = True
                                End Try

                                ' The dialogs below are shown, and Launch ends, unless the helper
                                ' wrote exactly "Success" to BelneBex-UAC-Task-Return. A missing
                                ' value or any other text, logged just below, leads to the same
                                ' dialogs.
                                Dim blnFailed As Boolean = True

                                If GetMyMoviesVariable("MyMovies-UAC-Task-Return") IsNot Nothing Then
                                    If GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                                        blnFailed = False
                                    Else
                                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - UAC process did not return well, the error was '" & GetMyMoviesVariable("MyMovies-UAC-Task-Return") & "'", Levels.Development)
                                    End If
                                Else
                                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - UAC process did not return a proccess status", Levels.Development)
                                End If

                                If blnFailed Then
                                    If blnError Then
                                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(52293), LocalizationString(52288), DialogButtons.Ok, 0, True)
                                    Else
                                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(52294), LocalizationString(52288), DialogButtons.Ok, 0, True)
                                    End If

                                    ' A failed helper run ends Launch here. The later autoplay
                                    ' prompt, the autorun check and the timer start are skipped
                                    ' until the next launch.
                                    Exit Sub
                                End If
                            Else
                                ' The user declined. Unknown and BelneBexPlayback drives are
                                ' switched to Manual, so this prompt does not find them on the
                                ' next start.
                                Dim intCounter As Integer = 0
                                ' intCounter is the entry's position in the loaded list and
                                ' becomes the numeric suffix of the key written, so the third
                                ' entry updates OperationMode2. It advances for every entry,
                                ' whether changed or not.
                                For Each drcDriveConfiguration As DiscDriveConfiguration In drcAvailableConfiguration

                                    If drcDriveConfiguration.OperationMode = DiscDriveOperationMode.Unknown Or drcDriveConfiguration.OperationMode = DiscDriveOperationMode.BelneBexPlayback Then
                                        ' Set unknown to manual. BelneBex playback is handled by WMC settings
                                        SetMachineConfiguration("OperationMode" & intCounter.ToString, "Manual", "DriveConfiguration")

                                    End If
                                    intCounter = intCounter + 1
                                Next

                                ' The confirmation is shown once, after all entries have been
                                ' checked, whether or not any mode was rewritten.
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(52577), LocalizationString(52575), DialogButtons.Ok, 0, True)

                            End If
                        End If

                    End If
                End If

            End If

            ' Unlike the drive-mode prompt, this block runs in any session type. It needs the
            ' user's DisableMediaCenterAutoPlay set to 1 and the handlers still enabled.
            If CInt(GetUserConfiguration("DisableMediaCenterAutoPlay", "MCML Interface", 0)) = 1 Then
                If MediaCenterCommon.AutoPlayHandlersDisabled = False Then
                    Dim strCaption As String = ""
                    Dim strMessage As String = ""

                    ' PromptForPlayOrCopy picks one of two caption and message pairs. It is the
                    ' same setting that a decline below turns off.
                    If CInt(GetUserConfiguration("PromptForPlayOrCopy", "MCML Interface", 0)) = 1 Then
                        strCaption = LocalizationString(52794)
                        strMessage = LocalizationString(52797)
                    Else
                        strCaption = LocalizationString(52798)
                        strMessage = LocalizationString(52799)
                    End If

                    ' On Yes, the same helper sequence as in the drive-mode block runs: store the
                    ' task, wait briefly, clear the return variable, run the helper and accept
                    ' only Success.
                    If objHost.MediaCenterEnvironment.Dialog(strMessage, strCaption, DialogButtons.Yes Or DialogButtons.No, 0, True) = DialogResult.Yes Then

                        SetMyMoviesVariable(UACTask, UACTaskDisableWMCAutoPlay)

                        ' Wait for registry update
                        Thread.Sleep(200)

                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - " & UACTask & " set to '" & UACTaskDisableWMCAutoPlay & "'", Levels.Development)
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Check read of " & UACTask & " is '" & GetMyMoviesVariable(UACTask).ToString & "'", Levels.Development)


                        Dim UACRunex As New ProcessStartInfo
                        UACRunex.FileName = GetInstallPath() & "My Movies UAC.exe"
                        UACRunex.UseShellExecute = True
                        UACRunex.CreateNoWindow = True
                        UACRunex.WindowStyle = ProcessWindowStyle.Hidden

                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting UAC process", Levels.Development)
                        ' Cleared so that only this run's result is checked below.
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")

                        Dim blnError As Boolean = False
                        Try
                            Dim proc As Process = Process.Start(UACRunex)

                            Do Until proc.WaitForExit(10000) = True
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Waiting for UAC process to exit", Levels.Development)
                            Loop

                        Catch ee As Exception
                            blnError = True
                        End Try

                        ' The dialogs below are shown, and Launch ends, unless the helper wrote
                        ' exactly "Success" to BelneBex-UAC-Task-Return.
                        Dim blnFailed As Boolean = True

                        If GetMyMoviesVariable("MyMovies-UAC-Task-Return") IsNot Nothing Then
                            If GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                                blnFailed = False
                            Else
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - UAC process did not return well, the error was '" & GetMyMoviesVariable("MyMovies-UAC-Task-Return") & "'", Levels.Development)
                            End If
                        Else
                            WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - UAC process did not return a proccess status", Levels.Development)
                        End If

                        If blnFailed Then
                            If blnError Then
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(52293), LocalizationString(52800), DialogButtons.Ok, 0, True)
                            Else
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(52294), LocalizationString(52800), DialogButtons.Ok, 0, True)
                            End If

                            ' As in the drive-mode block, a failed run ends Launch before the
                            ' autorun check and the timers.
                            Exit Sub
                        End If
                    Else
                        ' A decline turns PromptForPlayOrCopy off and tells the user. When it was
                        ' already 0, nothing is stored and the question returns on the next
                        ' launch.
                        If CInt(GetUserConfiguration("PromptForPlayOrCopy", "MCML Interface", 0)) = 1 Then
                            SetUserConfiguration("PromptForPlayOrCopy", 0, "MCML Interface")
                            objHost.MediaCenterEnvironment.Dialog(LocalizationString(52801), LocalizationString(52794), DialogButtons.Ok, 0, True)
                        End If

                    End If
                End If
            End If

            ' The autorun check runs only when the user has not asked to disable Media Center
            ' autoplay. The block above never changes that setting.
            If CInt(GetUserConfiguration("DisableMediaCenterAutoPlay", "MCML Interface", 0)) <> 1 Then

                Dim blnAutorunDisabled As Boolean = IsAutorunDisabled()

                ' The prompt appears while autorun is disabled and the user has not chosen to
                ' ignore that. Both operands are evaluated, since And does not short-circuit.
                If blnAutorunDisabled And CInt(GetUserConfiguration("IgnoreDisabledAutorun", "Background Service", 0)) = 0 Then
                    Dim arr As New ArrayList
                    arr.Add(LocalizationString(23285))
                    arr.Add(LocalizationString(23286))
                    arr.Add(LocalizationString(23287))

                    ' The second custom button runs the helper with the EnableAutorun task. The
                    ' third stores IgnoreDisabledAutorun as 1 so this prompt stops. Any other
                    ' result changes nothing and the prompt returns on the next launch.
                    Dim intResult As Integer = objHost.MediaCenterEnvironment.Dialog(LocalizationString(23288), "BelneBex", arr, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                    If intResult = DialogResult.CustomButton2 Then

                        SetMyMoviesVariable(UACTask, "EnableAutorun")

                        Dim UACRunex As New ProcessStartInfo
                        UACRunex.FileName = GetInstallPath() & "My Movies UAC.exe"
                        UACRunex.UseShellExecute = True
                        UACRunex.CreateNoWindow = True
                        UACRunex.WindowStyle = ProcessWindowStyle.Hidden

                        ' Cleared so that a Success from an earlier helper run is not mistaken for
                        ' this one.
                        SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")

                        Dim blnError As Boolean = False
                        Try
                            Dim proc As Process = Process.Start(UACRunex)

                            Do Until proc.WaitForExit(10000) = True
                                WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Waiting for UAC process to exit", Levels.Development)
                            Loop

                        Catch ee As Exception
                            blnError = True
                        End Try

                        ' Here an error text in the return variable is not logged. Anything other
                        ' than exactly Success counts as failure.
                        Dim blnFailed As Boolean = True

                        If GetMyMoviesVariable("MyMovies-UAC-Task-Return") IsNot Nothing Then
                            If GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                                blnFailed = False
                            End If
                        End If

                        ' Unlike the autoplay blocks, a failed run here only shows a message and
                        ' start-up goes on to the timers. Success shows a confirmation instead.
                        If blnFailed Then

                            If blnError Then
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(23289), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                            Else
                                objHost.MediaCenterEnvironment.Dialog(LocalizationString(23290), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                            End If
                        Else
                            objHost.MediaCenterEnvironment.Dialog(LocalizationString(23291), GrantedInstallerProductName, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & GrantedInstallerWindowsMediaCenterImage)
                        End If
                    ElseIf intResult = DialogResult.CustomButton3 Then
                        SetUserConfiguration("IgnoreDisabledAutorun", 1, "Background Service")

                    End If
                End If
            End If

            ' Media Changers are not available in the Preview release
            If objHost.MediaCenterEnvironment.MediaChangers IsNot Nothing Then
                If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then

                    WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Found one or more Media Changers.", Levels.Development)

                    ' Changers found outside the console session are only logged here. The changer
                    ' questions above were skipped for such sessions.
                    If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") = False Then
                        WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console required to use Media Changers.", Levels.Development)

                    End If
                End If
            End If


            ' The handlers are attached and both timers are enabled with a 1000 ms interval only
            ' here, at the very end. Any earlier Exit Sub returns before this point.
            AddHandler tmrCheckLibrary.Elapsed, AddressOf CheckLibraryTimer_Elapsed
            tmrCheckLibrary.Interval = 1000
            tmrCheckLibrary.Enabled = True

            AddHandler tmrCheckRefreshRate.Elapsed, AddressOf CheckRefreshRateTimer_Elapsed
            tmrCheckRefreshRate.Interval = 1000
            tmrCheckRefreshRate.Enabled = True


#End Region
        End Sub

    End Class

End Class
