' Runs the startup sequence of a Media Center background add-in thread. First comes a chain of
' gates: thread category, database connection, activation, StartTrayApplication, and an exact
' database version match. Each gate can end Launch early. Next come first-run questions, whose
' answers are stored as machine or user settings through Common and decide whether each question
' returns on later launches. Finally a one-second library-check timer starts. The host's console
' capability decides the remoting port and whether the changer and folder-monitoring questions are
' asked. The fields strInstallPath, strDatabasePath and strMachineName are filled here for the
' rest of the class.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting

Partial Public Class MyMovies_BackgroundServiceVistaWin7
    Inherits MarshalByRefObject
    Implements IAddInModule
    Implements IAddInEntryPoint
    Partial Private Class ThreadDefault
        ''' <summary>
        ''' Each failure before the timer setup at the end leaves with Return or Exit Sub, or skips
        ''' the Else branch. So tmrCheckLibrary starts only when every gate passes. The Media Center
        ''' dialogs used here return the user's choice, so each later step waits on the answer
        ''' before it runs.
        ''' </summary>
        Public Sub Launch()
            'Launches the specified thread

            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name, LogLevels.Information, "log.txt")

            Dim boolSuccess As Boolean
            Dim boolAutorunDisabled As Boolean
            Dim strServer As String
            Dim objConn As SqlConnection
            Dim intDatabaseActualVersion As Integer
            Dim objChanger As Microsoft.MediaCenter.MediaChanger
            Dim objDriveDiscData As Microsoft.MediaCenter.DiscData
            ' Starts as Nothing. VB string concatenation treats Nothing as an empty string, so the
            ' changer loop below can append to it without setting it first.
            Dim strIgnoreDrivePaths As String
            Dim intAutostartResult As Integer
            Dim strCountry As String
            Dim objChoices As ArrayList
            Dim intDialogResult As Integer
            Dim objAutoRunOptions As ArrayList
            ' Holds the results of three dialogs in turn: changer keep or remove, folder
            ' monitoring, and disabled autorun. Each dialog overwrites the previous value before
            ' it is tested.
            Dim intKeepOrRemove As Integer
            Dim objChangerDialogOptions As ArrayList
            Dim objFolderDialogOptions As ArrayList
            Dim intFolderMonitoringOperatingType As Integer
            Dim boolUACError As Boolean
            Dim boolLegacyAutorun As Boolean
            Dim objProcessStart As System.Diagnostics.ProcessStartInfo
            Dim objProcess As System.Diagnostics.Process

            ' A machine setting of 1 shows a single dialog at startup and is then reset to 0, so
            ' the dialog appears only on the first launch after the setting is turned on.
            If Common.GetMachineConfiguration("DebugBackgroundAddIn", "", 0) = 1 Then
                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(23248, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                Common.SetMachineConfiguration("DebugBackgroundAddIn", 0, "", True)
            End If

            'Check that the addin is running in a background thread
            If strCategory <> "background" Then
                ' Any category other than background only logs here. The whole startup body sits
                ' in the Else branch, so that thread gets no remoting, no settings checks and no
                ' timer.
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Category is '" & strCategory & "', while 'background' was expected. Closing down Add-In.", LogLevels.Information, "log.txt")
            Else
                'Check for intallation type
                strServer = Common.GetMachineConfiguration("Server", "", Nothing)
                ' With no Server setting, the add-in can only continue when this machine holds the
                ' database itself (Standalone or ServerAndClient). A Server value already present
                ' skips straight to the activation check.
                If strServer Is Nothing Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - ", LogLevels.Information, "log.txt")

                    'Check for installation type
                    If Common.GetMachineConfiguration("InstallationType", "", "") = "Standalone" Or Common.GetMachineConfiguration("InstallationType", "", "") = "ServerAndClient" Then
                        'Set default connection if not set
                        Dim strConnErrorMessage As String = Nothing
                        ' On failure, any error text comes back in strConnErrorMessage. If it
                        ' stays Nothing, the failure is only logged and no dialog is shown. Launch
                        ' returns in both cases.
                        If Not InitialConfiguration.SetDefaultConnection(strConnErrorMessage) Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There was a problem setting the default connection", LogLevels.Information, "log.txt")
                            If Not strConnErrorMessage Is Nothing Then
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Notifying the user with the message '" & strConnErrorMessage & "'", LogLevels.Information, "log.txt")
                                objHost.MediaCenterEnvironment.Dialog(strConnErrorMessage, "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            End If
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", LogLevels.Information, "log.txt")
                            Return
                        Else
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default connection have been set", LogLevels.Information, "log.txt")
                        End If
                    Else
                        'Not set to use local database

                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Install is configured as client, but connection is not yet set. The background add-in is ending.", LogLevels.Information, "log.txt")
                        ' A client install with no server connection ends without telling the
                        ' user; only the log records it.
                        Return
                    End If
                End If

                'Check that the application is activated
                'Sub is in Common
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Checking activation", LogLevels.Information, "log.txt")
                ' Activation is attempted only when IsActivated reports False.
                boolSuccess = Common.IsActivated(True, True)
                If boolSuccess = False Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Installation is not activated.", LogLevels.Information, "log.txt")
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Performing initial activation.", LogLevels.Information, "log.txt")

                    Dim strActivateProductErrorMessage As String = Nothing
                    ' Follows the same pattern as the default-connection step: a failed
                    ' ActivateProduct shows its message only when one was returned, then ends
                    ' Launch.
                    If Not InitialConfiguration.ActivateProduct(strActivateProductErrorMessage) Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There was a problem activating the product", LogLevels.Information, "log.txt")
                        If Not strActivateProductErrorMessage Is Nothing Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Notifying the user with the message '" & strActivateProductErrorMessage & "'", LogLevels.Information, "log.txt")
                            objHost.MediaCenterEnvironment.Dialog(strActivateProductErrorMessage, "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                        End If
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - The background add-in is ending.", LogLevels.Information, "log.txt")
                        Return
                    Else
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Product is activated", LogLevels.Information, "log.txt")
                    End If

                End If

                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Starting Tray Application if not already started", LogLevels.Information, "log.txt")
                ' Launch continues only when StartTrayApplication reports success. Otherwise a
                ' localized dialog is shown and nothing after this point runs.
                If Not Common.StartTrayApplication() Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Tray application not started.", LogLevels.Information, "log.txt")
                    objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(50440, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                    Return
                End If

                'Set the install path variable
                strInstallPath = Common.GetInstallPath

                ' strInstallPath and strDatabasePath are fields, not locals, so the values found
                ' here stay available to the rest of the class after Launch returns.
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Detected My Movies installation at: '" & strInstallPath & "'.", LogLevels.Information, "log.txt")
                'Set the database path variable
                strDatabasePath = Common.GetFilePath

                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Detected My Movies file storage location at: '" & strDatabasePath & "'.", LogLevels.Information, "log.txt")

                'Get the computer name
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Reading machine name.", LogLevels.Information, "log.txt")
                Try
                    ' A failed host-name lookup is swallowed. strMachineName keeps whatever it
                    ' held before, which the following log line then records.
                    strMachineName = System.Net.Dns.GetHostName
                Catch ex As Exception
                    'Ignore errors
                End Try
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name is '" & strMachineName & "'.", LogLevels.Information, "log.txt")

                Dim isConsoleSession As Boolean = False

                Try
                    ' The presence of the console key in the host capabilities decides how
                    ' remoting starts below. If the host cannot be queried at all, the user is
                    ' alerted and Launch ends.
                    isConsoleSession = objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console")
                Catch ex As Exception
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not access objHost to get console information '" & ex.Message & "'. Altering user and closing down.", LogLevels.ErrorsAndWarnings, "log.txt")
                    Try
                        ' The alert has its own Try because the host has just failed once; a
                        ' second failure is only logged before returning.
                        objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22971, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                    Catch ex2 As Exception
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Could not alert the user.", LogLevels.ErrorsAndWarnings, "log.txt")
                    End Try
                    Return
                End Try

                ' Console sessions and non-extender sessions both pass offset 0 to Remoting_Start.
                ' Only an extender session passes its user number, which the log describes as an
                ' offset above the default port.
                If isConsoleSession Then

                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console detected, starting remoting service on default port.", LogLevels.Information, "log.txt")
                    Remoting_Start(0)
                Else
                    ' The extender test does not depend on case, because strUserName is lowered
                    ' before StartsWith.
                    If strUserName.ToLower.StartsWith("mcx") Then
                        Dim intUserNumber As Integer = -1
                        Try
                            ' The user number is the fourth character of Environment.UserName. For
                            ' example, Mcx2 gives CInt("2") = 2 and then Remoting_Start(2). A name
                            ' shorter than four characters, or a non-digit there, throws. The
                            ' error is swallowed, intUserNumber stays -1, and remoting is not
                            ' started.
                            intUserNumber = CInt(Environment.UserName.Substring(3, 1))
                        Catch ex As Exception
                        End Try
                        If intUserNumber > -1 Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected with username '" & strUserName & "', starting remoting port " & intUserNumber & " numbers higher than default port.", LogLevels.Information, "log.txt")
                            Remoting_Start(intUserNumber)
                        Else
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Extender session detected, but user number could not be found. Remoting was not started.", LogLevels.Information, "log.txt")
                        End If
                    Else
                        'Assume terminal service session is always using user session 0
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session was detected to be a terminal service session, starting remoting on default port.", LogLevels.Information, "log.txt")
                        Remoting_Start(0)
                    End If
                End If

                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Machine name read as '" & strMachineName & "'.", LogLevels.Information, "log.txt")

                'Ensure that we have default values for user settings
                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Ensuring default user settings.", LogLevels.Information, "log.txt")
                ' Default user settings are created before any of the GetUserConfiguration reads
                ' that follow in this method.
                Common.CreateDefaultUserSettings()

                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Finished checking start menu link.", LogLevels.Information, "log.txt")

                ' Server is read again instead of reusing strServer, so any value stored during
                ' the default-connection step above is seen here. Without a server, the Else
                ' branch ends Launch.
                If Not Common.GetMachineConfiguration("Server", "", Nothing) Is Nothing Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Found.", LogLevels.Information, "log.txt")
                    objConn = New SqlConnection(Common.GetConnectionString(30, Nothing))
                    Try
                        Common.WriteLog("AddIn.Launch- Open objConn", LogLevels.Information, "log.txt")
                        ' A failed open is logged and ends Launch with Exit Sub, so the library
                        ' timer never starts for this session.
                        objConn.Open()
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database opened sucessfully.", LogLevels.Information, "log.txt")
                    Catch ex As Exception
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database could not be opened '" & ex.Message & "', closing down the service.", LogLevels.Information, "log.txt")
                        Exit Sub
                    End Try
                    Try
                        ' If reading the version throws, the connection is closed first and then
                        ' the same exception is rethrown out of Launch.
                        intDatabaseActualVersion = Common.GetDatabaseVersion(objConn)
                    Catch
                        objConn.Close()
                        Throw
                    End Try

                    ' The stored version must equal Database.intCurrentDatabaseVersion exactly. An
                    ' older database shows one localized dialog and a newer one shows another;
                    ' both close the connection and end Launch. For example, a database at 40 with
                    ' a current value of 41 takes the first branch.
                    If intDatabaseActualVersion < Database.intCurrentDatabaseVersion Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database version was '" & intDatabaseActualVersion & "', expected '" & Database.intCurrentDatabaseVersion & "'", LogLevels.Information, "log.txt")
                        objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(10476, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                        objConn.Close()
                        Exit Sub
                    ElseIf intDatabaseActualVersion > Database.intCurrentDatabaseVersion Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Database version was '" & intDatabaseActualVersion & "', expected '" & Database.intCurrentDatabaseVersion & "'", LogLevels.Information, "log.txt")
                        objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(10478, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                        objConn.Close()
                        Exit Sub
                    End If

                    ' The connection serves only the version check and is closed before the
                    ' interactive steps below.
                    If objConn.State = ConnectionState.Open Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Closing database.", LogLevels.Information, "log.txt")
                        Common.WriteLog("AddIn.Launch- Close objConn", LogLevels.Information, "log.txt")
                        objConn.Close()
                    End If
                Else
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Server Not Set.", LogLevels.Information, "log.txt")
                    'Write to the log file
                    Dim intConfigurationWarning As Integer = Common.GetUserConfiguration("ConfigurationWarning", "Background Service", 1, Nothing)
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Configuration Warning detected to be '" & intConfigurationWarning.ToString & "'", LogLevels.Information, "log.txt")
                    ' The warning is shown while ConfigurationWarning is 1, which is also its
                    ' default when unset. A dialog result of 101 writes 0 so the warning is not
                    ' shown on later launches; any other result leaves it at 1.
                    If Common.GetUserConfiguration("ConfigurationWarning", "Background Service", 1, Nothing) = 1 Then
                        'Display the warning dialog
                        objChoices = New ArrayList
                        objChoices.Add(Common.LocalizationString(22687, "", False))
                        objChoices.Add(Common.LocalizationString(22688, "", False))
                        ' The two localized strings in objChoices become the dialog's custom
                        ' buttons, and the result identifies which one was chosen.
                        intDialogResult = objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22589, "", False), "My Movies", objChoices, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                        If intDialogResult = 101 Then
                            Common.SetUserConfiguration("ConfigurationWarning", 0, "Background Service", True, Nothing)
                        End If
                    End If
                    ' Without a server, Launch stops here after the optional warning. That is
                    ' before any changer, folder or autorun setup and before the timer starts.
                    Exit Sub
                End If

                ' Only logs the session type. The same capability check is repeated before each
                ' console-only block below.
                If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session detected to be running on console.", LogLevels.Information, "log.txt")
                Else
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Session is not running on console.", LogLevels.Information, "log.txt")
                End If

                ' The relative path resolves against the process's current directory, so this
                ' removes folder.jpg from whichever folder the host process started in. A failed
                ' delete is ignored.
                If System.IO.File.Exists(".\folder.jpg") Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Deleting incorrect folder.jpg from ehome folder.", LogLevels.Information, "log.txt")
                    Try
                        System.IO.File.Delete(".\folder.jpg")
                    Catch ex As Exception
                        'Ignore erroes
                    End Try
                End If

                'Get the list of changers connnected, it wil null unless the user is running in a console
                If Not objHost.MediaCenterEnvironment.MediaChangers Is Nothing Then
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Media Changers: " & objHost.MediaCenterEnvironment.MediaChangers.Count, LogLevels.Information, "log.txt")

                    If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                        For Each objChanger In objHost.MediaCenterEnvironment.MediaChangers
                            ' Only the first entry of each changer's GetDriveDiscData list is
                            ' used, so each changer adds a single path.
                            objDriveDiscData = objChanger.GetDriveDiscData()(0)

                            ' Paths form a list where each entry ends in a semicolon. For example,
                            ' two changers with drive paths E: and F: give "E:\;F:\;", which is
                            ' then stored as ShowDiscsInDrivesIgnore.
                            strIgnoreDrivePaths += objDriveDiscData.DrivePath & "\;"
                        Next objChanger

                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Setting the system to ignore the changer drives '" & strIgnoreDrivePaths & "' for ShowDiscsInDrives.", LogLevels.Information, "log.txt")
                        Common.SetMachineConfiguration("ShowDiscsInDrivesIgnore", strIgnoreDrivePaths, "", True)
                    End If
                Else
                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - There are no Media Changers connected", LogLevels.Information, "log.txt")
                End If

                ' The changer monitoring questions are asked only in a console session that
                ' reports at least one changer.
                If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                    'Check for media changers and enable configuration for it
                    If Not objHost.MediaCenterEnvironment.MediaChangers Is Nothing Then
                        If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                            ' A value of -1 means ChangerMonitoringEnabled was never stored. Once
                            ' it holds 0 or 1, this block only logs the stored value.
                            If Common.GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1, Nothing) = -1 Then
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is not configured.", LogLevels.Information, "log.txt")

                                'Present the user with a dialog
                                Dim intResult As Integer = -1

                                ' intResult, declared just above at -1, carries the outcome to the
                                ' final check. A value of 1 enables changer monitoring, 0 disables
                                ' it, and -1 writes nothing, so these questions come back on the
                                ' next launch.
                                Common.ConfigureCountry()

                                ' The country question is asked only while AcceptUSorUK is unset.
                                ' If it is already set, intResult is still -1 here and the
                                ' keep/remove step decides it.
                                If Common.GetUserConfiguration("AcceptUSorUK", "", Nothing, Nothing) Is Nothing Then
                                    strCountry = Common.GetUserConfiguration("Country", "", "", Nothing)
                                    ' With a stored country, String.Format puts it into the
                                    ' localized question. The answer only sets AcceptUSorUK to
                                    ' True or False, and either answer sets intResult to 1.
                                    If Not strCountry = "" Then
                                        'Offer the user to use the default country information
                                        If objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(22302, "", False), strCountry), "My Movies", New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing) = DialogResult.Yes Then
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.TrueString, "", True, Nothing)
                                        Else
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.FalseString, "", True, Nothing)
                                        End If
                                        intResult = 1
                                    Else
                                        ' Without a stored country, Yes clears Country, accepts US
                                        ' or UK data and sets intResult to 1. No sets intResult to
                                        ' 0.
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default country not found, asking user to use US or UK.", LogLevels.Information, "log.txt")

                                        'Ask the user to use US or UK data
                                        If objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22303, "", False), "My Movies", New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing) = DialogResult.Yes Then
                                            'User wants to use US or UK data
                                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User accepted to use US or UK data.", LogLevels.Information, "log.txt")
                                            Common.SetUserConfiguration("Country", "", "", True, Nothing)
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.TrueString, "", True, Nothing)
                                            intResult = 1
                                        Else
                                            'The user does not want to use US or UK data
                                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User did not want to use US or UK data, disabling folder monitoring.", LogLevels.Information, "log.txt")
                                            ' Writing 0 here means the folder-monitoring block
                                            ' further down reads 0 instead of -1, so its question
                                            ' is not asked in this launch or later ones.
                                            Common.SetUserConfiguration("FolderMonitoringEnabled", 0, "Background Service", True, Nothing)
                                            intResult = 0
                                        End If
                                    End If
                                End If

                                'Check if the user as configured if changers should remove or stay after pairing
                                If Common.GetUserConfiguration("ChangerRemovedTitle", "Background Service", Nothing, Nothing) Is Nothing Then
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title handling is not configured.", LogLevels.Information, "log.txt")
                                    ' A decline (0) from the country step above is kept unless
                                    ' the user picks "ask me later"; otherwise the branches below
                                    ' set intResult for the check that enables or disables changer monitoring.
                                    objChangerDialogOptions = New ArrayList
                                    objChangerDialogOptions.Add(Common.LocalizationString(22304, "", False))
                                    objChangerDialogOptions.Add(Common.LocalizationString(22305, "", False))
                                    objChangerDialogOptions.Add(Common.LocalizationString(22306, "", False))
                                    ' Custom button results 100 and 101 store Remove and Keep.
                                    ' Every other result is treated as "ask me later".
                                    intKeepOrRemove = objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22307, "", False), "My Movies", objChangerDialogOptions, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                                    If intKeepOrRemove = 100 Then
                                        'Remove the discs from movie library
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Remove' to question weather or not to keep discs in Media Changers.", LogLevels.Information, "log.txt")
                                        Common.SetUserConfiguration("ChangerRemovedTitle", "Remove", "Background Service", True, Nothing)
                                        If intResult <> 0 Then intResult = 1
                                    ElseIf intKeepOrRemove = 101 Then
                                        'keep the disc in movie library
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Keep' to question weather or not to keep discs in Media Changers.", LogLevels.Information, "log.txt")
                                        Common.SetUserConfiguration("ChangerRemovedTitle", "Keep", "Background Service", True, Nothing)
                                        If intResult <> 0 Then intResult = 1
                                    Else
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User responded 'Ask me later' to question weather or not to keep discs in Media Changers.", LogLevels.Information, "log.txt")
                                        objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22308, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                                        ' This resets even a 0 from the country step, so
                                        ' ChangerMonitoringEnabled is not written and the block
                                        ' runs again next launch.
                                        intResult = -1
                                    End If
                                Else
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer remove title is already configured.", LogLevels.Information, "log.txt")
                                    ' With the keep/remove answer already stored, only a country
                                    ' refusal stops monitoring from being enabled. For example,
                                    ' AcceptUSorUK already set and ChangerRemovedTitle already
                                    ' Keep takes intResult from -1 to 1, so monitoring is enabled
                                    ' without any dialog.
                                    If intResult <> 0 Then intResult = 1
                                End If


                                ' For example, a country refusal (0) followed by Remove keeps
                                ' intResult at 0, so monitoring is disabled and the user is told.
                                ' An intResult of -1 falls through both branches and stores
                                ' nothing.
                                If intResult = 1 Then
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Enabling changer monitoring.", LogLevels.Information, "log.txt")
                                    Common.SetUserConfiguration("ChangerMonitoringEnabled", 1, "Background Service", True, Nothing)
                                ElseIf intResult = 0 Then
                                    Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Disabling changer monitoring.", LogLevels.Information, "log.txt")
                                    Common.SetUserConfiguration("ChangerMonitoringEnabled", 0, "Background Service", True, Nothing)
                                    'Inform the user that we won't be using changers
                                    objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22309, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                                End If
                            Else
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Changer monitoring is already configured to '" & Common.GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", -1, Nothing) & "'.", LogLevels.Information, "log.txt")
                            End If
                        End If
                    End If
                End If

                ' The folder-monitoring questions are also limited to console sessions.
                If objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                    'Check if the user wants to Monitor local drives and network shares
                    If Common.GetUserConfiguration("FolderMonitoringEnabled", "Background Service", -1, Nothing) = -1 Then

                        ' The question is asked only while FolderMonitoringEnabled is -1, and
                        ' never on an installation typed Client.
                        If Common.GetMachineConfiguration("InstallationType", "", "") <> "Client" Then

                            objAutoRunOptions = New ArrayList
                            objAutoRunOptions.Add(DialogButtons.Yes)
                            objAutoRunOptions.Add(DialogButtons.No)
                            ' The button list mixes two standard buttons with one localized custom
                            ' string.
                            objAutoRunOptions.Add(Common.LocalizationString(22310, "", False))
                            intAutostartResult = -1
                            ' The raw result is logged. A result of 2 is taken as agreement and 3
                            ' as a lasting refusal. Any other result leaves intAutostartResult at
                            ' -1, so nothing is written and the question returns next launch.
                            intKeepOrRemove = objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22311, "", False), "My Movies", objAutoRunOptions, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            Common.WriteLog(intKeepOrRemove.ToString, LogLevels.Information, "log.txt")
                            If intKeepOrRemove = 2 Then
                                intAutostartResult = 1
                                ' The country questions repeat here, gated on AcceptUSorUK in the
                                ' same way, for users who have not answered them yet. With a
                                ' stored country, either answer keeps intAutostartResult at 1.
                                Common.ConfigureCountry()

                                If Common.GetUserConfiguration("AcceptUSorUK", "", Nothing, Nothing) Is Nothing Then
                                    strCountry = Common.GetUserConfiguration("Country", "", "", Nothing)
                                    If Not strCountry = "" Then
                                        'Offer the user to use the default country information
                                        If objHost.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(22302, "", False), strCountry), "My Movies", New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing) = DialogResult.Yes Then
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.TrueString, "", True, Nothing)
                                        Else
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.FalseString, "", True, Nothing)
                                        End If
                                    Else
                                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Default country not found, asking user to use US or UK.", LogLevels.Information, "log.txt")

                                        'Ask the user to use US or UK data
                                        If objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22303, "", False), "My Movies", New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing) = DialogResult.Yes Then
                                            'User wants to use US or UK data
                                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User accepted to use US or UK data.", LogLevels.Information, "log.txt")
                                            Common.SetUserConfiguration("Country", "", "", True, Nothing)
                                            Common.SetUserConfiguration("AcceptUSorUK", Boolean.TrueString, "", True, Nothing)
                                        Else
                                            'The user does not want to use US or UK data
                                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - User did not want to use US or UK data, disabling Media Changer monitoring.", LogLevels.Information, "log.txt")
                                            ' A refusal here writes ChangerMonitoringEnabled = 0,
                                            ' replacing any value the changer block stored earlier
                                            ' in this launch. It also sets intAutostartResult to
                                            ' 0, so folder monitoring is turned off as well.
                                            Common.SetUserConfiguration("ChangerMonitoringEnabled", 0, "Background Service", True, Nothing)
                                            intAutostartResult = 0
                                        End If
                                    End If
                                End If
                            ElseIf intKeepOrRemove = 3 Then
                                'Never disturb
                                intAutostartResult = 0
                            End If

                            ' A result of 1 enables monitoring and also switches on the Media
                            ' Center video and DVD library folders under the Monitoring key. A
                            ' result of 0 stores a refusal. Both show a confirming dialog.
                            If intAutostartResult >= 0 Then
                                If intAutostartResult = 1 Then
                                    'User wants to monitor folders
                                    Common.SetUserConfiguration("FolderMonitoringEnabled", 1, "Background Service", True, Nothing)
                                    Common.SetUserConfiguration("IncludeMediaCenterVideoFolders", 1, "Background Service\MediaFolders\Monitoring", True, Nothing)
                                    Common.SetUserConfiguration("IncludeMediaCenterDVDLibraryFolders", 1, "Background Service\MediaFolders\Monitoring", True, Nothing)
                                    objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22312, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                                Else
                                    'User does not want to monitor folders
                                    Common.SetUserConfiguration("FolderMonitoringEnabled", 0, "Background Service", True, Nothing)
                                    objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22314, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                                End If
                            End If
                        End If
                    End If

                    'Check if folder monitoring is enabled
                    If Common.GetUserConfiguration("FolderMonitoringEnabled", "Background Service", 0, Nothing) = 1 Then
                        'Check if folder monitoring operating mode is configured
                        If Common.GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", Nothing, Nothing) Is Nothing Then
                            'Present the user with a dialog
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Folder monitoring operating mode is not configured.", LogLevels.Information, "log.txt")

                            ' The operating mode is asked whenever monitoring is on and no mode is
                            ' stored. An unset FolderMonitoringEnabled reads as 0 here, so the
                            ' mode is asked only once monitoring is enabled, including when that
                            ' happened on an earlier launch.
                            objFolderDialogOptions = New ArrayList
                            objFolderDialogOptions.Add(Common.LocalizationString(22457, "", False))
                            objFolderDialogOptions.Add(Common.LocalizationString(22458, "", False))
                            objFolderDialogOptions.Add(Common.LocalizationString(22459, "", False))
                            intFolderMonitoringOperatingType = objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22460, "", False), "My Movies", objFolderDialogOptions, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            ' Results 100, 101 and 102 map to Strict, Loose and Confirmative.
                            If intFolderMonitoringOperatingType = 100 Then
                                'Strict
                                Common.SetUserConfiguration("FolderMonitoringOperatingType", "Strict", "Background Service", True, Nothing)
                            ElseIf intFolderMonitoringOperatingType = 101 Then
                                'Loose
                                Common.SetUserConfiguration("FolderMonitoringOperatingType", "Loose", "Background Service", True, Nothing)
                            ElseIf intFolderMonitoringOperatingType = 102 Then
                                'Confirmative
                                Common.SetUserConfiguration("FolderMonitoringOperatingType", "Confirmative", "Background Service", True, Nothing)
                            Else
                                ' No mode is stored on this path, so the mode question is asked
                                ' again on the next launch.
                                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(22461, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            End If
                        Else
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Folder monitoring operating mode is configured as '" & Common.GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", "", Nothing) & "'.", LogLevels.Information, "log.txt")
                        End If
                    End If

                End If

                'Check if autorun is disabled, asking a user only once
                boolAutorunDisabled = Common.IsAutorunDisabled()
                ' The disabled-autorun check runs on every launch whatever the session type. The
                ' dialog appears only while IgnoreDisabledAutorun is 0. A result of 101 tries to
                ' re-enable autorun through the UAC helper, 102 stores 1 so the warning never
                ' returns, and any other result leaves it to be asked next time.
                If boolAutorunDisabled And Common.GetUserConfiguration("IgnoreDisabledAutorun", "Background Service", 0, Nothing) = 0 Then
                    objAutoRunOptions = New ArrayList
                    objAutoRunOptions.Add(Common.LocalizationString(23285, "", False))
                    objAutoRunOptions.Add(Common.LocalizationString(23286, "", False))
                    objAutoRunOptions.Add(Common.LocalizationString(23287, "", False))
                    intKeepOrRemove = objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(23288, "", False), "My Movies", objAutoRunOptions, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                    If intKeepOrRemove = 101 Then
                        'User wants to re-anable autorun, via UAC prompt
                        Common.SetMyMoviesVariable("MyMovies-UAC-Task", "EnableAutorun")

                        'Start UAC task
                        objProcessStart = New System.Diagnostics.ProcessStartInfo
                        ' The task name is placed in MyMovies-UAC-Task before the helper starts.
                        ' The outcome is read back from MyMovies-UAC-Task-Return after it exits.
                        objProcessStart.FileName = Common.GetInstallPath() & "My Movies UAC.exe"
                        ' Shell execution is what lets Windows raise a UAC prompt when the helper
                        ' starts. CreateNoWindow has no effect under shell execution, so the
                        ' hidden window style is the setting that applies.
                        objProcessStart.UseShellExecute = True
                        objProcessStart.CreateNoWindow = True
                        objProcessStart.WindowStyle = ProcessWindowStyle.Hidden

                        ' The return variable is cleared before the start, so a Success left by an
                        ' earlier run cannot be read as this run's result.
                        Common.SetMyMoviesVariable("MyMovies-UAC-Task-Return", "")

                        boolUACError = False

                        Try
                            objProcess = System.Diagnostics.Process.Start(objProcessStart)
                            ' Waits in ten-second steps and logs each time until the helper exits.
                            ' There is no overall limit, so this thread stays in the loop for as
                            ' long as the helper keeps running.
                            Do While Not objProcess.WaitForExit(10000)
                                Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Waiting for UAC process to exit", LogLevels.Information, "log.txt")
                            Loop
                        Catch ex As Exception
                            ' Any exception while starting or waiting marks a UAC error. The
                            ' return variable is still checked below, so a Success written before
                            ' the failure still counts.
                            boolUACError = True
                        End Try

                        ' Autorun is assumed to still be disabled unless the helper wrote exactly
                        ' "Success".
                        boolLegacyAutorun = True

                        If Not Common.GetMyMoviesVariable("MyMovies-UAC-Task-Return") Is Nothing Then
                            If Common.GetMyMoviesVariable("MyMovies-UAC-Task-Return") = "Success" Then
                                'Autorun has been re-enabled
                                boolLegacyAutorun = False
                            End If
                        End If

                        ' Three outcomes each get their own localized dialog: an error starting or
                        ' waiting on the helper, a helper run that did not report Success, and
                        ' success.
                        If boolLegacyAutorun Then
                            'Inform the user that the UAC prompt was not confirmed
                            If boolUACError Then
                                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(23289, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            Else
                                objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(23290, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                            End If
                        Else
                            objHost.MediaCenterEnvironment.Dialog(Common.LocalizationString(23291, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, Common.GetInstallPath & "MyMovies.png", Nothing)
                        End If
                    ElseIf intKeepOrRemove = 102 Then
                        'Ignore warnings in the future
                        Common.SetUserConfiguration("IgnoreDisabledAutorun", 1, "Background Service", True, Nothing)
                    End If
                End If

                ' This check only logs. Without a console, the changer questions above were
                ' skipped and nothing here configures changers.
                If Not objHost.MediaCenterEnvironment.MediaChangers Is Nothing Then
                    If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                        Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Found one or more Media Changers.", LogLevels.Information, "log.txt")

                        If Not objHost.MediaCenterEnvironment.Capabilities.ContainsKey("console") Then
                            Common.WriteLog("AddIn.Launch" & strUserName & "." & Thread.CurrentThread.Name & " - Console required to use Media Changers.", LogLevels.Information, "log.txt")
                        End If
                    End If
                End If

                ' Reached only after every gate above has passed. The handler is attached before
                ' the timer is enabled, so the first Elapsed event, about 1000 ms later, already
                ' reaches CheckLibraryTimer_Elapsed.
                AddHandler tmrCheckLibrary.Elapsed, AddressOf CheckLibraryTimer_Elapsed
                tmrCheckLibrary.Interval = 1000
                tmrCheckLibrary.Enabled = True

            End If

        End Sub
    End Class
End Class
