' Fills in a movie item's details either from a physical disc in the drive or from the collection
' database. For a disc, Complete detects the format, gets a disc id, makes sure an info-cache
' folder exists for it, then reads the cached mymovies.xml into the item's properties and cover
' image, decrypting an EncryptedData element first if there is one. For a database title it may
' ask the web service whether the profile changed, refresh it and record the check time, then load
' the cover, going through CacheCover when the collection lives on a network share. Both paths end
' by optionally loading quick info, and any exception that escapes is handed to the application's
' handler.
Imports System.Data.Common
Imports System.IO
Imports System.Xml

Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region "Private variables"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Completes the item's lazily loaded data. The disc branch reads everything from the local
    ''' info cache. The database branch refreshes from the web service at most about once a week and
    ''' then resolves the cover file.
    ''' </summary>
    Public Sub Complete()
        ' Any exception not caught by an inner handler lands in the outer Catch. That means one
        ' bad field, such as a non-numeric year, stops the remaining assignments and skips
        ' LoadQuickInfo.
        Try
            If IsDiscInDrive = True Then
                ' The item's Id is used as the drive path for all the disc probes and the
                ' online-id calls below.
                Dim strMDSDriveLetter As String = Id.ToString
                Dim strMDSType = ""

                ' The probes run in a fixed order, HD DVD then Blu-ray then DVD, and a return of 0
                ' counts as a match, so the first format that matches wins. If none match,
                ' strMDSType stays empty and the check below skips the disc entirely.
                If IsValidHDDVD(strMDSDriveLetter) = 0 Then strMDSType = "HD DVD" Else If IsValidBluRay(strMDSDriveLetter) = 0 Then strMDSType = "Blu-ray" Else If IsValidDVD(strMDSDriveLetter) = 0 Then strMDSType = "DVD" Else WriteLog("MCML.MovieDatabaseItem.CompleteTitle - Disc is neither a valid DVD, HD-DVD or Blu-ray, ignoring disc.", 255, "log.txt")

                If strMDSType <> "" Then
                    ' The disc id names the cache folder under CommonApplicationData\My
                    ' Movies\DvdInfoCache, so every later path in this branch depends on it.
                    Dim strDiscId As String = GetDiscId(strMDSDriveLetter, strMDSType)

                    ' It stays empty for HD DVD and whenever the online-id lookup throws; the
                    ' empty value is still passed to SaveDiscToCache.
                    Dim strOnlineId As String = ""

                    ' Blu-ray is only Sony's property and can be changed. We can however be fairly sure that a DVD uses the OnlineId function and HD-DVD isn't copy protected.
                    If strMDSType = "DVD" Then
                        Try
                            ' For DVD the lookup is pointed at the VIDEO_TS folder of the drive,
                            ' while Blu-ray below gets the bare drive path.
                            strOnlineId = DVD.OnlineId(strMDSDriveLetter & "\VIDEO_TS")

                        Catch ex As Exception
                        End Try
                    Else
                        If strMDSType = "Blu-ray" Then
                            Try
                                strOnlineId = BluRay.OnlineId(strMDSDriveLetter)

                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    ' The save step runs only when no cache folder exists for this disc id yet. A
                    ' disc that was already cached goes straight to reading its XML.
                    If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId) Then
                        Try
                            ' Any failure of this call is swallowed without logging.
                            SaveDiscToCache(strDiscId, strMDSDriveLetter, strOnlineId, strMDSType, Nothing)

                        Catch ex As Exception

                        End Try

                        ' Runs the same save again, this time logging either success or the
                        ' exception message.
                        Try
                            SaveDiscToCache(strDiscId, strMDSDriveLetter, strOnlineId, strMDSType, Nothing)
                            WriteLog("MCML.MovieDatabaseItem.Complete - Disc saved to cache", 255, "log.txt")

                        Catch ex As Exception
                            WriteLog("MCML.MovieDatabaseItem.Complete - Disc save to cache failed '" & ex.Message & "'", 255, "log.txt")
                        End Try
                    End If

                    ' If the save failed or produced no mymovies.xml, the whole XML block is
                    ' skipped and the item keeps whatever values it already had.
                    If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml") Then
                        WriteLog("MCML.MovieDatabaseItem.CompleteTitle - Disc exists in info cache.", 255, "log.txt")

                        Dim objDocument As New XmlDocument
                        ' Setting the resolver to Nothing means external DTDs or entities
                        ' referenced by the file are not fetched while loading.
                        objDocument.XmlResolver = Nothing
                        objDocument.Load(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml")
                        ' The XmlNodeList indexer returns Nothing when there is no element with
                        ' that tag, so unencrypted cache files skip decryption.
                        If Not objDocument.GetElementsByTagName("EncryptedData")(0) Is Nothing Then
                            Dim objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider()

                            ' Create a new TrippleDES service provider
                            Dim objTDESProvider As New System.Security.Cryptography.TripleDESCryptoServiceProvider()

                            ' Decrypt the element using the symmetric key
                            objTDESProvider.Key = objMD5.ComputeHash(System.Text.Encoding.ASCII.GetBytes("<CACHE_ENCRYPTION_KEY>"))

                            Dim objElementToDecrypt As XmlElement = objDocument.GetElementsByTagName("EncryptedData")(0)

                            ' Decrypt the element to be decrypted using the symmetric key
                            Dim objEncryptedData As New System.Security.Cryptography.Xml.EncryptedData
                            objEncryptedData.LoadXml(objElementToDecrypt)
                            Dim objEncryptedXml As New System.Security.Cryptography.Xml.EncryptedXml
                            ' DecryptData uses the provider's key, together with the algorithm and
                            ' IV carried in the EncryptedData element.
                            Dim baDecryptedBytes As Byte() = objEncryptedXml.DecryptData(objEncryptedData, objTDESProvider)

                            ' Replace the encrypted element with the decrypted one
                            objEncryptedXml.ReplaceData(objElementToDecrypt, baDecryptedBytes)
                        End If

                        If Not objDocument.DocumentElement Is Nothing Then
                            WriteLog("MCML.MovieDatabaseItem.CompleteTitle - XML document exists for disc with disc id '" & strDiscId & "'.", 255, "log.txt")

                            ' Each field follows the same pattern: look up the node, skip it when
                            ' it is missing, and for most fields also skip it when its text is
                            ' empty, so existing property values survive gaps in the file.
                            If Not objDocument.SelectSingleNode("Title/LocalTitle") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/LocalTitle").InnerText <> "" Then
                                    Title = objDocument.SelectSingleNode("Title/LocalTitle").InnerText
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/SortTitle") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/SortTitle").InnerText <> "" Then
                                    SortTitle = objDocument.SelectSingleNode("Title/SortTitle").InnerText
                                Else
                                    ' When SortTitle is present but empty, the LocalTitle text is
                                    ' used as the sort title.
                                    If objDocument.SelectSingleNode("Title/LocalTitle").InnerText <> "" Then
                                        SortTitle = objDocument.SelectSingleNode("Title/LocalTitle").InnerText
                                    End If
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/Type") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/Type").InnerText <> "" Then
                                    Type = objDocument.SelectSingleNode("Title/Type").InnerText
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/ProductionYear") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/ProductionYear").InnerText <> "" Then
                                    ' Integer.Parse needs plain digits. For example, "1999" gives
                                    ' 1999, while "1999a" throws FormatException and jumps to the
                                    ' outer Catch, leaving every later field unset.
                                    Year = Integer.Parse(objDocument.SelectSingleNode("Title/ProductionYear").InnerText)
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/Rating") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/Rating").InnerText <> "" Then
                                    Rating = Integer.Parse(objDocument.SelectSingleNode("Title/Rating").InnerText)
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/RunningTime") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/RunningTime").InnerText <> "" Then
                                    Runtime = Integer.Parse(objDocument.SelectSingleNode("Title/RunningTime").InnerText)
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/ParentalRating/Value") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/ParentalRating/Value").InnerText <> "" Then
                                    ParentalRating = Integer.Parse(objDocument.SelectSingleNode("Title/ParentalRating/Value").InnerText)
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/ParentalRating/Description") Is Nothing Then
                                ' Unlike the numeric fields, Description and Country are assigned
                                ' even when their text is empty, which clears any earlier value.
                                ParentalDescription = objDocument.SelectSingleNode("Title/ParentalRating/Description").InnerText
                            End If

                            If Not objDocument.SelectSingleNode("Title/Country") Is Nothing Then
                                Country = objDocument.SelectSingleNode("Title/Country").InnerText
                            End If

                            If Not objDocument.SelectSingleNode("Title/CollectionNumber") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/CollectionNumber").InnerText <> "" Then
                                    CollectionNumber = Integer.Parse(objDocument.SelectSingleNode("Title/CollectionNumber").InnerText)
                                End If
                            End If

                            If Not objDocument.SelectSingleNode("Title/MovieData") Is Nothing Then
                                ' MovieId is taken from the MovieData element's MovieId attribute,
                                ' with an empty string passed as the fallback argument.
                                MovieId = GetNodeAttribute(objDocument.SelectSingleNode("Title/MovieData"), "MovieId", "")
                            End If

                            If Not objDocument.SelectSingleNode("Title/Covers/Front") Is Nothing Then
                                If objDocument.SelectSingleNode("Title/Covers/Front").InnerText <> "" Then
                                    Dim strCoverFile As String = objDocument.SelectSingleNode("Title/Covers/Front").InnerText
                                    If Not String.IsNullOrEmpty(strCoverFile) Then
                                        Try
                                            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFile.Replace(".jpg", ".png")) Then
                                                Image = New Microsoft.MediaCenter.UI.Image("file://" & (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFile.Replace(".jpg", ".png")).Replace("\", "/"))
                                            ElseIf File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFile) Then
                                                Image = New Microsoft.MediaCenter.UI.Image("file://" & (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\DvdInfoCache\" & strDiscId & "\med" & strCoverFile).Replace("\", "/"))
                                            End If
                                        Catch ex As Exception
                                            WriteLog("MCML.MovieCollection.LoadCover - Loading cover from file '" & ImageFile & "' failed", 255, "log.txt")
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Starts from the stored image name. The database read further down may replace it
                ' after a profile refresh.
                Dim strImage As String = ImageFile
                If Not strWebServiceId Is Nothing Then
                    If strWebServiceId <> "" Then
                        ' Update checks are opt-in: the UpdateTitleProfiles user setting must
                        ' equal 1, and the default of 0 disables them.
                        If CInt(GetUserConfiguration("UpdateTitleProfiles", "MCML Interface", 0, Nothing)) = 1 Then
                            ' Counts whole days since the last recorded check. A check 8 days ago
                            ' gives 8 > 7 and proceeds, while one exactly 7 days ago waits.
                            If DateDiff(DateInterval.Day, UpdateCheck, Now) > 7 Then
                                WriteLog("MCML.MovieDatabaseItem.CompleteTitle - Checking for update of profile.", 255, "log.txt")

                                ' The web service is skipped only when both the data and the
                                ' covers are locked.
                                If Not DataLocked Or Not CoversLocked Then
                                    ' The setting is in seconds and the web service timeout in
                                    ' milliseconds, so the default of 3 becomes 3000.
                                    Dim intTimeOut As Integer = CInt(GetMachineConfiguration("MinimumTimeOut", "WebService", 3)) * 1000

                                    Dim objWebService As New WebService.WebServiceV3
                                    ' The handshake is established before any call. If it stays
                                    ' Nothing, the call below is skipped and objTitle remains
                                    ' Nothing.
                                    Application.Current.EnsureWebServiceHandShake(objWebService, 0)
                                    objWebService.Timeout = intTimeOut

                                    Dim objTitle As XmlNode = Nothing

                                    Try
                                        If My.Computer.Network.IsAvailable Then
                                            ' The language setting defaults to "1033". Network
                                            ' failures and service exceptions are swallowed, so
                                            ' objTitle simply stays Nothing.
                                            If Not Application.Current.strWebServiceHandShake Is Nothing Then objTitle = objWebService.CheckTitleDates(Application.Current.strWebServiceHandShake, strWebServiceId, CInt(GetUserConfiguration("Language", "", "1033", Nothing)))
                                        End If
                                    Catch ex As Exception

                                    End Try

                                    If Not objTitle Is Nothing Then
                                        ' The provider comes from the configured provider name, so
                                        ' the same code works against whichever ADO.NET factory is
                                        ' registered under that name.
                                        Dim objConn As System.Data.Common.DbConnection = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName).CreateConnection
                                        objConn.ConnectionString = GetConnectionString(3, Nothing)

                                        Try
                                            ' An open failure is swallowed. The State check below
                                            ' then skips all database work, and the update-check
                                            ' date is not recorded.
                                            OpenConn(objConn)

                                        Catch ex As Exception

                                        End Try

                                        If objConn.State = ConnectionState.Open Then
                                            Try
                                                Dim objCommand As System.Data.Common.DbCommand

                                                ' Only a response whose status attribute is "ok" and
                                                ' which has a Title child is compared against the
                                                ' local dates.
                                                If GetNodeAttribute(objTitle, "status", "") = "ok" Then
                                                    If Not objTitle.SelectSingleNode("Title") Is Nothing Then
                                                        'American date time format
                                                        Dim provider As New System.Globalization.CultureInfo("en-US")
                                                        ' Both dates are parsed with en-US rules, month
                                                        ' before day, whatever the machine's culture. A
                                                        ' missing DataChanged or CoverChanged node throws
                                                        ' into the outer Catch.
                                                        Dim datTitleDataChanged As DateTime = DateTime.Parse(objTitle.SelectSingleNode("Title/DataChanged").InnerText, provider.DateTimeFormat)
                                                        Dim datTitleCoversChanged As DateTime = DateTime.Parse(objTitle.SelectSingleNode("Title/CoverChanged").InnerText, provider.DateTimeFormat)

                                                        ' And binds tighter than Or, so this reads (newer
                                                        ' data and data not locked) or (newer covers and
                                                        ' covers not locked). With newer covers but locked
                                                        ' covers and unchanged data, nothing is refreshed.
                                                        If datTitleDataChanged > DataChanged And Not DataLocked Or datTitleCoversChanged > CoversChanged And Not CoversLocked Then
                                                            WriteLog("MCML.MovieDatabaseItem.CompleteTitle - There is an updated profile available, updating it.", 255, "log.txt")

                                                            ' Updates the stored title from the service first,
                                                            ' then rereads nvcCover so the cover loaded below
                                                            ' matches the refreshed row.
                                                            UpdateTitleFromWebService(CInt(objId), intCollectionNumber, strWebServiceId)

                                                            objCommand = objConn.CreateCommand
                                                            objCommand.CommandText = "SELECT tblTitles.nvcCover FROM tblTitles WHERE tblTitles.intId = @intId"
                                                            Dim objSelectIdParameter As System.Data.Common.DbParameter = objCommand.CreateParameter
                                                            objSelectIdParameter.ParameterName = "@intId"
                                                            objSelectIdParameter.DbType = DbType.Int32
                                                            objSelectIdParameter.Value = CInt(objId)
                                                            objCommand.Parameters.Add(objSelectIdParameter)
                                                            ' The reader is closed in Finally so the connection
                                                            ' can be reused by the UPDATE command that follows.
                                                            Dim objReader As System.Data.Common.DbDataReader = ExecuteReader(objCommand)
                                                            Try
                                                                If objReader.Read Then
                                                                    ' A NULL cover column leaves strImage and ImageFile
                                                                    ' as they were.
                                                                    If Not objReader.IsDBNull(0) Then
                                                                        strImage = objReader.GetString(0)

                                                                        ImageFile = strImage
                                                                    End If
                                                                End If

                                                            Finally
                                                                objReader.Close()
                                                            End Try
                                                        End If
                                                    End If
                                                End If

                                                ' Runs whenever the service returned a response,
                                                ' whether or not anything was refreshed. This
                                                ' restarts the seven-day interval for this title in
                                                ' the database.
                                                objCommand = objConn.CreateCommand
                                                objCommand.CommandText = "UPDATE tblTitles SET datUpdateCheck = @datUpdateCheck WHERE intId = @intId"
                                                Dim objDateParameter As System.Data.Common.DbParameter = objCommand.CreateParameter
                                                objDateParameter.ParameterName = "@datUpdateCheck"
                                                objDateParameter.DbType = DbType.DateTime
                                                objDateParameter.Value = Now
                                                objCommand.Parameters.Add(objDateParameter)
                                                Dim objUpdateIdParameter As System.Data.Common.DbParameter = objCommand.CreateParameter
                                                objUpdateIdParameter.ParameterName = "@intId"
                                                objUpdateIdParameter.DbType = DbType.Int32
                                                objUpdateIdParameter.Value = CInt(objId)
                                                objCommand.Parameters.Add(objUpdateIdParameter)
                                                ExecuteNonQuery(objCommand)

                                            Finally
                                                ' Closing in Finally keeps the connection from
                                                ' staying open when the refresh or either command
                                                ' throws.
                                                CloseConn(objConn)
                                            End Try
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Cover loading runs whether or not an update check happened, as long as there is
                ' an image name.
                If Not String.IsNullOrEmpty(strImage) Then
                    Try
                        ' A path starting with "\\" is a UNC network share. For a path like
                        ' \\host\share\, the cover is first mirrored into the local Temp folder
                        ' and loaded from there.
                        If GetFilePath().StartsWith("\\") Then
                            CacheCover()

                            ' PNG is preferred over JPG, matching the order CacheCover uses when
                            ' it decides which copy to keep.
                            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImage & ".png") Then
                                Image = New Microsoft.MediaCenter.UI.Image("file://" & (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)).Replace("\", "/") & "/My Movies/Temp/med" & strImage.Replace("\", "/") & ".png")
                            ElseIf File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImage & ".jpg") Then
                                Image = New Microsoft.MediaCenter.UI.Image("file://" & (Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)).Replace("\", "/") & "/My Movies/Temp/med" & strImage.Replace("\", "/") & ".jpg")
                            End If
                        Else
                            ' For a local collection the cover is read directly from its Covers
                            ' folder, using the same "med" prefix and PNG-first order.
                            If File.Exists(GetFilePath() & "Covers\med" & strImage & ".png") Then
                                Image = New Microsoft.MediaCenter.UI.Image("file://" & GetFilePath().Replace("\", "/") & "Covers/med" & strImage.Replace("\", "/") & ".png")
                            ElseIf File.Exists(GetFilePath() & "Covers\med" & strImage & ".jpg") Then
                                Image = New Microsoft.MediaCenter.UI.Image("file://" & GetFilePath().Replace("\", "/") & "Covers/med" & strImage.Replace("\", "/") & ".jpg")
                            End If
                        End If

                    Catch ex As Exception
                        ' Cover failures are logged and leave Image unchanged. They do not reach
                        ' the outer handler.
                        WriteLog("MCML.MovieCollection.LoadCover - Loading cover from file '" & ImageFile & "' failed", 255, "log.txt")
                    End Try
                End If
            End If

            ' Runs at the end of both branches, but only if nothing threw earlier.
            If bolQuickInfoDirectLoad Then LoadQuickInfo()

        Catch Ex As Exception
            ' All other failures go to the application-wide handler instead of propagating to the
            ' caller.
            Application.Current.CaughtException(Ex)
        End Try
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Keeps one local copy of the medium cover in CommonApplicationData\My Movies\Temp. The copy
    ''' is refreshed when the share copy is newer, and the copy with the other extension is deleted,
    ''' so Complete's PNG-first lookup never picks a stale file.
    ''' </summary>
    Private Sub CacheCover()
        ' Copy cover to temporary file location
        If File.Exists(GetFilePath() & "Covers\med" & strImageFile & ".png") Then
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png") Then
                Try
                    ' File.Copy without the overwrite flag throws if the target already exists,
                    ' which is why the refresh path below deletes the target before copying.
                    File.Copy(GetFilePath() & "Covers\med" & strImageFile & ".png", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")
                Catch ex As Exception
                    WriteLog("MCML.MovieCollection.LoadCover - Caching cover from file '" & ImageFile & "' locally failed: '" & ex.Message & "'", 255, "log.txt")
                End Try

                ' A leftover JPG is removed so the PNG is the only local copy. Delete failures are
                ' ignored.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg") Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")
                    Catch ex As Exception
                    End Try
                End If
            Else
                Dim objCoverInfo As New FileInfo(GetFilePath() & "Covers\med" & strImageFile & ".png")
                Dim objTempCoverInfo As New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")

                ' CompareTo > 0 means the share copy was written after the local one, so only then
                ' is the local copy replaced. Equal or older timestamps leave it alone.
                If objCoverInfo.LastWriteTime.CompareTo(objTempCoverInfo.LastWriteTime) > 0 Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")
                        File.Copy(GetFilePath() & "Covers\med" & strImageFile & ".png", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")
                    Catch ex As Exception
                        WriteLog("MCML.MovieCollection.LoadCover - Caching cover from file '" & ImageFile & "' locally failed: '" & ex.Message & "'", 255, "log.txt")
                    End Try
                End If

                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg") Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")
                    Catch ex As Exception
                    End Try
                End If
            End If
        ElseIf File.Exists(GetFilePath() & "Covers\med" & strImageFile & ".jpg") Then
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg") Then
                Try
                    File.Copy(GetFilePath() & "Covers\med" & strImageFile & ".jpg", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")
                Catch ex As Exception
                    WriteLog("MCML.MovieCollection.LoadCover - Caching cover from file '" & ImageFile & "' locally failed: '" & ex.Message & "'", 255, "log.txt")
                End Try

                ' Removing a stale local PNG matters here: Complete checks PNG first and would
                ' otherwise show it instead of the new JPG.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png") Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")
                    Catch ex As Exception
                    End Try
                End If
            Else
                Dim objCoverInfo As New FileInfo(GetFilePath() & "Covers\med" & strImageFile & ".jpg")
                Dim objTempCoverInfo As New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")

                ' Same freshness rule as for PNG: the local JPG is replaced only when the share
                ' copy has a later write time.
                If objCoverInfo.LastWriteTime.CompareTo(objTempCoverInfo.LastWriteTime) > 0 Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")
                        File.Copy(GetFilePath() & "Covers\med" & strImageFile & ".jpg", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".jpg")
                    Catch ex As Exception
                        WriteLog("MCML.MovieCollection.LoadCover - Caching cover from file '" & ImageFile & "' locally failed: '" & ex.Message & "'", 255, "log.txt")
                    End Try
                End If

                ' Even when the JPG is already current, a leftover PNG is still deleted so the JPG
                ' is the cover that gets shown.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png") Then
                    Try
                        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\Temp\med" & strImageFile & ".png")
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

#End Region

End Class
