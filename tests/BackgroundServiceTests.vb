Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports BelneBex
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.Win32
Imports MyMoviesCommon
Imports Xunit

''' <summary>
''' The background add-in (005). Media Center starts it through the stand-in host, where it stops at the
''' licence check (the licence service refuses every key). The rest runs behind that check in the tests'
''' process: the add-in's worker, made as Launch makes it on a Media Center environment whose dialogs the
''' test answers, is called where Launch, its timers, the disc drive listener and the remoting server call
''' it. The titles, names and settings a test adds are taken out again.
''' </summary>
<Collection("Devices")>
Public Class BackgroundServiceTests
    Implements IDisposable

    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly strLastIds As String = LastIds()

    ''' <summary>The add-in's worker on an environment of the Media Center stand-in, which takes the answers given; what it prints is kept.</summary>
    Private NotInheritable Class Service
        Implements IDisposable

        Private Shared ReadOnly typWorker As Type = GetType(BelneBex_BackgroundService).GetNestedType("ThreadDefault", BindingFlags.NonPublic)
        Public ReadOnly Environment As New MediaCenterEnvironment
        Private ReadOnly objWorker As Object = Activator.CreateInstance(typWorker, True)
        Private ReadOnly swOutput As New StringWriter
        Private ReadOnly twOutput As TextWriter = TextWriter.Synchronized(swOutput)
        Private ReadOnly twConsole As TextWriter = Console.Out

        Public Sub New(ParamArray aryAnswers() As String)
            typWorker.GetField("objHost").SetValue(objWorker, New AddInHost(Environment))
            For Each strAnswer As String In aryAnswers
                Environment.Answers.Add(strAnswer)
            Next
            Console.SetOut(twOutput)
        End Sub

        ''' <summary>Calls a member of the worker, and fails when it does not return within a minute (a dialog no answer was given for).</summary>
        Public Sub [Call](ByVal strMember As String, ParamArray aryArguments() As Object)
            Dim tskCall As Tasks.Task = Tasks.Task.Run(Sub() typWorker.GetMethod(strMember, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(objWorker, aryArguments))
            Assert.True(tskCall.Wait(60000), strMember & " did not return:" & vbLf & Output)
        End Sub

        Public Property Field(ByVal strName As String) As Object
            Get
                Return typWorker.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(objWorker)
            End Get
            Set(ByVal objValue As Object)
                typWorker.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(objWorker, objValue)
            End Set
        End Property

        Public ReadOnly Property Output As String
            Get
                SyncLock twOutput
                    Return swOutput.ToString()
                End SyncLock
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Console.SetOut(twConsole)
        End Sub
    End Class

    Shared Sub New()
        UseWebServiceStandIn()
    End Sub

    ''' <summary>
    ''' The web service clients of the add-in and of the tray (which extends it) call the web service stand-in, at the
    ''' addresses their own configs give when they run. Mono reads the runner's config once the add-in's settings
    ''' are read, so the tray's setting is set after that.
    ''' </summary>
    Friend Shared Sub UseWebServiceStandIn()
        Dim typSettings As Type = GetType(BelneBex_BackgroundService).Assembly.GetType("BelneBex.My.MySettings")
        CType(typSettings.GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)("BelneBex_BackgroundService_NET2_0_WebService_BackgroundService_WebServiceV3") = "http://127.0.0.1:8481/WebServiceV3.asmx"
        Call New WebService.BackgroundService.WebServiceV3().Dispose()
        System.Configuration.ConfigurationManager.AppSettings.Set("WebServiceV3", "http://127.0.0.1:8481/WebServiceV3.asmx")
    End Sub

    Private Shared Function Text(ByVal intText As Integer) As String
        Return Common.LocalizationString(intText)
    End Function

    ''' <summary>The titles added since the test began: "title location place slot add type" lines, by title.</summary>
    Private Function NewTitles() As String
        Return AddInFixture.Query("SELECT t.nvcLocalTitle, d.intLocation, d.nvcLocation, d.nvcSlot, t.intAddType FROM tblTitles t, tblDiscs d " &
                                  "WHERE d.intTitle = t.intId AND t.intId > @intTitle ORDER BY t.nvcLocalTitle", "@intTitle", CInt(strLastIds.Split(" "c)(0))).Replace("\", "/")
    End Function

    Private Shared Sub SetCategory(ByVal strCategory As String)
        GetType(BelneBex_BackgroundService).GetField("strCategory", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, strCategory)
    End Sub

    <Fact>
    Public Sub MediaCenterStartsItAndItSetsTheServerThenStopsAtTheLicenceCheck()
        Common.SetMachineConfiguration("Server", Nothing)
        Try
            Using objHost As New AddInTests.Host("", "MyMoviesBackgroundService.xml")
                objHost.WaitFor("[Dialog] My Movies: " & Text(52464))
                objHost.Type("Ok")
                objHost.Close()
            End Using
            Assert.Equal(System.Environment.MachineName, Common.GetMachineConfiguration("Server"))
        Finally
            Common.SetMachineConfiguration("Server", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub LaunchEndsOutsideTheBackgroundCategoryAndWhenTheDatabaseCannotBeOpened()
        Dim objConnection As Object = Common.GetMachineConfiguration("ConnectionString")
        Try
            SetCategory("mcml")
            Using objService As New Service()
                objService.Call("Launch")
                Assert.DoesNotContain("[Dialog]", objService.Output)
            End Using
            SetCategory("background")
            Common.SetMachineConfiguration("ConnectionString", CStr(objConnection).Replace("mymovies;User", "nosuchdatabase;User"))
            Using objService As New Service("Ok")
                objService.Call("Launch")
                Assert.Contains("[Dialog] BelneBex: " & Text(52802).Replace("{0}", ""), objService.Output)
            End Using
            Assert.Null(Common.GetMachineConfiguration("Server"))
        Finally
            SetCategory(Nothing)
            Common.SetMachineConfiguration("ConnectionString", objConnection)
        End Try
    End Sub

    <Fact>
    Public Sub ACopyAskedForOverRemotingMakesAFolderOrImageWithItsTitleAndACancelOrFailureLeavesNothing()
        Directory.CreateDirectory(Path.Combine(strFolder, "Disc", "VIDEO_TS"))
        File.WriteAllBytes(Path.Combine(strFolder, "Disc", "VIDEO_TS", "VIDEO_TS.IFO"), New Byte(300000) {})
        Directory.CreateDirectory(Path.Combine(strFolder, "Movies", "The Matrix"))
        Using objService As New Service("Ok", "Ok", "Ok", "Ok")
            ' Launch starts the remoting server on the console; 008's copy page is its client.
            objService.Call("Remoting_Start", 0)
            Dim objServer As Remoting = CType(Activator.GetObject(GetType(Remoting), "tcp://127.0.0.1:1408/BelneBex"), Remoting)
            Assert.True(objServer.PingRemoteServer())

            Assert.True(objServer.CopyDVD_Start(Path.Combine(strFolder, "Disc") & "/", Path.Combine(strFolder, "Movies"), "1001", "The Matrix"))
            Assert.True(SpinWait.SpinUntil(Function() Not objServer.CopyDVD_InProgress(), 30000))
            Dim intPercent, intTotal, intTransferred, intElapsed, intRemaining, intRate As Integer
            objServer.CopyDVD_ProgressDetails(intPercent, intTotal, intTransferred, intElapsed, intRemaining, intRate)
            Assert.Equal({100, 292, 292}, {intPercent, intTotal, intTransferred})
            ' A folder of the title is there already, so the copy goes beside it.
            Dim strCopy As String = Path.Combine(strFolder, "Movies", "The Matrix (1)")
            Assert.Equal(300001, New FileInfo(Path.Combine(strCopy, "VIDEO_TS", "VIDEO_TS.IFO")).Length)
            Assert.False(File.Exists(Path.Combine(strCopy, "belnebex.ign")))
            Assert.Contains("[Dialog] BelneBex: " & Text(22385), objService.Output)
            Assert.Equal("The Matrix 1 " & strCopy & "  1", NewTitles())
            Assert.Equal("3", AddInFixture.Query("SELECT intType FROM tblTitleEvents WHERE intTitle = (SELECT MAX(intId) FROM tblTitles)"))

            ' As an image, when the user asks for one: a title without an id takes the name given.
            Common.SetUserConfiguration("DestinationType-DVD", "ISO", "Background Service\CopyDisc")
            Try
                Assert.True(objServer.CopyDVD_Start(Path.Combine(strFolder, "Disc") & "/", Path.Combine(strFolder, "Movies"), "", "Home Video"))
                Assert.True(SpinWait.SpinUntil(Function() Not objServer.CopyDVD_InProgress(), 30000))
            Finally
                Common.SetUserConfiguration("DestinationType-DVD", Nothing, "Background Service\CopyDisc")
            End Try
            Assert.True(New FileInfo(Path.Combine(strFolder, "Movies", "Home Video", "Home Video.ISO")).Length > 300001)
            Assert.Contains("Home Video 1 " & Path.Combine(strFolder, "Movies", "Home Video") & "  1", NewTitles())

            ' A cancelled copy and a failed one leave nothing behind.
            Using fsLarge As New FileStream(Path.Combine(strFolder, "Disc", "VIDEO_TS", "VTS_01_1.VOB"), FileMode.Create)
                fsLarge.SetLength(1L << 30)
            End Using
            Assert.True(objServer.CopyDVD_Start(Path.Combine(strFolder, "Disc") & "/", Path.Combine(strFolder, "Movies"), "", "Cancelled"))
            ' A second copy asked for meanwhile is refused, and leaves the running one as it was.
            Assert.False(objServer.CopyDVD_Start(Path.Combine(strFolder, "Disc") & "/", Path.Combine(strFolder, "Movies"), "", "Second"))
            ' 008's copy page, opened meanwhile by a signed-in user with the points, follows the copy until the service reports its end.
            Common.SetMachineConfiguration("DiscDrives", Path.Combine(strFolder, "Disc"))
            Common.SetMachineConfiguration("UserName", "demo", "WebService")
            Common.SetMachineConfiguration("Password", "demo", "WebService")
            Common.SetUserConfiguration("AutomaticReleaseUpdates", 0, "MCML Interface")
            Using wbcClient As New WebClient()
                wbcClient.DownloadString("http://127.0.0.1:8481/test/points?user=demo&contribution=2000&purchased=1000")
            End Using
            Try
                Using objPage As New AddInTests.Host("CopyDisc")
                    objPage.WaitFor("[Page] resx://MyMovies/MyMovies.Resources/CopyDisc")
                    Assert.True(objServer.CopyDVD_Cancel())
                    Assert.True(SpinWait.SpinUntil(Function() Not objServer.CopyDVD_InProgress(), 30000))
                    ' The page asks every two seconds.
                    Thread.Sleep(3000)
                    objPage.Type("CopyDisc.IsCopyInProgress", "CopyDisc.IsCopyDone")
                    objPage.WaitFor("False" & vbLf & "True" & vbLf)
                End Using
            Finally
                Using wbcClient As New WebClient()
                    wbcClient.DownloadString("http://127.0.0.1:8481/test/points?user=demo&contribution=0&purchased=0")
                End Using
                Common.SetMachineConfiguration("DiscDrives", Nothing)
                For Each strSetting As String In {"UserName", "Password", "ContributionPoints", "PurchasedPoints"}
                    Common.SetMachineConfiguration(strSetting, Nothing, "WebService")
                Next
                Common.SetUserConfiguration("AutomaticReleaseUpdates", Nothing, "MCML Interface")
            End Try
            Assert.Contains("[Dialog] BelneBex: " & Text(22821), objService.Output)
            Assert.True(objServer.CopyDVD_Start(Path.Combine(strFolder, "NoDisc") & "/", Path.Combine(strFolder, "Movies"), "", "Failed"))
            Assert.True(SpinWait.SpinUntil(Function() Not objServer.CopyDVD_InProgress(), 30000))
            Assert.Contains("[Dialog] BelneBex: " & String.Format(Text(22820), Text(22806)), objService.Output)
            Assert.Equal({"Home Video", "The Matrix", "The Matrix (1)"}, Directory.GetDirectories(Path.Combine(strFolder, "Movies")).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x))
        End Using
    End Sub

    <Fact>
    Public Sub AnInsertedDiscIsPlayedByTheAddInOrMarkedForCopyingAsTheUserAnswers()
        Dim strDrive As String = Path.Combine(strFolder, "Drive")
        Directory.CreateDirectory(Path.Combine(strDrive, "VIDEO_TS"))
        File.WriteAllText(Path.Combine(strDrive, "VIDEO_TS", "VIDEO_TS.IFO"), "THE MATRIX")
        Dim strCache As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "My Movies", "DvdInfoCache", Common.GetDiscId(strDrive & "\", Nothing))
        Try
            ' The disc copier prompts for the drive: play, copy or cancel. The web service knows the disc by its online
            ' id: its title is kept in the disc cache and named in the prompt.
            Common.SetMachineConfiguration("Enabled", 1, "DiscCopier")
            Common.SetMachineConfiguration("DriveLetter0", strDrive & "\", "DriveConfiguration")
            Common.SetMachineConfiguration("OperationMode0", "Prompt", "DriveConfiguration")
            Using objService As New Service(Text(52580))
                Dim lstLaunched As New List(Of String)
                objService.Environment.EntryPointLauncher = Sub(gidApplication, gidEntryPoint, aryParameters) lstLaunched.Add(gidApplication.ToString("B") & " " & gidEntryPoint.ToString("B") & " " & String.Join(" ", aryParameters))
                objService.Call("DiscInserted", strDrive)
                Assert.Contains(String.Format(Text(52578), "The Matrix", strDrive & "\"), objService.Output)
                Assert.Contains("<WebServiceID>1001</WebServiceID>", File.ReadAllText(Path.Combine(strCache, "mymovies.xml")))
                ' The add-in's (008) Play Disc entry point.
                Assert.Equal({"{8cab995a-5eef-4ea3-8b77-5c2e1c537c71} {b7602e3a-4bb8-4b77-b025-64a76fa47d33} PDID/"}, lstLaunched)
            End Using
            ' Without the copier, the user's prompt offers only to copy.
            Common.SetMachineConfiguration("Enabled", Nothing, "DiscCopier")
            Common.SetUserConfiguration("PromptForPlayOrCopy", 1, "MCML Interface")
            Using objService As New Service(Text(52581))
                objService.Call("DiscInserted", strDrive)
                Assert.Contains(String.Format(Text(52836), "The Matrix", strDrive & "\"), objService.Output)
            End Using
            Assert.Equal("1", Common.GetMachineConfiguration("RequestCopy" & strDrive & "\", "DiscCopier"))
        Finally
            For Each strSetting As String In {"DriveLetter0", "OperationMode0"}
                Common.SetMachineConfiguration(strSetting, Nothing, "DriveConfiguration")
            Next
            Common.SetMachineConfiguration("RequestCopy" & strDrive & "\", Nothing, "DiscCopier")
            Common.SetUserConfiguration("PromptForPlayOrCopy", Nothing, "MCML Interface")
            If Directory.Exists(strCache) Then Directory.Delete(strCache, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheChangerCheckAddsTheTitlesOfNewDiscsAndRemovesThoseOfDiscsTakenOut()
        Dim strCache As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "My Movies", "DvdInfoCache")
        Dim lstSlots As List(Of DiscData) = Enumerable.Range(1, 200).Select(Function(intSlot) New DiscData()).ToList()
        ' The web service knows the first disc; the second is added under its volume label.
        lstSlots(0) = New DiscData With {.DiscType = DiscType.MoviePackage, .DiscId = "4E2A|81C3|77F0|1D2B", .VolumeLabel = "MATRIX"}
        lstSlots(1) = New DiscData With {.DiscType = DiscType.MoviePackage, .DiscId = "0BAD-F00D-0000-0001", .VolumeLabel = "HOME_VIDEO"}
        Try
            Using objService As New Service("Ok", "Ok")
                Dim objChanger As New MediaChanger(New DiscData With {.DrivePath = "D:"}, lstSlots)
                objService.Environment.MediaChangers.Add(objChanger)
                objService.Call("MediaChangerFirewire_AddItems", True)
                Assert.Contains(Text(22451), objService.Output)
                Assert.Contains(Text(22452), objService.Output)
                Assert.Equal("HOME_VIDEO 5 0 2 4" & vbLf & "The Matrix 5 0 1 4", NewTitles())
                objChanger.GetSlotDiscData()(1) = New DiscData()
                objService.Call("MediaChangerFirewire_AddItems", False)
                Assert.Equal("The Matrix 5 0 1 4", NewTitles())
                ' A title stays while one of its discs is in the changer, also when the rows of two discs taken out come first
                ' (two on each side, as the rows may be read in either order).
                Dim intTitle As Integer = CInt(AddInFixture.Query("INSERT INTO tblTitles (nvcLocalTitle, intAddType) VALUES ('Box Set', 4) RETURNING intId"))
                AddInFixture.Execute("INSERT INTO tblDiscs (intTitle, intLocation, nvcDiscIdSideA) VALUES (@intTitle, 5, 'AAAA-0001'), (@intTitle, 5, 'AAAA-0002'), " &
                                     "(@intTitle, 5, 'AAAA-0003'), (@intTitle, 5, 'AAAA-0004'), (@intTitle, 5, 'AAAA-0005')", "@intTitle", intTitle)
                objChanger.GetSlotDiscData()(2) = New DiscData With {.DiscType = DiscType.MoviePackage, .DiscId = "AAAA|0003", .VolumeLabel = "BOX_SET"}
                objService.Call("MediaChangerFirewire_AddItems", False)
                Assert.Contains("Box Set 5 0 3 4", NewTitles())
            End Using
        Finally
            For Each strDiscId As String In {"4E2A-81C3-77F0-1D2B", "0BAD-F00D-0000-0001"}
                If Directory.Exists(Path.Combine(strCache, strDiscId)) Then Directory.Delete(Path.Combine(strCache, strDiscId), True)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TheLibraryCheckAddsAndRemovesTheMoviesOfTheMonitoredFoldersAndSumsUp()
        Dim strMovies As String = MonitorFolder(strFolder)
        Try
            Using objService As New Service("Ok")
                objService.Call("ThreadCheckLibraryTimer_Elapsed")
                ' The web service knows Heat; the other folder is added under its name.
                Assert.Equal("Heat 1 " & Path.Combine(strMovies, "Heat") & "  1" & vbLf & "Home Video 1 " & Path.Combine(strMovies, "Home Video") & "  1", NewTitles())
                ' The sum is shown once the folders have been quiet for 30 seconds.
                objService.Field("datMonitoringLastChange") = Now.AddMinutes(-1)
                objService.Call("ThreadCheckLibraryTimer_Elapsed")
                Assert.Contains(String.Format(Text(23424), 2), objService.Output)
                Directory.Delete(Path.Combine(strMovies, "Home Video"), True)
                Assert.True(SpinWait.SpinUntil(Function() CInt(objService.Field("intMonitoringDeleted")) = 1, 30000))
                Assert.Equal("Heat 1 " & Path.Combine(strMovies, "Heat") & "  1", NewTitles())
            End Using
        Finally
            StopMonitoring()
        End Try
    End Sub

    ''' <summary>
    ''' A folder "Movies" in a folder, with a DVD (Heat, which the web service knows) and a video file, monitored in Loose
    ''' mode (every movie folder becomes a title); its path.
    ''' </summary>
    Friend Shared Function MonitorFolder(ByVal strFolder As String) As String
        Dim strMovies As String = Path.Combine(strFolder, "Movies")
        Directory.CreateDirectory(Path.Combine(strMovies, "Heat", "VIDEO_TS"))
        File.WriteAllText(Path.Combine(strMovies, "Heat", "VIDEO_TS", "VIDEO_TS.IFO"), "DVD")
        Directory.CreateDirectory(Path.Combine(strMovies, "Home Video"))
        File.WriteAllText(Path.Combine(strMovies, "Home Video", "Holiday.mkv"), "video")
        Registry.CurrentUser.CreateSubKey("SOFTWARE\My Movies\Background Service\MediaFolders\Monitoring").SetValue("Folder0", strMovies)
        Common.SetUserConfiguration("FolderMonitoringEnabled", 1, "Background Service")
        Common.SetUserConfiguration("FolderMonitoringOperatingType", "Loose", "Background Service")
        Return strMovies
    End Function

    Friend Shared Sub StopMonitoring()
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\My Movies\Background Service\MediaFolders")
        For Each strSetting As String In {"FolderMonitoringEnabled", "FolderMonitoringOperatingType", "FolderMonitoringOperatingLocation"}
            Common.SetUserConfiguration(strSetting, Nothing, "Background Service")
        Next
    End Sub

    <Fact>
    Public Sub TheRefreshRateTimerRevertsTheRateWhenPlaybackChangedIt()
        Common.SetUserConfiguration("AutomaticRefreshRateRevertRequired", 1, "MCML Interface")
        Try
            Using objService As New Service()
                objService.Call("CheckRefreshRateTimer_Elapsed", Nothing, Nothing)
            End Using
            Assert.Equal("0", Common.GetUserConfiguration("AutomaticRefreshRateRevertRequired", "MCML Interface"))
        Finally
            Common.SetUserConfiguration("AutomaticRefreshRateRevertRequired", Nothing, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub AnUnhandledErrorIsLoggedAndReported()
        Call New BelneBex_BackgroundService().UnhandledExceptionHandler(Nothing, New UnhandledExceptionEventArgs(New InvalidOperationException("The background test failed."), False))
        Using wbcClient As New WebClient()
            Assert.Contains("ReportExceptionV2: The background test failed.", wbcClient.DownloadString("http://127.0.0.1:8481/test/reports"))
        End Using
        Assert.Contains("AddIn.UnhandledExceptionHandler", File.ReadAllText(Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "My Movies", "Logs", "log.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveRowsAfter(strLastIds)
        If Directory.Exists(strFolder) Then Directory.Delete(strFolder, True)
    End Sub

    ''' <summary>The highest ids of the titles and of the names that adding a title adds (persons, genres, types, countries).</summary>
    Friend Shared Function LastIds() As String
        Return AddInFixture.Query("SELECT (SELECT COALESCE(MAX(intId), 0) FROM tblTitles), (SELECT COALESCE(MAX(intId), 0) FROM tblPersons), " &
                                  "(SELECT COALESCE(MAX(intId), 0) FROM tblGenres), (SELECT COALESCE(MAX(intId), 0) FROM tblTypes), (SELECT COALESCE(MAX(intId), 0) FROM tblCountries)")
    End Function

    ''' <summary>Takes out the titles and names added since LastIds, and the collection changes.</summary>
    Friend Shared Sub RemoveRowsAfter(ByVal strLastIds As String)
        Dim aryLastIds() As String = strLastIds.Split(" "c)
        AddInFixture.Execute("DELETE FROM tblTitles WHERE intId > @intTitle; DELETE FROM tblPersons WHERE intId > @intPerson; DELETE FROM tblGenres WHERE intId > @intGenre; " &
                             "DELETE FROM tblTypes WHERE intId > @intType; DELETE FROM tblCountries WHERE intId > @intCountry; DELETE FROM tblCollectionChanges",
                             "@intTitle", CInt(aryLastIds(0)), "@intPerson", CInt(aryLastIds(1)), "@intGenre", CInt(aryLastIds(2)), "@intType", CInt(aryLastIds(3)), "@intCountry", CInt(aryLastIds(4)))
    End Sub

End Class
