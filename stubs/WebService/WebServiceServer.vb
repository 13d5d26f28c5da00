' Stand-in for the program's SOAP web service (not the real service): an HTTP server on 127.0.0.1
' that answers the methods the programs call, each computed from webservice.xml, in the namespace of
' the request. Handshake tokens made with the programs' salts are kept and confirmed; searches need
' one. Every licence method refuses. A GET of an image address named in webservice.xml (covers,
' backdrops, photos) answers a blank JPEG, and a release's download address this program itself, which
' stands in for the release's installer (Program.vb). Every user has 0 points; only a test gives a user
' some, with the test-only request GET /test/points?user=NAME&contribution=N&purchased=N (kept until the
' stand-in stops). GET /test/reports answers the exception and disc reports received, a line each, and
' GET /test/collection the online collection changes received (OnlineCollection_Update), a line each.
Imports System.Net
Imports System.Xml
Imports System.Xml.Linq
Imports MyMoviesCommon

Public Class WebServiceServer

    Public Const DefaultPort As Integer = 8481

    Private Shared ReadOnly aryLicenceMethods() As String = {"UnloadLicense", "ConfirmLicense", "GetMusicProviderLicenseKey", "RequestActivationKeyExtended",
        "RequestActivationKey", "RequestLicense", "RequestPriorPurchaseLicense", "PurchaseLicense", "PurchaseLicenseV2", "PurchaseLicenseV3",
        "ActivateLicense", "ActivateLicenseV2"}
    Private ReadOnly xdcData As XDocument
    Private ReadOnly objListener As New HttpListener()
    Private ReadOnly lstHandShakes As New List(Of String)
    Private ReadOnly dicPoints As New Dictionary(Of String, Integer())
    Public ReadOnly Reports As New List(Of String)
    Public ReadOnly CollectionChanges As New List(Of String)

    Public Sub New(ByVal strDataFile As String, ByVal intPort As Integer)
        xdcData = XDocument.Load(strDataFile)
        objListener.Prefixes.Add("http://127.0.0.1:" & intPort & "/")
    End Sub

    Public Sub Start()
        objListener.Start()
        objListener.BeginGetContext(AddressOf Received, Nothing)
    End Sub

    Public Sub [Stop]()
        objListener.Stop()
    End Sub

    Private Sub Received(ByVal result As IAsyncResult)
        Dim objContext As HttpListenerContext
        Try
            objContext = objListener.EndGetContext(result)
        Catch ex As Exception
            Return
        End Try
        objListener.BeginGetContext(AddressOf Received, Nothing)
        If objContext.Request.HttpMethod = "GET" Then
            Fetched(objContext)
            Return
        End If
        Dim xmlRequest As New XmlDocument()
        xmlRequest.Load(objContext.Request.InputStream)
        Dim nodCall As XmlNode = xmlRequest.SelectSingleNode("/*[local-name()='Envelope']/*[local-name()='Body']/*")
        Dim dicArguments As New Dictionary(Of String, String)
        For Each nodArgument As XmlNode In nodCall.ChildNodes
            dicArguments(nodArgument.LocalName) = nodArgument.InnerText
        Next
        Dim xelResponse As XElement = Answer(nodCall.LocalName, dicArguments)
        Dim xnsCall As XNamespace = nodCall.NamespaceURI
        ' Every answer is a SOAP 1.1 envelope sent as text/xml, whatever the request's version,
        ' unlike an ASP.NET (ASMX) web service, which answers a SOAP 1.2 request with a SOAP 1.2
        ' envelope.
        Dim xnsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim xdcAnswer As New XDocument(New XElement(xnsSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", xnsSoap.NamespaceName),
            New XElement(xnsSoap + "Body", New XElement(xnsCall + (nodCall.LocalName & "Response"), New XElement(xnsCall + (nodCall.LocalName & "Result"), xelResponse)))))
        Dim bytAnswer() As Byte = Text.Encoding.UTF8.GetBytes(xdcAnswer.ToString(SaveOptions.DisableFormatting))
        objContext.Response.ContentType = "text/xml; charset=utf-8"
        objContext.Response.OutputStream.Write(bytAnswer, 0, bytAnswer.Length)
        objContext.Response.Close()
    End Sub

    ''' <summary>A GET: the test-only points request, or an image named in the data file.</summary>
    Private Sub Fetched(ByVal objContext As HttpListenerContext)
        Dim objRequest As HttpListenerRequest = objContext.Request
        Dim bytAnswer() As Byte = {}
        If objRequest.Url.AbsolutePath = "/test/points" Then
            SyncLock dicPoints
                dicPoints(objRequest.QueryString("user")) = {CInt(objRequest.QueryString("contribution")), CInt(objRequest.QueryString("purchased"))}
            End SyncLock
            bytAnswer = Text.Encoding.UTF8.GetBytes("ok")
        ElseIf objRequest.Url.AbsolutePath = "/test/reports" Then
            SyncLock Reports
                bytAnswer = Text.Encoding.UTF8.GetBytes(String.Join(vbLf, Reports))
            End SyncLock
        ElseIf objRequest.Url.AbsolutePath = "/test/collection" Then
            SyncLock CollectionChanges
                bytAnswer = Text.Encoding.UTF8.GetBytes(String.Join(vbLf, CollectionChanges))
            End SyncLock
        ElseIf xdcData.Root.Elements("release").Any(Function(x) x.@downloadurl = objRequest.Url.AbsoluteUri) Then
            bytAnswer = IO.File.ReadAllBytes(Reflection.Assembly.GetExecutingAssembly().Location)
        ElseIf objRequest.Url.AbsolutePath.EndsWith(".jpg") AndAlso xdcData.Descendants().Attributes().Any(Function(x) x.Value = objRequest.Url.AbsoluteUri) Then
            Using bmpImage As New Drawing.Bitmap(160, 90), memImage As New IO.MemoryStream()
                Drawing.Graphics.FromImage(bmpImage).Clear(Drawing.Color.White)
                bmpImage.Save(memImage, Drawing.Imaging.ImageFormat.Jpeg)
                bytAnswer = memImage.ToArray()
            End Using
            objContext.Response.ContentType = "image/jpeg"
        Else
            objContext.Response.StatusCode = 404
        End If
        objContext.Response.OutputStream.Write(bytAnswer, 0, bytAnswer.Length)
        objContext.Response.Close()
    End Sub

    Private Shared Function Response(ByVal strStatus As String, ByVal ParamArray aryContent() As Object) As XElement
        Return New XElement("response", New XAttribute("status", strStatus), aryContent)
    End Function

    ''' <summary>The answer of a method: a response element with its status and content.</summary>
    Private Function Answer(ByVal strMethod As String, ByVal dicArguments As Dictionary(Of String, String)) As XElement
        If aryLicenceMethods.Contains(strMethod) Then Return Response("refused")
        Dim strHandShake As String = If(dicArguments.ContainsKey("HandShake"), dicArguments("HandShake"), "")
        Select Case strMethod
            Case "CreateHandShake"
                Dim objMD5 As New MD5Encryption()
                If Not xdcData.Root.Elements("salt").Any(Function(x) objMD5.Verify(x.Value & dicArguments("CheckString") & x.Value, strHandShake)) Then Return Response("invalid")
                SyncLock lstHandShakes
                    lstHandShakes.Add(strHandShake)
                End SyncLock
                Return Response("ok")
            Case "ConfirmHandShake"
                SyncLock lstHandShakes
                    Return Response(If(lstHandShakes.Contains(strHandShake), "ok", "invalid"))
                End SyncLock
            Case "ReportExceptionV2", "SendDiscInfo"
                SyncLock Reports
                    Reports.Add(strMethod & ": " & String.Join(" | ", dicArguments.Values))
                End SyncLock
                Return Response("ok")
            Case "LatestReleasesV2"
                Return Response("ok", xdcData.Root.Elements("release").Where(Function(x) CInt(x.@version) > CInt(dicArguments("ClientVersion"))).
                    Select(Function(x) New XElement("Release", x.Attributes())))
        End Select
        SyncLock lstHandShakes
            If Not lstHandShakes.Contains(strHandShake) Then Return Response("invalid")
        End SyncLock
        Select Case strMethod
            Case "SearchDiscV2"
                Return Titles(Function(x) x.@discid = dicArguments("DiscId").ToUpperInvariant() OrElse (dicArguments("OnlineId") <> "" AndAlso x.@onlineid = dicArguments("OnlineId")), dicArguments)
            Case "SearchBarcodeV4"
                Return Titles(Function(x) x.@barcode = dicArguments("Barcode"), dicArguments)
            Case "SearchTitleV4"
                Dim strTitle As String = dicArguments("Title")
                Dim intFrom As Integer = Date.Parse(dicArguments("DateFrom"), Globalization.CultureInfo.InvariantCulture).Year
                Dim intTo As Integer = Date.Parse(dicArguments("DateTo"), Globalization.CultureInfo.InvariantCulture).Year
                Return Titles(Function(x) If(dicArguments("Strict") = "1", String.Equals(x.@title, strTitle, StringComparison.OrdinalIgnoreCase), x.@title.IndexOf(strTitle, StringComparison.OrdinalIgnoreCase) >= 0) _
                                  AndAlso (dicArguments("Type") = "" OrElse x.@type = dicArguments("Type")) AndAlso CInt(x.@year) >= intFrom AndAlso CInt(x.@year) <= intTo, dicArguments, CInt(dicArguments("Results")))
            Case "SearchTrailersV2"
                Return Trailers(Function(x) x.@title.IndexOf(dicArguments("SearchString"), StringComparison.OrdinalIgnoreCase) >= 0, dicArguments)
            Case "ListTrailersV2"
                Return Trailers(Function(x) True, dicArguments)
            Case "LoadTrailer"
                Dim xelTrailer As XElement = xdcData.Root.Elements("trailer").FirstOrDefault(Function(x) x.@id = dicArguments("Id"))
                If xelTrailer Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Trailer", New XElement("MovieId", xelTrailer.@movieid), New XElement("Title", xelTrailer.@title),
                    New XElement("SortTitle", xelTrailer.@sorttitle), New XElement("ProductionYear", xelTrailer.@year), New XElement("RunningTime", xelTrailer.@runtime),
                    New XElement("Rating", xelTrailer.@rating), New XElement("ParentalRating", New XElement("Value", xelTrailer.@parentalrating), New XElement("Description", xelTrailer.@parentaldescription)),
                    New XElement("Country", xelTrailer.@country), New XElement("Description", xelTrailer.@description), New XElement("Feeds", New XElement("Feed", xelTrailer.@feed))))
            Case "LoadTrailerFeeds"
                Dim lstFeeds = xdcData.Root.Elements("trailer").Where(Function(x) x.@imdb = dicArguments("IMDBId")).Select(Function(x) New XElement("Feed", x.@feed)).ToList()
                Return If(lstFeeds.Count = 0, Response("none"), Response("ok", New XElement("Feeds", lstFeeds)))
            Case "CheckTitleDates"
                Dim xelTitle As XElement = xdcData.Root.Elements("title").FirstOrDefault(Function(x) x.@id = dicArguments("Id"))
                If xelTitle Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Title", New XElement("DataChanged", xelTitle.@datachanged), New XElement("CoverChanged", xelTitle.@coverchanged)))
            Case "LoginV2"
                Dim xelUser As XElement = xdcData.Root.Elements("user").FirstOrDefault(Function(x) x.@name = dicArguments("UserName") AndAlso x.@password = dicArguments("Password"))
                If xelUser Is Nothing Then Return Response("invalid")
                Dim aryPoints() As Integer = {0, 0}
                SyncLock dicPoints
                    If dicPoints.ContainsKey(xelUser.@name) Then aryPoints = dicPoints(xelUser.@name)
                End SyncLock
                Return Response("ok", New XElement("User", New XElement("UserName", xelUser.@name), New XElement("ContributionPoints", aryPoints(0)), New XElement("PurchasedPoints", aryPoints(1))))
            Case "SearchBackdrop"
                Dim xelBackdrop As XElement = xdcData.Root.Elements("backdrop").Where(Function(x) x.@movieid = dicArguments("MovieGuid") OrElse (dicArguments("IMDBId") <> "" AndAlso x.@imdb = dicArguments("IMDBId"))).
                    OrderBy(Function(x) x.@type <> dicArguments("Priority1Type")).FirstOrDefault()
                If xelBackdrop Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Backdrop", New XElement("MovieId", xelBackdrop.@movieid), New XElement("Type", xelBackdrop.@type),
                    New XElement("Url", xelBackdrop.@url), New XElement("Changed", xelBackdrop.@changed)))
            Case "LoadTitleV3"
                Dim xelTitle As XElement = xdcData.Root.Elements("title").FirstOrDefault(Function(x) x.@id = dicArguments("Id"))
                If xelTitle Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Title", New XElement("WebServiceID", xelTitle.@id), New XElement("LocalTitle", xelTitle.@title),
                    New XElement("OriginalTitle", xelTitle.@originaltitle), New XElement("SortTitle", xelTitle.@sorttitle), New XElement("Edition", xelTitle.@edition),
                    New XElement("Type", xelTitle.@type), New XElement("ProductionYear", xelTitle.@year), New XElement("Rating", xelTitle.@rating), New XElement("RunningTime", xelTitle.@runtime),
                    New XElement("ParentalRating", New XAttribute("Adult", xelTitle.@adult = "1"), New XElement("Value", xelTitle.@parentalrating), New XElement("Description", xelTitle.@parentaldescription)),
                    New XElement("Country", xelTitle.@country), New XElement("ReleaseDate", xelTitle.@releasedate), New XElement("Description", xelTitle.@description),
                    New XElement("IMDB", xelTitle.@imdb), New XElement("MovieData", New XAttribute("MovieId", xelTitle.@movieid)), New XElement("Covers", New XElement("Front", xelTitle.@thumbnail)),
                    New XElement("Persons", xelTitle.Elements("person").Select(Function(x) New XElement("Person", New XAttribute("Type", x.@type), New XElement("Name", x.@name), New XElement("Role", x.@role)))),
                    New XElement("Genres", xelTitle.Elements("genre").Select(Function(x) New XElement("Genre", x.Value))),
                    New XElement("DataChanged", xelTitle.@datachanged), New XElement("CoverChanged", xelTitle.@coverchanged)))
            Case "LoadTitleCompletePercentage"
                Dim xelTitle As XElement = xdcData.Root.Elements("title").FirstOrDefault(Function(x) x.@id = dicArguments("Id"))
                If xelTitle Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Percentage", xelTitle.@complete))
            Case "OnlineCollection_Update"
                If Not xdcData.Root.Elements("user").Any(Function(x) x.@name = dicArguments("UserId")) Then Return Response("invalid")
                SyncLock CollectionChanges
                    CollectionChanges.Add(dicArguments("UserId") & ": " & dicArguments("XMLFile"))
                End SyncLock
                Return Response("ok")
            Case "LoadPerson"
                Dim xelPerson As XElement = xdcData.Root.Elements("person").FirstOrDefault(Function(x) x.@name = dicArguments("PersonName"))
                If xelPerson Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Person", New XElement("Name", xelPerson.@name), New XElement("Biography", xelPerson.@biography), New XElement("Photo", xelPerson.@photo),
                    New XElement("DataChanged", xelPerson.@datachanged), New XElement("PhotoChanged", xelPerson.@photochanged)))
            Case "CheckPersonDates"
                Dim xelPerson As XElement = xdcData.Root.Elements("person").FirstOrDefault(Function(x) x.@name = dicArguments("PersonName"))
                If xelPerson Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Person", New XElement("DataChanged", xelPerson.@datachanged), New XElement("PhotoChanged", xelPerson.@photochanged)))
        End Select
        ' A method not handled above gets an ordinary response with status unknown, where an ASMX
        ' service answers a method it does not have with a SOAP fault.
        Return Response("unknown")
    End Function

    ''' <summary>
    ''' The titles a search finds in the country asked for ("" for any; English-speaking countries too when
    ''' asked), adult titles only when asked.
    ''' </summary>
    Private Function Titles(ByVal fncMatch As Func(Of XElement, Boolean), ByVal dicArguments As Dictionary(Of String, String), Optional ByVal intResults As Integer = Integer.MaxValue) As XElement
        Dim strCountry As String = If(dicArguments.ContainsKey("Country"), dicArguments("Country"), "")
        Dim bolEnglish As Boolean = dicArguments.ContainsKey("IncludeEnglish") AndAlso dicArguments("IncludeEnglish") = "true"
        Dim bolAdult As Boolean = dicArguments.ContainsKey("IncludeAdult") AndAlso dicArguments("IncludeAdult") = "true"
        Dim lstTitles = xdcData.Root.Elements("title").Where(Function(x) fncMatch(x) AndAlso (bolAdult OrElse x.@adult = "0") AndAlso
            (strCountry = "" OrElse x.@country = strCountry OrElse (bolEnglish AndAlso {"United States", "United Kingdom"}.Contains(x.@country)))).Take(intResults).
            Select(Function(x) New XElement("title", {"id", "title", "edition", "region", "country", "dataprovider", "dataproviderid", "thumbnail"}.Select(Function(a) New XAttribute(a, x.Attribute(a).Value)))).ToList()
        Return If(lstTitles.Count = 0, Response("none"), Response("ok", New XElement("titles", lstTitles)))
    End Function

    ''' <summary>The trailers that match, up to the parental level (unrated ones unless blocked), at most Results of them.</summary>
    Private Function Trailers(ByVal fncMatch As Func(Of XElement, Boolean), ByVal dicArguments As Dictionary(Of String, String)) As XElement
        Dim intLevel As Integer = CInt(dicArguments("ParentalLevel"))
        Dim bolBlockUnrated As Boolean = dicArguments("BlockUnrated") = "true"
        Dim lstTrailers = xdcData.Root.Elements("trailer").Where(Function(x) fncMatch(x) AndAlso
            If(CInt(x.@parentalrating) <= 0, Not bolBlockUnrated, CInt(x.@parentalrating) <= intLevel)).Take(CInt(dicArguments("Results"))).
            Select(Function(x) New XElement("trailer", {"id", "title", "sorttitle", "movieid", "year", "runtime", "rating", "parentalrating", "parentaldescription", "country", "cover", "covermedium"}.
                Select(Function(a) New XAttribute(a, x.Attribute(a).Value)))).ToList()
        Return If(lstTrailers.Count = 0, Response("none"), Response("ok", New XElement("trailers", lstTrailers)))
    End Function

End Class
