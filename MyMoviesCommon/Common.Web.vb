Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Xml

Namespace MyMoviesCommon

    ''' <summary>
    ''' The common functions that use the program's web service: the user's points, backdrops, title
    ''' and person profiles, the disc information cache, and plain downloads.
    ''' </summary>
    Partial Public Module Common

        ''' <summary>
        ''' Signs in with the machine settings UserName and Password (section WebService) and stores the
        ''' user's ContributionPoints and PurchasedPoints from the reply in the machine settings (section
        ''' WebService). False when the service was not reached or refused the sign-in.
        ''' </summary>
        Public Function UpdatePoints(ByVal strUserClient As String) As Boolean
            Dim nodUser As XmlNode = WebServiceLogin(strUserClient)
            If nodUser Is Nothing Then Return False
            SetMachineConfiguration("ContributionPoints", nodUser.SelectSingleNode("ContributionPoints").InnerText, "WebService")
            SetMachineConfiguration("PurchasedPoints", nodUser.SelectSingleNode("PurchasedPoints").InnerText, "WebService")
            Return True
        End Function

        ''' <summary>
        ''' True when the service confirms the stored points: its total for the user is at least the
        ''' stored ContributionPoints plus PurchasedPoints. False otherwise, or when it was not reached.
        ''' </summary>
        Public Function ConfirmPoints() As Boolean
            Dim nodUser As XmlNode = WebServiceLogin(CStr(GetMachineConfiguration("ProductType", "", "Product Type")) & " " & GetVersion())
            If nodUser Is Nothing Then Return False
            Return CInt(nodUser.SelectSingleNode("ContributionPoints").InnerText) + CInt(nodUser.SelectSingleNode("PurchasedPoints").InnerText) >=
                CInt(GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(GetMachineConfiguration("PurchasedPoints", "WebService", 0))
        End Function

        ''' <summary>
        ''' Caches the backdrop of a title (found by its guidMovie and IMDB id in tblTitles) as
        ''' GetFilePath() &amp; "Backdrops\" &amp; guidMovie &amp; ".jpg". A title without guidMovie gets the
        ''' movie id of the backdrop the service finds. bolChanged is True when the file was written.
        ''' </summary>
        Public Sub CacheBackdrop(ByVal intTitle As Integer, ByVal bolCheckForUpdate As Boolean, ByRef bolChanged As Boolean)
            Dim strMovieId As String = ""
            Dim strIMDB As String = ""
            Dim objConn As DbConnection = OpenDatabase(10)
            Try
                Dim objCommand As DbCommand = objConn.CreateCommand()
                objCommand.CommandText = "SELECT guidMovie, nvcIMDB FROM tblTitles WHERE intId = @intId"
                AddParameter(objCommand, "@intId", intTitle)
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(objCommand)
                    If Not objReader.Read() Then Return
                    If Not objReader.IsDBNull(0) Then strMovieId = objReader.GetValue(0).ToString()
                    If Not objReader.IsDBNull(1) Then strIMDB = objReader.GetString(1)
                End Using
                Dim strFoundMovieId As String = CacheBackdropFile(strMovieId, strIMDB, bolCheckForUpdate, bolChanged)
                If strMovieId = "" AndAlso strFoundMovieId <> "" Then
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "UPDATE tblTitles SET guidMovie = @guidMovie WHERE intId = @intId"
                    AddParameter(objCommand, "@guidMovie", strFoundMovieId)
                    AddParameter(objCommand, "@intId", intTitle)
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                End If
            Finally
                BelneBex.Database.CloseConn(objConn)
            End Try
        End Sub

        ''' <summary>
        ''' Caches the backdrop of a movie as GetFilePath() &amp; "Backdrops\" &amp; strMovieId &amp; ".jpg".
        ''' bolChanged is True when the file was written.
        ''' </summary>
        Public Sub CacheBackdropByMovieId(ByVal strMovieId As String, ByVal bolCheckForUpdate As Boolean, ByRef bolChanged As Boolean)
            If strMovieId <> "" Then CacheBackdropFile(strMovieId, "", bolCheckForUpdate, bolChanged)
        End Sub

        ''' <summary>
        ''' Loads the title's profile from the service and updates its row in tblTitles: the data unless
        ''' bitLockData, the front cover (downloaded as Covers\med&lt;nvcCover&gt;.jpg) unless bitLockCovers,
        ''' each with its change date. A title without a cover name gets its collection number (or
        ''' "Title" and its id) as one.
        ''' </summary>
        Public Sub UpdateTitleFromWebService(ByVal intTitle As Integer, ByVal intCollectionNumber As Integer, ByVal strWebServiceId As String)
            Dim nodTitle As XmlNode
            Using wsService As New CommonWebService()
                Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                If strHandShake Is Nothing Then Return
                Dim xmlReply As XmlNode = wsService.LoadTitleV3(strHandShake, CStr(GetMachineConfiguration("UserName", "WebService", "")), CStr(GetMachineConfiguration("Password", "WebService", "")),
                                                                strWebServiceId, CInt(GetUserConfiguration("Language", "", "1033")))
                If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return
                nodTitle = xmlReply.SelectSingleNode("Title")
            End Using
            Dim objProvider As New Globalization.CultureInfo("en-US")
            Dim objConn As DbConnection = OpenDatabase(10)
            Try
                Dim bolLockData, bolLockCovers As Boolean
                Dim strCover As String = ""
                Dim objCommand As DbCommand = objConn.CreateCommand()
                objCommand.CommandText = "SELECT bitLockData, bitLockCovers, nvcCover FROM tblTitles WHERE intId = @intId"
                AddParameter(objCommand, "@intId", intTitle)
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(objCommand)
                    If Not objReader.Read() Then Return
                    bolLockData = objReader.GetBoolean(0)
                    bolLockCovers = objReader.GetBoolean(1)
                    If Not objReader.IsDBNull(2) Then strCover = objReader.GetString(2)
                End Using
                If Not bolLockData Then
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "UPDATE tblTitles SET nvcLocalTitle = @LocalTitle, nvcOriginalTitle = @OriginalTitle, nvcSortTitle = @SortTitle, nvcEdition = @Edition, " &
                        "ntxDescription = @Description, intProductionYear = @ProductionYear, intRating = @Rating, intRuntime = @RunningTime, intCertification = @Certification, " &
                        "nvcCertificationCause = @CertificationCause, datDVDRelease = @ReleaseDate, bitAdult = @Adult, nvcIMDB = @IMDB, guidMovie = @MovieId, " &
                        "intType = COALESCE((SELECT intId FROM tblTypes WHERE nvcName = @Type), intType), intCountry = COALESCE((SELECT intId FROM tblCountries WHERE nvcName = @Country), intCountry), " &
                        "datDataChanged = @DataChanged WHERE intId = @intId"
                    For Each strName As String In {"LocalTitle", "OriginalTitle", "SortTitle", "Edition", "Description", "Type", "Country", "IMDB"}
                        AddParameter(objCommand, "@" & strName, nodTitle.SelectSingleNode(strName).InnerText)
                    Next
                    For Each strName As String In {"ProductionYear", "Rating", "RunningTime"}
                        AddParameter(objCommand, "@" & strName, CInt(nodTitle.SelectSingleNode(strName).InnerText))
                    Next
                    AddParameter(objCommand, "@Certification", CInt(nodTitle.SelectSingleNode("ParentalRating/Value").InnerText))
                    AddParameter(objCommand, "@CertificationCause", nodTitle.SelectSingleNode("ParentalRating/Description").InnerText)
                    AddParameter(objCommand, "@Adult", If(CBool(nodTitle.SelectSingleNode("ParentalRating/@Adult").Value), 1, 0))
                    Dim strReleaseDate As String = nodTitle.SelectSingleNode("ReleaseDate").InnerText
                    AddParameter(objCommand, "@ReleaseDate", If(strReleaseDate = "", Nothing, CObj(Date.Parse(strReleaseDate, objProvider))))
                    AddParameter(objCommand, "@MovieId", nodTitle.SelectSingleNode("MovieData/@MovieId").Value)
                    AddParameter(objCommand, "@DataChanged", Date.Parse(nodTitle.SelectSingleNode("DataChanged").InnerText, objProvider))
                    AddParameter(objCommand, "@intId", intTitle)
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                End If
                Dim strFront As String = nodTitle.SelectSingleNode("Covers/Front").InnerText
                If Not bolLockCovers AndAlso strFront <> "" Then
                    If strCover = "" Then strCover = If(intCollectionNumber > -1, CStr(intCollectionNumber), "Title" & intTitle)
                    Directory.CreateDirectory(GetFilePath() & "Covers")
                    DownloadFile(strFront, GetFilePath() & "Covers\med" & strCover & ".jpg")
                    ' The readers take a png before a jpg, so an older png of this cover goes.
                    If File.Exists(GetFilePath() & "Covers\med" & strCover & ".png") Then File.Delete(GetFilePath() & "Covers\med" & strCover & ".png")
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "UPDATE tblTitles SET nvcCover = @nvcCover, datCoverChanged = @datCoverChanged WHERE intId = @intId"
                    AddParameter(objCommand, "@nvcCover", strCover)
                    AddParameter(objCommand, "@datCoverChanged", Date.Parse(nodTitle.SelectSingleNode("CoverChanged").InnerText, objProvider))
                    AddParameter(objCommand, "@intId", intTitle)
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                End If
            Finally
                BelneBex.Database.CloseConn(objConn)
            End Try
        End Sub

        ''' <summary>
        ''' Loads the person's profile from the service (with the caller's handshake) and updates the
        ''' person's row in tblPersons: the biography unless bitLockData, the photo (downloaded as
        ''' Photos\&lt;nvcImage&gt;.jpg; a person without an image name gets its id as one) unless
        ''' bitLockPhoto, each with its change date.
        ''' </summary>
        Public Sub UpdatePersonProfileFromWebService(ByVal strName As String, ByVal strHandShake As String)
            Dim nodPerson As XmlNode
            Using wsService As New CommonWebService()
                Dim xmlReply As XmlNode = wsService.LoadPerson(strHandShake, strName, CInt(GetUserConfiguration("Language", "", "1033")))
                If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return
                nodPerson = xmlReply.SelectSingleNode("Person")
            End Using
            Dim objProvider As New Globalization.CultureInfo("en-US")
            Dim objConn As DbConnection = OpenDatabase(10)
            Try
                Dim intPerson As Integer
                Dim bolLockData, bolLockPhoto As Boolean
                Dim strImage As String = ""
                Dim objCommand As DbCommand = objConn.CreateCommand()
                objCommand.CommandText = "SELECT intId, bitLockData, bitLockPhoto, nvcImage FROM tblPersons WHERE nvcName = @nvcName"
                AddParameter(objCommand, "@nvcName", strName)
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(objCommand)
                    If Not objReader.Read() Then Return
                    intPerson = objReader.GetInt32(0)
                    bolLockData = objReader.GetBoolean(1)
                    bolLockPhoto = objReader.GetBoolean(2)
                    If Not objReader.IsDBNull(3) Then strImage = objReader.GetString(3)
                End Using
                If Not bolLockData Then
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "UPDATE tblPersons SET ntxBiography = @ntxBiography, datDataChanged = @datDataChanged WHERE intId = @intId"
                    AddParameter(objCommand, "@ntxBiography", nodPerson.SelectSingleNode("Biography").InnerText)
                    AddParameter(objCommand, "@datDataChanged", Date.Parse(nodPerson.SelectSingleNode("DataChanged").InnerText, objProvider))
                    AddParameter(objCommand, "@intId", intPerson)
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                End If
                Dim strPhoto As String = nodPerson.SelectSingleNode("Photo").InnerText
                If Not bolLockPhoto AndAlso strPhoto <> "" Then
                    If strImage = "" Then strImage = CStr(intPerson)
                    Directory.CreateDirectory(GetFilePath() & "Photos")
                    DownloadFile(strPhoto, GetFilePath() & "Photos\" & strImage & ".jpg")
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "UPDATE tblPersons SET nvcImage = @nvcImage, datPhotoChanged = @datPhotoChanged WHERE intId = @intId"
                    AddParameter(objCommand, "@nvcImage", strImage)
                    AddParameter(objCommand, "@datPhotoChanged", Date.Parse(nodPerson.SelectSingleNode("PhotoChanged").InnerText, objProvider))
                    AddParameter(objCommand, "@intId", intPerson)
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                End If
            Finally
                BelneBex.Database.CloseConn(objConn)
            End Try
        End Sub

        ''' <summary>
        ''' Downloads a file over HTTP to a path. Nothing is written when the download fails.
        ''' </summary>
        Public Sub DownloadFile(ByVal strUrl As String, ByVal strPath As String)
            Using objClient As New WebClient()
                File.WriteAllBytes(strPath, objClient.DownloadData(strUrl))
            End Using
        End Sub

        ''' <summary>
        ''' Identifies a disc with the service (by its disc id and online id) and writes the profile of
        ''' the title it finds to CommonAppData\My Movies\DvdInfoCache\&lt;strDiscId&gt;\mymovies.xml (a
        ''' Title document), with its covers as med&lt;file&gt; beside it and their file names in
        ''' Title/Covers. Nothing is written when the service finds no title. strDrive, strDiscType and
        ''' objNotUsed (always Nothing) are not needed for this.
        ''' </summary>
        Public Sub SaveDiscToCache(ByVal strDiscId As String, ByVal strDrive As String, ByVal strOnlineId As String, ByVal strDiscType As String, ByVal objNotUsed As Object)
            Dim xmlCache As New XmlDocument()
            Using wsService As New CommonWebService()
                Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                If strHandShake Is Nothing Then Throw New WebException("The web service made no handshake.")
                Dim strUserName As String = CStr(GetMachineConfiguration("UserName", "WebService", ""))
                Dim strPassword As String = CStr(GetMachineConfiguration("Password", "WebService", ""))
                Dim intLocale As Integer = CInt(GetUserConfiguration("Language", "", "1033"))
                Dim xmlReply As XmlNode = wsService.SearchDiscV2(strHandShake, strUserName, strPassword, strDiscId.Replace("|", "-").ToUpperInvariant(), If(strOnlineId, ""),
                    CStr(GetUserConfiguration("Country", "", "")), CBool(GetUserConfiguration("AcceptUSOrUK", "", Boolean.FalseString)), CInt(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0)) = 1, intLocale)
                If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return
                xmlReply = wsService.LoadTitleV3(strHandShake, strUserName, strPassword, xmlReply.SelectSingleNode("titles/title/@id").Value, intLocale)
                If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return
                xmlCache.AppendChild(xmlCache.ImportNode(xmlReply.SelectSingleNode("Title"), True))
            End Using
            ' The covers are fetched before the folder is made: the callers fill the cache only while
            ' the disc has no folder, so a failed save leaves none.
            Dim dicCovers As New Dictionary(Of String, Byte())
            Using objClient As New WebClient()
                For Each nodCover As XmlNode In xmlCache.SelectNodes("Title/Covers/*")
                    If nodCover.InnerText <> "" Then
                        Dim strFile As String = Path.GetFileName(New Uri(nodCover.InnerText).AbsolutePath)
                        dicCovers("med" & strFile) = objClient.DownloadData(nodCover.InnerText)
                        nodCover.InnerText = strFile
                    End If
                Next
            End Using
            Dim strFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\"
            Directory.CreateDirectory(strFolder)
            For Each kvpCover As KeyValuePair(Of String, Byte()) In dicCovers
                File.WriteAllBytes(strFolder & kvpCover.Key, kvpCover.Value)
            Next
            xmlCache.Save(strFolder & "mymovies.xml")
        End Sub

        ''' <summary>
        ''' Asks the service for a movie's backdrop (by movie id or IMDB id, in the display quality
        ''' chosen) and downloads it as Backdrops\&lt;movie id&gt;.jpg when there is none yet or, with
        ''' bolCheckForUpdate, when the service's is newer; the file takes the service's change date.
        ''' Without bolCheckForUpdate an existing file is kept without asking. Returns the movie id of
        ''' the backdrop, or "" when the service has none.
        ''' </summary>
        Private Function CacheBackdropFile(ByVal strMovieId As String, ByVal strIMDB As String, ByVal bolCheckForUpdate As Boolean, ByRef bolChanged As Boolean) As String
            If strMovieId <> "" AndAlso Not bolCheckForUpdate AndAlso File.Exists(GetFilePath() & "Backdrops\" & strMovieId & ".jpg") Then Return strMovieId
            Dim nodBackdrop As XmlNode
            Using wsService As New CommonWebService()
                Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                If strHandShake Is Nothing Then Return ""
                Dim xmlReply As XmlNode = wsService.SearchBackdrop(strHandShake, CStr(GetMachineConfiguration("UserName", "WebService", "")), strMovieId, strIMDB, "",
                    CStr(GetUserConfiguration("Backdrop-DisplayQuality", "", GetMachineConfiguration("Backdrop-DisplayQuality", "", ""))), "", "", CInt(GetUserConfiguration("Language", "", "1033")))
                If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return ""
                nodBackdrop = xmlReply.SelectSingleNode("Backdrop")
            End Using
            If strMovieId = "" Then strMovieId = nodBackdrop.SelectSingleNode("MovieId").InnerText
            Dim strFile As String = GetFilePath() & "Backdrops\" & strMovieId & ".jpg"
            Dim datChanged As Date = Date.Parse(nodBackdrop.SelectSingleNode("Changed").InnerText, New Globalization.CultureInfo("en-US"))
            If Not File.Exists(strFile) OrElse File.GetLastWriteTime(strFile) < datChanged Then
                Directory.CreateDirectory(GetFilePath() & "Backdrops")
                DownloadFile(nodBackdrop.SelectSingleNode("Url").InnerText, strFile)
                File.SetLastWriteTime(strFile, datChanged)
                bolChanged = True
            End If
            Return strMovieId
        End Function

        ''' <summary>
        ''' Signs in to the service with the machine settings UserName and Password (section WebService);
        ''' the user's element of the reply, or Nothing when the service was not reached or refused.
        ''' </summary>
        Private Function WebServiceLogin(ByVal strUserClient As String) As XmlNode
            Try
                Using wsService As New CommonWebService()
                    Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                    If strHandShake Is Nothing Then Return Nothing
                    Dim xmlReply As XmlNode = wsService.LoginV2(strHandShake, CStr(GetMachineConfiguration("UserName", "WebService", "")), CStr(GetMachineConfiguration("Password", "WebService", "")),
                                                                strUserClient, CInt(GetUserConfiguration("Language", "", "1033")))
                    If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return Nothing
                    Return xmlReply.SelectSingleNode("User")
                End Using
            Catch ex As Exception
                WriteLog("Common.WebServiceLogin - " & ex.Message, 255, "log.txt")
                Return Nothing
            End Try
        End Function

        ''' <summary>Whether the licence service confirms a licence key for this machine.</summary>
        Private Function ConfirmLicense(ByVal strLicenseKey As String) As Boolean
            Try
                Dim wsService As New CommonWebService()
                Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                Return strHandShake IsNot Nothing AndAlso GetNodeAttribute(wsService.ConfirmLicense(strHandShake, strLicenseKey, Environment.MachineName), "status") = "ok"
            Catch ex As Exception
                WriteLog("Common.ConfirmLicense - Error: " & ex.Message, 255, "log.txt")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A new handshake token (MD5 of salt, a new GUID and salt), or Nothing when the service did not
        ''' accept it.
        ''' </summary>
        Private Function CreateWebServiceHandShake(ByVal wsService As CommonWebService) As String
            Dim strGuid As String = Guid.NewGuid().ToString()
            Dim strHandShake As String = New MD5Encryption().Encrypt("HANDSHAKE_KEY" & strGuid & "HANDSHAKE_KEY")
            If GetNodeAttribute(wsService.CreateHandShake(strGuid, strHandShake), "status") = "ok" Then Return strHandShake
            Return Nothing
        End Function

    End Module

End Namespace
