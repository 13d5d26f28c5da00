Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports BelneBex
Imports MyMoviesCommon
Imports Xunit

''' <summary>
''' The rows the add-in's tries browse: titles (one above parental level 6, a series of two), persons
''' (two of them in two titles), genres, categories and a filter; and the settings of a signed-in user
''' with the update checks off. All are taken out again at the end.
''' </summary>
Public Class AddInFixture
    Implements IDisposable

    Public Sub New()
        Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, nvcSortTitle, intProductionYear, intRating, intCertification, intRuntime, ntxDescription) VALUES " &
                "(801, 'The Matrix', 'Matrix, The', 1999, 8, 5, 136, 'A hacker learns the truth.'), (802, 'Heat', 'Heat', 1995, 7, 6, 170, 'A crime saga.'), " &
                "(803, 'Finding Nemo', 'Finding Nemo', 2003, 9, 1, 100, 'A fish is lost.'), (804, 'John Wick', 'John Wick', 2014, 8, 7, 101, 'A dog is avenged.'), " &
                "(805, 'The Matrix Trilogy', 'Matrix Trilogy, The', 2003, 8, 5, 0, NULL), (806, 'The Matrix Reloaded', 'Matrix Reloaded, The', 2003, 7, 5, 138, 'Neo fights on.')")
        Execute("INSERT INTO tblTitlePersonal (intTitle, intCollectionNumber, bitWatched, datAdded) VALUES (801, 1, 1, '2020-01-01'), (802, 2, 0, '2021-01-01'), " &
                "(803, 3, 0, '2022-01-01'), (804, 4, 0, '2026-12-01'), (805, 5, 0, '2019-01-01'), (806, 6, 0, '2019-01-02')")
        Execute("INSERT INTO tblTitleSeries (intTitle, intTitleSerie) VALUES (805, 801), (805, 806)")
        Execute("INSERT INTO tblDiscs (intTitle, intLocation, nvcLocation) VALUES (801, 3, 'Shelf A'), (802, 1, '/media/Heat'), (804, 3, 'Shelf B')")
        Execute("INSERT INTO tblGenres (intId, nvcName) VALUES (801, 'Action'), (802, 'Animation'), (803, 'Crime')")
        Execute("INSERT INTO tblTitleGenre (intTitle, intGenre) VALUES (801, 801), (802, 801), (802, 803), (803, 802), (804, 801), (806, 801)")
        Execute("INSERT INTO tblCategories (intId, nvcName) VALUES (801, 'Kids'), (802, 'Favourites')")
        Execute("INSERT INTO tblTitleCategory (intTitle, intCategory) VALUES (803, 801), (801, 802)")
        Execute("INSERT INTO tblFilters (intId, nvcName, intGenre) VALUES (801, 'Action Movies', 801)")
        Execute("INSERT INTO tblPersons (intId, nvcName, ntxBiography) VALUES (801, 'Keanu Reeves', 'An actor.'), (802, 'Al Pacino', 'Another actor.'), (803, 'Michael Mann', 'A director.')")
        Execute("INSERT INTO tblTitlePerson (intTitle, intPerson, intType, nvcCharacter) VALUES (801, 801, 1, 'Neo'), (804, 801, 1, 'John Wick'), (806, 801, 1, 'Neo'), " &
                "(802, 802, 1, 'Hanna'), (802, 803, 2, NULL), (804, 803, 2, NULL)")
        Common.SetMachineConfiguration("UserName", "demo", "WebService")
        Common.SetMachineConfiguration("Password", "demo", "WebService")
        Common.SetUserConfiguration("AutomaticReleaseUpdates", 0, "MCML Interface")
        Common.SetUserConfiguration("AutomaticPreReleaseUpdates", 0, "MCML Interface")
    End Sub

    Public Shared Sub Execute(ByVal strSql As String)
        Dim conn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
        conn.ConnectionString = Common.GetConnectionString(5, Nothing)
        Database.OpenConn(conn)
        Using cmd As DbCommand = conn.CreateCommand()
            cmd.CommandText = strSql
            Database.ExecuteNonQuery(cmd)
        End Using
        Database.CloseConn(conn)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Execute("DELETE FROM tblFilters WHERE intId > 800; DELETE FROM tblTitles WHERE intId > 800; DELETE FROM tblPersons WHERE intId > 800; " &
                "DELETE FROM tblGenres WHERE intId > 800; DELETE FROM tblCategories WHERE intId > 800")
        For Each strSetting As String In {"UserName", "Password"}
            Common.SetMachineConfiguration(strSetting, Nothing, "WebService")
        Next
        For Each strSetting As String In {"AutomaticReleaseUpdates", "AutomaticPreReleaseUpdates"}
            Common.SetUserConfiguration(strSetting, Nothing, "MCML Interface")
        Next
    End Sub

End Class

''' <summary>
''' The Media Center add-in (008) as the Media Center stand-in starts it from the install folder's
''' registration file: each test types what the absent pages would do and reads what the host prints.
''' </summary>
<Collection("Database")>
Public Class AddInTests
    Implements IClassFixture(Of AddInFixture)

    Private Shared ReadOnly strInstallPath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "install"))

    Public Sub New(ByVal fixture As AddInFixture)
    End Sub

    ''' <summary>Starts an entry point in the host, types the lines, and returns what the host printed.</summary>
    Private Shared Function RunHost(ByVal strEntryPoint As String, ParamArray aryLines() As String) As String
        Dim psiHost As New ProcessStartInfo("mono", """" & Path.Combine(strInstallPath, "MediaCenterHost.exe") & """ """ & Path.Combine(strInstallPath, "MyMovies.xml") & """ " & strEntryPoint) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using prcHost As Process = Process.Start(psiHost)
            For Each strLine As String In aryLines
                prcHost.StandardInput.WriteLine(strLine)
            Next
            prcHost.StandardInput.Close()
            Dim strOutput As String = prcHost.StandardOutput.ReadToEnd()
            prcHost.WaitForExit()
            Return strOutput.Replace(vbCr, "")
        End Using
    End Function

    ''' <summary>The lists the host printed, in order: the texts of each run of "[i] text" lines.</summary>
    Private Shared Function Lists(ByVal strOutput As String) As List(Of String())
        Dim lstLists As New List(Of String())
        Dim lstItems As List(Of String) = Nothing
        For Each strLine As String In strOutput.Split({vbLf}, StringSplitOptions.None)
            If strLine.StartsWith("[0] ") Then
                lstItems = New List(Of String)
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

    <Fact>
    Public Sub StartWithMoviesOpensTheMovieListOrTheCategoriesByTheListType()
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
        Common.SetMachineConfiguration("UserName", Nothing, "WebService")
        Try
            Dim strOutput As String = RunHost("Movies", "Ok")
            Assert.Contains("[Dialog] " & Common.LocalizationString(50008) & ": " & Common.LocalizationString(50009), strOutput)
            Assert.DoesNotContain("[Page]", strOutput)
        Finally
            Common.SetMachineConfiguration("UserName", "demo", "WebService")
        End Try
    End Sub

    <Fact>
    Public Sub StartWithAnotherDatabaseVersionShowsItsDialogAndStops()
        AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion + 1")
        Try
            Dim strOutput As String = RunHost("Movies", "Ok")
            Assert.Contains("[Dialog] " & Common.LocalizationString(50014) & ": " & Common.LocalizationString(50015), strOutput)
            Assert.DoesNotContain("[Page]", strOutput)
        Finally
            AddInFixture.Execute("UPDATE tblDatabaseVersion SET intVersion = intVersion - 1")
        End Try
    End Sub

    <Fact>
    Public Sub TheMovieListsFilterAndSortTheTitles()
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
        Dim strOutput As String = RunHost("Movies", "MovieCollection.Items[1].Invoke()", "MovieObject.Location", "MovieObject.Actors.Items", "MovieObject.Crew.Items",
                                          "MovieObject.VisiblePages.Options", "Application.GoBack()", "MovieCollection.Items[3].Invoke()", "MovieCollection.Items")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieDetailsSlim", strOutput)
        Assert.Contains(vbLf & String.Format(Common.LocalizationString(50376), "/media/Heat") & vbLf, strOutput)
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"Al Pacino"}, lstLists(0))
        Assert.Equal({"Michael Mann"}, lstLists(1))
        Assert.Equal({50058, 50059, 50060, 50063}.Select(Function(intText) Common.LocalizationString(intText)), lstLists(2))
        Assert.Equal({"The Matrix Reloaded", "The Matrix Trilogy", "The Matrix"}, lstLists(3))
        Common.SetUserConfiguration("MovieDetailsView", "Detailed", "MCML Interface")
        Try
            Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/MovieDetailsDetailed", RunHost("Movies", "MovieCollection.Items[1].Invoke()"))
        Finally
            Common.SetUserConfiguration("MovieDetailsView", Nothing, "MCML Interface")
        End Try
    End Sub

    <Fact>
    Public Sub SearchFindsMoviesAndPersonsAndOpensThem()
        Dim strOutput As String = RunHost("Search", "Application.Search(""Movies"", ""trilogy"")", "Application.SearchResults.SharedItems",
                                          "Application.Search(""Persons"", ""MANN"")", "Application.SearchResults.SharedItems", "Application.SearchResults.SharedItems[0].Command.Invoke()",
                                          "Application.Search(""Movies"", ""no such title"")", "Application.SearchStatus", "Application.SearchResults.SharedItems")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/Search", strOutput)
        Dim lstLists As List(Of String()) = Lists(strOutput)
        Assert.Equal({"The Matrix Trilogy"}, lstLists(0))
        Assert.Equal({"Michael Mann"}, lstLists(1))
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/PersonDetails", strOutput)
        Assert.EndsWith(Common.LocalizationString(50183) & vbLf & "(no items)" & vbLf, strOutput)
    End Sub

    <Fact>
    Public Sub ParentalControlHidesTitlesUntilThePinUnlocksThem()
        Common.SetMachineConfiguration("Pin", "1234", "Parental Controls")
        Common.SetMachineConfiguration("MaxAllowed", 6, "Parental Controls")
        Try
            Dim strOutput As String = RunHost("Movies", "MovieCollection.Items", "Application.ChangeParental()",
                                              "Application.CheckParentalControlPin(""4321"")", "Application.ParentalControlPINDeclined", "Application.ParentalControlsUnlocked",
                                              "Application.CheckParentalControlPin(""1234"")", "Application.ParentalControlPINConfirmed", "Application.UnlockParentalControls()",
                                              "MovieCollection.Items", "Application.ChangeParental()", "MovieCollection.Items")
            Dim lstLists As List(Of String()) = Lists(strOutput)
            Assert.Equal({"Finding Nemo", "Heat", "The Matrix Trilogy"}, lstLists(0))
            Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/ParentalControlPinInput", strOutput)
            Assert.Contains("Nothing" & vbLf & "True" & vbLf & "False" & vbLf & "Nothing" & vbLf & "True", strOutput)
            Assert.Equal({"Finding Nemo", "Heat", "John Wick", "The Matrix Trilogy"}, lstLists(1))
            Assert.Equal({"Finding Nemo", "Heat", "The Matrix Trilogy"}, lstLists(2))
        Finally
            Common.SetMachineConfiguration("Pin", Nothing, "Parental Controls")
            Common.SetMachineConfiguration("MaxAllowed", Nothing, "Parental Controls")
        End Try
    End Sub

    <Fact>
    Public Sub AboutBackAndExit()
        Dim strOutput As String = RunHost("Movies", "Application.GoToAbout()", "Application.GoBack()", "Application.GoExit()", "MovieCollection.Items")
        Assert.Contains("[Page] resx://MyMovies/MyMovies.Resources/About", strOutput)
        Assert.Matches("About\n(.*\n)*\[Page\] resx://MyMovies/MyMovies.Resources/Movies\n", strOutput)
        Assert.EndsWith("[Closed]" & vbLf & "Nothing" & vbLf & "No page is shown." & vbLf, strOutput)
    End Sub

End Class

