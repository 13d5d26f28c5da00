Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports BelneBex
Imports MyMoviesCommon
Imports Xunit

' The add-in's tests commit rows and settings that the other tests would see.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The rows the add-in's tries browse: titles (one above parental level 6, a series of two, a disc in a
''' folder, one offline and in the changer, one in a slot the changer lacks), persons (two of them in two titles), genres,
''' categories and a filter; and the settings of a signed-in user with the update checks off. All are
''' taken out again at the end.
''' </summary>
Public Class AddInFixture
    Implements IDisposable

    ''' <summary>
    ''' A new folder under the temp path for each fixture, named by a fresh GUID. It holds Heat's
    ''' disc folder and whatever the tests add, such as drive folders and title folders, and Dispose
    ''' deletes it with all its contents.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>
    ''' Every row the fixture adds has an id above 800, and the tests' own rows use 807 and 808, so
    ''' Dispose can take them out with intId &gt; 800 without touching other rows.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Heat", "VIDEO_TS"))
        File.WriteAllText(Path.Combine(Folder, "Heat", "VIDEO_TS", "VIDEO_TS.IFO"), "DVD")
        ' The certifications 5, 6, 1, 7, 5, 5 set up the parental test: with MaxAllowed 6, only
        ' John Wick (7) is hidden among the listed titles.
        Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, nvcSortTitle, intProductionYear, intRating, intCertification, intRuntime, ntxDescription) VALUES " &
                "(801, 'The Matrix', 'Matrix, The', 1999, 8, 5, 136, 'A hacker learns the truth.'), (802, 'Heat', 'Heat', 1995, 7, 6, 170, 'A crime saga.'), " &
                "(803, 'Finding Nemo', 'Finding Nemo', 2003, 9, 1, 100, 'A fish is lost.'), (804, 'John Wick', 'John Wick', 2014, 8, 7, 101, 'A dog is avenged.'), " &
                "(805, 'The Matrix Trilogy', 'Matrix Trilogy, The', 2003, 8, 5, 0, NULL), (806, 'The Matrix Reloaded', 'Matrix Reloaded, The', 2003, 7, 5, 138, 'Neo fights on.')")
        ' Only The Matrix (801) is watched, so NotWatched holds the other top-level titles. By
        ' added date John Wick is newest, then Finding Nemo and Heat, with the series 805 oldest
        ' of all, which is the LastAdded order the list test expects.
        Execute("INSERT INTO tblTitlePersonal (intTitle, intCollectionNumber, bitWatched, datAdded) VALUES (801, 1, 1, '2020-01-01'), (802, 2, 0, '2021-01-01'), " &
                "(803, 3, 0, '2022-01-01'), (804, 4, 0, '2026-12-01'), (805, 5, 0, '2019-01-01'), (806, 6, 0, '2019-01-02')")
        ' Title 805 is the series holding 801 and 806, so The Matrix and The Matrix Reloaded
        ' appear in no top-level list, only inside the series. The default list is Finding Nemo,
        ' Heat, John Wick, The Matrix Trilogy, in the order of the sort titles.
        Execute("INSERT INTO tblTitleSeries (intTitle, intTitleSerie) VALUES (805, 801), (805, 806)")
        ' Discs: 801 has one on Shelf A and one in the Living Room at slot 2, 802 one in the
        ' fixture's Heat folder, 804 one at slot 401 and 806 one at slot 250, while Finding Nemo
        ' has none. The folder path is passed as a parameter because it is only known at run time.
        Execute("INSERT INTO tblDiscs (intTitle, intLocation, nvcLocation, nvcSlot) VALUES (801, 3, 'Shelf A', NULL), (801, 4, 'Living Room', '2'), (802, 1, @nvcLocation, NULL), (804, 4, 'Living Room', '401'), (806, 4, 'Bedroom', '250')",
                "@nvcLocation", Path.Combine(Folder, "Heat"))
        Execute("INSERT INTO tblGenres (intId, nvcName) VALUES (801, 'Action'), (802, 'Animation'), (803, 'Crime')")
        ' Action (801) covers Heat, John Wick and both Matrix titles, so the Action genre and the
        ' Action Movies filter (genre 801) list only Heat and John Wick, the Matrix titles sitting
        ' in the series; Crime holds Heat alone.
        Execute("INSERT INTO tblTitleGenre (intTitle, intGenre) VALUES (801, 801), (802, 801), (802, 803), (803, 802), (804, 801), (806, 801)")
        ' The category ids run opposite to the names (Kids 801, Favourites 802), and the expected
        ' list order Favourites, Kids follows the names.
        Execute("INSERT INTO tblCategories (intId, nvcName) VALUES (801, 'Kids'), (802, 'Favourites')")
        Execute("INSERT INTO tblTitleCategory (intTitle, intCategory) VALUES (803, 801), (801, 802)")
        Execute("INSERT INTO tblFilters (intId, nvcName, intGenre) VALUES (801, 'Action Movies', 801)")
        Execute("INSERT INTO tblPersons (intId, nvcName, ntxBiography) VALUES (801, 'Keanu Reeves', 'An actor.'), (802, 'Al Pacino', 'Another actor.'), (803, 'Michael Mann', 'A director.')")
        ' Keanu Reeves and Michael Mann are each in more than one title, Al Pacino only in Heat,
        ' and the persons list is expected to hold the first two only. Heat's type 1 row, Al
        ' Pacino, is expected among its actors and its type 2 row, Michael Mann, among its crew.
        Execute("INSERT INTO tblTitlePerson (intTitle, intPerson, intType, nvcCharacter) VALUES (801, 801, 1, 'Neo'), (804, 801, 1, 'John Wick'), (806, 801, 1, 'Neo'), " &
                "(802, 802, 1, 'Hanna'), (802, 803, 2, NULL), (804, 803, 2, NULL)")
        Common.SetMachineConfiguration("UserName", "demo", "WebService")
        Common.SetMachineConfiguration("Password", "demo", "WebService")
        ' With both checks at 0, only the release test, which clears the first one, expects the
        ' release offer; that test sets both back to 0.
        Common.SetUserConfiguration("AutomaticReleaseUpdates", 0, "MCML Interface")
        Common.SetUserConfiguration("AutomaticPreReleaseUpdates", 0, "MCML Interface")
    End Sub

    ''' <summary>
    ''' Runs a statement or a batch and drops the rows Query would return.
    ''' </summary>
    Public Shared Sub Execute(ByVal strSql As String, ByVal ParamArray aryParameters() As Object)
        Query(strSql, aryParameters)
    End Sub

    ''' <summary>
    ''' Opens a fresh connection for each call and reads only the first result set. Each row becomes
    ''' its values joined by single spaces, rows are joined by LF, no rows give an empty string, and
    ''' a DBNull value becomes an empty field. Example: two rows of guidTitle 1003 and intType 2
    ''' give "1003 2", LF, "1003 2".
    ''' </summary>
    Public Shared Function Query(ByVal strSql As String, ByVal ParamArray aryParameters() As Object) As String
        Dim conn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
        conn.ConnectionString = Common.GetConnectionString(5, Nothing)
        Database.OpenConn(conn)
        Using cmd As DbCommand = conn.CreateCommand()
            cmd.CommandText = strSql
            AddParameters(cmd, aryParameters)
            Dim lstRows As New List(Of String)
            Using rdrRows As DbDataReader = Database.ExecuteReader(cmd)
                Do While rdrRows.Read()
                    lstRows.Add(String.Join(" ", Enumerable.Range(0, rdrRows.FieldCount).Select(Function(intColumn) rdrRows.GetValue(intColumn).ToString())))
                Loop
            End Using
            Database.CloseConn(conn)
            Return String.Join(vbLf, lstRows)
        End Using
    End Function

    ''' <summary>Adds the parameters given as name, value, name, value, ...</summary>
    Public Shared Sub AddParameters(ByVal cmd As DbCommand, ByVal aryParameters() As Object)
        ' Names sit at even indexes and each value follows its name, so ("@a", 1, "@b", 2) adds
        ' two parameters. An empty array adds none, and an odd count throws
        ' IndexOutOfRangeException at the last name, which has no value.
        For intParameter As Integer = 0 To aryParameters.Length - 1 Step 2
            Dim objParameter As DbParameter = cmd.CreateParameter()
            objParameter.ParameterName = CStr(aryParameters(intParameter))
            objParameter.Value = aryParameters(intParameter + 1)
            cmd.Parameters.Add(objParameter)
        Next
    End Sub

    ''' <summary>
    ''' Deletes every row with an id above 800 from filters, titles, persons, genres and categories,
    ''' and empties tblCollectionChanges entirely. It then sets the sign-in and update settings to
    ''' Nothing and deletes the fixture folder with everything the tests put in it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Execute("DELETE FROM tblFilters WHERE intId > 800; DELETE FROM tblTitles WHERE intId > 800; DELETE FROM tblPersons WHERE intId > 800; " &
                "DELETE FROM tblGenres WHERE intId > 800; DELETE FROM tblCategories WHERE intId > 800; DELETE FROM tblCollectionChanges")
        For Each strSetting As String In {"UserName", "Password"}
            Common.SetMachineConfiguration(strSetting, Nothing, "WebService")
        Next
        For Each strSetting As String In {"AutomaticReleaseUpdates", "AutomaticPreReleaseUpdates"}
            Common.SetUserConfiguration(strSetting, Nothing, "MCML Interface")
        Next
        Directory.Delete(Folder, True)
    End Sub

