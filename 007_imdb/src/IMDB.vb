' Scrapes film titles and people from IMDb HTML pages and returns them as XmlDocuments for the
' BelneBex DataProvider interface. SearchTitle reads the find page and builds a Titles list, and
' it also caches a cover URL per identifier in hshCovers. RetrieveTitle later reads that cache to
' download the front cover, so a cover appears only if this same instance searched for the title
' first. RetrieveTitle and RetrievePerson save images under TemporaryStorage and record the file
' paths per identifier in hshReleaseFileTitles, and ReleaseTitle or ReleasePerson delete them.
' Callers can poll the progress fields, which the retrieval methods update while they run.
Imports BelneBex
Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class IMDB
    Implements DataProvider

#Region "Private variables"
    ''' <summary>
    ''' Holds the message from the last failed search download; only SearchTitle sets it, and
    ''' nothing clears it after a later success.
    ''' </summary>
    Private strLastError As String = ""
    ''' <summary>
    ''' Denominator for ProcessCompletePercentage. It starts at 1 so the percentage reads 0 rather
    ''' than dividing by zero before any retrieval, and RetrieveTitle sets it to 6.
    ''' </summary>
    Private intTotalProcesses As Integer = 1
    Private intCurrentProcessNumber As Integer = 0
    ''' <summary>
    ''' True while idle; each public retrieval sets it False on entry and back to True on every exit
    ''' path, including failures.
    ''' </summary>
    Private bolProcessCompleted As Boolean = True
    Private strCurrentProcessDescription As String = Nothing
    ''' <summary>
    ''' Folder prefix for saved images, set through TemporaryStorage. Paths are built by plain
    ''' concatenation with a GUID file name, so the value needs a trailing path separator for files
    ''' to land inside the folder.
    ''' </summary>
    Private strTemporaryStorage As String = Nothing
    ''' <summary>
    ''' Maps an identifier to the ArrayList of image file paths saved for it. Titles and persons
    ''' share this table, and the Release methods empty it.
    ''' </summary>
    Private hshReleaseFileTitles As New Hashtable()
    ''' <summary>
    ''' Maps a title identifier to the cover URL found in search results; RetrieveTitle reads it and
    ''' nothing removes entries.
    ''' </summary>
    Private hshCovers As New Hashtable()
    ''' <summary>
    ''' Allowed genre names. A genre parsed from a title page is kept only if it matches one of
    ''' these entries exactly, after Sci-Fi and Thriller are mapped to the list's spellings.
    ''' </summary>
    Private aryGenres() As String = {"Accessories", "Action", "Adult", "Adventure", "Animation", "Anime", "Classic", "Comedy", _
        "Crime", "Documentary", "Drama", "Family", "Fantasy", "Film-Noir", "Foreign", "Horror", "Martial Arts", "Music", _
        "Musical", "Mystery", "Romance", "Science-Fiction", "Short", "Special Interest", "Sports", "Suspense/Thriller", _
        "Television", "War", "Western", "Other"}
#End Region

#Region "Public methods and properties"

    Public ReadOnly Property Version() As Double Implements BelneBex.DataProvider.Version
        Get
            Return 1.35
        End Get
    End Property

    Public ReadOnly Property ProviderName() As String Implements BelneBex.DataProvider.ProviderName
        Get
            Return "IMDB.com"
        End Get
    End Property

    Public ReadOnly Property ProviderDescription() As String Implements BelneBex.DataProvider.ProviderDescription
        Get
            Return "IMDB.com Data Provider v1.33"
        End Get
    End Property

    Public ReadOnly Property RequiresLogin() As Boolean Implements BelneBex.DataProvider.RequiresLogin
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only title search is supported; SearchDiscID and SearchUIN below return Nothing.
    ''' </summary>
    Public ReadOnly Property SupportsTitleSearch() As Boolean Implements BelneBex.DataProvider.SupportsTitleSearch
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsDiscIDSearch() As Boolean Implements BelneBex.DataProvider.SupportsDiscIDSearch
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SupportsUINSearch() As Boolean Implements BelneBex.DataProvider.SupportsUINSearch
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Downloads the title search page and returns a Titles root with one Title element per
    ''' distinct identifier. If the page is not a result list, it is read as a single title's page
    ''' and yields at most one Title. The method returns Nothing only when the download fails after
    ''' its retries, and in that case it also sets LastError.
    ''' </summary>
    Public Function SearchTitle(ByVal strTitle As String, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument Implements BelneBex.DataProvider.SearchTitle
        bolProcessCompleted = False

        Dim xmlDoc As New XmlDocument()
        Dim nodTitles As XmlNode = xmlDoc.CreateElement("Titles")
        Dim wBClient As New WebClient()
        Dim strHTML As String = ""

        Try
            ' The search text is URL-encoded into the query string. DownloadWebDataString retries
            ' before throwing, so reaching the Catch means every attempt failed.
            strHTML = Me.DownloadWebDataString("http://www.imdb.com/find?s=tt;q=" + System.Web.HttpUtility.UrlEncode(strTitle))
        Catch ex As Exception
            strLastError = "SearchTitle Exception: " & ex.Message
            bolProcessCompleted = True
            Return Nothing
        End Try

        ' An empty response skips parsing and returns a document with an empty Titles root.
        If strHTML <> "" Then
            ' This heading text is what separates a result list from a page for one title.
            If InStr(strHTML, "IMDb Title Search") > 0 Then
                Dim intStartLocation As Integer = 1
                Dim intEndLocation As Integer
                Dim intIDLocation As Integer
                Dim strID As String
                Dim intCounter As Integer

                ' Scanning starts at the first section heading found, checked in this order. If
                ' none is present, intStartLocation stays 1 and the whole page is scanned.
                If InStr(strHTML, "Popular Titles") > 0 Then
                    intStartLocation = InStr(strHTML, "Popular Titles")
                ElseIf InStr(strHTML, "Titles (Exact Matches)") > 0 Then
                    intStartLocation = InStr(strHTML, "Titles (Exact Matches)")
                ElseIf InStr(strHTML, "Titles (Partial Matches)") > 0 Then
                    intStartLocation = InStr(strHTML, "Titles (Partial Matches)")
                ElseIf InStr(strHTML, "Titles (Approx Matches)") > 0 Then
                    intStartLocation = InStr(strHTML, "Titles (Approx Matches)")
                End If

                ' Tracks identifiers already emitted, so several links to the same title yield one
                ' row.
                Dim ArchivedIDs As New ArrayList()

                intCounter = 0
                ' Each pass handles one "/title/" occurrence, and at most 50 occurrences are
                ' examined. The counter counts links, not rows added, so pages with repeated links
                ' produce fewer than 50 results.
                Do While InStr(intStartLocation, strHTML, "/title/") > 0 And intCounter < 50
                    ' Adding 7, the length of "/title/", lands on the identifier's first
                    ' character, and the identifier runs to the next "/". For example,
                    ' "/title/tt123/" gives strID "tt123".
                    intIDLocation = InStr(intStartLocation, strHTML, "/title/") + 7
                    If intIDLocation > 0 Then
                        intEndLocation = InStr(intIDLocation, strHTML, "/")
                    Else
                        intEndLocation = 0
                    End If

                    If intIDLocation > 0 Then
                        strID = Mid(strHTML, intIDLocation, intEndLocation - intIDLocation)
                        If Not ArchivedIDs.Contains(strID) Then
                            ' The link text runs from the ">" that closes the anchor tag to the
                            ' next "<".
                            intIDLocation = InStr(intIDLocation, strHTML, ">")
                            If intIDLocation > 0 Then
                                intEndLocation = InStr(intIDLocation, strHTML, "<")
                            Else
                                intEndLocation = 0
                            End If

                            If intIDLocation > 0 Then
                                ' StripeString decodes entities and drops line breaks. If the text
                                ' is empty, as with an image-only link, no row is added and the ID
                                ' is not archived, so a later text link for the same identifier
                                ' can still supply the name.
                                Dim strTitleName As String = StripeString(Mid(strHTML, intIDLocation + 1, intEndLocation - intIDLocation - 1))
                                If strTitleName <> "" Then
                                    ' The year is read from the first parenthesised text after the
                                    ' link. CInt fails on text such as "1999/I" or on a missing
                                    ' number, and the swallowed exception leaves the year at 0.
                                    intIDLocation = InStr(intEndLocation, strHTML, "(") + 1
                                    intEndLocation = InStr(intIDLocation, strHTML, ")")
                                    Dim intYear As Integer = 0
                                    Try
                                        intYear = CInt(Mid(strHTML, intIDLocation, intEndLocation - intIDLocation))
                                    Catch ex As Exception

                                    End Try

                                    ' Entries are skipped when "(VG)" appears in the 12 characters
                                    ' read here. Substring is zero-based while the position came
                                    ' from the one-based InStr, so this window starts one
                                    ' character later than the Mid calls around it would.
                                    If strHTML.Substring(intIDLocation, 12).IndexOf("(VG)") <= -1 Then
                                        Dim strCoverURL As String = ""
                                        ' Looks for the image link belonging to this identifier.
                                        ' The offset 41 equals the search pattern's length when
                                        ' the identifier has nine characters (18 + 9 + 5 + 9),
                                        ' which puts the position on the opening quote after
                                        ' "src=". The URL is then read between that quote and the
                                        ' next one.
                                        If InStr(strHTML, "b.gif?link=/title/" & strID & "/';"">" + "<img src=") > 0 Then
                                            intIDLocation = InStr(strHTML, "b.gif?link=/title/" & strID & "/';"">" + "<img src=") + 41
                                            If intIDLocation > 0 Then
                                                intEndLocation = InStr(intIDLocation + 1, strHTML, """")
                                            Else
                                                intEndLocation = 0
                                            End If

                                            strCoverURL = Mid(strHTML, intIDLocation + 1, intEndLocation - intIDLocation - 1)

                                            ' The size tokens in the URL are rewritten to larger
                                            ' ones for the thumbnail. A still larger variant is
                                            ' stored in hshCovers for the cover that RetrieveTitle
                                            ' saves.
                                            strCoverURL = strCoverURL.Replace("SY30", "SY140")
                                            strCoverURL = strCoverURL.Replace("SX23", "SX100")

                                            ' The first URL found for an identifier wins. The
                                            ' check also keeps Hashtable.Add from throwing on a
                                            ' duplicate key across repeated searches.
                                            If Not hshCovers.ContainsKey(strID) Then
                                                hshCovers.Add(strID, strCoverURL.Replace("SY140", "SY400").Replace("SX100", "SX286"))
                                            End If
                                        End If
                                        ' The name and title attributes carry the same text,
                                        ' originaltitle is left empty, and thumbnail is empty when
                                        ' no image link matched.
                                        Dim nodTitle As XmlNode = xmlDoc.CreateElement("Title")
                                        Me.SetNodeAttribute(nodTitle, "name", strTitleName)
                                        Me.SetNodeAttribute(nodTitle, "title", strTitleName)
                                        Me.SetNodeAttribute(nodTitle, "originaltitle", "")
                                        Me.SetNodeAttribute(nodTitle, "year", intYear.ToString())
                                        Me.SetNodeAttribute(nodTitle, "identifier", strID)
                                        Me.SetNodeAttribute(nodTitle, "thumbnail", strCoverURL)
                                        nodTitles.AppendChild(nodTitle)
                                        ArchivedIDs.Add(strID)
                                    End If
                                End If

                            End If
                        End If
                    End If
                    ' Moving one past the current match makes the next InStr find the following
                    ' "/title/" occurrence.
                    intStartLocation = InStr(intStartLocation, strHTML, "/title/") + 1
                    intCounter += 1
                Loop
            Else
                ' Single-title page: the first "/title/" link supplies the identifier, and the
                ' <title> tag supplies the name and year.
                Dim intStartLocation As Integer
                Dim intEndLocation As Integer

                intStartLocation = InStr(strHTML, "/title/") + 7
                intEndLocation = InStr(intStartLocation, strHTML, "/")
                ' The identifier ends at whichever comes first, the next "/" or the next quote, so
                ' links without a trailing slash still work.
                If InStr(intStartLocation, strHTML, """") < intEndLocation Then
                    intEndLocation = InStr(intStartLocation, strHTML, """")
                End If

                Dim strID As String = Trim(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation))

                ' Adding 7 skips "<title>", and the name runs up to the first "(". For example,
                ' "<title>Some Film (1999)" gives "Some Film" and year 1999.
                intStartLocation = InStr(strHTML, "<title>") + 7
                intEndLocation = InStr(intStartLocation, strHTML, "(")
                Dim strTitleName As String = StripeString(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation))

                intStartLocation = InStr(intEndLocation, strHTML, "(") + 1
                intEndLocation = InStr(intStartLocation, strHTML, ")")
                Dim intYear As Integer = 0

                Try
                    intYear = CInt(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation))
                Catch ex As Exception

                End Try

                If strTitleName <> "" Then
                    Dim strCoverURL As String = ""
                    ' The cover is the first src= value after the photo div. Adding 4 skips "src="
                    ' and lands on the opening quote. Unlike list results, this URL is cached
                    ' without rewriting its size tokens.
                    If InStr(strHTML, "<div class=""photo"">") > 0 Then
                        intStartLocation = InStr(InStr(strHTML, "<div class=""photo"">"), strHTML, "src=") + 4
                        If intStartLocation > 0 Then
                            intEndLocation = InStr(intStartLocation + 1, strHTML, """")
                        Else
                            intEndLocation = 0
                        End If

                        strCoverURL = Mid(strHTML, intStartLocation + 1, intEndLocation - intStartLocation - 1)

                        If Not hshCovers.ContainsKey(strID) Then
                            hshCovers.Add(strID, strCoverURL)
                        End If
                    End If
                    Dim nodTitle As XmlNode = xmlDoc.CreateElement("Title")
                    Me.SetNodeAttribute(nodTitle, "name", strTitleName)
                    Me.SetNodeAttribute(nodTitle, "title", strTitleName)
                    Me.SetNodeAttribute(nodTitle, "originaltitle", "")
                    Me.SetNodeAttribute(nodTitle, "year", intYear.ToString())
                    Me.SetNodeAttribute(nodTitle, "identifier", strID)
                    Me.SetNodeAttribute(nodTitle, "thumbnail", strCoverURL)
                    nodTitles.AppendChild(nodTitle)
                End If
            End If
        End If
        ' The Titles root is attached whether or not any Title was added.
        xmlDoc.AppendChild(nodTitles)
        bolProcessCompleted = True
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Not supported by this provider; always returns Nothing.
    ''' </summary>
    Public Function SearchDiscID(ByVal intId As Integer, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument Implements BelneBex.DataProvider.SearchDiscID
        Return Nothing
    End Function

    Public Function SearchUIN(ByVal intUIN As Integer, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument Implements BelneBex.DataProvider.SearchUIN
        Return Nothing
    End Function

    ''' <summary>
    ''' The setter lets a caller overwrite the flag that the retrieval methods otherwise manage.
    ''' </summary>
    Public Property ProcessCompleted() As Boolean Implements BelneBex.DataProvider.ProcessCompleted
        Get
            Return bolProcessCompleted
        End Get
        Set(ByVal Value As Boolean)
            bolProcessCompleted = Value
        End Set
    End Property

    Public ReadOnly Property ProcessCompletePercentage() As Integer Implements BelneBex.DataProvider.ProcessCompletePercentage
        Get
            ' For example, after the full credits step 2 of 6 gives 33.33, which CInt turns into
            ' 33. Only RetrieveTitle moves this value; RetrievePerson leaves it where the last
            ' title retrieval left it.
            Return CInt((intCurrentProcessNumber / intTotalProcesses) * 100)
        End Get
    End Property

    Public ReadOnly Property CurrentProcessDescription() As String Implements BelneBex.DataProvider.CurrentProcessDescription
        Get
            Return strCurrentProcessDescription
        End Get
    End Property

    ''' <summary>
    ''' Builds one Title element from the title page and its full credits page, and optionally saves
    ''' a cover cached by an earlier SearchTitle. It returns Nothing if either page download fails
    ''' or if parsing throws. A failed cover download only changes CurrentProcessDescription.
    ''' bolRetrieveCovers is not consulted: the cover is fetched whenever hshCovers has a URL for
    ''' this identifier.
    ''' </summary>
    Public Function RetrieveTitle(ByVal strIdentifier As String, Optional ByVal bolRetrieveCovers As Boolean = True, _
        Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) _
        As System.Xml.XmlDocument Implements BelneBex.DataProvider.RetrieveTitle
        ' Collects the image paths saved during this call. They are registered under strIdentifier
        ' at the end so ReleaseTitle can delete them.
        Dim arrReleaseFileTitles = New ArrayList()
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim nodTitle As XmlNode = xmlDoc.CreateElement("Title")
        Dim strHTML As String = ""
        bolProcessCompleted = False
        ' Progress runs 0, 1 after the title page, 2 after full credits, 5 when the cover stream
        ' opens, and 6 at the end. Steps 3 and 4 are never set.
        intTotalProcesses = 6
        intCurrentProcessNumber = 0

        Try
            strCurrentProcessDescription = "Downloading title page."
            strHTML = Me.DownloadWebDataString("http://www.imdb.com/title/" & strIdentifier)
        Catch ex As Exception
            ' Only the description records this failure; LastError is left unchanged.
            strCurrentProcessDescription = "Download failed."
            bolProcessCompleted = True
            Return Nothing
        End Try
        intCurrentProcessNumber = 1

        If strHTML <> "" Then
            Try
                Dim strTitleName As String = ""
                Dim intStartLocation As Integer = InStr(strHTML, "<title>") + 7
                Dim intEndLocation As Integer
                If intStartLocation > 0 Then
                    intEndLocation = InStr(intStartLocation, strHTML, "(")
                Else
                    intEndLocation = 0
                End If
                If intStartLocation > 0 Then
                    ' Takes the text between "<title>" and the first "(". If no "(" follows, the
                    ' length passed to Mid goes negative, Mid throws, and the outer Catch returns
                    ' Nothing.
                    strTitleName = StripeString(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation))
                End If

                ' The same parsed name fills Title, SortTitle and OriginalTitle.
                Dim nodTitleField As XmlNode = xmlDoc.CreateElement("Title")
                nodTitleField.InnerText = strTitleName
                nodTitle.AppendChild(nodTitleField)
                Dim nodSortTitle As XmlNode = xmlDoc.CreateElement("SortTitle")
                nodSortTitle.InnerText = strTitleName
                nodTitle.AppendChild(nodSortTitle)
                Dim nodOriginalTitle As XmlNode = xmlDoc.CreateElement("OriginalTitle")
                nodOriginalTitle.InnerText = strTitleName
                nodTitle.AppendChild(nodOriginalTitle)

                Dim strTagLine As String = ""
                If InStr(strHTML, "<h5>Tagline:</h5>") > 0 Then
                    ' The offset 18 is one more than the heading's 17 characters, so the character
                    ' right after the heading is skipped as well. The tagline runs to the next "<"
                    ' and is trimmed.
                    intStartLocation = InStr(strHTML, "<h5>Tagline:</h5>") + 18
                    If intStartLocation > 0 Then
                        intEndLocation = InStr(intStartLocation, strHTML, "<")
                    Else
                        intEndLocation = 0
                    End If
                    If intStartLocation > 0 Then
                        strTagLine = StripeString(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)).Trim()
                    End If
                End If
                Dim nodTagLine As XmlNode = xmlDoc.CreateElement("TagLine")
                nodTagLine.InnerText = strTagLine
                nodTitle.AppendChild(nodTagLine)

                ' Description is emitted empty; no plot text is parsed.
                Dim nodDescriptionField As XmlNode = xmlDoc.CreateElement("Description")
                nodTitle.AppendChild(nodDescriptionField)

                ' 1900 is the fallback when the page has no "/year/" link or its text is not a
                ' whole number.
                Dim intYear As Integer = 1900
                'Year element
                If InStr(strHTML, "/year/") > 0 Then
                    ' The year is the text of the first "/year/" link, between its ">" and the
                    ' next "<".
                    intStartLocation = InStr(InStr(strHTML, "/year/"), strHTML, ">") + 1
                    If intStartLocation > 0 Then
                        intEndLocation = InStr(intStartLocation, strHTML, "<")
                    Else
                        intEndLocation = 0
                    End If
                    If intStartLocation > 0 Then
                        Dim strYear As String = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                        Try
                            intYear = CInt(strYear)
                        Catch ex As Exception
                            intYear = 1900
                        End Try
                    End If
                End If
                Dim nodProductionYear As XmlNode = xmlDoc.CreateElement("ProductionYear")
                nodProductionYear.InnerText = intYear.ToString()
                nodTitle.AppendChild(nodProductionYear)
                ' ReleaseDate, RunningTime and the rating fields are fixed placeholders that are
                ' not read from the page.
                Dim nodReleaseDate As XmlNode = xmlDoc.CreateElement("ReleaseDate")
                nodTitle.AppendChild(nodReleaseDate)
                Dim nodRunningTime As XmlNode = xmlDoc.CreateElement("RunningTime")
                nodRunningTime.InnerText = "0"
                nodTitle.AppendChild(nodRunningTime)
                Dim nodRating As XmlNode = xmlDoc.CreateElement("Rating")
                nodRating.InnerText = "0"
                nodTitle.AppendChild(nodRating)
                Dim nodPersonalRating As XmlNode = xmlDoc.CreateElement("PersonalRating")
                nodPersonalRating.InnerText = "0"
                nodTitle.AppendChild(nodPersonalRating)
                Dim nodRatingBase As XmlNode = xmlDoc.CreateElement("RatingBase")
                nodRatingBase.InnerText = "0"
                nodTitle.AppendChild(nodRatingBase)

                ' ParentalRating gets an empty Value, NumericValue -1 and an empty Description.
                Dim nodParentalRating As XmlNode = xmlDoc.CreateElement("ParentalRating")
                Dim nodParentalRatingValue As XmlNode = xmlDoc.CreateElement("Value")
                nodParentalRating.AppendChild(nodParentalRatingValue)
                Dim nodParentalRatingNumericValue As XmlNode = xmlDoc.CreateElement("NumericValue")
                nodParentalRatingNumericValue.InnerText = "-1"
                nodParentalRating.AppendChild(nodParentalRatingNumericValue)
                Dim nodParentalRatingDescription As XmlNode = xmlDoc.CreateElement("Description")
                nodParentalRatingDescription.InnerText = ""
                nodParentalRating.AppendChild(nodParentalRatingDescription)

                Dim nodMPAARating As XmlNode = xmlDoc.CreateElement("MPAARating")
                ' MPAARating copies ParentalRating's children through InnerXml before
                ' ParentalRating itself is attached, so the two siblings carry identical content.
                nodMPAARating.InnerXml = nodParentalRating.InnerXml
                nodTitle.AppendChild(nodMPAARating)
                nodTitle.AppendChild(nodParentalRating)

                Dim nodGenres As XmlNode = xmlDoc.CreateElement("Genres")

                Dim arrGenres As New ArrayList(aryGenres)
                Dim arrAssignedGenres As New ArrayList()
                'Genre

                intStartLocation = 1
                ' Visits every "/genre/" link in the page. intStartLocation moves past each link's
                ' ">", so each pass finds the next occurrence.
                Do While InStr(intStartLocation, strHTML, "/genre/") > 0
                    intStartLocation = InStr(InStr(intStartLocation, strHTML, "/genre/"), strHTML, ">") + 1
                    If intStartLocation > 0 Then
                        intEndLocation = InStr(intStartLocation, strHTML, "<")
                    Else
                        intEndLocation = 0
                    End If

                    If intStartLocation > 0 Then
                        Dim strGenre As String = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                        ' Maps these two page spellings onto the names used in aryGenres; any
                        ' other unlisted genre is dropped.
                        If strGenre = "Sci-Fi" Then
                            strGenre = "Science-Fiction"
                        ElseIf strGenre = "Thriller" Then
                            strGenre = "Suspense/Thriller"
                        End If
                        Dim bolInArray As Boolean = arrGenres.Contains(strGenre)
                        ' arrAssignedGenres keeps a genre linked several times from appearing more
                        ' than once.
                        If bolInArray And Not arrAssignedGenres.Contains(strGenre) Then
                            Dim nodGenre As XmlNode = xmlDoc.CreateElement("Genre")
                            nodGenre.InnerText = strGenre
                            nodGenres.AppendChild(nodGenre)
                            arrAssignedGenres.Add(strGenre)
                        End If
                    End If
                Loop

                nodTitle.AppendChild(nodGenres)

                Dim nodPersons As XmlNode = xmlDoc.CreateElement("Persons")

                'Director
                If InStr(strHTML, "Director:") > 0 Then
                    Dim strDirector As String = ""
                    ' The three nested searches find "Director:", then the next name link, then
                    ' that link's ">". The text from there to "<" is the first director's name,
                    ' HTML-decoded. Only one name is read in this branch.
                    intStartLocation = InStr(InStr(InStr(strHTML, "Director:"), strHTML, "href=""/name") + 1, strHTML, ">") + 1
                    If intStartLocation > 0 Then
                        intEndLocation = InStr(intStartLocation, strHTML, "<")
                    Else
                        intEndLocation = 0
                    End If
                    If intStartLocation > 0 Then
                        strDirector = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                        strDirector = System.Web.HttpUtility.HtmlDecode(strDirector)
                        Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
                        Me.SetNodeAttribute(nodPerson, "Name", strDirector)
                        Me.SetNodeAttribute(nodPerson, "Role", "Director")
                        nodPersons.AppendChild(nodPerson)
                    End If
                End If

                'Directors
                If InStr(strHTML, "Directors:") > 0 Then
                    Dim i As Integer = 0
                    i = InStr(strHTML, "Directors:")

                    ' Walks name links one at a time until i passes the "</div>" that follows the
                    ' "Directors:" heading.
                    Do While i > 0 And i < InStr(InStr(strHTML, "Directors:"), strHTML, "</div>")
                        Dim strDirector As String = ""
                        intStartLocation = InStr(InStr(i, strHTML, "href=""/name") + 1, strHTML, ">") + 1
                        ' This bound stops a name link that lies after the section's closing div
                        ' from being added.
                        If intStartLocation > 0 And intStartLocation < InStr(InStr(strHTML, "Directors:"), strHTML, "</div>") Then
                            intEndLocation = InStr(intStartLocation, strHTML, "<")
                            strDirector = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                            strDirector = System.Web.HttpUtility.HtmlDecode(strDirector)
                            Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
                            Me.SetNodeAttribute(nodPerson, "Name", strDirector)
                            Me.SetNodeAttribute(nodPerson, "Role", "Director")
                            nodPersons.AppendChild(nodPerson)
                        End If
                        ' Advances i to just after the current link's ">", so the next pass finds
                        ' the following name link.
                        i = InStr(InStr(i, strHTML, "href=""/name") + 1, strHTML, ">") + 1
                    Loop
                End If

                'Writer
                If InStr(strHTML, "Writer:") > 0 Then
                    Dim strWriter As String = ""
                    ' Same as the single-director case: only the first name link after "Writer:"
                    ' is read.
                    intStartLocation = InStr(InStr(InStr(strHTML, "Writer:"), strHTML, "href=""/name") + 1, strHTML, ">") + 1
                    If intStartLocation > 0 Then
                        intEndLocation = InStr(intStartLocation, strHTML, "<")
                    Else
                        intEndLocation = 0
                    End If
                    If intStartLocation > 0 Then
                        strWriter = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                        strWriter = System.Web.HttpUtility.HtmlDecode(strWriter)
                        Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
                        Me.SetNodeAttribute(nodPerson, "Name", strWriter)
                        Me.SetNodeAttribute(nodPerson, "Role", "Writer")
                        nodPersons.AppendChild(nodPerson)
                    End If
                End If

                'Writers
                If InStr(strHTML, "Writers:") > 0 Then
                    Dim i As Integer = 0
                    i = InStr(strHTML, "Writers:")

                    ' Same walk as for directors, bounded by the "</div>" after "Writers:".
                    Do While i > 0 And i < InStr(InStr(strHTML, "Writers:"), strHTML, "</div>")
                        Dim strWriter As String = ""
                        intStartLocation = InStr(InStr(i, strHTML, "href=""/name") + 1, strHTML, ">") + 1
                        If intStartLocation > 0 And intStartLocation < InStr(InStr(strHTML, "Writers:"), strHTML, "</div>") Then
                            intEndLocation = InStr(intStartLocation, strHTML, "<")
                            strWriter = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                            strWriter = System.Web.HttpUtility.HtmlDecode(strWriter)
                            Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
                            Me.SetNodeAttribute(nodPerson, "Name", strWriter)
                            Me.SetNodeAttribute(nodPerson, "Role", "Writer")
                            nodPersons.AppendChild(nodPerson)
                        End If
                        i = InStr(InStr(i, strHTML, "href=""/name") + 1, strHTML, ">") + 1
                    Loop
                End If

                Dim strFullCreditsHTML As String = ""

                'Stars
                Try
                    strCurrentProcessDescription = "Downloading full credits page."
                    ' The cast comes from a second page. If it fails to download, the whole title
                    ' retrieval returns Nothing, including fields already parsed.
                    strFullCreditsHTML = Me.DownloadWebDataString("http://www.imdb.com/title/" & strIdentifier & "/fullcredits")
                Catch ex As Exception
                    strCurrentProcessDescription = "Download failed."
                    bolProcessCompleted = True
                    Return Nothing
                End Try
                intCurrentProcessNumber = 2
                If strFullCreditsHTML <> "" Then
                    Dim intStarCount As Integer = 0
                    Dim bolCountComplete As Boolean = False
                    Dim intStartPosition As Integer = 0
                    ' intStartPosition stays 0 when the page has no cast table, which skips the
                    ' actor loop.
                    If InStr(strFullCreditsHTML, "<table class=""cast"">") > 0 Then
                        intStartPosition = InStr(strFullCreditsHTML, "<table class=""cast"">")
                    End If

                    If intStartPosition > 0 Then
                        ' The loop stops after 100 actors with a character, when a name link falls
                        ' past the table, when no next row is found (position -1), when the
                        ' position passes the table's "</table>", or when no "class=\"nm\"" cell
                        ' remains.
                        Do While bolCountComplete = False And intStarCount < 100 And intStartPosition > 0 And intStartPosition < _
                            InStr(InStr(strFullCreditsHTML, "<table class=""cast"">"), strFullCreditsHTML, "</table>") And InStr(intStartPosition, strFullCreditsHTML, "class=""nm""") > 0
                            Dim strStar As String = ""
                            ' The actor's name is the text of the first "/name/" link after the
                            ' row's name cell, HTML-decoded.
                            intStartLocation = InStr(InStr(InStr(intStartPosition, strFullCreditsHTML, "class=""nm"""), strFullCreditsHTML, "<a href=""/name/") + 1, strFullCreditsHTML, ">") + 1
                            If intStartLocation > 0 Then
                                intEndLocation = InStr(intStartLocation, strFullCreditsHTML, "<")
                            Else
                                intEndLocation = 0
                            End If
                            If intStartLocation > 0 Then
                                strStar = Mid(strFullCreditsHTML, intStartLocation, intEndLocation - intStartLocation)
                                strStar = System.Web.HttpUtility.HtmlDecode(strStar)
                                intStartLocation = InStr(intStartPosition, strFullCreditsHTML, "<a href=""/name/")
                                If intStartLocation > 0 Then
                                    ' The end is two characters before the tag's ">", which drops
                                    ' the closing quote and trailing slash. For example, <a
                                    ' href="/name/nm123/"> gives the text <a href="/name/nm123,
                                    ' and the next step keeps what follows the last "/", which is
                                    ' "nm123".
                                    intEndLocation = InStr(intStartLocation + 9, strFullCreditsHTML, ">") - 2
                                Else
                                    intEndLocation = 0
                                End If
                                If intStartLocation > 0 Then
                                    'Test if it is actually an actor in the actor table or a crew member in the actor table
                                    If intStartLocation < InStr(InStr(strFullCreditsHTML, "<table class=""cast"">"), strFullCreditsHTML, "</table>") Then
                                        Dim strStarIdentifier As String = Mid(strFullCreditsHTML, intStartLocation, intEndLocation - intStartLocation)
                                        strStarIdentifier = Microsoft.VisualBasic.Right(strStarIdentifier, Microsoft.VisualBasic.Len(strStarIdentifier) - InStrRev(strStarIdentifier, "/"))
                                        If strStarIdentifier <> "" Then
                                            Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
                                            Me.SetNodeAttribute(nodPerson, "Name", strStar)
                                            Me.SetNodeAttribute(nodPerson, "Identifier", strStarIdentifier)
                                            Me.SetNodeAttribute(nodPerson, "Role", "Actor")

                                            Dim strStarCharacter As String = ""

                                            ' InStr returns 0 when nothing is found, and 0 reads
                                            ' as False here. The character cell must also lie
                                            ' inside the cast table.
                                            If InStr(intStartLocation, strFullCreditsHTML, "<td class=""char"">") And InStr(intStartLocation, strFullCreditsHTML, "<td class=""char"">") < _
                                            InStr(InStr(strFullCreditsHTML, "<table class=""cast"">"), strFullCreditsHTML, "</table>") Then
                                                ' Adding 17 skips `<td class="char">`, and the text
                                                ' runs to "</td>". It is HTML-decoded, then
                                                ' StripHTML drops any links and other tags inside
                                                ' the cell.
                                                intStartLocation = InStr(intStartLocation, strFullCreditsHTML, "<td class=""char"">") + 17
                                                If intStartLocation > 0 Then
                                                    intEndLocation = InStr(intStartLocation, strFullCreditsHTML, "</td>")
                                                Else
                                                    intEndLocation = 0
                                                End If
                                                If intStartLocation > 0 Then
                                                    strStarCharacter = Mid(strFullCreditsHTML, intStartLocation, intEndLocation - intStartLocation)
                                                    strStarCharacter = System.Web.HttpUtility.HtmlDecode(strStarCharacter)
                                                    strStarCharacter = StripHTML(strStarCharacter)
                                                    Dim nodCharacter As XmlNode = xmlDoc.CreateElement("Character")
                                                    nodCharacter.InnerText = strStarCharacter
                                                    nodPerson.AppendChild(nodCharacter)
                                                    ' Only actors with a character cell count toward the
                                                    ' 100 limit.
                                                    intStarCount += 1
                                                End If
                                            End If

                                            ' Actors whose character text comes out empty are
                                            ' parsed but never added to Persons.
                                            If strStarCharacter <> "" Then
                                                nodPersons.AppendChild(nodPerson)
                                            End If
                                        End If
                                    Else
                                        bolCountComplete = True
                                    End If
                                End If
                            End If

                            'Get the next star
                            Dim intNextStar As Integer = InStr(intStartPosition, strFullCreditsHTML, "<td class=""nm"">")
                            Dim intRowEnd As Integer = If(intNextStar > 0, InStr(intNextStar, strFullCreditsHTML, "</tr>"), 0)
                            If intRowEnd > 0 Then
                                intStartPosition = intRowEnd + 5
                            Else
                                intStartPosition = -1
                            End If
                        Loop
                    End If
                End If
                nodTitle.AppendChild(nodPersons)

                ' Trailers is always emitted empty.
                Dim nodTrailers As XmlNode = xmlDoc.CreateElement("Trailers")
                nodTitle.AppendChild(nodTrailers)

                Dim nodImages As XmlNode = xmlDoc.CreateElement("Images")
                nodTitle.AppendChild(nodImages)

                Dim strCoverURL As String = ""
                ' Covers come only from hshCovers, which SearchTitle fills. Without an earlier
                ' search on this instance, no cover is saved and Images stays empty.
                If hshCovers.ContainsKey(strIdentifier) Then
                    strCoverURL = CStr(hshCovers(strIdentifier))
                End If

                If strCoverURL <> "" Then
                    Try
                        ' Using disposes the response stream even if decoding or saving throws.
                        Using strmDownload As Stream = Me.DownloadWebDataStream(strCoverURL)
                            intCurrentProcessNumber = 5
                            If strmDownload IsNot Nothing Then
                                ' A failure to create the directory is ignored here; the next
                                ' check decides whether the image is saved.
                                If Not Directory.Exists(strTemporaryStorage) Then
                                    Try
                                        Directory.CreateDirectory(strTemporaryStorage)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If Directory.Exists(strTemporaryStorage) Then
                                    ' The image is decoded and saved again as JPEG under a new
                                    ' GUID name, so repeated retrievals never overwrite earlier
                                    ' files.
                                    Dim imgToSave As Image = Image.FromStream(strmDownload)
                                    Dim strGUIDName As String = Guid.NewGuid().ToString()
                                    Dim strImageName As String = strTemporaryStorage & strGUIDName & ".jpg"

                                    Try
                                        imgToSave.Save(strImageName, ImageFormat.Jpeg)
                                    Finally
                                        imgToSave.Dispose()
                                    End Try
                                    strmDownload.Close()

                                    ' Recording the path lets ReleaseTitle delete the file later.
                                    arrReleaseFileTitles.Add(strImageName)

                                    Dim nodImage As XmlNode = xmlDoc.CreateElement("Image")
                                    SetNodeAttribute(nodImage, "Type", "FrontCover")
                                    Dim nodImageLocation As XmlNode = xmlDoc.CreateElement("Location")
                                    nodImageLocation.InnerText = strImageName
                                    nodImage.AppendChild(nodImageLocation)
                                    nodImages.AppendChild(nodImage)
                                Else
                                    strCurrentProcessDescription = "Download image failed, temporary storage not found."
                                End If
                            Else
                                strCurrentProcessDescription = "Download image failed: " & strCoverURL
                            End If
                        End Using
                    Catch ex As Exception
                        ' Cover failures are reported only through the description; the title
                        ' document is still returned.
                        strCurrentProcessDescription = "Download image failed: " & ex.Message
                    End Try
                End If

            Catch ex As Exception
                ' Any other parsing exception, such as Mid receiving a negative length when an
                ' expected marker is missing, discards the partial document.
                strCurrentProcessDescription = "Download failed."
                bolProcessCompleted = True
                Return Nothing
            End Try
        Else
            ' An empty title page is handled the same way as a failed download.
            strCurrentProcessDescription = "Download failed."
            bolProcessCompleted = True
            Return Nothing
        End If
        intCurrentProcessNumber = 6
        xmlDoc.AppendChild(nodTitle)

        ' Only the first file list for an identifier is kept. Retrieving the same identifier again
        ' before releasing it saves new files that this table does not track.
        If hshReleaseFileTitles.ContainsKey(strIdentifier) = False Then
            hshReleaseFileTitles.Add(strIdentifier, arrReleaseFileTitles)
        End If
        strCurrentProcessDescription = "Download finished."
        bolProcessCompleted = True
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Deletes the temporary files recorded for the identifier and forgets the entry. A missing key
    ''' gives Nothing and is skipped, and delete errors are ignored.
    ''' </summary>
    Public Sub ReleaseTitle(ByVal strIdentifier As String) Implements BelneBex.DataProvider.ReleaseTitle
        Dim arrFiles As ArrayList = CType(hshReleaseFileTitles.Item(strIdentifier), ArrayList)
        If arrFiles IsNot Nothing Then
            For Each strFile As String In arrFiles
                If File.Exists(strFile) Then
                    Try
                        File.Delete(strFile)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
        ' Removing a key that is not present does nothing, so calling this twice is harmless.
        hshReleaseFileTitles.Remove(strIdentifier)
    End Sub

    ''' <summary>
    ''' Builds one Person element with a name, biography and optional headshot. It returns Nothing
    ''' only if the main page download fails or parsing throws, and it does not update the progress
    ''' counters.
    ''' </summary>
    Public Function RetrievePerson(ByVal strIdentifier As String, Optional ByVal strUsername As String = Nothing, Optional ByVal strPassword As String = Nothing) As System.Xml.XmlDocument Implements BelneBex.DataProvider.RetrievePerson
        Dim arrReleaseFileTitles = New ArrayList()
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim nodPerson As XmlNode = xmlDoc.CreateElement("Person")
        Dim strHTML As String = ""
        bolProcessCompleted = False
        Try
            strHTML = Me.DownloadWebDataString("http://www.imdb.com/name/" & strIdentifier)
        Catch ex As Exception
            bolProcessCompleted = True
            Return Nothing
        End Try

        If strHTML <> "" Then
            Try
                Dim strPersonName As String = ""
                ' Adding 14 skips `class="title">`, and the name runs to the next "<" and is
                ' trimmed.
                Dim intStartLocation As Integer = InStr(strHTML, "class=""title"">") + 14
                Dim intEndLocation As Integer
                If intStartLocation > 0 Then
                    intEndLocation = InStr(intStartLocation, strHTML, "<")
                Else
                    intEndLocation = 0
                End If
                If intStartLocation > 0 Then
                    strPersonName = Trim(Mid(strHTML, intStartLocation, intEndLocation - intStartLocation))
                End If

                Dim nodName As XmlNode = xmlDoc.CreateElement("Name")
                nodName.InnerText = strPersonName
                nodPerson.AppendChild(nodName)

                Dim strBiographyHTML As String = ""
                Dim strBiography As String = ""
                Try
                    ' A failed biography download is ignored and leaves the biography empty.
                    strBiographyHTML = Me.DownloadWebDataString("http://www.imdb.com/name/" & strIdentifier & "/bio")
                Catch ex As Exception

                End Try
                If strBiographyHTML <> "" Then
                    ' InStr results are used as Booleans here, where a nonzero position means
                    ' found.
                    If InStr(strBiographyHTML, "Mini biography") Then
                        If InStr(InStr(strBiographyHTML, "Mini biography"), strBiographyHTML, "<p class=""biopar"">") Then
                            ' Adding 18 skips `<p class="biopar">`. The text runs to the next
                            ' "<hr", paragraph openings are removed, closings become line breaks,
                            ' and the result is decoded and trimmed.
                            intStartLocation = InStr(InStr(strBiographyHTML, "Mini biography"), strBiographyHTML, "<p class=""biopar"">") + 18
                            If intStartLocation > 0 Then
                                intEndLocation = InStr(intStartLocation, strBiographyHTML, "<hr")
                            Else
                                intEndLocation = 0
                            End If
                            If intStartLocation > 0 Then
                                strBiography = Mid(strBiographyHTML, intStartLocation, intEndLocation - intStartLocation)
                                strBiography = Replace(strBiography, "<p class=""biopar"">", "")
                                strBiography = Replace(strBiography, "</p>", vbCrLf)
                                strBiography = System.Web.HttpUtility.HtmlDecode(strBiography)
                                strBiography = Trim(strBiography)
                            End If
                        End If
                    End If
                End If

                Dim nodBiography As XmlNode = xmlDoc.CreateElement("Biography")
                ' A CDATA section keeps the biography text as-is, including any markup left over
                ' from the page.
                Dim nodCData As XmlCDataSection = xmlDoc.CreateCDataSection(strBiography)
                nodBiography.AppendChild(nodCData)
                nodPerson.AppendChild(nodBiography)

                Dim nodImages As XmlNode = xmlDoc.CreateElement("Images")
                If InStr(strHTML, "<a name=""headshot") Then
                    ' Adding 5 skips "src=" and its opening quote, and the URL runs to the closing
                    ' quote.
                    intStartLocation = InStr(InStr(strHTML, "<a name=""headshot"), strHTML, "src=") + 5
                    intEndLocation = InStr(intStartLocation, strHTML, """")
                    Dim strImageSource As String = Mid(strHTML, intStartLocation, intEndLocation - intStartLocation)
                    ' Only URLs ending in "jpg" are downloaded; others leave Images empty.
                    If Mid(strImageSource, Len(strImageSource) - 2, 3) = "jpg" Then
                        Try
                            Using strmDownload As Stream = Me.DownloadWebDataStream(strImageSource)
                                If strmDownload IsNot Nothing Then
                                    Dim imgToSave As Image = Image.FromStream(strmDownload)
                                    Dim strGUIDName As String = Guid.NewGuid().ToString()
                                    ' Unlike RetrieveTitle, this path does not create the storage
                                    ' directory. If saving fails, the swallowed exception leaves
                                    ' no Image element.
                                    Dim strImageName As String = strTemporaryStorage & strGUIDName & ".jpg"
                                    Try
                                        imgToSave.Save(strImageName, ImageFormat.Jpeg)
                                    Finally
                                        imgToSave.Dispose()
                                    End Try
                                    strmDownload.Close()

                                    arrReleaseFileTitles.Add(strImageName)

                                    Dim nodImage As XmlNode = xmlDoc.CreateElement("Image")
                                    SetNodeAttribute(nodImage, "Type", "Headshot")
                                    Dim nodImageLocation As XmlNode = xmlDoc.CreateElement("Location")
                                    nodImageLocation.InnerText = strImageName
                                    nodImage.AppendChild(nodImageLocation)
                                    nodImages.AppendChild(nodImage)
                                End If
                            End Using
                        Catch ex As Exception

                        End Try
                    End If
                End If
                nodPerson.AppendChild(nodImages)

            Catch ex As Exception
                ' Any parsing exception discards the partial person document.
                bolProcessCompleted = True
                Return Nothing
            End Try
        Else
            bolProcessCompleted = True
            Return Nothing
        End If
        xmlDoc.AppendChild(nodPerson)

        ' As with titles, only the first file list per identifier is kept until ReleasePerson
        ' runs.
        If hshReleaseFileTitles.ContainsKey(strIdentifier) = False Then
            hshReleaseFileTitles.Add(strIdentifier, arrReleaseFileTitles)
        End If
        bolProcessCompleted = True
        Return xmlDoc
    End Function

    ''' <summary>
    ''' Same cleanup as ReleaseTitle, over the shared hshReleaseFileTitles table.
    ''' </summary>
    Public Sub ReleasePerson(ByVal strIdentifier As String) Implements BelneBex.DataProvider.ReleasePerson
        Dim arrFiles As ArrayList = CType(hshReleaseFileTitles.Item(strIdentifier), ArrayList)
        If arrFiles IsNot Nothing Then
            For Each strFile As String In arrFiles
                If File.Exists(strFile) Then
                    Try
                        File.Delete(strFile)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
        hshReleaseFileTitles.Remove(strIdentifier)
    End Sub

    ''' <summary>
    ''' Write-only; both retrieval methods prefix this value directly to the image file names.
    ''' </summary>
    Public WriteOnly Property TemporaryStorage() As String Implements BelneBex.DataProvider.TemporaryStorage
        Set(ByVal Value As String)
            strTemporaryStorage = Value
        End Set
    End Property
    Public ReadOnly Property LastError() As String Implements BelneBex.DataProvider.LastError
        Get
            Return strLastError
        End Get
    End Property

#End Region

#Region "Private functions"
    ''' <summary>
    ''' HTML-decodes the text, removes every CR and LF, and trims the ends, which gives single-line
    ''' names from page fragments.
    ''' </summary>
    Private Function StripeString(ByVal strInputString As String) As String
        Dim strOutputString As String = System.Web.HttpUtility.HtmlDecode(strInputString)
        strOutputString = Replace(strOutputString, vbCrLf, "")
        strOutputString = Replace(strOutputString, vbCr, "")
        strOutputString = Replace(strOutputString, vbLf, "")
        strOutputString = Trim(strOutputString)

        Return strOutputString
    End Function

    ''' <summary>
    ''' Creates the attribute through the node's own document and adds it with SetNamedItem, which
    ''' replaces any attribute of the same name. It returns False only for a Nothing node, and
    ''' callers ignore the result.
    ''' </summary>
    Private Function SetNodeAttribute(ByRef nodCurrent As XmlNode, _
    ByVal strAttributeName As String, ByVal strValue As String) As Boolean
        If Not nodCurrent Is Nothing Then
            Dim xmlAttr As XmlAttribute
            xmlAttr = nodCurrent.OwnerDocument.CreateAttribute(strAttributeName)
            xmlAttr.Value = strValue
            nodCurrent.Attributes.SetNamedItem(xmlAttr)
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Fetches a page as text with up to intRetryTimes retries after the first try (six attempts
    ''' with the defaults), sleeping intWaitTime milliseconds between them. Once the attempts run
    ''' out it throws a generic exception, and the original error message is not kept.
    ''' </summary>
    Private Function DownloadWebDataString(ByVal strUrl As String, Optional ByVal intRetryTimes As Integer = 5, _
        Optional ByVal intWaitTime As Integer = 1000, Optional ByVal intRetryNumber As Integer = 0) As String
        Try
            Dim httpReq As HttpWebRequest = DirectCast(WebRequest.Create(strUrl), HttpWebRequest)
            ' Each attempt times out after 10 seconds, and a browser-like user agent is sent with
            ' the request.
            httpReq.Timeout = 10000
            httpReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727; InfoPath.1)"

            Dim httpResp As WebResponse = httpReq.GetResponse()
            Dim strmResponse As Stream = httpResp.GetResponseStream()

            ' The body is always read as UTF-8, whatever charset the response declares.
            Dim utf8 As Encoding = Encoding.GetEncoding("utf-8")
            Dim ioStreamReader As New StreamReader(strmResponse, utf8)

            If httpResp IsNot Nothing Then
                ' read the web page:
                Dim strOutput As String

                ' The Finally closes the stream, reader and response even if reading fails. A
                ' failure still reaches the outer Catch and is retried.
                Try
                    strOutput = ioStreamReader.ReadToEnd()
                Finally
                    strmResponse.Close()
                    ioStreamReader.Close()
                    httpResp.Close()
                End Try

                Return strOutput
            Else
                Throw New Exception("Could not load data from URL: " & strUrl)
            End If
        Catch ex As Exception
            ' Recursion carries the attempt number. For example, with the defaults the call at
            ' intRetryNumber 5 is the last one before the method throws.
            If intRetryNumber = intRetryTimes Then
                Throw New Exception("Could not load data from URL: " & strUrl)
            Else
                Thread.Sleep(intWaitTime)
                Return DownloadWebDataString(strUrl, intRetryTimes, intWaitTime, intRetryNumber + 1)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same retry scheme as DownloadWebDataString, but it returns the open response stream. The
    ''' caller owns that stream and must close or dispose it.
    ''' </summary>
    Private Function DownloadWebDataStream(ByVal strUrl As String, Optional ByVal intRetryTimes As Integer = 5, _
        Optional ByVal intWaitTime As Integer = 1000, Optional ByVal intRetryNumber As Integer = 0) As Stream
        Try
            Dim httpReq As HttpWebRequest = DirectCast(WebRequest.Create(strUrl), HttpWebRequest)
            httpReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727; InfoPath.1)"
            httpReq.Timeout = 10000
            Dim httpResp As WebResponse = httpReq.GetResponse()
            If httpResp IsNot Nothing Then
                Return httpResp.GetResponseStream()
            Else
                Throw New Exception("Could not load data from URL: " & strUrl)
            End If
        Catch ex As Exception
            If intRetryNumber = intRetryTimes Then
                Throw New Exception("Could not load data from URL: " & strUrl)
            Else
                Thread.Sleep(intWaitTime)
                Return DownloadWebDataStream(strUrl, intRetryTimes, intWaitTime, intRetryNumber + 1)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Turns an HTML fragment into plain text. It removes head, script and style blocks, maps
    ''' table, break and block tags to tabs and carriage returns, strips the remaining tags and
    ''' entities, and collapses whitespace. Any exception returns the input unchanged.
    ''' </summary>
    Private Function StripHTML(ByVal source As String) As String
        Try
            Dim strOutput As String

            'Clean up carriage returns and tabs and extra spaces and titles and scripts/styles
            strOutput = source.Replace(ChrW(13), " ")
            ' Newlines become spaces first because "." in these patterns does not match a newline.
            ' After this, each head, script or style block sits on one line and the greedy ".*"
            ' can remove it.
            strOutput = strOutput.Replace(ChrW(10), " ")
            strOutput = strOutput.Replace(vbTab, String.Empty)
            strOutput = Regex.Replace(strOutput, "( )+", " ")
            strOutput = Regex.Replace(strOutput, "<( )*head([^>])*>", "<head>", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(<( )*(/)( )*head( )*>)", "</head>", RegexOptions.IgnoreCase)
            ' The greedy match removes everything from the first opening head tag to the last
            ' closing one. The script and style passes below work the same way.
            strOutput = Regex.Replace(strOutput, "(<head>).*(</head>)", String.Empty, RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*script([^>])*>", "<script>", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(<( )*(/)( )*script( )*>)", "</script>", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(<script>).*(</script>)", String.Empty, RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*style([^>])*>", "<style>", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(<( )*(/)( )*style( )*>)", "</style>", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(<style>).*(</style>)", String.Empty, RegexOptions.IgnoreCase)

            ' Cells become tabs, breaks and list items become one carriage return, and div, tr and
            ' p become two. This must run before the catch-all tag removal below, or the layout
            ' would be lost.
            strOutput = Regex.Replace(strOutput, "<( )*td([^>])*>", ChrW(9), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*br( )*>", ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*li( )*>", ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*div([^>])*>", ChrW(13) & ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*tr([^>])*>", ChrW(13) & ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<( )*p([^>])*>", ChrW(13) & ChrW(13), RegexOptions.IgnoreCase)

            'Remove remaining tags like images, meta and link
            strOutput = Regex.Replace(strOutput, "<[^>]*>", String.Empty, RegexOptions.IgnoreCase)

            'Replace special characters with corresponding symbols available in HTML
            strOutput = Regex.Replace(strOutput, "&nbsp;", " ", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&bull;", " * ", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&lsaquo;", "<", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&rsaquo;", ">", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&trade;", "(tm)", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&frasl;", "/", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "<", "<", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, ">", ">", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&copy;", "(c)", RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "&reg;", "(r)", RegexOptions.IgnoreCase)

            'Replace HTML special characters code location or word tag with empty space
            strOutput = Regex.Replace(strOutput, "&(.{2,6});", String.Empty, RegexOptions.IgnoreCase)

            'Change remaining multiple lines into one
            strOutput = strOutput.Replace(ChrW(10), ChrW(13))
            ' Line feeds are all carriage returns by now. These passes drop spaces and tabs caught
            ' between breaks and tabs, so blank-looking runs collapse.
            strOutput = Regex.Replace(strOutput, "(" & ChrW(13) & ")( )+(" & ChrW(13) & ")", ChrW(13) & ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(" & ChrW(9) & ")( )+(" & ChrW(9) & ")", ChrW(9) & ChrW(9), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(" & ChrW(9) & ")( )+(" & ChrW(13) & ")", ChrW(9) & ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(" & ChrW(13) & ")( )+(" & ChrW(9) & ")", ChrW(13) & ChrW(9), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(" & ChrW(13) & ")(" & ChrW(9) & ")+(" & ChrW(13) & ")", ChrW(13) & ChrW(13), RegexOptions.IgnoreCase)
            strOutput = Regex.Replace(strOutput, "(" & ChrW(13) & ")(" & ChrW(9) & ")+", ChrW(13) & ChrW(9), RegexOptions.IgnoreCase)

            'Remove extra line breaks and tabs
            Dim strBreaks As String = ChrW(13) & ChrW(13) & ChrW(13)
            Dim strTabs As String = ChrW(9) & ChrW(9) & ChrW(9) & ChrW(9) & ChrW(9)
            ' Each pass replaces occurrences of the current break and tab patterns with shorter
            ' runs, then grows both patterns by one character. It runs once per character of the
            ' text.
            For intLineCounter As Integer = 0 To strOutput.Length - 1
                strOutput = strOutput.Replace(strBreaks, ChrW(13) & ChrW(13))
                strOutput = strOutput.Replace(strTabs, ChrW(9) & ChrW(9) & ChrW(9) & ChrW(9))
                strBreaks = strBreaks + ChrW(13)
                strTabs = strTabs + ChrW(9)
            Next

            Return strOutput


        Catch
            ' On any failure the caller gets the unmodified source text.
            Return source
        End Try
    End Function

#End Region

End Class
