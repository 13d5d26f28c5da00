' Stand-in for imdb.com (not the real site): a small HTTP server on 127.0.0.1, reached as a web
' proxy, that builds the search, title, full credits, name and biography pages per request from
' imdb.xml, in the markup the IMDB data provider reads. Images are blank JPEGs; unknown ids get 404.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web
Imports System.Xml.Linq

Public Class ImdbServer

    Public Const DefaultPort As Integer = 8480

    Private ReadOnly xdcData As XDocument
    Private ReadOnly intPort As Integer
    Private objListener As TcpListener

    Public Sub New(ByVal strDataFile As String, ByVal intListenPort As Integer)
        xdcData = XDocument.Load(strDataFile)
        intPort = intListenPort
    End Sub

    Public Sub Start()
        objListener = New TcpListener(IPAddress.Loopback, intPort)
        objListener.Start()
        objListener.BeginAcceptTcpClient(AddressOf Accepted, objListener)
    End Sub

    Public Sub [Stop]()
        objListener.Stop()
    End Sub

    Private Sub Accepted(ByVal result As IAsyncResult)
        Dim objOwnListener As TcpListener = CType(result.AsyncState, TcpListener)
        Dim objClient As TcpClient
        Try
            objClient = objOwnListener.EndAcceptTcpClient(result)
        Catch ex As ObjectDisposedException
            Return
        End Try
        objOwnListener.BeginAcceptTcpClient(AddressOf Accepted, objOwnListener)
        Using objClient
            Dim objStream As NetworkStream = objClient.GetStream()
            Dim objReader As New IO.StreamReader(objStream, Encoding.ASCII)
            Dim strRequest As String = objReader.ReadLine()
            Do While objReader.ReadLine() <> ""
            Loop
            ' As a proxy the request names the whole address; only its path and query count.
            Dim strTarget As String = strRequest.Split(" "c)(1)
            If strTarget.StartsWith("http://") Then strTarget = New Uri(strTarget).PathAndQuery
            Dim strType As String = "text/html; charset=utf-8"
            Dim bytBody() As Byte = Answer(strTarget, strType)
            Dim strStatus As String = If(bytBody Is Nothing, "404 Not Found", "200 OK")
            If bytBody Is Nothing Then bytBody = Encoding.UTF8.GetBytes("<html><body>404 Not Found</body></html>")
            Dim bytHead() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & strStatus & vbCrLf & "Content-Type: " & strType & vbCrLf &
                "Content-Length: " & bytBody.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            objStream.Write(bytHead, 0, bytHead.Length)
            objStream.Write(bytBody, 0, bytBody.Length)
        End Using
    End Sub

    ''' <summary>The body for a path, or Nothing for 404.</summary>
    Private Function Answer(ByVal strTarget As String, ByRef strType As String) As Byte()
        Dim strPath As String = strTarget.Split("?"c)(0).TrimEnd("/"c)
        Dim aryParts() As String = strPath.Split("/"c)
        Dim strHtml As String = Nothing
        If strPath = "/find" Then
            strHtml = SearchPage(HttpUtility.ParseQueryString(strTarget.Substring(strTarget.IndexOf("?"c) + 1).Replace(";", "&"))("q"))
        ElseIf aryParts.Length >= 3 AndAlso aryParts(1) = "media" Then
            If Find(aryParts(2).Split("."c)(0)) Is Nothing Then Return Nothing
            strType = "image/jpeg"
            ' Any media file whose name before the first dot is a known id gets the same 100 by
            ' 140 white JPEG, whatever size the _SY/_SX part asks for, unlike the real site, whose
            ' images follow those sizes.
            Return BlankJpeg()
        ElseIf aryParts.Length >= 3 Then
            Dim xelItem As XElement = Find(aryParts(2))
            If xelItem Is Nothing OrElse xelItem.Name.LocalName <> If(aryParts(1) = "title", "title", "person") Then Return Nothing
            Dim strPage As String = If(aryParts.Length > 3, aryParts(3), "")
            If aryParts(1) = "title" And strPage = "" Then
                strHtml = TitlePage(xelItem)
            ElseIf aryParts(1) = "title" And strPage = "fullcredits" Then
                strHtml = CreditsPage(xelItem)
            ElseIf aryParts(1) = "name" And strPage = "" Then
                strHtml = NamePage(xelItem)
            ElseIf aryParts(1) = "name" And strPage = "bio" Then
                strHtml = BiographyPage(xelItem)
            End If
        End If
        If strHtml Is Nothing Then Return Nothing
        Return Encoding.UTF8.GetBytes(strHtml)
    End Function

    Private Function Find(ByVal strId As String) As XElement
        Return xdcData.Root.Elements().FirstOrDefault(Function(x) x.@id = strId)
    End Function

    Private Function PersonLink(ByVal strId As String) As String
        Return "<a href=""/name/" & strId & "/"">" & HttpUtility.HtmlEncode(Find(strId).@name) & "</a>"
    End Function

    Private Function SearchPage(ByVal strQuery As String) As String
        Dim strWanted As String = If(strQuery, "").Trim()
        Dim lstMatches = xdcData.Root.Elements("title").Where(Function(x) strWanted <> "" AndAlso x.@name.IndexOf(strWanted, StringComparison.OrdinalIgnoreCase) >= 0).
            OrderBy(Function(x) If(String.Equals(x.@name, strWanted, StringComparison.OrdinalIgnoreCase), 0, 1)).ToList()
        Dim sbPage As New StringBuilder("<html><head><title>IMDb Title Search</title></head><body>" & vbLf)
        If lstMatches.Count = 0 Then
            sbPage.Append("<p>No Matches.</p>" & vbLf)
        Else
            sbPage.Append("<p><b>Titles (Partial Matches)</b> (Displaying " & lstMatches.Count & " Results)</p><table>" & vbLf)
            For Each xelTitle As XElement In lstMatches
                Dim strId As String = xelTitle.@id
                sbPage.Append("<tr><td><a href=""/title/" & strId & "/"" onclick=""this.src='b.gif?link=/title/" & strId & "/';""><img src=""http://www.imdb.com/media/" &
                    strId & "._V1._SY30_SX23_.jpg"" width=""23"" height=""32"" /></a></td>")
                sbPage.Append("<td><a href=""/title/" & strId & "/"">" & HttpUtility.HtmlEncode(xelTitle.@name) & "</a> (" & xelTitle.@year & ")" &
                    If(xelTitle.@kind = "VG", " (VG)", "") & "</td></tr>" & vbLf)
            Next
            sbPage.Append("</table>" & vbLf)
        End If
        Return sbPage.Append("</body></html>" & vbLf).ToString()
    End Function

    ''' <summary>
    ''' The title page has only the heading, directors, writers, genres, tagline and cast, unlike
    ''' the real page, which also shows plot, ratings and more.
    ''' </summary>
    Private Function TitlePage(ByVal xelTitle As XElement) As String
        Dim sbPage As New StringBuilder("<html><head><title>" & HttpUtility.HtmlEncode(xelTitle.@name) & " (" & xelTitle.@year & ")</title></head><body>" & vbLf)
        sbPage.Append("<h1>" & HttpUtility.HtmlEncode(xelTitle.@name) & " <span>(<a href=""/year/" & xelTitle.@year & "/"">" & xelTitle.@year & "</a>)</span></h1>" & vbLf)
        For Each strRole As String In {"director", "writer"}
            Dim lstIds As List(Of String) = xelTitle.Elements(strRole).Select(Function(x) x.@id).ToList()
            Dim strLabel As String = Char.ToUpper(strRole(0)) & strRole.Substring(1) & If(lstIds.Count > 1, "s", "") & ":"
            sbPage.Append("<div class=""info""><h5>" & strLabel & "</h5>" & String.Join("<br/>", lstIds.Select(AddressOf PersonLink)) & "</div>" & vbLf)
        Next
        sbPage.Append("<div class=""info""><h5>Genre:</h5>" & String.Join(" | ", xelTitle.@genres.Split("|"c).Select(Function(g) "<a href=""/genre/" & g & """>" & g & "</a>")) & "</div>" & vbLf)
        If xelTitle.@tagline <> "" Then sbPage.Append("<div class=""info""><h5>Tagline:</h5>" & vbLf & HttpUtility.HtmlEncode(xelTitle.@tagline) & "</div>" & vbLf)
        sbPage.Append("<div class=""info""><h5>Cast overview:</h5>" & String.Join("<br/>", xelTitle.Elements("cast").Select(Function(x) PersonLink(x.@id))) & "</div>" & vbLf)
        Return sbPage.Append("</body></html>" & vbLf).ToString()
    End Function

    Private Function CreditsPage(ByVal xelTitle As XElement) As String
        Dim sbPage As New StringBuilder("<html><head><title>" & HttpUtility.HtmlEncode(xelTitle.@name) & " (" & xelTitle.@year & ") - Full cast and crew</title></head><body>" & vbLf)
        sbPage.Append("<table class=""cast"">" & vbLf)
        For Each xelCast As XElement In xelTitle.Elements("cast")
            sbPage.Append("<tr><td class=""nm"">" & PersonLink(xelCast.@id) & "</td><td class=""ddd""> ... </td><td class=""char"">" &
                HttpUtility.HtmlEncode(xelCast.@character) & "</td></tr>" & vbLf)
        Next
        Return sbPage.Append("</table>" & vbLf & "</body></html>" & vbLf).ToString()
    End Function

    ''' <summary>
    ''' The name page carries only the headshot link and the name heading, unlike the real page,
    ''' which also lists the person's filmography.
    ''' </summary>
    Private Function NamePage(ByVal xelPerson As XElement) As String
        Return "<html><head><title>" & HttpUtility.HtmlEncode(xelPerson.@name) & "</title></head><body>" & vbLf &
            "<a name=""headshot"" href=""/name/" & xelPerson.@id & "/photo""><img src=""http://www.imdb.com/media/" & xelPerson.@id & "._V1._SY140_SX100_.jpg"" /></a>" & vbLf &
            "<h1 class=""title"">" & HttpUtility.HtmlEncode(xelPerson.@name) & "</h1>" & vbLf & "</body></html>" & vbLf
    End Function

    Private Function BiographyPage(ByVal xelPerson As XElement) As String
        Return "<html><head><title>" & HttpUtility.HtmlEncode(xelPerson.@name) & " - Biography</title></head><body>" & vbLf &
            "<h5>Mini biography</h5>" & vbLf & String.Join("", xelPerson.@bio.Split("|"c).Select(Function(p) "<p class=""biopar"">" & HttpUtility.HtmlEncode(p) & "</p>")) &
            "<hr/>" & vbLf & "</body></html>" & vbLf
    End Function

    Private Shared Function BlankJpeg() As Byte()
        Using bmpImage As New Drawing.Bitmap(100, 140), memImage As New IO.MemoryStream()
            Drawing.Graphics.FromImage(bmpImage).Clear(Drawing.Color.White)
            bmpImage.Save(memImage, Drawing.Imaging.ImageFormat.Jpeg)
            Return memImage.ToArray()
        End Using
    End Function

End Class
