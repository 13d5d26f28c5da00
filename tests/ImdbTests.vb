Imports System.Net
Imports System.Xml
Imports Xunit

Public Class ImdbStandInFixture
    Implements IDisposable

    Public ReadOnly Server As New ImdbStandIn.ImdbServer(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "imdb.xml"), ImdbStandIn.ImdbServer.DefaultPort)

    Public Sub New()
        ' The proxy setting of examples/ImdbHost/App.config, set in code for the test runner.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & ImdbStandIn.ImdbServer.DefaultPort)
        Server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after the class's last test.
        Server.Stop()
    End Sub

End Class

Public Class ImdbTests
    Implements IClassFixture(Of ImdbStandInFixture)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh folder. The trailing
    ''' separator lets a saved image's path be checked to start with it.
    ''' </summary>
    Private ReadOnly strTemporary As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString()) & IO.Path.DirectorySeparatorChar
    Private ReadOnly objProvider As BelneBex.DataProvider = New imdb.IMDB()

    Public Sub New(ByVal fixture As ImdbStandInFixture)
        IO.Directory.CreateDirectory(strTemporary)
        ' Set before any call so that the provider saves downloaded images into this test's
        ' folder.
        objProvider.TemporaryStorage = strTemporary
    End Sub

    <Fact>
    Public Sub SearchListsEveryMatchingTitleButVideoGames()
        Dim xmlTitles As XmlDocument = objProvider.SearchTitle("matrix")
        ' Each title is flattened to "name|year|identifier" so that the list can be compared as
        ' one sequence.
        Dim lstFound = xmlTitles.SelectNodes("/Titles/Title").Cast(Of XmlElement)().Select(Function(x) x.GetAttribute("name") & "|" & x.GetAttribute("year") & "|" & x.GetAttribute("identifier"))
        Assert.Equal({"The Matrix|1999|tt0133093", "The Matrix Reloaded|2003|tt0234215"}, lstFound)
        Assert.True(objProvider.ProcessCompleted)
    End Sub

    <Fact>
    Public Sub SearchWithNoMatchGivesAnEmptyList()
        Dim xmlTitles As XmlDocument = objProvider.SearchTitle("no such film")
        ' A search with no match still gives a document with a Titles root, not Nothing.
        Assert.Equal(0, xmlTitles.SelectNodes("/Titles/Title").Count)
    End Sub

    <Fact>
    Public Sub SearchWithTheServerDownGivesNothingAndLastError()
        Dim objProxy As IWebProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:1")
        Try
            ' On a failed request, SearchTitle returns Nothing instead of throwing.
            Assert.Null(objProvider.SearchTitle("matrix"))
        Finally
            WebRequest.DefaultWebProxy = objProxy
        End Try
        ' The failure is kept in LastError with this prefix, and the process still counts as
        ' completed.
        Assert.StartsWith("SearchTitle Exception:", objProvider.LastError)
        Assert.True(objProvider.ProcessCompleted)
    End Sub

    <Fact>
    Public Sub RetrieveTitleAfterASearchGivesItsDetailsAndCover()
        objProvider.SearchTitle("The Matrix")
        ' RetrieveTitle is called after a search for the same title.
        Dim xmlTitle As XmlDocument = objProvider.RetrieveTitle("tt0133093")
        Assert.Equal("The Matrix", xmlTitle.SelectSingleNode("/Title/Title").InnerText)
        Assert.Equal("1999", xmlTitle.SelectSingleNode("/Title/ProductionYear").InnerText)
        Assert.Equal("Free your mind.", xmlTitle.SelectSingleNode("/Title/TagLine").InnerText)
        Assert.Equal({"Action", "Science-Fiction"}, xmlTitle.SelectNodes("/Title/Genres/Genre").Cast(Of XmlNode)().Select(Function(x) x.InnerText))
        ' Each person becomes Name|Role|Identifier|text. TrimEnd drops the empty trailing fields,
        ' so a director reads "name|Director" and only actors keep their id and part. The order is
        ' checked too.
        Assert.Equal({"Lana Wachowski|Director", "Lilly Wachowski|Director", "Lilly Wachowski|Writer", "Lana Wachowski|Writer",
                      "Keanu Reeves|Actor|nm0000206|Neo", "Laurence Fishburne|Actor|nm0000401|Morpheus", "Carrie-Anne Moss|Actor|nm0005251|Trinity"},
                     xmlTitle.SelectNodes("/Title/Persons/Person").Cast(Of XmlElement)().Select(Function(x) String.Join("|", {x.GetAttribute("Name"), x.GetAttribute("Role"), x.GetAttribute("Identifier"), x.InnerText}).TrimEnd("|"c)))
        Dim strCover As String = xmlTitle.SelectSingleNode("/Title/Images/Image[@Type='FrontCover']/Location").InnerText
        Assert.True(IO.File.Exists(strCover))
        ' The cover is saved under the TemporaryStorage folder set in the constructor.
        Assert.StartsWith(strTemporary, strCover)
        Assert.Equal(100, objProvider.ProcessCompletePercentage)
    End Sub

    <Fact>
    Public Sub RetrievePersonGivesNameBiographyAndHeadshot()
        Dim xmlPerson As XmlDocument = objProvider.RetrievePerson("nm0000206")
        Assert.Equal("Keanu Reeves", xmlPerson.SelectSingleNode("/Person/Name").InnerText)
        ' Biography lines are joined with CRLF, and a CRLF also follows the last line.
        Assert.Equal("Actor, born in Beirut and raised in Toronto." & vbCrLf & "He played Neo in The Matrix." & vbCrLf, xmlPerson.SelectSingleNode("/Person/Biography").InnerText)
        Assert.True(IO.File.Exists(xmlPerson.SelectSingleNode("/Person/Images/Image[@Type='Headshot']/Location").InnerText))
    End Sub

    <Fact>
    Public Sub ReleaseDeletesTheSavedImages()
        objProvider.SearchTitle("heat")
        Dim strCover As String = objProvider.RetrieveTitle("tt0113277").SelectSingleNode("//Image/Location").InnerText
        Dim strHeadshot As String = objProvider.RetrievePerson("nm0000199").SelectSingleNode("//Image/Location").InnerText
        ' Releasing the title deletes its cover but not the headshot fetched for the person.
        objProvider.ReleaseTitle("tt0113277")
        Assert.False(IO.File.Exists(strCover))
        Assert.True(IO.File.Exists(strHeadshot))
        objProvider.ReleasePerson("nm0000199")
        Assert.False(IO.File.Exists(strHeadshot))
    End Sub

    <Fact>
    Public Sub UnknownTitleGivesNothingAndIsNotCompletedWhileItRuns()
        Dim xmlTitle As XmlDocument = New XmlDocument()
        ' The call runs on its own thread so that ProcessCompleted can be read while the download
        ' for an unknown id is still running.
        Dim thrCall As New Threading.Thread(Sub() xmlTitle = objProvider.RetrieveTitle("tt9999999"))
        thrCall.Start()
        Threading.Thread.Sleep(500)
        ' Depends on the call still being busy 500 ms after it starts.
        Assert.False(objProvider.ProcessCompleted)
        thrCall.Join()
        Assert.Null(xmlTitle)
        Assert.Equal("Download failed.", objProvider.CurrentProcessDescription)
        ' An unknown id ends with Nothing, the description "Download failed." and the process
        ' marked completed.
        Assert.True(objProvider.ProcessCompleted)
    End Sub

End Class
