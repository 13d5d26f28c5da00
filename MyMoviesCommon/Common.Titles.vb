Imports System.Data.Common
Imports System.IO
Imports System.Xml

Namespace MyMoviesCommon

    ''' <summary>
    ''' Adding titles to the collection: the profile of a title to add, its saving to the database, the
    ''' collection numbers and the titles' events.
    ''' </summary>
    Partial Public Module Common

        ''' <summary>
        ''' The profile of an item to add: a Title document in the web service's shape (LoadTitleV3, and the disc
        ''' information cache of SaveDiscToCache), from the cache of the item's changer disc when bolUseCache and
        ''' the cache has it (its covers then as paths of the cached files), else from the web service by the
        ''' item's id, else, for an item without an id, made of the item's title (or its disc's volume label) and
        ''' country. Its discs become the item's disc where it is now: Title/Discs/Disc with a folder (location
        ''' type 1) or a changer and slot (location type 5, as the changer code keeps them); Title/AddType holds the
        ''' item's add type. Nothing when the service gives no profile for the item's id, or the item has no title;
        ''' the reason is added to aryMessages.
        ''' </summary>
        Public Function CollectTitleXml(ByVal objItem As AddQueueItem, ByVal aryMessages As ArrayList, ByVal bolUseCache As Boolean) As XmlDocument
            Dim xmlTitle As New XmlDocument()
            Dim strDiscId As String = If(objItem.Disc Is Nothing, "", objItem.Disc.DiscId.Replace("|", "-").ToUpperInvariant())
            Dim strCache As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\"
            If bolUseCache AndAlso strDiscId <> "" AndAlso File.Exists(strCache & "mymovies.xml") Then
                WriteLog("Common.CollectTitleXml - Profile of disc '" & strDiscId & "' from the cache.", 255, "log.txt")
                xmlTitle.Load(strCache & "mymovies.xml")
                For Each nodCover As XmlNode In xmlTitle.SelectNodes("Title/Covers/*")
                    If nodCover.InnerText <> "" AndAlso File.Exists(strCache & "med" & nodCover.InnerText) Then nodCover.InnerText = strCache & "med" & nodCover.InnerText
                Next
            ElseIf objItem.Id <> "" Then
                Dim nodTitle As XmlNode = LoadWebServiceTitle(objItem.Id, aryMessages)
                If nodTitle Is Nothing Then Return Nothing
                xmlTitle.AppendChild(xmlTitle.ImportNode(nodTitle, True))
            Else
                Dim strTitle As String = If(objItem.Title <> "" Or objItem.Disc Is Nothing, objItem.Title, objItem.Disc.VolumneLabel)
                If strTitle = "" Then
                    aryMessages.Add("The item has neither an id nor a title.")
                    WriteLog("Common.CollectTitleXml - The item has neither an id nor a title.", 255, "log.txt")
                    Return Nothing
                End If
                xmlTitle.AppendChild(xmlTitle.CreateElement("Title"))
                AddTitleNode(xmlTitle.DocumentElement, "LocalTitle", strTitle)
                AddTitleNode(xmlTitle.DocumentElement, "Country", objItem.Country)
            End If

            Dim nodRoot As XmlNode = xmlTitle.DocumentElement
            For Each strName As String In {"Discs", "AddType"}
                If nodRoot(strName) IsNot Nothing Then nodRoot.RemoveChild(nodRoot(strName))
            Next
            Dim nodDisc As XmlNode = AddTitleNode(AddTitleNode(nodRoot, "Discs", ""), "Disc", "")
            If objItem.Disc Is Nothing Then
                AddTitleNode(nodDisc, "LocationTypeSideA", "1")
                AddTitleNode(nodDisc, "LocationSideA", objItem.Path)
            Else
                AddTitleNode(nodDisc, "LocationTypeSideA", "5")
                AddTitleNode(nodDisc, "LocationSideA", CStr(objItem.Disc.Changer))
                AddTitleNode(nodDisc, "Slot", CStr(objItem.Disc.Slot))
                AddTitleNode(nodDisc, "DiscIdSideA", strDiscId)
                AddTitleNode(nodDisc, "DiscIdStored", strDiscId)
            End If
            AddTitleNode(nodDisc, "LocationTypeSideB", "-1")
            AddTitleNode(nodRoot, "AddType", CStr(objItem.AddType))
            Return xmlTitle
        End Function

        ''' <summary>
        ''' Adds the title of a profile (CollectTitleXml's document) to the database and returns its new id:
        ''' tblTitles from the profile with the add type (-1: the profile's Title/AddType), tblTitlePersonal with
        ''' the collection number (with bolCollectionNumber: intCollectionNumber, or the next free one for -1;
        ''' else none, -1), a tblDiscs row for each Title/Discs/Disc (where it is, its disc ids and slot), the
        ''' persons and genres (new names are added to tblPersons and tblGenres) and the front cover (a file
        ''' path or an address) as Covers\med&lt;nvcCover&gt;.jpg in the file storage, named by the collection
        ''' number or "Title" and the id. The callers' other arguments (always False, True, True, Nothing, 0, 0,
        ''' and in the longer form Nothing, -1, True, 0, 1) ask nothing of the adding, and are not used.
        ''' </summary>
        Public Function SaveTitleToDatabase(ByVal xmlTitle As XmlDocument, ByVal bolFlag1 As Boolean, ByVal bolFlag2 As Boolean, ByVal bolFlag3 As Boolean, ByVal intAddType As Integer,
                                           ByVal objOption1 As Object, ByVal intOption1 As Integer, ByVal bolCollectionNumber As Boolean, ByVal intCollectionNumber As Integer, ByVal intOption2 As Integer,
                                           Optional ByVal objOption2 As Object = Nothing, Optional ByVal intOption3 As Integer = -1, Optional ByVal bolFlag4 As Boolean = True,
                                           Optional ByVal intOption4 As Integer = 0, Optional ByVal intOption5 As Integer = 1) As Integer
            Dim nodTitle As XmlNode = xmlTitle.DocumentElement
            Dim objProvider As New Globalization.CultureInfo("en-US")
            If intAddType = -1 Then intAddType = TitleNumber(nodTitle, "AddType", 0)
            Dim objConn As DbConnection = OpenDatabase(30)
            Try
                If Not bolCollectionNumber Then
                    intCollectionNumber = -1
                ElseIf intCollectionNumber = -1 Then
                    intCollectionNumber = GetNextCollectionNumber(objConn)
                End If
                Dim strLocalTitle As String = TitleText(nodTitle, "LocalTitle")
                Dim objCommand As DbCommand = objConn.CreateCommand()
                objCommand.CommandText = "INSERT INTO tblTitles (nvcLocalTitle, nvcOriginalTitle, nvcSortTitle, nvcEdition, ntxDescription, intType, intProductionYear, intRating, intRuntime, " &
                    "intCertification, nvcCertificationCause, intCountry, datDVDRelease, bitAdult, nvcIMDB, guidMovie, nvcWebServiceId, datDataChanged, datCoverChanged, intAddType) VALUES " &
                    "(@LocalTitle, @OriginalTitle, @SortTitle, @Edition, @Description, @Type, @ProductionYear, @Rating, @RunningTime, @Certification, @CertificationCause, @Country, " &
                    "@ReleaseDate, @Adult, @IMDB, @MovieId, @WebServiceID, @DataChanged, @CoverChanged, @AddType); SELECT SCOPE_IDENTITY()"
                AddParameter(objCommand, "@LocalTitle", strLocalTitle)
                AddParameter(objCommand, "@SortTitle", If(TitleText(nodTitle, "SortTitle") = "", strLocalTitle, TitleText(nodTitle, "SortTitle")))
                For Each strName As String In {"OriginalTitle", "Edition", "Description", "IMDB"}
                    AddParameter(objCommand, "@" & strName, TitleText(nodTitle, strName))
                Next
                For Each strName As String In {"ProductionYear", "Rating", "RunningTime"}
                    AddParameter(objCommand, "@" & strName, TitleNumber(nodTitle, strName, 0))
                Next
                AddParameter(objCommand, "@Type", FindOrAddName(objConn, "tblTypes", TitleText(nodTitle, "Type")))
                AddParameter(objCommand, "@Country", FindOrAddName(objConn, "tblCountries", TitleText(nodTitle, "Country")))
                AddParameter(objCommand, "@Certification", TitleNumber(nodTitle, "ParentalRating/Value", 0))
                AddParameter(objCommand, "@CertificationCause", TitleText(nodTitle, "ParentalRating/Description"))
                AddParameter(objCommand, "@Adult", If(TitleText(nodTitle, "ParentalRating/@Adult").ToLowerInvariant() = "true", 1, 0))
                ' A title the service does not know has no movie id nor service id (NULL, as DeleteTitle looks for).
                AddParameter(objCommand, "@MovieId", If(TitleText(nodTitle, "MovieData/@MovieId") = "", Nothing, TitleText(nodTitle, "MovieData/@MovieId")))
                AddParameter(objCommand, "@WebServiceID", If(TitleText(nodTitle, "WebServiceID") = "", Nothing, TitleText(nodTitle, "WebServiceID")))
                For Each strName As String In {"ReleaseDate", "DataChanged", "CoverChanged"}
                    AddParameter(objCommand, "@" & strName, If(TitleText(nodTitle, strName) = "", Nothing, CObj(Date.Parse(TitleText(nodTitle, strName), objProvider))))
                Next
                AddParameter(objCommand, "@AddType", intAddType)
                Dim intTitle As Integer = CInt(objCommand.ExecuteScalar())

                objCommand = objConn.CreateCommand()
                objCommand.CommandText = "INSERT INTO tblTitlePersonal (intTitle, intCollectionNumber) VALUES (@intTitle, @intCollectionNumber)"
                AddParameter(objCommand, "@intTitle", intTitle)
                AddParameter(objCommand, "@intCollectionNumber", intCollectionNumber)
                BelneBex.Database.ExecuteNonQuery(objCommand)

                For Each nodDisc As XmlNode In nodTitle.SelectNodes("Discs/Disc")
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "INSERT INTO tblDiscs (intTitle, intLocation, nvcLocation, bitDoubleSided, intLocationSideB, nvcLocationSideB, nvcSlot, nvcDiscIdSideA, nvcDiscIdSideB, nvcDiscIdStored) " &
                        "VALUES (@intTitle, @LocationTypeSideA, @LocationSideA, @DoubleSided, @LocationTypeSideB, @LocationSideB, @Slot, @DiscIdSideA, @DiscIdSideB, @DiscIdStored)"
                    AddParameter(objCommand, "@intTitle", intTitle)
                    AddParameter(objCommand, "@LocationTypeSideA", TitleNumber(nodDisc, "LocationTypeSideA", 3))
                    AddParameter(objCommand, "@LocationTypeSideB", TitleNumber(nodDisc, "LocationTypeSideB", 3))
                    AddParameter(objCommand, "@DoubleSided", If(TitleText(nodDisc, "DoubleSided") <> "" AndAlso CBool(TitleText(nodDisc, "DoubleSided")), 1, 0))
                    AddParameter(objCommand, "@Slot", If(TitleText(nodDisc, "Slot") = "", Nothing, TitleText(nodDisc, "Slot")))
                    ' Disc ids are kept as "" when unknown: the changer code compares them without looking for NULL.
                    For Each strName As String In {"LocationSideA", "LocationSideB", "DiscIdSideA", "DiscIdSideB", "DiscIdStored"}
                        AddParameter(objCommand, "@" & strName, TitleText(nodDisc, strName))
                    Next
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                Next

                Dim intSort As Integer = 0
                For Each nodPerson As XmlNode In nodTitle.SelectNodes("Persons/Person")
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "INSERT INTO tblTitlePerson (intTitle, intPerson, intType, intSort, nvcCharacter) VALUES (@intTitle, @intPerson, @intType, @intSort, @nvcCharacter)"
                    AddParameter(objCommand, "@intTitle", intTitle)
                    AddParameter(objCommand, "@intPerson", FindOrAddName(objConn, "tblPersons", TitleText(nodPerson, "Name")))
                    AddParameter(objCommand, "@intType", TitleNumber(nodPerson, "@Type", 1))
                    AddParameter(objCommand, "@intSort", intSort)
                    AddParameter(objCommand, "@nvcCharacter", TitleText(nodPerson, "Role"))
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                    intSort += 1
                Next
                For Each nodGenre As XmlNode In nodTitle.SelectNodes("Genres/Genre")
                    objCommand = objConn.CreateCommand()
                    objCommand.CommandText = "INSERT INTO tblTitleGenre (intTitle, intGenre) VALUES (@intTitle, @intGenre)"
                    AddParameter(objCommand, "@intTitle", intTitle)
                    AddParameter(objCommand, "@intGenre", FindOrAddName(objConn, "tblGenres", nodGenre.InnerText))
                    BelneBex.Database.ExecuteNonQuery(objCommand)
                Next

                Dim strFront As String = TitleText(nodTitle, "Covers/Front")
                If strFront <> "" Then
                    Dim strCover As String = If(intCollectionNumber > -1, CStr(intCollectionNumber), "Title" & intTitle)
                    Try
                        Directory.CreateDirectory(GetFilePath() & "Covers")
                        If File.Exists(strFront) Then
                            File.Copy(strFront, GetFilePath() & "Covers\med" & strCover & ".jpg", True)
                        Else
                            DownloadFile(strFront, GetFilePath() & "Covers\med" & strCover & ".jpg")
                        End If
                        objCommand = objConn.CreateCommand()
                        objCommand.CommandText = "UPDATE tblTitles SET nvcCover = @nvcCover WHERE intId = @intId"
                        AddParameter(objCommand, "@nvcCover", strCover)
                        AddParameter(objCommand, "@intId", intTitle)
                        BelneBex.Database.ExecuteNonQuery(objCommand)
                    Catch ex As Exception
                        WriteLog("Common.SaveTitleToDatabase - The cover '" & strFront & "' of title " & intTitle & " was not saved: " & ex.Message, 255, "log.txt")
                    End Try
                End If
                WriteLog("Common.SaveTitleToDatabase - Title '" & strLocalTitle & "' added with id " & intTitle & ", collection number " & intCollectionNumber & ".", 255, "log.txt")
                Return intTitle
            Finally
                BelneBex.Database.CloseConn(objConn)
            End Try
        End Function

        ''' <summary>
        ''' The collection number after the highest one in the collection (1 for the first), through the given
        ''' open connection or a connection of its own.
        ''' </summary>
        Public Function GetNextCollectionNumber(Optional ByVal objConn As DbConnection = Nothing) As Integer
            Dim objOwnConn As DbConnection = If(objConn Is Nothing, OpenDatabase(30), Nothing)
            Try
                Using objCommand As DbCommand = If(objConn, objOwnConn).CreateCommand()
                    objCommand.CommandText = "SELECT COALESCE(MAX(intCollectionNumber), 0) + 1 FROM tblTitlePersonal"
                    Return CInt(objCommand.ExecuteScalar())
                End Using
            Finally
                BelneBex.Database.CloseConn(objOwnConn)
            End Try
        End Function

        ''' <summary>
        ''' Records an event of a title in tblTitleEvents, with its time: intEvent what happened (1: it was added),
        ''' intType of which kind (the callers: 3 owned, as a copied disc or a monitored folder; 4 a changer's
        ''' disc), a value and details; through the given open connection or a connection of its own.
        ''' </summary>
        Public Sub CreateTitleEvent(ByVal intTitle As Integer, ByVal intEvent As Integer, ByVal intType As Integer, Optional ByVal intValue As Integer = 0, Optional ByVal strDetails As String = "", Optional ByVal objConn As DbConnection = Nothing)
            Dim objOwnConn As DbConnection = If(objConn Is Nothing, OpenDatabase(30), Nothing)
            Try
                Dim objCommand As DbCommand = If(objConn, objOwnConn).CreateCommand()
                objCommand.CommandText = "INSERT INTO tblTitleEvents (intTitle, intEvent, intType, intValue, nvcDetails) VALUES (@intTitle, @intEvent, @intType, @intValue, @nvcDetails)"
                AddParameter(objCommand, "@intTitle", intTitle)
                AddParameter(objCommand, "@intEvent", intEvent)
                AddParameter(objCommand, "@intType", intType)
                AddParameter(objCommand, "@intValue", intValue)
                AddParameter(objCommand, "@nvcDetails", If(strDetails, ""))
                BelneBex.Database.ExecuteNonQuery(objCommand)
            Finally
                BelneBex.Database.CloseConn(objOwnConn)
            End Try
        End Sub

        ''' <summary>
        ''' The first title the web service finds with the given title (the whole of it, without regard to case)
        ''' and disc type ("" any), as a titles/title node of its answer; Nothing when it finds none or cannot be
        ''' reached.
        ''' </summary>
        Friend Function SearchWebServiceTitle(ByVal strTitle As String, ByVal strType As String, ByVal strCountry As String, ByVal bolIncludeEnglish As Boolean, ByVal intLocale As Integer) As XmlNode
            Try
                Using wsService As New CommonWebService()
                    Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                    If strHandShake Is Nothing Then Return Nothing
                    Dim xmlReply As XmlNode = wsService.SearchTitleV4(strHandShake, CStr(GetMachineConfiguration("UserName", "WebService", "")), CStr(GetMachineConfiguration("Password", "WebService", "")),
                        strTitle, strCountry, Date.MinValue, Date.MaxValue, 1, strType, 1, bolIncludeEnglish, CInt(GetMachineConfiguration("IncludeAdultTitles", "Parental Controls", 0)) = 1, intLocale)
                    If GetNodeAttribute(xmlReply, "status") <> "ok" Then Return Nothing
                    Return xmlReply.SelectSingleNode("titles/title")
                End Using
            Catch ex As Exception
                WriteLog("Common.SearchWebServiceTitle - '" & strTitle & "': " & ex.Message, 255, "log.txt")
                Return Nothing
            End Try
        End Function

        ''' <summary>The profile (the Title node) of a title from the web service; Nothing, with the reason added, when there is none.</summary>
        Private Function LoadWebServiceTitle(ByVal strId As String, ByVal aryMessages As ArrayList) As XmlNode
            Dim strMessage As String
            Try
                Using wsService As New CommonWebService()
                    Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                    If strHandShake IsNot Nothing Then
                        Dim xmlReply As XmlNode = wsService.LoadTitleV3(strHandShake, CStr(GetMachineConfiguration("UserName", "WebService", "")), CStr(GetMachineConfiguration("Password", "WebService", "")),
                                                                        strId, CInt(GetUserConfiguration("Language", "", "1033")))
                        If GetNodeAttribute(xmlReply, "status") = "ok" Then Return xmlReply.SelectSingleNode("Title")
                    End If
                    strMessage = "The web service gave no profile of title '" & strId & "'."
                End Using
            Catch ex As Exception
                strMessage = "The web service was not reached for title '" & strId & "': " & ex.Message
            End Try
            aryMessages.Add(strMessage)
            WriteLog("Common.CollectTitleXml - " & strMessage, 255, "log.txt")
            Return Nothing
        End Function

        ''' <summary>The id of a name in a table of names (tblTypes, tblCountries, tblGenres, tblPersons), added when it is new; Nothing for "".</summary>
        Private Function FindOrAddName(ByVal objConn As DbConnection, ByVal strTable As String, ByVal strName As String) As Object
            If strName = "" Then Return Nothing
            Dim objCommand As DbCommand = objConn.CreateCommand()
            objCommand.CommandText = "SELECT intId FROM " & strTable & " WHERE nvcName = @nvcName"
            AddParameter(objCommand, "@nvcName", strName)
            Dim objId As Object = objCommand.ExecuteScalar()
            If objId Is Nothing Then
                objCommand.CommandText = "INSERT INTO " & strTable & " (nvcName) VALUES (@nvcName); SELECT SCOPE_IDENTITY()"
                objId = objCommand.ExecuteScalar()
            End If
            Return CInt(objId)
        End Function

        ''' <summary>The text of a node or attribute under a node (by its path), or "" when there is none.</summary>
        Private Function TitleText(ByVal nodParent As XmlNode, ByVal strPath As String) As String
            Dim nodText As XmlNode = nodParent.SelectSingleNode(strPath)
            Return If(nodText Is Nothing, "", nodText.InnerText)
        End Function

        ''' <summary>The number of a node or attribute under a node, or the default when it is empty or absent.</summary>
        Private Function TitleNumber(ByVal nodParent As XmlNode, ByVal strPath As String, ByVal intDefault As Integer) As Integer
            Return If(TitleText(nodParent, strPath) = "", intDefault, CInt(TitleText(nodParent, strPath)))
        End Function

        Private Function AddTitleNode(ByVal nodParent As XmlNode, ByVal strName As String, ByVal strText As String) As XmlNode
            Dim nodChild As XmlNode = nodParent.AppendChild(nodParent.OwnerDocument.CreateElement(strName))
            If strText <> "" Then nodChild.InnerText = strText
            Return nodChild
        End Function

    End Module

End Namespace
