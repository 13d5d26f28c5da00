' A Windows Media Center add-in entry point that puts each launch through a series of checks and
' then opens the requested part of the interface. The host hands its entry-point settings to
' Initialize, which keeps them for Launch. Launch reads the "context" key, checks either installer
' activation or a signed-in end user, probes the database and file storage, and then dispatches by
' context to the menu, trailers, search, disc playback or disc copying. Screens are driven through
' an Application object built on a fresh ExtendedHistoryOrientedPageSession, and Uninitialize
' stops whatever copy or transcode work that object still holds. ConfirmPoints decides whether the
' points recorded in machine configuration reach a required amount, refreshing them when they fall
' short.
Option Strict Off
Option Explicit On

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.UI
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.Win32
Imports System.Data.Common
Imports System.IO
Imports System.Threading

''' <summary>
''' Host-facing object: the host calls Initialize first, then Launch, and Uninitialize at shutdown.
''' Launch depends on the dictionaries stored by Initialize, and Uninitialize depends on the
''' Application created by Launch, so the fields below carry state across these calls.
''' </summary>
Public Class MyAddIn
    Implements IAddInModule, IAddInEntryPoint

#Region "Declarations"

    ''' <summary>
    ''' Page session for the Application; every branch of Launch that opens a screen replaces it
    ''' with a new instance before building the Application.
    ''' </summary>
    Private objSession As ExtendedHistoryOrientedPageSession
    ''' <summary>
    ''' Application created by Launch for screen branches; Uninitialize uses it to stop copy and
    ''' transcode work, and Launch runs the update and points checks only when it is set.
    ''' </summary>
    Private objApplication As Application
    ''' <summary>
    ''' When set, Launch opens it just before the file-storage check and closes it right after.
    ''' </summary>
    Private objImpersonation As Impersonation = Nothing

    Private appInfoLaunch As System.Collections.Generic.Dictionary(Of String, Object)
    ''' <summary>
    ''' Launch reads only the "context" key of this dictionary to choose what to open; a missing
    ''' dictionary or a missing key leaves the context as Nothing.
    ''' </summary>
    Private entryPointInfoLaunch As System.Collections.Generic.Dictionary(Of String, Object)

#End Region

#Region "Initialize and Uninitialize"

    ''' <summary>
    ''' Stores the host dictionaries as given; it must run before Launch, which has no other source
    ''' for the entry point context.
    ''' </summary>
    Public Sub Initialize(ByVal appInfo As System.Collections.Generic.Dictionary(Of String, Object), ByVal entryPointInfo As System.Collections.Generic.Dictionary(Of String, Object)) Implements IAddInModule.Initialize
        Common.WriteLog("MCML.Launch.Initialize", 255, "log.txt")
        appInfoLaunch = appInfo
        entryPointInfoLaunch = entryPointInfo
    End Sub

    Public Sub Uninitialize() Implements IAddInModule.Uninitialize
        Common.WriteLog("MCML.Launch.Uninitialize." & Thread.CurrentThread.Name, 255, "log.txt")
        ' Each object is checked for Nothing before use, because Uninitialize can run after Launch
        ' exited early or when no copy or playback was ever started.
        Try
            If Not objApplication Is Nothing Then
                ' The disc copier is closed before it is disposed, so its session ends before its
                ' resources are released.
                If Not objApplication.CopyDisc Is Nothing Then
                    objApplication.CopyDisc.Close()
                    objApplication.CopyDisc.Dispose()
                End If
                If Not objApplication.PlayControl Is Nothing Then
                    If Not objApplication.PlayControl.Transcoder Is Nothing Then
                        ' Only the transcoder is cancelled; the play control itself is left as is.
                        objApplication.PlayControl.Transcoder.Cancel()
                    End If
                End If
            End If
        Catch ex As System.Exception
            ' Errors during teardown go to the shared exception handler rather than back to the
            ' host.
            Application.Current.CaughtException(ex)
        End Try
    End Sub