End Class

''' <summary>
''' The Media Center add-in (008) as the Media Center stand-in starts it from the install folder's
''' registration file: each test types what the absent pages would do and reads what the host prints.
''' The changer handler that plays a disc in a changer reaches the device stand-ins.
''' </summary>
<Collection("Devices")>
Public Class AddInTests
    Implements IClassFixture(Of AddInFixture)

    ''' <summary>
    ''' Four levels up from the test output folder, then install: the folder holding
    ''' MediaCenterHost.exe and the registration files that Host starts.
    ''' </summary>
    Private Shared ReadOnly strInstallPath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "install"))
    Private ReadOnly objData As AddInFixture
    Private ReadOnly objDevices As DeviceFixture

    ''' <summary>
    ''' xUnit passes the class fixture, made once for all the tests here, and the DeviceFixture of
    ''' the Devices collection, whose changer and receiver the play test inspects.
    ''' </summary>
    Public Sub New(ByVal fixture As AddInFixture, ByVal devices As DeviceFixture)
        objData = fixture
        objDevices = devices
    End Sub

    ''' <summary>The host on an entry point of the add-in (or of another registration file), with what it printed so far; ended when disposed.</summary>
    Friend NotInheritable Class Host
        Implements IDisposable

        Private ReadOnly prcHost As Process
        Private ReadOnly sbOutput As New Text.StringBuilder

        Public Sub New(ByVal strEntryPoint As String, Optional ByVal strRegistration As String = "MyMovies.xml")
            ' Runs the host under mono with the registration file and the entry point as
            ' arguments. The two paths are quoted because they may contain spaces, and the entry
            ' point is a single word. Input and output are redirected so tests can type and read;
            ' error output is not captured.
            prcHost = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(strInstallPath, "MediaCenterHost.exe") & """ """ & Path.Combine(strInstallPath, strRegistration) & """ " & strEntryPoint) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            ' Output arrives on another thread, one line at a time without its line break, so each
            ' line is appended with LF under the lock that Output also takes. The final event,
            ' with Nothing as its data, marks the end of the stream and adds nothing.
            AddHandler prcHost.OutputDataReceived, Sub(sender, e)
                                                       SyncLock sbOutput
                                                           If e.Data IsNot Nothing Then sbOutput.Append(e.Data & vbLf)
                                                       End SyncLock
                                                   End Sub
            ' Asynchronous reading starts only after the handler is attached, so no line is
            ' missed.
            prcHost.BeginOutputReadLine()
        End Sub

        ''' <summary>Types lines, as the user would.</summary>
        Public Sub Type(ParamArray aryLines() As String)
            ' Lines are written straight away, and the host takes them in order: each is an
            ' expression or an answer to the dialog shown, such as Ok or Yes.
            For Each strLine As String In aryLines
                prcHost.StandardInput.WriteLine(strLine)
            Next
        End Sub

        ''' <summary>Waits up to 30 seconds until the host has printed a text.</summary>
        Public Sub WaitFor(ByVal strText As String)
            ' SpinUntil re-reads Output until it contains the text or 30000 ms pass; on timeout
            ' the assertion fails and reports everything printed so far.
            Assert.True(Threading.SpinWait.SpinUntil(Function() Output.Contains(strText), 30000), "The host did not print: " & strText & vbLf & Output)
        End Sub

        Public ReadOnly Property Output As String
            Get
                SyncLock sbOutput
                    Return sbOutput.ToString()
                End SyncLock
            End Get
        End Property

        ''' <summary>Ends the input, waits for the host to end, and returns all it printed.</summary>
        Public Function Close() As String
            ' Closing input tells the host that no more lines will come. WaitForExit without a
            ' timeout also waits until the redirected output has been read to its end, so the
            ' returned Output is complete; a host that never ends blocks here.
            prcHost.StandardInput.Close()
            prcHost.WaitForExit()
            Return Output
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Kills a host that is still running, such as one left behind when an assertion failed
            ' before Close.
            If Not prcHost.HasExited Then prcHost.Kill()
            prcHost.Dispose()
        End Sub
    End Class

    ''' <summary>Starts an entry point in the host, types the lines, and returns what the host printed.</summary>
    Private Shared Function RunHost(ByVal strEntryPoint As String, ParamArray aryLines() As String) As String
        ' All lines are typed before any output is read; tests that must wait on the host between
        ' steps use Host directly with WaitFor.
        Using objHost As New Host(strEntryPoint)
            objHost.Type(aryLines)
            Return objHost.Close()
        End Using
    End Function

    ''' <summary>The lists the host printed, in order: the texts of each run of "[i] text" lines.</summary>
    Private Shared Function Lists(ByVal strOutput As String) As List(Of String())
        ' A [0] line opens a new list; each following [n] line adds its text after the first "] ",
        ' and any other line ends the run. A list printed as (no items) therefore adds no entry,
        ' which shifts the indexes of the lists after it. Example: [0] A, [1] B, Done, [0] C gives
        ' {A, B} and {C}.
        Dim lstLists As New List(Of String())
        Dim lstItems As List(Of String) = Nothing
        For Each strLine As String In strOutput.Split({vbLf}, StringSplitOptions.None)
            If strLine.StartsWith("[0] ") Then
                lstItems = New List(Of String)
                ' The Nothing placeholder never stays, because the same [0] line also matches the
                ' test below and fills it.
                lstLists.Add(Nothing)
            End If
            If lstItems IsNot Nothing AndAlso Regex.IsMatch(strLine, "^\[\d+\] ") Then
                lstItems.Add(strLine.Substring(strLine.IndexOf("] ") + 2))
                lstLists(lstLists.Count - 1) = lstItems.ToArray()
            Else
                lstItems = Nothing
            End If
        Next
        Return lstLists
    End Function

    Private Shared Function DialogLine(ByVal strCaption As String, ByVal strText As String) As String
        Return "[Dialog] " & strCaption & ": " & strText
    End Function

    ''' <summary>
    ''' Expected texts are read by number through Common.LocalizationString instead of being written
    ''' out.
    ''' </summary>
    Private Shared Function Text(ByVal intText As Integer) As String
        Return Common.LocalizationString(intText)
    End Function

    <Fact>
    Public Sub StartWithMoviesOpensTheMovieListOrTheCategoriesByTheListType()
        ' With no List-Type set, Movies is expected to open the movie list; with GenreList it
        ' opens the categories page instead. The setting is removed in Finally so later tests
        ' start from the default.
        Dim strOutput As String = RunHost("Movies", "MovieCollection.Items")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/Movies", strOutput)
        Assert.Equal({"Finding Nemo", "Heat", "John Wick", "The Matrix Trilogy"}, Lists(strOutput)(0))
        Common.SetUserConfiguration("List-Type", "GenreList", "MCML Interface")
        Try
            Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/Categories", RunHost("Movies"))
        Finally
            Common.SetUserConfiguration("List-Type", Nothing, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub StartWithoutAUserNameShowsTheSignInDialogAndStops()
        ' Without a user name the sign-in dialog appears; Ok answers it, and no page may follow.
        ' Finally restores the fixture's demo user.
        Common.SetMachineConfiguration("UserName", Nothing, "WebService")
        Try
            Dim strOutput As String = RunHost("Movies", "Ok")
            Assert.Contains(DialogLine(Text(50008), Text(50009)), strOutput)
            Assert.DoesNotContain("[Page]", strOutput)
        Finally
            Common.SetMachineConfiguration("UserName", "demo", "WebService")
        End Try
    End Sub

    <Fact>
    Public Sub StartWithAnotherDatabaseVersionShowsItsDialogAndStops()
        ' Moving the stored version one step away makes it differ from the one the add-in expects.
        ' The matching decrement in Finally restores it even when an assertion fails.
        AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion + 1")
        Try
            Dim strOutput As String = RunHost("Movies", "Ok")
            Assert.Contains(DialogLine(Text(50014), Text(50015)), strOutput)
            Assert.DoesNotContain("[Page]", strOutput)
        Finally
            AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion - 1")
        End Try
    End Sub

    <Fact>
    Public Sub TheMovieListsFilterAndSortTheTitles()
        ' Expected lists, in order: OnlineTitles holds only Heat, the one top-level title whose
        ' disc is in the fixture folder; NotWatched holds all but The Matrix; LastAdded runs
        ' newest first; then the series alone; Crime (803) gives Heat and Kids (801) Finding Nemo.
        ' Filter 801 sorted by rating puts John Wick (8) before Heat (7). All titles by year put
        ' John Wick, the newest, first and Heat, the oldest, last.
        Dim lstLists As List(Of String()) = Lists(RunHost("Movies",
            "Application.GoToMovies(""OnlineTitles"", 0, ""Title"")", "MovieCollection.Items",
            "Application.GoToMovies(""NotWatched"", 0, ""Title"")", "MovieCollection.Items",
            "Application.GoToMovies(""LastAdded"", 0, ""AddedDate"")", "MovieCollection.Items",
            "Application.GoToMovies(""SeriesAndBoxSets"", 0, ""Title"")", "MovieCollection.Items",
            "Application.GoToMovies(""Genre"", 803, ""Title"")", "MovieCollection.Items",
            "Application.GoToMovies(""Category"", 801, ""Title"")", "MovieCollection.Items",
            "Application.GoToMovies(""Filter"", 801, ""Rating"")", "MovieCollection.Items",
            "Application.GoToMovies(""AllTitles"", 0, ""ProductionYear"")", "MovieCollection.Items"))
        Assert.Equal({"Heat"}, lstLists(0))
        Assert.Equal({"Finding Nemo", "Heat", "John Wick", "The Matrix Trilogy"}, lstLists(1))
        Assert.Equal({"John Wick", "Finding Nemo", "Heat", "The Matrix Trilogy"}, lstLists(2))
        Assert.Equal({"The Matrix Trilogy"}, lstLists(3))
        Assert.Equal({"Heat"}, lstLists(4))
        Assert.Equal({"Finding Nemo"}, lstLists(5))
        Assert.Equal({"John Wick", "Heat"}, lstLists(6))
        Assert.Equal({"John Wick", "Finding Nemo", "The Matrix Trilogy", "Heat"}, lstLists(7))
    End Sub

    <Fact>
    Public Sub GenresCategoriesAndFiltersOpenTheirTitles()
        ' Items[0] of the genres is Action, whose titles are Heat and John Wick.
        Dim lstLists As List(Of String()) = Lists(RunHost("Movies",
            "Application.GoToMovieGenres()", "CategoryCollection.Items", "CategoryCollection.Items[0].Invoke()", "MovieCollection.Items",
            "Application.GoToMovieCategories()", "CategoryCollection.Items",
            "Application.GoToMovieFilters()", "CategoryCollection.Items"))
        Assert.Equal({"Action", "Animation", "Crime"}, lstLists(0))
        Assert.Equal({"Heat", "John Wick"}, lstLists(1))
        Assert.Equal({"Favourites", "Kids"}, lstLists(2))
        Assert.Equal({"Action Movies"}, lstLists(3))
    End Sub

    <Fact>
    Public Sub APersonsDetailsHoldTheBiographyAndTheTitles()
        ' Items[1] is Michael Mann. He stars in nothing, so StarringIn prints no [0] line and adds
        ' no list; lstLists(1) is therefore his Directing list, Heat and John Wick.
        Dim strOutput As String = RunHost("Movies", "Application.GoToPersons()", "PersonCollection.Items", "PersonCollection.Items[1].Invoke()",
                                          "PersonObject.Biography", "PersonObject.StarringIn.Items", "PersonObject.Directing.Items")
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"Keanu Reeves", "Michael Mann"}, lstLists(0))
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/PersonDetails", strOutput)
        Assert.Contains(vbLf & "A director." & vbLf, strOutput)
        Assert.Equal({"Heat", "John Wick"}, lstLists(1))
    End Sub

    <Fact>
    Public Sub AMoviesDetailsAndASeriesContents()
        ' Items[1] of the default list is Heat: its location is text 50376 with the Heat folder,
        ' Al Pacino is its actor and Michael Mann its crew. Back on the list, Items[3] is The
        ' Matrix Trilogy, whose contents list the series and both of its parts.
        Dim strOutput As String = RunHost("Movies", "MovieCollection.Items[1].Invoke()", "MovieObject.Location", "MovieObject.Actors.Items", "MovieObject.Crew.Items",
                                          "MovieObject.VisiblePages.Options", "Application.GoBack()", "MovieCollection.Items[3].Invoke()", "MovieCollection.Items")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieDetailsSlim", strOutput)
        Assert.Contains(vbLf & String.Format(Text(50376), Path.Combine(objData.Folder, "Heat")) & vbLf, strOutput)
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"Al Pacino"}, lstLists(0))
        Assert.Equal({"Michael Mann"}, lstLists(1))
        Assert.Equal({50058, 50059, 50060, 50063}.Select(Function(intText) Text(intText)), lstLists(2))
        Assert.Equal({"The Matrix Reloaded", "The Matrix Trilogy", "The Matrix"}, lstLists(3))
        ' The Detailed setting switches to the other details page; the setting is removed in
        ' Finally.
        Common.SetUserConfiguration("MovieDetailsView", "Detailed", "MCML Interface")
        Try
            Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieDetailsDetailed", RunHost("Movies", "MovieCollection.Items[1].Invoke()"))
        Finally
            Common.SetUserConfiguration("MovieDetailsView", Nothing, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub SearchFindsMoviesAndPersonsAndOpensThem()
        ' Lower-case trilogy is expected to find The Matrix Trilogy, and upper-case MANN to find
        ' Michael Mann. The failed search ends the output with status text 50183 followed by (no
        ' items), which adds no list.
        Dim strOutput As String = RunHost("Search", "Application.Search(""Movies"", ""trilogy"")", "Application.SearchResults.SharedItems",
                                          "Application.Search(""Persons"", ""MANN"")", "Application.SearchResults.SharedItems", "Application.SearchResults.SharedItems[0].Command.Invoke()",
                                          "Application.Search(""Movies"", ""no such title"")", "Application.SearchStatus", "Application.SearchResults.SharedItems")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/Search", strOutput)
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"The Matrix Trilogy"}, lstLists(0))
        Assert.Equal({"Michael Mann"}, lstLists(1))
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/PersonDetails", strOutput)
        Assert.EndsWith(Text(50183) & vbLf & "(no items)" & vbLf, strOutput)
    End Sub

    <Fact>
    Public Sub ParentalControlHidesTitlesUntilThePinUnlocksThem()
        ' PIN 1234, film limit 6 and TV limit 2: John Wick (7) and the TV title Doctor Who (5,
        ' above 2) stay hidden until the controls are unlocked.
        Common.SetMachineConfiguration("Pin", "1234", "Parental Controls")
        Common.SetMachineConfiguration("MaxAllowed", 6, "Parental Controls")
        ' A series above the TV limit, which the unlocked search finds too.
        Common.SetMachineConfiguration("MaxTVAllowed", 2, "Parental Controls")
        AddInFixture.Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, bitTV, intCertification) VALUES (807, 'Doctor Who', 1, 5); INSERT INTO tblTitlePersonal (intTitle) VALUES (807)")
        Try
            ' The wrong PIN 4321 prints Nothing for the call, True for declined and False for
            ' unlocked; the right PIN prints Nothing and True for confirmed. Unlocking lists all
            ' five titles, the search then finds Doctor Who, and ChangeParental locks again,
            ' bringing back the first list.
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items", "Application.ChangeParental()",
                                              "Application.CheckParentalControlPin(""4321"")", "Application.ParentalControlPINDeclined", "Application.ParentalControlsUnlocked",
                                              "Application.CheckParentalControlPin(""1234"")", "Application.ParentalControlPINConfirmed", "Application.UnlockParentalControls()",
                                              "MovieCollection.Items", "Application.Search(""Movies"", ""Doctor"")", "Application.SearchResults.SharedItems",
                                              "Application.ChangeParental()", "MovieCollection.Items")
            Dim lstLists As List(Of String()) = Lists(strOutput)
            Assert.Equal({"Finding Nemo", "Heat", "The Matrix Trilogy"}, lstLists(0))
            Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/ParentalControlPinInput", strOutput)
            Assert.Contains("Nothing" & vbLf & "True" & vbLf & "False" & vbLf & "Nothing" & vbLf & "True", strOutput)
            Assert.Equal({"Doctor Who", "Finding Nemo", "Heat", "John Wick", "The Matrix Trilogy"}, lstLists(1))
            Assert.Equal({"Doctor Who"}, lstLists(2))
            Assert.Equal({"Finding Nemo", "Heat", "The Matrix Trilogy"}, lstLists(3))
        Finally
            Common.SetMachineConfiguration("Pin", Nothing, "Parental Controls")
            Common.SetMachineConfiguration("MaxAllowed", Nothing, "Parental Controls")
            Common.SetMachineConfiguration("MaxTVAllowed", Nothing, "Parental Controls")
            AddInFixture.Execute("DELETE FROM tblTitles WHERE intId = 807")
        End Try
    End Sub

    <Fact>
    Public Sub AboutBackAndExit()
        ' GoExit closes the window, which prints [Closed]; the expression after it must print
        ' Nothing and No page is shown. as the last output.
        Dim strOutput As String = RunHost("Movies", "Application.GoToAbout()", "Application.GoBack()", "Application.GoExit()", "MovieCollection.Items")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/About", strOutput)
        Assert.Matches("About\n(.*\n)*\[Page\] resx://MyMovies/MyMovies.Resources/Movies\n", strOutput)
        Assert.EndsWith("[Closed]" & vbLf & "Nothing" & vbLf & "No page is shown." & vbLf, strOutput)
    End Sub

    <Fact>
    Public Sub PlayingATitlePlaysItsDiscOrOffersItsDiscsOrSaysWhereItIs()
        ' The receiver's inputs are cleared under the same lock the test later reads them with, so
        ' only this test's two switches are counted.
        SyncLock objDevices.Receiver.Inputs
            objDevices.Receiver.Inputs.Clear()
        End SyncLock
        ' The Matrix starts unwatched, so the later watched query shows that playing it set the
        ' flag; Finally restores the fixture's watched 801.
        AddInFixture.Execute("UPDATE tblTitlePersonal SET bitWatched = 0 WHERE intTitle = 801")
        Try
            ' Heat plays from its folder. Items[3] opens the series, whose Items[2] is The Matrix:
            ' with two discs, ShowPlayMenu prints True and the options are text 50387 for discs 1
            ' and 2. Disc 1 on Shelf A gives the dialog saying where it lies, answered with Ok,
            ' and disc 2 loads changer slot 2. Back in the series, Items[0] is The Matrix
            ' Reloaded.
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items[1].Invoke()", "MovieObject.Play()", "Application.GoBack()",
                                              "MovieCollection.Items[3].Invoke()", "MovieCollection.Items[2].Invoke()", "MovieObject.Play()", "MovieObject.ShowPlayMenu", "MovieObject.PlayOptions.UniqueItems",
                                              "MovieObject.PlayOptions.UniqueItems[0].Command.Invoke()", "Ok", "MovieObject.PlayOptions.UniqueItems[1].Command.Invoke()",
                                              "Application.GoBack()", "MovieCollection.Items[0].Invoke()", "MovieObject.Play()")
            Assert.Contains("[PlayMedia] Dvd DVD://" & Path.Combine(objData.Folder, "Heat", "VIDEO_TS"), strOutput)
            Assert.Contains(vbLf & "True" & vbLf, strOutput)
            Assert.Equal({String.Format(Text(50387), 1), String.Format(Text(50387), 2)}, Lists(strOutput)(0))
            Assert.Contains(DialogLine("The Matrix", String.Format(Text(50389), "The Matrix", 1, "Shelf A")), strOutput)
            ' The Matrix's second disc lies in the changer of 001, The Matrix Reloaded's in that of 002: each handler
            ' loads the slot, and the receiver switches to the changer.
            Assert.DoesNotContain("Disc change failed", strOutput)
            Assert.Equal(2, objDevices.Changer.CurrentSlot)
            SyncLock objDevices.Receiver.Inputs
                Assert.Equal({"DVD", "DVD"}, objDevices.Receiver.Inputs)
            End SyncLock
            ' The titles played, from a folder and from each changer, are watched.
            Assert.Equal("801" & vbLf & "802" & vbLf & "806", AddInFixture.Query("SELECT intTitle FROM tblTitlePersonal WHERE bitWatched = 1 AND intTitle > 800 ORDER BY intTitle"))
            ' A slot the changer lacks: its handler's error; no disc at all: the no-disc dialog. Neither title is watched.
            Dim strNoDisc As String = RunHost("Movies", "MovieCollection.Items[2].Invoke()", "MovieObject.Play()", "Ok", "Application.GoBack()",
                                              "MovieCollection.Items[0].Invoke()", "MovieObject.Play()", "Ok", "Application.GoToMovies(""NotWatched"", 0, ""Title"")", "MovieCollection.Items")
            Assert.Contains("[Dialog] John Wick: Disc change failed", strNoDisc)
            Assert.Contains(DialogLine(Text(50065), Text(50066)), strNoDisc)
            Assert.DoesNotContain("[PlayMedia]", strNoDisc)
            Assert.Equal({"Finding Nemo", "John Wick", "The Matrix Trilogy"}, Lists(strNoDisc).Last())
        Finally
            AddInFixture.Execute("UPDATE tblTitlePersonal SET bitWatched = 0 WHERE intTitle IN (802, 806); UPDATE tblTitlePersonal SET bitWatched = 1 WHERE intTitle = 801")
        End Try
    End Sub

    <Fact>
    Public Sub DiscsInTheDrivesPlayFromTheDrive()
        ' Disc layouts for a DVD, a Blu-ray and an HD DVD, written with backslashes and turned
        ' into slashes so that Path.Combine builds real subfolders on any platform; each file
        ' holds its own relative path as text.
        For Each strDisc As String In {"DVD\VIDEO_TS\VIDEO_TS.IFO", "BD\BDMV\index.bdmv", "HD\HVDVD_TS\HV000I01.XPL"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(objData.Folder, strDisc.Replace("\", "/"))))
            File.WriteAllText(Path.Combine(objData.Folder, strDisc.Replace("\", "/")), strDisc)
        Next
        ' Empty is a drive folder with no disc in it.
        Directory.CreateDirectory(Path.Combine(objData.Folder, "Empty"))
        ' DiscDrives takes the drive folders joined by |, in the order DVD, Empty, BD, HD.
        Common.SetMachineConfiguration("DiscDrives", String.Join("|", {"DVD", "Empty", "BD", "HD"}.Select(Function(strDrive) Path.Combine(objData.Folder, strDrive))))
        Try
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items", "MovieCollection.Items[0].Invoke()", "MovieObject.Play()", "Application.GoBack()",
                                              "MovieCollection.Items[1].Invoke()", "MovieObject.Play()", "Application.GoBack()", "MovieCollection.Items[2].Invoke()", "MovieObject.Play()")
            ' Drives with a disc are expected ahead of the titles, each as its name and its folder
            ' with a trailing slash; Empty is left out.
            Assert.Equal({"DVD (" & objData.Folder & "/DVD/)", "BD (" & objData.Folder & "/BD/)", "HD (" & objData.Folder & "/HD/)", "Finding Nemo"}, Lists(strOutput)(0).Take(4))
            Assert.Contains("[PlayMedia] Dvd DVD://" & objData.Folder & "/DVD/VIDEO_TS" & vbLf, strOutput)
            Assert.Contains("[PlayMedia] Video " & objData.Folder & "/BD/BDMV" & vbLf, strOutput)
            Assert.Contains("[PlayMedia] Video " & objData.Folder & "/HD/HVDVD_TS" & vbLf, strOutput)
            ' Play Disc plays the first drive with a disc, and none of the others.
            Dim strPlayDisc As String = RunHost("PlayDisc")
            Assert.Equal(1, Regex.Matches(strPlayDisc, "\[PlayMedia\]").Count)
            Assert.Contains("[PlayMedia] Dvd DVD://" & objData.Folder & "/DVD//VIDEO_TS", strPlayDisc)
            ' Now Empty is the only drive, so Play Disc is expected to show the no-disc dialog.
            Common.SetMachineConfiguration("DiscDrives", Path.Combine(objData.Folder, "Empty"))
            Assert.Contains(DialogLine(Text(50027), Text(50028)), RunHost("PlayDisc", "Ok"))
        Finally
            ' The disc files stay in the fixture folder until Dispose deletes it.
            Common.SetMachineConfiguration("DiscDrives", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub MarkingATitleWatchedAndBackRecordsTheChange()
        ' A Old Film (807) is expected first in the list, so Items[0] opens it; its web service id
        ' 1003 is what tblCollectionChanges records.
        AddInFixture.Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, nvcWebServiceId) VALUES (807, 'A Old Film', '1003'); INSERT INTO tblTitlePersonal (intTitle) VALUES (807)")
        Try
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items[0].Invoke()", "MovieObject.MarkWatched()", "MovieObject.Watched", "MovieObject.SwitchWatched()", "MovieObject.Watched")
            ' The three printed lines come from Watched, SwitchWatched() and Watched: marked
            ' watched, then switched back. Each of the two changes adds a row with guidTitle 1003
            ' and intType 2.
            Assert.Contains("True" & vbLf & "Nothing" & vbLf & "False" & vbLf, strOutput)
            Assert.Equal("0", AddInFixture.Query("SELECT bitWatched FROM tblTitlePersonal WHERE intTitle = 807"))
            Assert.Equal("1003 2" & vbLf & "1003 2", AddInFixture.Query("SELECT guidTitle, intType FROM tblCollectionChanges"))
            ' A separate run switches the title once more; only its watched flag is checked.
            RunHost("Movies", "MovieCollection.Items[0].Invoke()", "MovieObject.SwitchWatched()")
            Assert.Equal("1", AddInFixture.Query("SELECT bitWatched FROM tblTitlePersonal WHERE intTitle = 807"))
        Finally
            ' Deletes the test title and empties tblCollectionChanges of the changes this test
            ' recorded.
            AddInFixture.Execute("DELETE FROM tblTitles WHERE intId = 807; DELETE FROM tblCollectionChanges")
        End Try
    End Sub

    <Fact>
    Public Sub RemovingATitleRemovesItsRecordsAndOnRequestItsFolders()
        ' Two titles whose disc folders the test makes, both sorting ahead of the fixture's
        ' titles: A Old Film (807) and A Older Film (808).
        Dim strFolder As String = Path.Combine(objData.Folder, "Old Film")
        Dim strOlderFolder As String = Path.Combine(objData.Folder, "Older Film")
        Directory.CreateDirectory(strFolder)
        Directory.CreateDirectory(strOlderFolder)
        AddInFixture.Execute("INSERT INTO tblTitles (intId, nvcLocalTitle) VALUES (807, 'A Old Film'), (808, 'A Older Film'); INSERT INTO tblTitlePersonal (intTitle) VALUES (807), (808); " &
                             "INSERT INTO tblDiscs (intTitle, intLocation, nvcLocation) VALUES (807, 1, @nvcOld), (808, 1, @nvcOlder)", "@nvcOld", strFolder, "@nvcOlder", strOlderFolder)
        Try
            ' The first RemoveTitle dialog is answered with text 10238 and a second with 10236.
            ' Afterwards dialog 10240 with 10239 is expected in the output, and 807 is gone from
            ' the list while its folder is kept. The later run answers 10237 for 808, and its
            ' folder is expected to be deleted.
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items[0].Invoke()", "MovieObject.RemoveTitle()", Text(10238),
                                              "MovieObject.RemoveTitle()", Text(10236), "MovieCollection.Items")
            Assert.Contains("[Dialog] " & Text(10240) & ": " & Text(10239), strOutput)
            Assert.Equal({"A Older Film", "Finding Nemo"}, Lists(strOutput)(0).Take(2))
            Assert.True(Directory.Exists(strFolder))
            RunHost("Movies", "MovieCollection.Items[0].Invoke()", "MovieObject.RemoveTitle()", Text(10237))
            Assert.False(Directory.Exists(strOlderFolder))
            ' With no rows, Query returns an empty string.
            Assert.Equal("", AddInFixture.Query("SELECT intId FROM tblTitles WHERE intId IN (807, 808)"))
        Finally
            AddInFixture.Execute("DELETE FROM tblTitles WHERE intId IN (807, 808); DELETE FROM tblCollectionChanges")
        End Try
    End Sub

    <Fact>
    Public Sub TrailersListOpenAndPlayFromTheWebServiceButNotOffline()
        Dim strOutput As String = RunHost("Trailers", "MovieTrailerCollection.Items", "MovieTrailerCollection.Items[1].Invoke()", "MovieObject.DescriptionText", "MovieObject.Play()",
                                          "Application.Search(""MovieTrailers"", ""matrix"")", "Application.SearchResults.SharedItems")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieTrailers", strOutput)
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"The Matrix Resurrections", "Heat"}, lstLists(0))
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieTrailerDetailsSlim", strOutput)
        Assert.Contains(vbLf & "A crime saga." & vbLf, strOutput)
        Assert.Contains("[PlayMedia] Video http://127.0.0.1:8481/trailers/502.mp4", strOutput)
        Assert.Equal({"The Matrix Resurrections"}, lstLists(1))
        ' In offline mode the Trailers entry shows dialog 50025 with 50026 and opens no page; the
        ' setting is removed in Finally.
        Common.SetUserConfiguration("OfflineMode", 1, "MCML Interface")
        Try
            Dim strOffline As String = RunHost("Trailers", "Ok")
            Assert.Contains(DialogLine(Text(50025), Text(50026)), strOffline)
            Assert.DoesNotContain("[Page]", strOffline)
        Finally
            Common.SetUserConfiguration("OfflineMode", Nothing, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub ViewsThatNeedPointsAreRefusedWithTheUsersTotalUntilTheUserHasThem()
        ' With 0 points, the view option, the similar titles and copying a disc are each refused.
        ' The view option asks 500 points and copying 1250, the total shown is 0, and the view
        ' stays CoverStrip.
        Dim strOutput As String = RunHost("Movies", "MovieCollection.ViewOptions.UniqueItems[1].Command.Invoke()", "Ok", "MovieCollection.View",
                                          "MovieCollection.Items[1].Invoke()", "MovieObject.NoSimilarTitlesText", "Application.GoToCopyDisc(Nothing, Nothing)", "Ok")
        Assert.Contains(DialogLine(String.Format(Text(50454), 500), String.Format(Text(50455), 0)), strOutput)
        Assert.Contains(vbLf & "CoverStrip" & vbLf, strOutput)
        Assert.Contains(vbLf & String.Format(Text(50457), 0) & vbLf, strOutput)
        Assert.Contains(DialogLine(String.Format(Text(50454), 1250), String.Format(Text(50453), 0)), strOutput)
        ' From behind the check: the web service stand-in gives the user points.
        Using wbcClient As New WebClient()
            wbcClient.DownloadString("http://127.0.0.1:8481/test/points?user=demo&contribution=2000&purchased=1000")
        End Using
        Try
            Using objHost As New Host("Movies")
                objHost.Type("MovieCollection.ViewOptions.UniqueItems[1].Command.Invoke()", "Ok", "MovieCollection.View", "MovieCollection.Items[1].Invoke()", "MovieObject.SimilarTitles.Items")
                ' CoversAndDetails shows that the view option went through with the new points;
                ' only then are the similar titles read.
                objHost.WaitFor("CoversAndDetails" & vbLf)
                ' The similar titles load on a thread of their own: they are read again until they are there.
                For intRead As Integer = 1 To 50
                    ' Each round waits up to 200 ms for the list; if 50 rounds pass without it,
                    ' the assertion below fails.
                    If Threading.SpinWait.SpinUntil(Function() objHost.Output.Contains("[0] John Wick"), 200) Then Exit For
                    objHost.Type("MovieObject.SimilarTitles.Items")
                Next
                objHost.Type("Application.GoToCopyDisc(Nothing, Nothing)", "Ok")
                Dim strPoints As String = objHost.Close()
                Assert.Contains("[0] John Wick", strPoints)
                Assert.DoesNotContain(String.Format(Text(50454), 500), strPoints)
                Assert.Contains(DialogLine(Text(50000), Text(50001)), strPoints)
            End Using
        Finally
            Using wbcClient As New WebClient()
                wbcClient.DownloadString("http://127.0.0.1:8481/test/points?user=demo&contribution=0&purchased=0")
            End Using
            ' Clears the point totals under WebService and the two interface settings this run may
            ' have written.
            For Each strSetting As String In {"ContributionPoints", "PurchasedPoints"}
                Common.SetMachineConfiguration(strSetting, Nothing, "WebService")
            Next
            For Each strSetting As String In {"MovieOverview", "NavigationViewWarning"}
                Common.SetUserConfiguration(strSetting, Nothing, "MCML Interface")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ANewerReleaseIsOfferedDownloadedAndStarted()
        ' Removing the fixture's 0 lets the release check run.
        Common.SetUserConfiguration("AutomaticReleaseUpdates", Nothing, "MCML Interface")
        ' The release is offered, and not the pre-release that the web service also has, to a user who takes pre-releases.
        Common.SetUserConfiguration("AutomaticPreReleaseUpdates", 1, "MCML Interface")
        Dim strUpdate As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "My Movies", "Temp", "My Movies 3.3-Update", "MyMovies-3.3.exe")
        If File.Exists(strUpdate) Then File.Delete(strUpdate)
        Try
            Using objHost As New Host("Movies")
                ' Three dialogs come in turn: the offer of version 3.3, answered Yes, then 50432
                ' with 50433 and 50434 with 50435, each answered Ok. After that the host ends with
                ' [Closed] as its last line.
                objHost.WaitFor(DialogLine(Text(50451), String.Format(Text(50452), "My Movies 3.3")))
                objHost.Type("Yes")
                objHost.WaitFor(DialogLine(Text(50432), Text(50433)))
                objHost.Type("Ok")
                objHost.WaitFor(DialogLine(Text(50434), Text(50435)))
                objHost.Type("Ok")
                Assert.EndsWith("[Closed]" & vbLf, objHost.Close())
                Assert.True(File.Exists(strUpdate))
            End Using
        Finally
            Common.SetUserConfiguration("AutomaticReleaseUpdates", 0, "MCML Interface")
            Common.SetUserConfiguration("AutomaticPreReleaseUpdates", 0, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub ACaughtErrorIsLoggedAndReported()
        Common.SetUserConfiguration("LastAddedAmount", "many", "MCML Interface")
        Try
            RunHost("Movies", "Application.GoToMovies(""LastAdded"", 0, ""AddedDate"")")
            Using wbcClient As New WebClient()
                Assert.Contains("ReportExceptionV2: Conversion from string ""many""", wbcClient.DownloadString("http://127.0.0.1:8481/test/reports"))
            End Using
            Assert.Contains("MCML.CaughtException - Conversion from string ""many""", File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "My Movies", "Logs", "log.txt")))
        Finally
            Common.SetUserConfiguration("LastAddedAmount", Nothing, "MCML Interface")
        End Try
    End Sub

End Class
