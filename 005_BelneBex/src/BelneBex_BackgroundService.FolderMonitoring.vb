' Counts folder-monitoring events and drives the periodic library check that reports them.
' CreatedItem and DeletedItem are callbacks handed to a FolderMonitoring object. Each stamps the
' shared last-change time, bumps a shared counter and shortens tmrCheckLibrary to 10 seconds.
' ThreadCheckLibraryTimer_Elapsed runs on each tick. It stops the timer, handles a media changer
' when that is enabled, and builds the FolderMonitoring object the first time settings allow. It
' reinitializes that object when the configured folder set changes, and shows a summary once
' events have been quiet for 30 seconds. It then re-arms the timer at 10 or 60 seconds.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Permissions
Imports System.Threading

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting

Imports MediaCenterLanguageCustomizations
Imports System.Collections.Generic
Imports MyMovies.MediaChangers

Partial Public Class BelneBex_BackgroundService
    Inherits MarshalByRefObject
    Implements IAddInEntryPoint, IAddInModule

#Region "Class Methods"

    Partial Private Class ThreadDefault

#Region "Event calls"

        ''' <summary>
        ''' Callback registered on FolderMonitoring. Only strTitle is used, and only for the log.
        ''' Setting the interval to 10 seconds makes the next check come soon, so the quiet-period
        ''' test in the timer handler is re-evaluated quickly while items keep arriving.
        ''' </summary>
        Private Sub CreatedItem(ByVal strPath As String, ByVal intTitle As Integer, ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String, ByVal strDiscName As String, ByVal strCountry As String, ByVal intIdentificationType As Integer, ByVal intAddedTo As Integer, ByVal strDetails As String)
            WriteLog("CollectionManagement.CreatedItem - Title added '" & strTitle & "'", 255, "log.txt")
            datMonitoringLastChange = Now
            ' The timer handler reads and zeroes this counter with Interlocked.Exchange, so the
            ' increment also goes through Interlocked to keep both sides atomic.
            Interlocked.Increment(intMonitoringAdded)
            WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds", 255, "log.txt")
            tmrCheckLibrary.Interval = 10000
            WriteLog("CollectionManagement.CreatedItem - Number of added titles is '" & intMonitoringAdded.ToString & "'", 255, "log.txt")
        End Sub
        ''' <summary>
        ''' Deletion counterpart of CreatedItem: it updates the same timestamp and timer interval
        ''' but its own counter. None of the parameters is used.
        ''' </summary>
        Private Sub DeletedItem(ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String)
            datMonitoringLastChange = Now
            Interlocked.Increment(intMonitoringDeleted)
            WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds", 255, "log.txt")
            tmrCheckLibrary.Interval = 10000
            WriteLog("CollectionManagement.DeletedItem - Number of deleted titles is '" & intMonitoringDeleted.ToString & "'", 255, "log.txt")
        End Sub

        ''' <summary>
        ''' Shows a single-OK Media Center dialog when intType is 1. Any other intType shows
        ''' nothing.
        ''' </summary>
        Private Function MonitorSendMessage(ByVal strTitle As String, ByVal strMessage As String, ByVal intType As Integer) As Boolean
            If intType = 1 Then
                objHost.MediaCenterEnvironment.Dialog(strMessage, strTitle, New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
            End If
        End Function

        ''' <summary>
        ''' Asks the user about a matched title with three localized buttons and maps the pressed
        ''' button to 1, 2 or 3. Any other dialog result gives 0. The message format receives the
        ''' title as argument 0 and only the file name of strPath as argument 1, so
        ''' "D:\Movies\Alien\video.ts" is shown as "video.ts".
        ''' </summary>
        Private Function ConfirmTitle(ByVal strTitle As String, ByVal strPath As String) As Integer
            Dim arydialogButtons As ArrayList = New ArrayList
            arydialogButtons.Add(LocalizationString(22462, "", False))
            arydialogButtons.Add(LocalizationString(22463, "", False))
            arydialogButtons.Add(LocalizationString(22464, "", False))
            Dim intResult As Integer = objHost.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(22465, "", False), strTitle, System.IO.Path.GetFileName(strPath)), "My Movies", arydialogButtons, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
            If intResult.Equals(DialogResult.CustomButton1) Then
                Return 1
            ElseIf intResult.Equals(DialogResult.CustomButton2) Then
                Return 2
            ElseIf intResult.Equals(DialogResult.CustomButton3) Then
                Return 3
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Two-button confirmation that yields True only for the first button. The second button
        ''' and any other result both give False.
        ''' </summary>
        Private Function ConfirmNow() As Boolean
            Dim arydialogButtons As ArrayList = New ArrayList
            arydialogButtons.Add(LocalizationString(22482, "", False))
            arydialogButtons.Add(LocalizationString(22483, "", False))

            Dim intDialogResult As Integer = objHost.MediaCenterEnvironment.Dialog(LocalizationString(22484, "", False), "My Movies", arydialogButtons, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
            If intDialogResult = DialogResult.CustomButton1 Then
                ' Rescan commencing
                Return True
            ElseIf intDialogResult = DialogResult.CustomButton2 Then
                Return False
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds the folder list fresh from the registry on each call. The Media Center video and
        ''' movie folder lists are included only when their flags equal 1, and an unset flag
        ''' defaults to 0. The product's own monitoring list is always appended. Nothing is
        ''' deduplicated, so a folder listed in two sources appears twice.
        ''' </summary>
        Private Function GetMonitoringFolders() As ArrayList
            WriteLog("Tray.GetMonitoringFolders", 255, "log.txt")
            Dim arlFolders As New ArrayList
            If GetUserConfiguration("IncludeMediaCenterVideoFolders", "Background Service\MediaFolders\Monitoring", 0, Nothing) = 1 Then
                arlFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Video", "CurrentUser", "Folder"))
            End If
            If GetUserConfiguration("IncludeMediaCenterDVDLibraryFolders", "Background Service\MediaFolders\Monitoring", 0, Nothing) = 1 Then
                arlFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Movie", "CurrentUser", "Folder"))
            End If
            arlFolders.AddRange(GetConfigurationFolderCollection("SOFTWARE\My Movies\Background Service\MediaFolders\Monitoring", "CurrentUser", "Folder"))
            For Each strFolder As String In arlFolders
                WriteLog("Tray.GetMonitoringFolders - Added folder '" & strFolder & "'.", 255, "log.txt")
            Next
            Return arlFolders
        End Function

        ''' <summary>
        ''' The timer is disabled first because this handler can block for a long time on modal
        ''' dialogs and rescans. Every path through the final block re-enables it with a new
        ''' interval.
        ''' </summary>
        Private Sub ThreadCheckLibraryTimer_Elapsed()
            WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")
            tmrCheckLibrary.Enabled = False
            If GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", 0, Nothing) = 1 Then

                ' On the first pass only, it waits 10 seconds before querying the changers, then
                ' clears the flag so later ticks skip the wait.
                If bolInitialChangerStatus Then
                    Thread.Sleep(10000)
                    bolInitialChangerStatus = False
                End If

                If Not objHost.MediaCenterEnvironment.MediaChangers Is Nothing Then
                    If objHost.MediaCenterEnvironment.MediaChangers.Count > 0 Then
                        If MediaChangerFirewire_ContainsUnknownDiscs() Then
                            ' The rescan prompt is suppressed once the user has declined it, and
                            ' also while a rescan is running. bolRescanRequestIgnored is only ever
                            ' set here, so after one refusal the prompt never returns during this
                            ' object's life.
                            If Not bolRescanRequestIgnored And bolRescanInProgress = False Then
                                If objHost.MediaCenterEnvironment.Dialog(LocalizationString(22453, "", False), "My Movies", New Integer() {DialogButtons.Yes, DialogButtons.No}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = DialogResult.Yes Then
                                    WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & " - Ensuring AnyDVD identify state", 255, "log.txt")
                                    objHost.MediaCenterEnvironment.Dialog(LocalizationString(22387, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                    ' On a successful rescan, items are added with False and any
                                    ' pending location update is cleared, since the rescan has
                                    ' already refreshed the discs.
                                    If MediaChangerFirewire_RescanDiscss() Then
                                        MediaChangerFirewire_AddItems(False)
                                        bolUpdateLocationsWhenAvailable = False
                                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(22448, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                    Else
                                        objHost.MediaCenterEnvironment.Dialog(LocalizationString(22450, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                    End If
                                Else
                                    ' The refusal is remembered before the discs are marked
                                    ' unavailable, so the next tick falls through without asking
                                    ' again.
                                    bolRescanRequestIgnored = True
                                    objHost.MediaCenterEnvironment.Dialog(LocalizationString(22322, "", False), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                    MediaChangerFirewire_MakeDiscsUnavailable("")
                                End If
                            End If
                        Else
                            ' With no unknown discs, it re-adds items with True when a location
                            ' update is pending or more slots are empty than recorded in
                            ' intEmptySlots. For example, intEmptySlots 3 and 5 empty now triggers
                            ' it. If intEmptySlots is 0, growth in empty slots alone never
                            ' triggers it, and intEmptySlots is not updated here.
                            Dim intCurrentEmptySlots As Integer = EmptySlots()
                            If bolUpdateLocationsWhenAvailable Or (intCurrentEmptySlots > intEmptySlots And intEmptySlots > 0) Then
                                If (intCurrentEmptySlots > intEmptySlots And intEmptySlots > 0) Then
                                    WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & " - There are more empty discs than when last looked, will go through again.", 255, "log.txt")
                                End If
                                MediaChangerFirewire_AddItems(True)
                                bolUpdateLocationsWhenAvailable = False
                            End If
                        End If
                    Else
                        ' The changer collection exists but holds no changers, so the discs are
                        ' marked unavailable.
                        MediaChangerFirewire_MakeDiscsUnavailable("")
                    End If
                End If
            End If

            ' The monitor is created lazily and only once. Later changes to these settings neither
            ' recreate nor remove it here.
            If objMonitoring Is Nothing Then
                ' The conditions are joined with And, not AndAlso, so all three settings are read
                ' on every tick. The location check passes when the setting is unset, because its
                ' default is "MediaCenter".
                If GetUserConfiguration("FolderMonitoringEnabled", "Background Service", 0, Nothing) = 1 _
                And Not GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", Nothing, Nothing) Is Nothing _
                And GetUserConfiguration("FolderMonitoringOperatingLocation", "Background Service", "MediaCenter", Nothing) = "MediaCenter" Then

                    objMonitoring = New FolderMonitoring
                    objMonitoring.OperatingMode = GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", "Strict", Nothing)
                    objMonitoring.DataCountry = GetUserConfiguration("Country", "", "", Nothing)
                    objMonitoring.DataAcceptUSorUK = GetMachineConfiguration("AcceptUSOrUK", "", Boolean.FalseString)
                    objMonitoring.UserLanguage = GetUserConfiguration("Language", "", "1033", Nothing)

                    ' These delegates connect the monitor back to the counting callbacks and
                    ' dialogs above. Events the monitor raises therefore update the state this
                    ' handler reports on.
                    objMonitoring.CreatedItem = New FolderMonitoring.CreatedItemDelegate(AddressOf CreatedItem)
                    objMonitoring.DeletedItem = New FolderMonitoring.DeletedItemDelegate(AddressOf DeletedItem)
                    objMonitoring.SendMessage = New FolderMonitoring.SendMessageDelegate(AddressOf MonitorSendMessage)
                    objMonitoring.ConfirmTitle = New FolderMonitoring.ConfirmTitleDelegate(AddressOf ConfirmTitle)
                    objMonitoring.ConfirmNow = New FolderMonitoring.ConfirmNowDelegate(AddressOf ConfirmNow)
                End If
            End If

            If Not objMonitoring Is Nothing Then
                Dim bolChanges As Boolean = False
                Dim aryMonitoringFolders As ArrayList = GetMonitoringFolders()
                ' The two loops check both directions, so only membership differences count and
                ' order does not. Old {A,B} against new {B,A} is no change, while new {A} is a
                ' change caught by the second loop.
                For Each strFolder As String In aryMonitoringFolders
                    If aryMonitoredFolders.Contains(strFolder) = False Then
                        bolChanges = True
                    End If
                Next
                For Each strFolder As String In aryMonitoredFolders
                    If aryMonitoringFolders.Contains(strFolder) = False Then
                        bolChanges = True
                    End If
                Next
                ' The stored list is refreshed on every tick, whether or not anything changed, so
                ' it always mirrors the current configuration.
                aryMonitoredFolders.Clear()
                aryMonitoredFolders.AddRange(aryMonitoringFolders)
                If bolChanges Then
                    WriteLog("AddIn.CheckLibraryTimer_Elapsed - The monitored folders have changed.", 255, "log.txt")

                    objMonitoring.MonitoredFolders = aryMonitoredFolders
                    ' Reinitialization happens only on a real change, which avoids rebuilding the
                    ' folder watchers every minute.
                    objMonitoring.InitializeFolderMonitoring()
                    WriteLog("AddIn.CheckLibraryTimer_Elapsed - Monitored folders initialized.", 255, "log.txt")
                End If

                WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Last addition to database was " & DateDiff(DateInterval.Second, datMonitoringLastChange, Now) & " seconds ago.", 255, "log.txt")

                ' Reporting waits for 30 seconds without events, polling every 10 seconds
                ' meanwhile. For example, with additions at t=0 and t=8 and ticks near 18, 28 and
                ' 38, the report fires at the tick where the gap reaches 30.
                If intMonitoringAdded > 0 Or intMonitoringDeleted > 0 Then
                    If DateDiff(DateInterval.Second, datMonitoringLastChange, Now) >= 30 Then
                        If intMonitoringAdded > 0 And intMonitoringDeleted > 0 Then
                            ' Exchange takes each count and zeroes it in one step. An event
                            ' landing between the checks above and this call is included in this
                            ' report rather than lost.
                            Dim intAdded As Integer = Interlocked.Exchange(intMonitoringAdded, 0)
                            Dim intDeleted As Integer = Interlocked.Exchange(intMonitoringDeleted, 0)
                            objHost.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(23423, "", False), intAdded, intDeleted), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        ElseIf intMonitoringAdded > 0 Then
                            Dim intAdded As Integer = Interlocked.Exchange(intMonitoringAdded, 0)
                            objHost.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(23424, "", False), intAdded), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        ElseIf intMonitoringDeleted > 0 Then
                            Dim intDeleted As Integer = Interlocked.Exchange(intMonitoringDeleted, 0)
                            objHost.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(23425, "", False), intDeleted), "My Movies", New Integer() {DialogButtons.Ok}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        End If
                        WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                        ' After a report the cadence returns to one minute until a new event
                        ' shortens it again.
                        tmrCheckLibrary.Interval = 60000
                        tmrCheckLibrary.Enabled = True
                    Else
                        WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in ten seconds.", 255, "log.txt")
                        tmrCheckLibrary.Interval = 10000
                        tmrCheckLibrary.Enabled = True
                    End If
                Else
                    WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                    tmrCheckLibrary.Interval = 60000
                    tmrCheckLibrary.Enabled = True
                End If
            Else
                ' Without a monitor, the handler just polls every minute, which also sets how
                ' often the changer checks above run.
                WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                tmrCheckLibrary.Interval = 60000
                tmrCheckLibrary.Enabled = True
            End If
        End Sub
#End Region

    End Class

#End Region

End Class
