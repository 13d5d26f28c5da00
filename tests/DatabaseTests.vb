Imports System.Data
Imports System.Data.Common
Imports BelneBex
Imports MyMoviesCommon
Imports Xunit

''' <summary>
''' The title functions of the schema, called as the program's queries call them, through the
''' configured provider. Each test works in a transaction that is rolled back.
''' </summary>
<Collection("Database")>
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own connection and
    ''' transaction.
    ''' </summary>
    Private ReadOnly conn As DbConnection
    Private ReadOnly trnTest As DbTransaction

    Public Sub New()
        conn = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
        conn.ConnectionString = Common.GetConnectionString(5, Nothing)
        Database.OpenConn(conn)
        ' Every seeded row is written inside this transaction, and Dispose rolls it back, so no
        ' test sees another test's data.
        trnTest = conn.BeginTransaction()
        Execute("INSERT INTO tblCategories (intId, nvcName) VALUES (1, 'Kids'), (2, 'Horror'), (3, 'Favourites')")
        Execute("INSERT INTO tblGenres (intId, nvcName) VALUES (1, 'Drama'), (2, 'Comedy'), (3, 'War')")
        Execute("INSERT INTO tblPersons (intId, nvcName) VALUES (1, 'Actor One'), (2, 'Actor Two')")
        ' Title id, rating, TV title, owned, categories, genres, persons.
        AddTitle(101, 2, 0, True, {1}, {1, 2}, {1, 2})
        AddTitle(102, 6, 0, True, {}, {1, 2}, {1})
        AddTitle(103, 5, 1, True, {}, {3}, {})
        AddTitle(104, 0, 0, True, {}, {2}, {2})
        AddTitle(105, 4, 0, True, {2}, {1}, {})
        AddTitle(106, 2, 0, True, {}, {}, {})
        AddTitle(107, 2, 0, True, {}, {}, {})
        AddTitle(108, 1, 0, False, {}, {1}, {})
        AddTitle(109, 8, 0, True, {3}, {}, {})
        ' Title 107 becomes a series member held by 106. The series test expects it to be hidden
        ' when asked.
        Execute("INSERT INTO tblTitleSeries (intTitle, intTitleSerie) VALUES (@intHolder, @intMember)", "@intHolder", 106, "@intMember", 107)
        ' Filter 1 selects genre 1, which is Drama, used by the filtered titles test.
        Execute("INSERT INTO tblFilters (intId, nvcName, intGenre) VALUES (@intId, @nvcName, @intGenre)", "@intId", 1, "@nvcName", "Dramas", "@intGenre", 1)
    End Sub

    Private Sub AddTitle(ByVal intId As Integer, ByVal intCertification As Integer, ByVal intTV As Integer, ByVal bolOwned As Boolean,
                         ByVal aryCategories() As Integer, ByVal aryGenres() As Integer, ByVal aryPersons() As Integer)
        Execute("INSERT INTO tblTitles (intId, nvcLocalTitle, intCertification, bitTV) VALUES (@intId, @nvcLocalTitle, @intCertification, @bitTV)",
                "@intId", intId, "@nvcLocalTitle", "Title " & intId, "@intCertification", intCertification, "@bitTV", CShort(intTV))
        ' Only owned titles get a personal row. Title 108 has none and is absent from every
        ' expected list.
        If bolOwned Then Execute("INSERT INTO tblTitlePersonal (intTitle) VALUES (@intTitle)", "@intTitle", intId)
        For Each intCategory As Integer In aryCategories
            Execute("INSERT INTO tblTitleCategory (intTitle, intCategory) VALUES (@intTitle, @intCategory)", "@intTitle", intId, "@intCategory", intCategory)
        Next
        For Each intGenre As Integer In aryGenres
            Execute("INSERT INTO tblTitleGenre (intTitle, intGenre) VALUES (@intTitle, @intGenre)", "@intTitle", intId, "@intGenre", intGenre)
        Next
        For Each intPerson As Integer In aryPersons
            Execute("INSERT INTO tblTitlePerson (intTitle, intPerson, intType) VALUES (@intTitle, @intPerson, 1)", "@intTitle", intId, "@intPerson", intPerson)
        Next
    End Sub

    Private Function NewCommand(ByVal strSql As String, ByVal aryParameters() As Object) As DbCommand
        Dim cmd As DbCommand = conn.CreateCommand()
        ' Providers such as SqlClient reject a command on a connection that has an open
        ' transaction unless the command is enlisted in that transaction.
        cmd.Transaction = trnTest
        cmd.CommandText = strSql
        ' Parameters are passed as alternating name and value pairs, as in the Execute calls
        ' above.
        AddInFixture.AddParameters(cmd, aryParameters)
        Return cmd
    End Function

    Private Sub Execute(ByVal strSql As String, ByVal ParamArray aryParameters() As Object)
        Database.ExecuteNonQuery(NewCommand(strSql, aryParameters))
    End Sub

    Private Function TitleIds(ByVal strSql As String) As List(Of Integer)
        Dim lstIds As New List(Of Integer)
        Using rdrTitles As DbDataReader = Database.ExecuteReader(NewCommand(strSql, {}))
            Do While rdrTitles.Read()
                lstIds.Add(rdrTitles.GetInt32(0))
            Loop
        End Using
        Return lstIds
    End Function

    ''' <summary>The titles of fnGetTitles, joined as the title lists join it.</summary>
    Private Function Titles(ByVal strArguments As String) As List(Of Integer)
        ' The eight arguments are spliced into the SQL text. Sorting by id makes the lists
        ' comparable with Assert.Equal.
        Return TitleIds("SELECT tblTitles.intId FROM tblTitles, fnGetTitles(" & strArguments & ") tblGetTitles WHERE tblTitles.intId = tblGetTitles.intTitle ORDER BY tblTitles.intId")
    End Function

    <Fact>
    Public Sub TitlesAboveTheParentalOrTVLevelAreLeftOut()
        ' With level 4, titles 102 (rated 6) and 109 (rated 8) drop out. With TV level 4, TV title
        ' 103 (rated 5) drops out while 102 and 109 return.
        Assert.Equal({101, 103, 104, 105, 106, 107}, Titles("1, 4, 8, 1, 0, 0, 0, 0"))
        Assert.Equal({101, 102, 104, 105, 106, 107, 109}, Titles("1, 8, 4, 1, 0, 0, 0, 0"))
    End Sub

    <Fact>
    Public Sub UnratedTitlesFollowTheirFlag()
        ' Title 104 has rating 0. The fourth argument decides whether it is listed.
        Assert.DoesNotContain(104, Titles("1, 8, 8, 0, 0, 0, 0, 0"))
        Assert.Contains(104, Titles("1, 8, 8, 1, 0, 0, 0, 0"))
    End Sub

    <Fact>
    Public Sub CategoriesRestrictExcludeAndInclude()
        ' Restricting to category 1 leaves only 101.
        Assert.Equal({101}, Titles("1, 8, 8, 1, 1, 0, 0, 0"))
        ' Excluding category 2 removes 105, its only member.
        Assert.Equal({101, 102, 103, 104, 106, 107, 109}, Titles("1, 8, 8, 1, 0, 2, 0, 0"))
        ' At levels 2, only ratings of 2 or less pass: 101, 104, 106 and 107. Including category 3
        ' adds 109 even though it is rated 8.
        Assert.Equal({101, 104, 106, 107, 109}, Titles("1, 2, 2, 1, 0, 0, 3, 0"))
    End Sub

    <Fact>
    Public Sub SeriesMembersAreHiddenWhenAsked()
        Assert.DoesNotContain(107, Titles("1, 8, 8, 1, 0, 0, 0, 1"))
        Assert.Contains(106, Titles("1, 8, 8, 1, 0, 0, 0, 1"))
    End Sub

    <Fact>
    Public Sub FilteredTitlesAreTheAllowedTitlesOfTheFilter()
        ' The Drama titles are 101, 102, 105 and 108. Level 4 drops 102, and 108 is not owned,
        ' which leaves 101 and 105.
        Assert.Equal({101, 105}, TitleIds("SELECT tblTitles.intId FROM tblTitles, fnGetFilteredTitles(1, 1, 4, 8, 1, 0, 0, 0, 1) tblGetFilteredTitles " &
                                          "WHERE tblTitles.intId = tblGetFilteredTitles.intTitle ORDER BY tblTitles.intId"))
    End Sub

    <Fact>
    Public Sub SimilarTitlesAreScoredBySharedGenresAndPersons()
        ' Compared with 101, title 102 shares two genres and a person, 104 a genre and a person,
        ' and 105 one genre. Titles sharing nothing are filtered out by intPoints > 0.
        Assert.Equal({102, 104, 105}, TitleIds("SELECT TOP (15) tblTitles.intId FROM tblTitles, fnGetSimilarTitles(101, 1, 8, 8, 1, 0, 0, 0, 1) tblGetTitles " &
                                               "WHERE tblTitles.intId = tblGetTitles.intTitle AND tblGetTitles.intPoints > 0 ORDER BY intPoints DESC, tblTitles.intId"))
    End Sub

    <Fact>
    Public Sub TheDatabaseHasTheVersionTheProgramExpects()
        Assert.Equal(Database.intCurrentDatabaseVersion, Common.GetDatabaseVersion(conn))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rolling back before closing discards every row the constructor and the test wrote.
        trnTest.Rollback()
        Database.CloseConn(conn)
    End Sub

End Class
