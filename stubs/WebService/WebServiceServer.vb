' Stand-in for the program's SOAP web service (not the real service): an HTTP server on 127.0.0.1
' that answers the methods the programs call, each computed from webservice.xml, in the namespace of
' the request. Handshake tokens made with the programs' salts are kept and confirmed; searches need
' one. Every licence method refuses.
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
    Public ReadOnly Reports As New List(Of String)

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
        Dim xmlRequest As New XmlDocument()
        xmlRequest.Load(objContext.Request.InputStream)
        Dim nodCall As XmlNode = xmlRequest.SelectSingleNode("/*[local-name()='Envelope']/*[local-name()='Body']/*")
        Dim dicArguments As New Dictionary(Of String, String)
        For Each nodArgument As XmlNode In nodCall.ChildNodes
            dicArguments(nodArgument.LocalName) = nodArgument.InnerText
        Next
        Dim xelResponse As XElement = Answer(nodCall.LocalName, dicArguments)
        Dim xnsCall As XNamespace = nodCall.NamespaceURI
        Dim xnsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim xdcAnswer As New XDocument(New XElement(xnsSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", xnsSoap.NamespaceName),
            New XElement(xnsSoap + "Body", New XElement(xnsCall + (nodCall.LocalName & "Response"), New XElement(xnsCall + (nodCall.LocalName & "Result"), xelResponse)))))
        Dim bytAnswer() As Byte = Text.Encoding.UTF8.GetBytes(xdcAnswer.ToString(SaveOptions.DisableFormatting))
        objContext.Response.ContentType = "text/xml; charset=utf-8"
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
                Return Titles(Function(x) x.@discid = dicArguments("DiscId").ToUpperInvariant(), dicArguments)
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
            Case "CheckPersonDates"
                Dim xelPerson As XElement = xdcData.Root.Elements("person").FirstOrDefault(Function(x) x.@name = dicArguments("PersonName"))
                If xelPerson Is Nothing Then Return Response("none")
                Return Response("ok", New XElement("Person", New XElement("DataChanged", xelPerson.@datachanged), New XElement("PhotoChanged", xelPerson.@photochanged)))
        End Select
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