#End Region

#Region "Launching"

    ''' <summary>
    ''' Runs the launch as a series of checks, each ending with a host dialog and Exit Sub on
    ''' failure: activation or user, database version, file storage, then per-context conditions. A
    ''' PlayDisc context skips the database and storage checks. Everything sits inside one Try, so
    ''' an unexpected error goes to Application.Current.CaughtException instead of the host.
    ''' </summary>
    Public Sub Launch(ByVal host As Microsoft.MediaCenter.Hosting.AddInHost) Implements IAddInEntryPoint.Launch

        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name, 255, "log.txt")
        Try
            Dim objConnection As DbConnection
            Dim strEntryPoint As String
            ' Stays Nothing when no context is given; VB treats Nothing as an empty string in the
            ' <> and = tests below, so it counts as not PlayDisc and falls to Case Else, the main
            ' menu.
            strEntryPoint = Nothing
            If entryPointInfoLaunch IsNot Nothing Then
                If entryPointInfoLaunch.ContainsKey("context") Then strEntryPoint = entryPointInfoLaunch("context").ToString()
            Else
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - entryPointInfoLaunch is Nothing", 255, "log.txt")
            End If
            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Entry Point Context '" & strEntryPoint & "'", 255, "log.txt")

            ' Installer installations are checked on stored activation values, end-user
            ' installations on a stored web service user name.
            If Common.GrantedInstaller Then

                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Installation is an installer installation.", 255, "log.txt")

                ' Not binds looser than =, so each term reads Not (value = ""). All three of
                ' LicenseKey, ActivationKey and ActivationCheck must be non-empty, otherwise the
                ' not-activated dialog is shown. And does not short-circuit, so all three values
                ' are read.
                If Not CStr(Common.GetMachineConfiguration("LicenseKey", "", "")) = "" And Not CStr(Common.GetMachineConfiguration("ActivationKey", "", "")) = "" And Not CStr(Common.GetMachineConfiguration("ActivationCheck", "", "")) = "" Then

                    Dim objMD5Encryption As New MD5Encryption

                    ' The licence key is tested against the product-20 pattern first. Only a
                    ' product-21 match stops the launch here; a product-20 match, or a key
                    ' matching neither, carries on.
                    Dim isProduct20 As Boolean = objMD5Encryption.Verify("MmCSC-InstallerProduct20-MmCSC", Common.GetMachineConfiguration("LicenseKey", "", Nothing))
                    If isProduct20 Then
                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Installation is activated, and license is for product 20", 255, "log.txt")
                    Else
                        Dim isProduct21 As Boolean = objMD5Encryption.Verify("MmCSC-InstallerProduct21-MmCSC", Common.GetMachineConfiguration("LicenseKey", "", Nothing))
                        If isProduct21 Then
                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Installation is activated, but license is for product 21", 255, "log.txt")
                            host.MediaCenterEnvironment.Dialog("The license for My Movies 3 on your system does not include the Windows Media Center option.", "License Problem", DialogButtons.Ok, 0, True)
                            Exit Sub
                        End If
                    End If

                Else
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Installation is not activated.", 255, "log.txt")
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(22456, "", False), Common.LocalizationString(50007, "", False), DialogButtons.Ok, 0, True)
                    Exit Sub
                End If

            Else
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Installation is an end-user installation.", 255, "log.txt")
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - UserName is '" & Common.GetMachineConfiguration("UserName", "WebService", "").ToString() & "'.", 255, "log.txt")
                ' An empty stored user name means nobody is signed in, and the launch stops with a
                ' dialog.
                If Common.GetMachineConfiguration("UserName", "WebService", "").ToString() = "" Then

                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - There is no user logged in.", 255, "log.txt")
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50009, "", False), Common.LocalizationString(50008, "", False), DialogButtons.Ok, 0, True)
                    Exit Sub
                Else
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - There is a user logged in.", 255, "log.txt")
                End If
            End If

            ' A default backdrop quality is written only when the user has none stored, so an
            ' existing choice is never overwritten; installer installations always get 1080P.
            If Common.GrantedInstaller Then
                If Common.GetUserConfiguration("Backdrop-DisplayQuality", "", Nothing, Nothing) Is Nothing Then
                    Common.SetUserConfiguration("Backdrop-DisplayQuality", "1080P", "", True, Nothing)
                End If
            Else
                ' End-user installations get the 1080P default when contribution plus purchased
                ' points reach 1000. For example, 600 + 500 = 1100 qualifies, while 600 + 300 =
                ' 900 leaves the setting unset.
                If CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) >= 1000 Then
                    If Common.GetUserConfiguration("Backdrop-DisplayQuality", "", Nothing, Nothing) Is Nothing Then
                        Common.SetUserConfiguration("Backdrop-DisplayQuality", "1080P", "", True, Nothing)
                    End If
                ElseIf CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) >= 1000 Then
                    If Common.GetUserConfiguration("Backdrop-DisplayQuality", "", Nothing, Nothing) Is Nothing Then
                        Common.SetUserConfiguration("Backdrop-DisplayQuality", "720P", "", True, Nothing)
                    End If
                End If
            End If

            ' The connection object is built even for PlayDisc but opened only for other contexts;
            ' its State decides the branch at the next check.
            objConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
            objConnection.ConnectionString = Common.GetConnectionString(10, Nothing)

            If strEntryPoint <> "PlayDisc" Then
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Opening database to check connection.", 255, "log.txt")
                Try
                    ' An open failure is only logged; the connection then stays closed, and the
                    ' State test below leads to the database-unavailable dialog.
                    Database.OpenConn(objConnection)
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Database open.", 255, "log.txt")
                Catch ex As Exception
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Database could not be opened.", 255, "log.txt")
                End Try
            Else
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - PlayDisc context, no need to check database.", 255, "log.txt")
            End If

            ' PlayDisc passes whatever the connection state; any other context needs the probe
            ' above to have left the connection open.
            If strEntryPoint = "PlayDisc" Or objConnection.State = ConnectionState.Open Then
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Connection Open", 255, "log.txt")
                ' Stays 0 for PlayDisc; the version tests below are guarded by the context, so
                ' this 0 is not compared then.
                Dim intDatabaseVersion As Integer = 0
                If strEntryPoint <> "PlayDisc" Then
                    intDatabaseVersion = Common.GetDatabaseVersion(objConnection)
                End If
                ' The stored database version must equal Database.intCurrentDatabaseVersion
                ' exactly. Newer and older versions each get their own message under the same
                ' title, and the connection is closed before leaving.
                If strEntryPoint <> "PlayDisc" And intDatabaseVersion > Database.intCurrentDatabaseVersion Then
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Database version is higher than expected.", 255, "log.txt")
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50015, "", False), Common.LocalizationString(50014, "", False), DialogButtons.Ok, 0, True)
                    Database.CloseConn(objConnection)
                    Exit Sub
                ElseIf strEntryPoint <> "PlayDisc" And intDatabaseVersion < Database.intCurrentDatabaseVersion Then
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Database version is lower than expected.", 255, "log.txt")
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50016, "", False), Common.LocalizationString(50014, "", False), DialogButtons.Ok, 0, True)
                    Database.CloseConn(objConnection)
                    Exit Sub
                End If
                ' The connection only served the probe and the version read; it is closed before
                ' any screen opens, and no branch below uses it.
                If strEntryPoint <> "PlayDisc" Then Database.CloseConn(objConnection)

                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Checking if FileStorage is accessible.", 255, "log.txt")

                ' Defaults to False, so both a throwing Directory.Exists and an unreachable path
                ' lead to the storage-missing dialog.
                Dim blnFilePathExists As Boolean
                ' Impersonation is wrapped tightly around the directory test; the inner Try keeps
                ' an exception from skipping the Close.
                If Not objImpersonation Is Nothing Then objImpersonation.Open()
                If strEntryPoint <> "PlayDisc" Then
                    Try
                        blnFilePathExists = Directory.Exists(Common.GetFilePath())
                    Catch ex As Exception
                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Error checking if FileStorage is accesssible '" & ex.Message & "'.", 255, "log.txt")
                    End Try
                End If
                If Not objImpersonation Is Nothing Then objImpersonation.Close()

                If strEntryPoint = "PlayDisc" Or blnFilePathExists Then

                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - FileStorage is accessible.", 255, "log.txt")

                    ' Each screen branch builds a new session and Application on the host before
                    ' navigating; PlayDisc works directly on the host and creates no Application.
                    Select Case strEntryPoint
                        Case "Movies"

                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Creating application.", 255, "log.txt")
                            objSession = New ExtendedHistoryOrientedPageSession()
                            objApplication = New Application(objSession, host)

                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Going to main menu.", 255, "log.txt")
                            objApplication.GoToMainMenu()
                        Case "Trailers"
                            ' Trailers are refused while the user's OfflineMode setting is 1; any
                            ' other value, including the default 0, opens the trailer screen.
                            If CInt(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing)) <> 1 Then
                                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Creating application.", 255, "log.txt")
                                objSession = New ExtendedHistoryOrientedPageSession()
                                objApplication = New Application(objSession, host)
                                objApplication.GoToMovieTrailers()
                            Else
                                host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50026, "", False), Common.LocalizationString(50025, "", False), DialogButtons.Ok, 0, True)
                            End If
                        Case "Search"
                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Creating application.", 255, "log.txt")
                            objSession = New ExtendedHistoryOrientedPageSession()
                            objApplication = New Application(objSession, host)
                            ' Opens search with an empty query.
                            objApplication.GoToSearch("")
                        Case "PlayDisc"

                            ' The drive scan picks the first unmounted drive holding a recognised
                            ' disc. It then either plays a DVD in the host player or looks up the
                            ' newest registered AutoPlay handler for HD DVD or Blu-ray.
                            Dim blnIntegratedPlayerAvailable As Boolean = False
                            Dim strMediaType As String = Nothing
                            Dim strDriveLetterToPlay As String = Nothing
                            Dim strAppId As String = Nothing
                            Dim strEntryPointId As String = Nothing
                            ' Drives arrive as one string separated by "|"; an empty string skips
                            ' the scan and leads straight to the no-player dialog.
                            Dim strDrives As String = Common.DVDDrives()
                            If strDrives <> "" Then
                                For Each strCurrentDrive As String In strDrives.Split("|"c)
                                    ' Mounted drives are skipped, so only physical media in
                                    ' unmounted drives is considered.
                                    If Not Common.IsDriveMounted(strCurrentDrive) Then
                                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Drive '" & strCurrentDrive & "' is not mounted", 255, "log.txt")
                                        ' A return of 0 marks a match; the tests run in the order
                                        ' DVD, HD DVD, Blu-ray, and the first match sets the type.
                                        If Common.IsValidDVD(strCurrentDrive) = 0 Then
                                            strMediaType = "DVD"
                                        ElseIf Common.IsValidHDDVD(strCurrentDrive) = 0 Then
                                            strMediaType = "HD DVD"
                                        ElseIf Common.IsValidBluRay(strCurrentDrive) = 0 Then
                                            strMediaType = "Blu-ray"
                                        End If
                                        ' strMediaType stays Nothing until a match, and Exit For
                                        ' follows the first match, so a type is never carried from
                                        ' one drive to the next.
                                        If Not strMediaType Is Nothing Then
                                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Type in drive '" & strCurrentDrive & "' is '" & strMediaType & "'", 255, "log.txt")
                                            strDriveLetterToPlay = strCurrentDrive
                                            blnIntegratedPlayerAvailable = True
                                            If strMediaType = "DVD" Then
                                                host.MediaCenterEnvironment.PlayMedia(MediaType.Dvd, "DVD://" & strCurrentDrive.TrimEnd("\"c) & "/VIDEO_TS", False)
                                                host.MediaCenterEnvironment.MediaExperience.GoToFullScreen()
                                            Else
                                                ' HD DVD and Blu-ray are handed to another
                                                ' registered application; the matching AutoPlay
                                                ' category key is opened read-only.
                                                Dim objRegistrySource As RegistryKey = Nothing
                                                If strMediaType = "Blu-ray" Then
                                                    objRegistrySource = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Extensibility\Categories\AutoPlay\Blu-ray", False)
                                                ElseIf strMediaType = "HD DVD" Then
                                                    objRegistrySource = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Extensibility\Categories\AutoPlay\HD DVD", False)
                                                End If
                                                If Not objRegistrySource Is Nothing Then
                                                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AutoPlay key found", 255, "log.txt")
                                                    Dim lngValue As Long = 0
                                                    ' Each subkey name is an entry point id, and its
                                                    ' AppId value is the owning application. Subkeys
                                                    ' whose AppId contains the excluded id are skipped,
                                                    ' and among the rest the largest TimeStamp wins. A
                                                    ' missing TimeStamp counts as 1, which beats the
                                                    ' starting value 0, and ties keep the earlier
                                                    ' subkey. Example: subkeys with TimeStamps 5 and 9
                                                    ' give the one with 9.
                                                    For Each strKey As String In objRegistrySource.GetSubKeyNames
                                                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Key '" & strKey & "' found", 255, "log.txt")
                                                        Dim objRegistryKey As RegistryKey = objRegistrySource.OpenSubKey(strKey, False)
                                                        If Not objRegistryKey Is Nothing Then
                                                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AutoPlayKey found", 255, "log.txt")
                                                            If objRegistryKey.GetValue("AppId").ToString().IndexOf("8cab995a-5eef-4ea3-8b77-5c2e1c537c71") <= -1 Then
                                                                If CLng(objRegistryKey.GetValue("TimeStamp", 1)) > lngValue Then
                                                                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - TimeStamp is never", 255, "log.txt")
                                                                    lngValue = CLng(objRegistryKey.GetValue("TimeStamp", 1))
                                                                    strAppId = objRegistryKey.GetValue("AppId").ToString()
                                                                    strEntryPointId = strKey
                                                                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AppId '" & strAppId & "', EntryPoint '" & strEntryPointId & "'", 255, "log.txt")
                                                                Else
                                                                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - TimeStamp is not never", 255, "log.txt")
                                                                End If
                                                            Else
                                                                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AppId is My Movies copy, ignoring.", 255, "log.txt")
                                                            End If
                                                            ' Each subkey is closed once read; the parent key is
                                                            ' closed after the loop.
                                                            objRegistryKey.Close()
                                                        Else
                                                            Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AutoPlayKey key not found", 255, "log.txt")
                                                        End If
                                                    Next
                                                    objRegistrySource.Close()
                                                Else
                                                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - AutoPlay key not found", 255, "log.txt")
                                                End If
                                            End If
                                            ' The first drive with a disc is played; the drives after it are left alone.
                                            Exit For
                                        End If
                                    Else
                                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Drive '" & strCurrentDrive & "' is mounted, ignoring it", 255, "log.txt")
                                    End If
                                Next
                            End If
                            ' Reached when no drive qualified; the launch ends with a dialog.
                            If blnIntegratedPlayerAvailable = False Then
                                host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50028, "", False), Common.LocalizationString(50027, "", False), DialogButtons.Ok, 0, True)
                                Exit Sub
                            End If
                            ' Both values are set only by the HD DVD or Blu-ray lookup. A DVD
                            ' therefore always takes the Else branch, where neither media test
                            ' matches and nothing more happens.
                            If Not strAppId Is Nothing And Not strEntryPointId Is Nothing Then
                                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Launching Application Id '" & strAppId & "', Entry Point Id '" & strEntryPointId & "'", 255, "log.txt")
                                Try
                                    Dim arrArguments As New ArrayList
                                    ' Both strings are parsed as Guids, and no arguments are
                                    ' passed. A value that is not a Guid throws and, like a failed
                                    ' launch, ends in the launch-failed dialog and the shared
                                    ' handler.
                                    host.MediaCenterEnvironment.LaunchEntryPoint(New Guid(strAppId), New Guid(strEntryPointId), arrArguments.ToArray)
                                Catch ex As Exception
                                    host.MediaCenterEnvironment.Dialog("My Movies failed to launch the integrated player for " & strMediaType & ".", "Launch Failed", DialogButtons.Ok, 0, True)
                                    Application.Current.CaughtException(ex)
                                End Try
                            Else
                                ' An HD DVD or Blu-ray with no usable handler gets a
                                ' media-specific message under a shared title.
                                If strMediaType = "HD DVD" Then
                                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50030, "", False), Common.LocalizationString(50029, "", False), DialogButtons.Ok, 0, True)
                                    Exit Sub
                                ElseIf strMediaType = "Blu-ray" Then
                                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50031, "", False), Common.LocalizationString(50029, "", False), DialogButtons.Ok, 0, True)
                                    Exit Sub
                                End If
                            End If
                        Case "CopyDisc"
                            ' Disc copying needs 1250 points through ConfirmPoints, then a disc
                            ' found by CopyDisc, then its service running; each failure shows its
                            ' own dialog. The copier instance is handed to the new Application,
                            ' where Uninitialize can later close it.
                            Dim objCopyDisc As New CopyDisc
                            Dim intConfirmedPoints As Integer = 0

                            If ConfirmPoints(1250, intConfirmedPoints) Then
                                If objCopyDisc.IsDiscFound() Then
                                    If objCopyDisc.IsServiceRunning Then
                                        objSession = New ExtendedHistoryOrientedPageSession()
                                        objApplication = New Application(objSession, host)
                                        objApplication.GoToCopyDisc(Nothing, objCopyDisc)
                                    Else
                                        host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50034, "", False), Common.LocalizationString(50033, "", False), DialogButtons.Ok, 0, True)
                                    End If
                                Else
                                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50035, "", False), Common.LocalizationString(50000, "", False), DialogButtons.Ok, 0, True)
                                End If
                            Else
                                ' The confirmed points fill the message and the 1250 requirement
                                ' fills the title; for example, 1100 confirmed points are shown
                                ' against 1250.
                                host.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(50453, "", False), intConfirmedPoints), String.Format(Common.LocalizationString(50454, "", False), 1250), DialogButtons.Ok, 0, True)
                            End If
                        Case Else
                            objSession = New ExtendedHistoryOrientedPageSession()
                            objApplication = New Application(objSession, host)
                            objApplication.GoToMainMenu()
                    End Select

                    ' Update and points checks run only when objApplication is set; PlayDisc and
                    ' refused Trailers or CopyDisc launches do not create one in this call.
                    If Not objApplication Is Nothing Then
                        objApplication.CheckForUpdate()
                        objApplication.CheckPoints()
                    End If

                Else
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - FileStorage location does not exist", 255, "log.txt")
                    ' The message depends on the host's capability keys: no "console" key together
                    ' with a "video" key gets one text, and every other combination gets the
                    ' other.
                    If Not host.MediaCenterEnvironment.Capabilities.ContainsKey("console") And host.MediaCenterEnvironment.Capabilities.ContainsKey("video") Then
                        host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50019, "", False), Common.LocalizationString(50017, "", False), DialogButtons.Ok, 0, True)
                        Exit Sub
                    Else
                        host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50018, "", False), Common.LocalizationString(50017, "", False), DialogButtons.Ok, 0, True)
                        Exit Sub
                    End If
                End If
            Else
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Connection Closed", 255, "log.txt")
                ' The same capability test as for missing storage chooses between two
                ' database-unavailable texts.
                If Not host.MediaCenterEnvironment.Capabilities.ContainsKey("console") And host.MediaCenterEnvironment.Capabilities.ContainsKey("video") Then
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50021, "", False), Common.LocalizationString(50020, "", False), DialogButtons.Ok, 0, True)
                    Exit Sub
                Else
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50022, "", False), Common.LocalizationString(50020, "", False), DialogButtons.Ok, 0, True)
                    Exit Sub
                End If
            End If
        Catch ex As System.Exception
            Application.Current.CaughtException(ex)
        End Try

    End Sub

