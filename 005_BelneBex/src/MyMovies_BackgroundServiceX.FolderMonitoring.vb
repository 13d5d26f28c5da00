Imports System.Math
Imports System.Threading
Imports System.Data.SqlTypes

Imports MyMoviesCopy
Imports MyMoviesCommon.Common
Imports MyMoviesCommon.DatabaseObjects
Imports MyMoviesCommon.Localization
Imports MyMoviesCommon.Movies

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.AddIn
Imports System.Web
Imports System.Data.OleDb
Imports System.IO
Imports System.Timers
Imports MyMoviesBackgroundService.Entities.Filesystem

Imports MyMoviesBackgroundService.Service.BasicFileSystemOperations
Imports MyMoviesBackgroundService.Service.BasicHtmlOperations
Imports MyMoviesBackgroundService.Service.BasicLoggingOperations

Partial Public Class MyMovies_BackgroundServiceX
    Inherits System.MarshalByRefObject
    Implements IAddInModule, IAddInEntryPoint


    Partial Private Class ThreadDefault

        Private Sub CheckLibraryTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs)
            'Avoid any kind of race conditions
            If Not MyMovies_BackgroundServiceX.bolRescanInProgress Then
                ' A tick that arrives while a rescan is in progress starts no work thread.
                Dim thrCheckLibraryTimer_Elapsed As New Thread(AddressOf ThreadCheckLibraryTimer_Elapsed)
                thrCheckLibraryTimer_Elapsed.Priority = ThreadPriority.Highest
                thrCheckLibraryTimer_Elapsed.Name = "CheckLibraryTimer"
                thrCheckLibraryTimer_Elapsed.Start()
            End If
        End Sub

        ''' <summary>
        ''' Each addition restarts the 30-second quiet period and shortens the next check to 10
        ''' seconds, so one summary dialog covers a whole batch of imports.
        ''' </summary>
        Private Sub CreatedItem(ByVal strPath As String, ByVal intTitle As Integer, ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String, ByVal strDiscName As String, ByVal strCountry As String, ByVal intIdentificationType As Integer, ByVal intAddedTo As Integer, ByVal strDetails As String)

            WriteLog("CollectionManagement.CreatedItem - Title added '" & strTitle & "'", 255, "log.txt")

            'Update when the last addition to the database took place
            datMonitoringLastChange = Now()

            'Add number of added titles
            Interlocked.Increment(intMonitoringAdded)

            WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds", 255, "log.txt")

            'Setting the timer to recheck for deletions
            tmrCheckLibrary.Interval = 10000
            WriteLog("CollectionManagement.CreatedItem - Number of added titles is '" & intMonitoringAdded.ToString() & "'", 255, "log.txt")
        End Sub

        ''' <summary>
        ''' This shares the quiet period with CreatedItem, so additions and deletions that happen
        ''' close together end up in one combined dialog.
        ''' </summary>
        Private Sub DeletedItem(ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String)
            'Update when the last addition to the database took place
            datMonitoringLastChange = Now()

            'Add number of deleted titles
            Interlocked.Increment(intMonitoringDeleted)

            WriteLog("CollectionManagement.CreatedItem - Setting library time to check again in 10 seconds", 255, "log.txt")

            'Setting the timer to recheck for deletions
            tmrCheckLibrary.Interval = 10000
            WriteLog("CollectionManagement.DeletedItem - Number of deleted titles is '" & intMonitoringDeleted.ToString() & "'", 255, "log.txt")
        End Sub

        ''' <summary>
        ''' Messages of any type other than 1 are dropped without a dialog. No value is returned, so
        ''' callers get False.
        ''' </summary>
        Private Function MonitorSendMessage(ByVal strTitle As String, ByVal strMessage As String, ByVal intType As Integer) As Boolean
            'Send a message visible towards the user
            If intType = 1 Then objHost.HostControl.Dialog(strMessage, strTitle, New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
        End Function

        Private Function ConfirmTitle(ByVal strTitle As String, ByVal strPath As String) As Integer
            'Return 1 if a robotic dialog is to be returned
            'Return 2 if a classic dialog is to be returned
            'Return 3 if no dialog is to be displayed

            Dim aryButtons As New ArrayList
            aryButtons.Add(LocalizationString(22462, "", False))
            aryButtons.Add(LocalizationString(22463, "", False))
            aryButtons.Add(LocalizationString(22464, "", False))

            Dim intDialog As Integer = objHost.HostControl.Dialog(String.Format(LocalizationString(22465, "", False), strTitle, Path.GetFileName(strPath)), "My Movies", aryButtons, 0, True, GetInstallPath() & "MyMovies.png", Nothing)

            ' Results 100, 101 and 102 match the first, second and third button added above. Any
            ' other result falls through and returns 0, which is none of the three listed values.
            If intDialog = 100 Then
                Return 1
            ElseIf intDialog = 101 Then
                Return 2
            ElseIf intDialog = 102 Then
                Return 3
            End If

        End Function

        Private Function ConfirmNow() As Boolean
            'Return true if the scan is to start immediately
            'Return false if no dialog is to be displayed

            Dim aryButtons As New ArrayList
            aryButtons.Add(LocalizationString(22482, "", False))
            aryButtons.Add(LocalizationString(22483, "", False))

            Dim intDialog As Integer = objHost.HostControl.Dialog(LocalizationString(22484, "", False), "My Movies", aryButtons, 0, True, GetInstallPath() & "MyMovies.png", Nothing)

            ' Any result other than 100 or 101 returns False, the same as declining.
            If intDialog = 100 Then
                Return True
            ElseIf intDialog = 101 Then
                Return False
            End If
        End Function

        ''' <summary>
        ''' Media Center video and movie folders are included only when their setting is 1, while
        ''' the add-in's own list is always included. Duplicates across sources are kept.
        ''' </summary>
        Private Function GetMonitoringFolders() As ArrayList

            WriteLog("Tray.GetMonitoringFolders", 255, "log.txt")
            Dim aryTemp As New ArrayList
            Dim strFolder As String

            'Add enabled Media Center folders
            If GetUserConfiguration("IncludeMediaCenterVideoFolders", "Background Service\MediaFolders\Monitoring", 0, Nothing) = 1 Then
                aryTemp.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Video", "CurrentUser", "Folder"))
            End If

            If GetUserConfiguration("IncludeMediaCenterDVDLibraryFolders", "Background Service\MediaFolders\Monitoring", 0, Nothing) = 1 Then
                aryTemp.AddRange(GetConfigurationFolderCollection("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\MediaFolders\Movie", "CurrentUser", "Folder"))
            End If

            'Add enabled media folders
            aryTemp.AddRange(GetConfigurationFolderCollection("SOFTWARE\My Movies\Background Service\MediaFolders\Monitoring", "CurrentUser", "Folder"))

            For Each strFolder In aryTemp
                WriteLog("Tray.GetMonitoringFolders - Added folder '" & strFolder & "'.", 255, "log.txt")
            Next

            Return aryTemp

        End Function

        ''' <summary>
        ''' Runs on its own thread for each tick. The timer is disabled on entry and every path out
        ''' re-enables it with a 10- or 60-second interval, so ticks never overlap this work. Any
        ''' new exit path must re-enable it too.
        ''' </summary>
        Private Sub ThreadCheckLibraryTimer_Elapsed()

            WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & ".", 255, "log.txt")

            'Turn off timer to avoid multiple overlapping timer events 
            tmrCheckLibrary.Enabled = False

            'Add new removed titles from changer
            If GetUserConfiguration("ChangerMonitoringEnabled", "Background Service", 0, Nothing) = 1 Then
                'Wait 10 seconds if the first status have a complete report
                If bolInitialChangerStatus Then
                    ' This waits only on the first pass with bolInitialChangerStatus set, giving
                    ' the changer time to report a full status before discs are judged unknown.
                    Thread.Sleep(10000)
                    bolInitialChangerStatus = False
                End If

                ' With no changers present, every tick marks the titles unavailable again until a
                ' changer appears.
                If objHost.MediaChangers.Length > 0 Then
                    If MediaChangerFirewire_ContainsUnknownDiscs() Then
                        ' After a decline, bolRescanRequestIgnored keeps this prompt from coming
                        ' back on later ticks.
                        If Not bolRescanRequestIgnored And Not bolRescanInProgress Then
                            ' Only a result of 2 starts the rescan; any other answer takes the
                            ' decline path below.
                            If objHost.HostControl.Dialog(LocalizationString(22453, "", False), "My Movies", New Integer() {4, 8}, 0, True, GetInstallPath() & "MyMovies.png", Nothing) = 2 Then

                                'Ensure AnyDVD identify state before rescanning
                                WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & " - Ensuring AnyDVD identify state", 255, "log.txt")

                                objHost.HostControl.Dialog(LocalizationString(22387, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)

                                'Rescan the changer(s) for those containing new unknown discs
                                If MediaChangerFirewire_RescanDiscss() Then

                                    'Add items 
                                    MediaChangerFirewire_AddItems(False)
                                    'New locations have been identified and should be updated
                                    bolUpdateLocationsWhenAvailable = False

                                    objHost.HostControl.Dialog(LocalizationString(22448, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                Else
                                    objHost.HostControl.Dialog(LocalizationString(22450, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                                End If

                            Else

                                'The user did not want to make a full rescan
                                bolRescanRequestIgnored = True
                                objHost.HostControl.Dialog(LocalizationString(22322, "", False), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)

                                'Items not of current formats must be marked with unavailable status
                                'If the user pushes rescan then the new formats will automatically be scanned on Media Center start
                                MediaChangerFirewire_MakeDiscsUnavailable("")

                            End If
                        End If
                    Else

                        'There is no unknown discs, all known discs can be partially rescanned to assure new locations are identified
                        Dim intCurrentEmtySlots As Integer = EmptySlots()
                        ' An intEmptySlots of 0 turns off the slot comparison, so then only the
                        ' pending flag triggers a partial pass. For example, stored 3 and now 5
                        ' empty runs the pass, while stored 0 and now 5 skips it unless the flag
                        ' is set.
                        If bolUpdateLocationsWhenAvailable Or (intCurrentEmtySlots > intEmptySlots And intEmptySlots > 0) Then

                            If intCurrentEmtySlots > intEmptySlots And intEmptySlots > 0 Then WriteLog("AddIn.CheckLibraryTimer_Elapsed." & strUserName & "." & Thread.CurrentThread.Name & " - There are more empty discs than when last looked, will go through again.", 255, "log.txt")

                            'Add items 
                            MediaChangerFirewire_AddItems(True)
                            'New locations have been identified and should be updated
                            bolUpdateLocationsWhenAvailable = False

                        End If
                    End If
                Else

                    'All titles must have status marked as unavailable if no changers are available or operating
                    MediaChangerFirewire_MakeDiscsUnavailable("")

                End If
            End If

            'If enabled, start folder monitoring
            If objMonitoring Is Nothing Then
                ' The instance is built once, and these settings are read only at creation, so
                ' later edits to them are not applied by this method. Monitoring starts only if it
                ' is enabled, an operating type is stored and the location is "MediaCenter".
                If GetUserConfiguration("FolderMonitoringEnabled", "Background Service", 0, Nothing) = 1 And Not GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", Nothing, Nothing) Is Nothing _
                    And GetUserConfiguration("FolderMonitoringOperatingLocation", "Background Service", "MediaCenter", Nothing) = "MediaCenter" Then
                    objMonitoring = New FolderMonitoring
                    objMonitoring.OperatingMode = GetUserConfiguration("FolderMonitoringOperatingType", "Background Service", "Strict", Nothing)
                    objMonitoring.DataCountry = GetUserConfiguration("Country", "", "", Nothing)
                    objMonitoring.DataAcceptUSorUK = GetUserConfiguration("AcceptUSOrUK", "", Boolean.FalseString, Nothing)
                    objMonitoring.UserLanguage = GetUserConfiguration("Language", "", "1033", Nothing)
                    ' These callbacks update the counters and timestamp that the summary logic
                    ' below reads.
                    objMonitoring.CreatedItem = New FolderMonitoring.CreatedItemDelegate(AddressOf CreatedItem)
                    objMonitoring.DeletedItem = New FolderMonitoring.DeletedItemDelegate(AddressOf DeletedItem)
                    objMonitoring.SendMessage = New FolderMonitoring.SendMessageDelegate(AddressOf MonitorSendMessage)
                    objMonitoring.ConfirmTitle = New FolderMonitoring.ConfirmTitleDelegate(AddressOf ConfirmTitle)
                    objMonitoring.ConfirmNow = New FolderMonitoring.ConfirmNowDelegate(AddressOf ConfirmNow)
                End If
            End If

            If Not objMonitoring Is Nothing Then

                'Assure that any changes are picked up even if the user have added new folders
                Dim bolFolderChanges As Boolean = False
                Dim folders As ArrayList = GetMonitoringFolders()
                Dim strFolder As String

                'If the amount has not changed look for individual changes
                For Each strFolder In folders
                    ' Comparing in both directions catches any added or removed folder while
                    ' ignoring order. A folder listed in two sources and later in only one counts
                    ' as unchanged.
                    If Not aryMonitoredFolders.Contains(strFolder) Then bolFolderChanges = True
                Next

                For Each strFolder In aryMonitoredFolders
                    If Not folders.Contains(strFolder) Then bolFolderChanges = True
                Next

                'Synchronize the monitored folder list
                aryMonitoredFolders.Clear()
                aryMonitoredFolders.AddRange(folders)

                'Re-initialize the monitored folders if a change have been made.
                If bolFolderChanges Then
                    WriteLog("AddIn.CheckLibraryTimer_Elapsed - The monitored folders have changed.", 255, "log.txt")

                    ' When the old and new lists are both empty no change is detected, so
                    ' InitializeFolderMonitoring is not called.
                    objMonitoring.MonitoredFolders = aryMonitoredFolders
                    objMonitoring.InitializeFolderMonitoring()

                    WriteLog("AddIn.CheckLibraryTimer_Elapsed - Monitored folders initialized.", 255, "log.txt")

                End If

                WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Last addition to database was " & DateDiff(DateInterval.Second, datMonitoringLastChange, Now()) & " seconds ago.", 255, "log.txt")

                If intMonitoringAdded > 0 Or intMonitoringDeleted > 0 Then
                    ' Change summaries wait for 30 quiet seconds. For example, a last change 20 s
                    ' ago means a recheck in 10 s, while 30 s or more shows one dialog and returns
                    ' to one-minute checks.
                    If DateDiff(DateInterval.Second, datMonitoringLastChange, Now()) >= 30 Then
                        'More than 30 seconds since database was updated, so update OK
                        If intMonitoringAdded > 0 And intMonitoringDeleted > 0 Then
                            'Both deletions and improts have occured
                            Dim intAdded As Integer = Interlocked.Exchange(intMonitoringAdded, 0)
                            Dim intDeleted As Integer = Interlocked.Exchange(intMonitoringDeleted, 0)
                            objHost.HostControl.Dialog(String.Format(LocalizationString(23423, "", False), intAdded, intDeleted), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                        Else
                            If intMonitoringAdded > 0 Then
                                'Only new items have been added
                                Dim intAdded As Integer = Interlocked.Exchange(intMonitoringAdded, 0)
                                objHost.HostControl.Dialog(String.Format(LocalizationString(23424, "", False), intAdded), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                            ElseIf intMonitoringDeleted > 0 Then
                                'Only items have been deleted
                                Dim intDeleted As Integer = Interlocked.Exchange(intMonitoringDeleted, 0)
                                objHost.HostControl.Dialog(String.Format(LocalizationString(23425, "", False), intDeleted), "My Movies", New Integer() {1}, 0, True, GetInstallPath() & "MyMovies.png", Nothing)
                            End If
                        End If

                        'Redo the timer process
                        WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                        tmrCheckLibrary.Interval = 60 * 1000
                        tmrCheckLibrary.Enabled = True
                    Else
                        'Redo the timer process
                        WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in ten seconds.", 255, "log.txt")
                        tmrCheckLibrary.Interval = 10 * 1000
                        tmrCheckLibrary.Enabled = True
                    End If
                Else
                    'Redo the timer process
                    WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                    tmrCheckLibrary.Interval = 60 * 1000
                    tmrCheckLibrary.Enabled = True
                End If
            Else
                'Redo the timer process
                WriteLog("CollectionManagement.CheckLibraryTimer_Elapsed - Running again in one minute.", 255, "log.txt")
                tmrCheckLibrary.Interval = 60 * 1000
                tmrCheckLibrary.Enabled = True
            End If

        End Sub
    End Class

End Class
