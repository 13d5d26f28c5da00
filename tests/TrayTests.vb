Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports MyMoviesCommon
Imports My_Movies_Tray
Imports Xunit

''' <summary>
''' The tray program (006). Its form runs in the tests' process on a thread of its own, as the program's start
''' runs it: the tests click its menu, answer its dialogs, watch its balloons and popups (Mono shows a balloon as
''' a window with the balloon's text), and call in where Windows' disc-insert message would. The first run is
''' tried by starting the program itself with its argument. The rows, files and settings a test adds are taken
''' out again.
''' </summary>
<Collection("Devices")>
Public Class TrayTests
    Implements IDisposable

    Private Shared ReadOnly typForm As Type = GetType(DefaultForm)
    Private Shared ReadOnly strUpdateBalloon As String = String.Format(Text(23518), vbCrLf, "My Movies 3.26", "My Movies 3.3")
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly strLastIds As String = BackgroundServiceTests.LastIds()

    Shared Sub New()
        BackgroundServiceTests.UseWebServiceStandIn()
    End Sub

    ''' <summary>The tray's form, shown on its own thread with its message loop; closed when disposed.</summary>
    Private NotInheritable Class Tray
        Implements IDisposable

        Public Form As DefaultForm
        Private ReadOnly thrForm As Thread

        Public Sub New()
            Dim evtShown As New ManualResetEvent(False)
            thrForm = New Thread(Sub()
                                     Form = New DefaultForm()
                                     AddHandler Form.Shown, Sub() evtShown.Set()
                                     Application.Run(Form)
                                 End Sub)
            thrForm.Start()
            Assert.True(evtShown.WaitOne(30000), "The tray was not shown.")
            ' The start's update check ends with the balloon of the newer release that the web service stand-in offers.
            WaitForWindow("BalloonWindow", strUpdateBalloon)
        End Sub

        ''' <summary>A field or property of the form.</summary>
        Public Property Member(ByVal strName As String) As Object
            Get
                Dim fldMember As FieldInfo = typForm.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                If fldMember Is Nothing Then Return typForm.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form)
                Return fldMember.GetValue(Form)
            End Get
            Set(ByVal objValue As Object)
                typForm.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Form, objValue)
            End Set
        End Property

        ''' <summary>Clicks a menu item on the form's thread; Wait:=False when the click opens a dialog, and the result tells when the click has ended.</summary>
        Public Function Click(ByVal strItem As String, Optional ByVal bolWait As Boolean = True) As IAsyncResult
            Dim tsmItem As ToolStripMenuItem = CType(Member(strItem), ToolStripMenuItem)
            Dim iarClick As IAsyncResult = Form.BeginInvoke(Sub() tsmItem.PerformClick())
            If bolWait Then Form.EndInvoke(iarClick)
            Return iarClick
        End Function

        ''' <summary>One pass of the library timer, as its Elapsed event runs it.</summary>
        Public Sub CheckLibrary()
            typForm.GetMethod("CheckLibraryTimer_Elapsed", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, {Nothing, Nothing})
        End Sub

        Public ReadOnly Property LibraryTimer As Timers.Timer
            Get
                Return CType(Member("tmrCheckLibrary"), Timers.Timer)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            LibraryTimer.Enabled = False
            Form.Invoke(Sub() Form.Close())
            Assert.True(thrForm.Join(30000), "The tray's form did not close.")
        End Sub
    End Class

    ''' <summary>
    ''' Waits up to 30 seconds for an open window of a type (by its name) whose text holds a text, and returns it once its
    ''' thread has made its handle: before that, Mono runs an Invoke on the window on the caller's own thread.
    ''' </summary>
    Private Shared Function WaitForWindow(ByVal strType As String, ByVal strText As String) As Form
        Dim frmFound As Form = Nothing
        Assert.True(SpinWait.SpinUntil(Function()
                                           Try
                                               frmFound = OpenWindows().FirstOrDefault(Function(frm) frm.InvokeRequired AndAlso frm.GetType().Name = strType AndAlso WindowText(frm).Contains(strText))
                                           Catch ex As InvalidOperationException
                                           End Try
                                           Return frmFound IsNot Nothing
                                       End Function, 30000), "No " & strType & " window with the text: " & strText)
        Return frmFound
    End Function

    ''' <summary>
    ''' The open windows, read under the lock that Mono takes to add or remove one: a window that closes on another
    ''' thread while the list is read without it can be read as Nothing.
    ''' </summary>
    Private Shared Function OpenWindows() As Form()
        SyncLock Application.OpenForms
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        End SyncLock
    End Function

    ''' <summary>A window's text, or a popup's title and message.</summary>
    Private Shared Function WindowText(ByVal frmWindow As Form) As String
        If TypeOf frmWindow Is PopupNotify Then Return CType(frmWindow, PopupNotify).Title & vbLf & CType(frmWindow, PopupNotify).Message
        Return frmWindow.Text & vbLf & String.Join(vbLf, frmWindow.Controls.Cast(Of Control)().Select(Function(ctl) ctl.Text))
    End Function

    Private Shared Function Text(ByVal intText As Integer) As String
        Return Common.LocalizationString(intText)
    End Function

    Private Shared Function Received(ByVal strList As String) As String
        Using wbcClient As New WebClient()
            Return wbcClient.DownloadString("http://127.0.0.1:8481/test/" & strList)
        End Using
    End Function

    <Fact>
    Public Sub TheTrayMenuKeepsItsTwoSettingsAndAsksBeforeItExits()
        Try
            Using objTray As New Tray()
                Assert.Equal(Text(22925), CType(objTray.Member("tsmClose"), ToolStripMenuItem).Text)
                ' Media Center's item is offered for its product type only (not set here); the collection-management program is installed.
                Assert.False(CType(objTray.Member("tsmMyMovies"), ToolStripMenuItem).Available)
                Assert.True(CType(objTray.Member("tsmCollectionManagement"), ToolStripMenuItem).Available)
                For Each kvpItem As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)("tsmDisplayDiscInsertNotifications", "DisplayDiscInsertNotifications"),
                                                                       New KeyValuePair(Of String, String)("tsmCheckForProgramUpdates", "CheckProgramUpdates")}
                    objTray.Click(kvpItem.Key)
                    Assert.Equal("0", Common.GetUserConfiguration(kvpItem.Value, "Tray"))
                    objTray.Click(kvpItem.Key)
                    Assert.Equal("1", Common.GetUserConfiguration(kvpItem.Value, "Tray"))
                Next
                Dim iarClose As IAsyncResult = objTray.Click("tsmClose", False)
                Dim frmQuestion As Form = WaitForWindow("MessageBoxForm", "")
                frmQuestion.Invoke(Sub() frmQuestion.Controls.OfType(Of Button)().First(Function(btn) btn.Text.Replace("&", "") = "No").PerformClick())
                ' The click ends with the question closed (the form is closed only after that, so that its question's loop does not take the end of the form's own).
                Assert.True(iarClose.AsyncWaitHandle.WaitOne(10000))
                Assert.True(CType(objTray.Member("NotifyIcon"), NotifyIcon).Visible)
            End Using
        Finally
            For Each strSetting As String In {"DisplayDiscInsertNotifications", "CheckProgramUpdates"}
                Common.SetUserConfiguration(strSetting, Nothing, "Tray")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub MoviesInMediaCenterStartsMediaCentersShellAtItsMovieLibrary()
        Common.SetMachineConfiguration("ProductType", "My Movies for Windows Media Center")
        Try
            Using objTray As New Tray()
                objTray.Click("tsmMyMovies")
                ' Mono hands the arguments on as a shell parses them, without the backslash between the two ids.
                WaitForProcess("ehshell.exe /entrypoint:{07002340-f744-4df2-a829-969f40f7ab83}{c820956c-5258-4202-a5bf-466aff76b30b}")
            End Using
        Finally
            Common.SetMachineConfiguration("ProductType", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub CollectionManagementStartsTheCollectionManagementProgram()
        Using objTray As New Tray()
            objTray.Click("tsmCollectionManagement")
            WaitForProcess(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "My Movies.exe"))
        End Using
    End Sub

    ''' <summary>The processes whose command line (its arguments joined by spaces) holds a text.</summary>
    Private Shared Function Processes(ByVal strCommandLine As String) As Process()
        Return Process.GetProcesses().Where(Function(prc)
                                                Try
                                                    Return File.ReadAllText("/proc/" & prc.Id & "/cmdline").Replace(vbNullChar, " ").Contains(strCommandLine)
                                                Catch ex As IOException
                                                    ' A process that ended meanwhile.
                                                    Return False
                                                End Try
                                            End Function).ToArray()
    End Function

    ''' <summary>Waits up to 30 seconds for a process whose command line holds a text, then ends it.</summary>
    Private Shared Sub WaitForProcess(ByVal strCommandLine As String)
        Try
            Assert.True(SpinWait.SpinUntil(Function() Processes(strCommandLine).Length = 1, 30000), "No process: " & strCommandLine)
        Finally
            For Each prcStarted As Process In Processes(strCommandLine)
                prcStarted.Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ANewerReleaseIsShownInABalloonWhoseClickOpensItsPage()
        Using objTray As New Tray()
            Dim frmBalloon As Form = WaitForWindow("BalloonWindow", strUpdateBalloon)
            Assert.Equal("http://127.0.0.1:8481/releases/3.3", objTray.Member("strUpdateUrl"))
            ' Shown by the form's thread, the balloon closes after its time (Mono shows a balloon ten seconds at least).
            Assert.True(SpinWait.SpinUntil(Function() frmBalloon.IsDisposed OrElse Not frmBalloon.Visible, 30000))
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstRunStoresTheLanguageAndHasTheTaskHelperRegisterTheAddIns()
        Dim strLog As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "My Movies", "Logs", "log.txt")
        Dim lngLog As Long = New FileInfo(strLog).Length
        Dim strInstallPath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "install"))
        Common.SetMachineConfiguration("ProductType", "My Movies for Windows Media Center")
        Try
            Using prcTray As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(strInstallPath, "My Movies Tray.exe") & """ /FirstRun") With {.UseShellExecute = False})
                Try
                    Assert.True(SpinWait.SpinUntil(Function() LogSince(strLog, lngLog).Contains("Tray.DefaultForm_Load - UAC task successfull"), 60000), LogSince(strLog, lngLog))
                Finally
                    prcTray.Kill()
                End Try
            End Using
            Assert.Equal(Globalization.CultureInfo.CurrentUICulture.LCID.ToString(), Common.GetUserConfiguration("Language"))
            Assert.Contains("My Movies", File.ReadAllText(Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Media Center", "Registrations.xml")))
        Finally
            Common.SetMachineConfiguration("ProductType", Nothing)
            Common.SetUserConfiguration("Language", Nothing)
        End Try
    End Sub

    Private Shared Function LogSince(ByVal strLog As String, ByVal lngFrom As Long) As String
        Using fsLog As New FileStream(strLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fsLog.Seek(lngFrom, SeekOrigin.Begin)
            Return New StreamReader(fsLog).ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub TheLibraryTimerUploadsChangesAndStoresTitleInfoButNotDuringABackupOrOnAnotherDatabase()
        Dim strTitleFolder As String = Path.Combine(strFolder, "Heat")
        Directory.CreateDirectory(strTitleFolder)
        AddInFixture.Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, nvcWebServiceId, datDataChanged) VALUES (901, 'Heat', '1003', '2024-06-15'); " &
                             "INSERT INTO tblTitlePersonal (intTitle, bitWatched) VALUES (901, 1); INSERT INTO tblDiscs (intTitle, intLocation, nvcLocation) VALUES (901, 1, @nvcLocation); " &
                             "INSERT INTO tblCollectionChanges (guid, guidTitle, intType) VALUES ('tray-1', '1003', 2)", "@nvcLocation", strTitleFolder)
        Common.SetMachineConfiguration("UserName", "demo", "WebService")
        Try
            Using objTray As New Tray()
                Assert.True(SpinWait.SpinUntil(Function() AddInFixture.Query("SELECT COUNT(*) FROM tblCollectionChanges") = "0", 30000))
                Assert.Contains("demo: ", Received("collection"))
                Assert.True(SpinWait.SpinUntil(Function() File.Exists(Path.Combine(strTitleFolder, "mymovies.xml")), 30000))
                Assert.Contains("<LocalTitle>Heat</LocalTitle>", File.ReadAllText(Path.Combine(strTitleFolder, "mymovies.xml")))

                AddInFixture.Execute("INSERT INTO tblCollectionChanges (guid, guidTitle, intType) VALUES ('tray-2', '1003', 3)")
                Common.SetMachineConfiguration("BackupOrRestoreInProgress", 1)
                objTray.CheckLibrary()
                Assert.True(objTray.LibraryTimer.Enabled)
                Common.SetMachineConfiguration("BackupOrRestoreInProgress", Nothing)
                AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion + 1")
                Try
                    objTray.CheckLibrary()
                Finally
                    AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion - 1")
                End Try
                Assert.Equal(60000.0, objTray.LibraryTimer.Interval)
                Assert.Equal("1", AddInFixture.Query("SELECT COUNT(*) FROM tblCollectionChanges"))
                objTray.CheckLibrary()
                Assert.Equal("0", AddInFixture.Query("SELECT COUNT(*) FROM tblCollectionChanges"))
            End Using
        Finally
            Common.SetMachineConfiguration("UserName", Nothing, "WebService")
            Common.SetMachineConfiguration("BackupOrRestoreInProgress", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub FolderMonitoringInTheTrayAddsAndRemovesTitlesAndSumsThemUpInABalloon()
        Dim strMovies As String = BackgroundServiceTests.MonitorFolder(strFolder)
        Common.SetUserConfiguration("FolderMonitoringOperatingLocation", "Tray", "Background Service")
        Try
            Using objTray As New Tray()
                Assert.True(SpinWait.SpinUntil(Function() CInt(objTray.Member("intMonitoringAdded")) = 2, 30000))
                objTray.LibraryTimer.Enabled = False
                ' The sum is shown once the folders have been quiet for 30 seconds, at the next check of the folders.
                objTray.Member("datMonitorCheck") = Now.AddMinutes(-2)
                objTray.Member("datMonitoringLastChange") = Now.AddMinutes(-1)
                objTray.CheckLibrary()
                WaitForWindow("BalloonWindow", String.Format(Text(23331), 2))
                Directory.Delete(Path.Combine(strMovies, "Home Video"), True)
                Assert.True(SpinWait.SpinUntil(Function() CInt(objTray.Member("intMonitoringDeleted")) = 1, 30000))
                Assert.Equal("Heat", AddInFixture.Query("SELECT nvcLocalTitle FROM tblTitles WHERE intId > @intId", "@intId", CInt(strLastIds.Split(" "c)(0))))
            End Using
        Finally
            BackgroundServiceTests.StopMonitoring()
        End Try
    End Sub

    <Fact>
    Public Sub AnInsertedDiscIsShownWhenKnownOrDescribedByTheUserAndReported()
        Dim strCache As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "My Movies", "DvdInfoCache")
        For Each kvpDisc As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)("Known", "TRAY"), New KeyValuePair(Of String, String)("Unknown", "UNKNOWN")}
            Directory.CreateDirectory(Path.Combine(strFolder, kvpDisc.Key, "VIDEO_TS"))
            File.WriteAllText(Path.Combine(strFolder, kvpDisc.Key, "VIDEO_TS", "VIDEO_TS.IFO"), kvpDisc.Value)
        Next
        Try
            Using objTray As New Tray()
                ' The web service knows the first disc (Heat): its popup shows the title.
                InsertDisc(Path.Combine(strFolder, "Known") & "/")
                WaitForWindow("PopupNotify", Text(23312) & " Heat (DVD)")
                ' The second is described by the user and sent to the web service, and a balloon says it was not found.
                InsertDisc(Path.Combine(strFolder, "Unknown") & "/")
                Dim frmRequest As Form = WaitForWindow("InfoRequest", "")
                frmRequest.Invoke(Sub()
                                      For Each kvpField As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)("txtTitle", "Home Video"), New KeyValuePair(Of String, String)("txtDiscName", "Side A")}
                                          CType(GetType(InfoRequest).GetField(kvpField.Key, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmRequest), TextBox).Text = kvpField.Value
                                      Next
                                      frmRequest.DialogResult = DialogResult.OK
                                  End Sub)
                WaitForWindow("BalloonWindow", String.Format(Text(22856), Path.Combine(strFolder, "Unknown") & "/"))
                Assert.Contains("Home Video (Disc 'Side A')", Received("reports"))
            End Using
        Finally
            If Directory.Exists(Path.Combine(strCache, "BC8F-AFB4-1386-7B0C")) Then Directory.Delete(Path.Combine(strCache, "BC8F-AFB4-1386-7B0C"), True)
        End Try
    End Sub

    ''' <summary>What the disc-insert message does: DiscInserted on a thread of its own, handed the drive.</summary>
    Private Shared Sub InsertDisc(ByVal strDrive As String)
        Dim thrInserted As New Thread(Sub() typForm.GetMethod("DiscInserted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(OpenWindows().OfType(Of DefaultForm)().First(), {strDrive}))
        thrInserted.Start()
    End Sub

    <Fact>
    Public Sub AnUnhandledErrorIsLoggedAndReported()
        Using frmTray As New DefaultForm()
            frmTray.UnhandledExceptionHandler(Nothing, New UnhandledExceptionEventArgs(New InvalidOperationException("The tray test failed."), False))
        End Using
        Assert.Contains("ReportExceptionV2: The tray test failed.", Received("reports"))
    End Sub

    <Fact>
    Public Sub WhatTheBackgroundAddInCallsStartsTheTrayOnce()
        Try
            Assert.True(Common.EnsureTrayApplication())
            Assert.True(SpinWait.SpinUntil(Function() Processes("My Movies Tray.exe").Length = 1, 30000))
            Assert.True(Common.EnsureTrayApplication())
            Thread.Sleep(1000)
            Assert.Single(Processes("My Movies Tray.exe"))
        Finally
            For Each prcTray As Process In Processes("My Movies Tray.exe")
                prcTray.Kill()
            Next
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BackgroundServiceTests.RemoveRowsAfter(strLastIds)
        If Directory.Exists(strFolder) Then Directory.Delete(strFolder, True)
    End Sub

End Class