#End Region

#Region "Confirm Points"
    ''' <summary>
    ''' Returns whether the user may spend intPoints, and reports through intConfirmedPoints the
    ''' total it ended on. Installer installations always pass with 0. Otherwise the stored
    ''' contribution plus purchased points are compared to intPoints: at or above it,
    ''' Common.ConfirmPoints decides; below it, Common.UpdatePoints refreshes the stored values and
    ''' the comparison is repeated. Example with intPoints 1250: a stored 800 + 300 = 1100 triggers
    ''' an update; a refreshed total of 1400 gives True, while a total still at 1100 gives False
    ''' with 1100 reported.
    ''' </summary>
    Public Function ConfirmPoints(ByVal intPoints As Integer, Optional ByRef intConfirmedPoints As Integer = 0) As Boolean
        Common.WriteLog("MCML.Application.ConfirmPoints - '" & intPoints & "'.", 255, "log.txt")

        Dim intRegistryPoints As Integer
        If Not Common.GrantedInstaller Then
            ' The total is read again from machine configuration at each use, not cached, so the
            ' values reported after Common.ConfirmPoints or Common.UpdatePoints are whatever is
            ' stored at that moment.
            If CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) >= intPoints Then
                Common.WriteLog("MCML.Application.ConfirmPoints - The user has according to registry " & intPoints & " points or more. Confirming Points.", 255, "log.txt")
                If Common.ConfirmPoints Then
                    Common.WriteLog("MCML.Application.ConfirmPoints - Points Confirmed '" & CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) & "'", 255, "log.txt")
                    intConfirmedPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                    Return True
                Else
                    Common.WriteLog("MCML.Application.ConfirmPoints - Points To Low '" & CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) & "'", 255, "log.txt")
                    intConfirmedPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                    Return False
                End If
            Else
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - The user has according to registry less than 2500 points or more. Updating points from service.", 255, "log.txt")

                ' The update call is given the stored ProductType, a space and
                ' Common.GetVersion(); if it fails, the stored total is reported and the result is
                ' False.
                If Common.UpdatePoints(Common.GetMachineConfiguration("ProductType", "", "Product Type") & " " & Common.GetVersion()) Then
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Points updated.", 255, "log.txt")
                    intRegistryPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                    If intRegistryPoints < intPoints Then
                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - The user does not have " & intPoints & " points or more.", 255, "log.txt")
                        intConfirmedPoints = intRegistryPoints
                        Return False
                    Else
                        Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - The user has " & intPoints & " points or more.", 255, "log.txt")
                        ' This path returns True without writing intConfirmedPoints, so the caller
                        ' sees the value it passed in.
                        Return True
                    End If
                Else
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Points could not be updated.", 255, "log.txt")
                    intConfirmedPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                    Return False
                End If
            End If
        Else
            ' Installer installations skip the points requirement entirely.
            intConfirmedPoints = 0
            Return True
        End If
    End Function
#End Region

End Class
