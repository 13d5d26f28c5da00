Imports System.Data.Common
Imports System.IO
Imports System.Net
Imports System.Xml
Imports Microsoft.Win32

Namespace MyMoviesCommon

    ''' <summary>
    ''' The common functions of the tray program: downloads with retries, the AnyDVD version, the upload of
    ''' collection changes to the online collection and the storage of each title's information with it.
    ''' </summary>
    Partial Public Module Common

        ''' <summary>
        ''' The response stream of an address (a web address, or a file such as a cover in the disc information
        ''' cache), which the caller reads and closes. A failed request is tried again after intWaitTime
        ''' milliseconds, up to intRetryTimes times; then it throws.
        ''' </summary>
        Public Function DownloadWebDataStream(ByVal strUrl As String, Optional ByVal intRetryTimes As Integer = 5, Optional ByVal intWaitTime As Integer = 1000, Optional ByVal intRetryNumber As Integer = 0) As Stream
            Try
                Dim objRequest As WebRequest = WebRequest.Create(strUrl)
                objRequest.Timeout = 10000
                Return objRequest.GetResponse().GetResponseStream()
            Catch ex As Exception
                If intRetryNumber = intRetryTimes Then Throw New Exception("Could not load data from URL: " & strUrl)
                Threading.Thread.Sleep(intWaitTime)
                Return DownloadWebDataStream(strUrl, intRetryTimes, intWaitTime, intRetryNumber + 1)
            End Try
        End Function

        ''' <summary>
        ''' The build stamp of the AnyDVD disc tool as yyyyMMdd: the date of the AnyDVD.exe in its folder
        ''' (registry HKLM\SOFTWARE\SlySoft\AnyDVD, value Path). When it is not installed there is nothing to
        ''' upgrade, and the value passed is returned.
        ''' </summary>
        Public Function AnyDVD_GetTimeStamp(ByVal intMinimum As Integer) As Integer
            Using objKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\SlySoft\AnyDVD")
                If objKey Is Nothing OrElse Not File.Exists(CStr(objKey.GetValue("Path")) & "\AnyDVD.exe") Then Return intMinimum
                Return CInt(File.GetLastWriteTime(CStr(objKey.GetValue("Path")) & "\AnyDVD.exe").ToString("yyyyMMdd"))
            End Using
        End Function

        ''' <summary>
        ''' Sends the changes waiting in tblCollectionChanges (type 2: a title's watched state, sent as it is
        ''' now; 3: a removed title; each by the title's web service id) to the online collection of the user
        ''' of the machine setting UserName (web method OnlineCollection_Update, as Changes/Change elements), and
        ''' deletes the rows sent once the service accepts them. Without a user name there is no online
        ''' collection; when the service is not reached the rows wait for the next call.
        ''' </summary>
        Public Sub UploadCollectionChanges(ByVal conn As DbConnection)
            Dim strUserName As String = CStr(GetMachineConfiguration("UserName", "WebService", ""))
            If strUserName = "" Then Return
            Dim lstSent As New List(Of String)
            Dim xmlChanges As New XmlDocument()
            xmlChanges.AppendChild(xmlChanges.CreateElement("Changes"))
            Using cmdChanges As DbCommand = conn.CreateCommand()
                cmdChanges.CommandText = "SELECT c.guid, c.guidTitle, c.intType, (SELECT MAX(p.bitWatched) FROM tblTitles t, tblTitlePersonal p WHERE p.intTitle = t.intId AND t.nvcWebServiceId = c.guidTitle) FROM tblCollectionChanges c"
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(cmdChanges)
                    While objReader.Read()
                        lstSent.Add(objReader.GetString(0))
                        Dim nodChange As XmlNode = AddTitleNode(xmlChanges.DocumentElement, "Change", "")
                        SetNodeAttribute(nodChange, "Type", CStr(objReader.GetInt32(2)))
                        SetNodeAttribute(nodChange, "TitleId", objReader.GetString(1))
                        If objReader.GetInt32(2) = 2 Then SetNodeAttribute(nodChange, "Watched", CStr(Not objReader.IsDBNull(3) AndAlso CInt(objReader.GetValue(3)) = 1))
                    End While
                End Using
            End Using
            If lstSent.Count = 0 Then Return

            Try
                Using wsService As New CommonWebService()
                    Dim strHandShake As String = CreateWebServiceHandShake(wsService)
                    If strHandShake Is Nothing OrElse GetNodeAttribute(wsService.OnlineCollection_Update(strHandShake, strUserName, xmlChanges.OuterXml, CInt(GetUserConfiguration("Language", "", "1033"))), "status") <> "ok" Then
                        WriteLog("Common.UploadCollectionChanges - The web service did not accept the " & lstSent.Count & " changes.", 255, "log.txt")
                        Return
                    End If
                End Using
            Catch ex As Exception
                WriteLog("Common.UploadCollectionChanges - The web service was not reached: " & ex.Message, 255, "log.txt")
                Return
            End Try
            For Each strGuid As String In lstSent
                Using cmdDelete As DbCommand = conn.CreateCommand()
                    cmdDelete.CommandText = "DELETE FROM tblCollectionChanges WHERE guid = @guid"
                    AddParameter(cmdDelete, "@guid", strGuid)
                    BelneBex.Database.ExecuteNonQuery(cmdDelete)
                End Using
            Next
            WriteLog("Common.UploadCollectionChanges - " & lstSent.Count & " changes uploaded.", 255, "log.txt")
        End Sub

        ''' <summary>
        ''' Stores each title's information with the title: for each title with a disc in a folder (location
        ''' type 1), its profile as mymovies.xml in that folder, a Title document in the shape of the disc
        ''' information cache (with its persons, genres and discs). It is written when the folder has none or
        ''' the file is older than the title's data (datDataChanged), and takes that date. A folder that is not
        ''' there is passed over; one that cannot be written is logged.
        ''' </summary>
        Public Sub ProcessTitleInfoStorage(ByVal conn As DbConnection)
            Dim lstTitles As New List(Of Object())
            Using cmdTitles As DbCommand = conn.CreateCommand()
                cmdTitles.CommandText = "SELECT DISTINCT t.intId, d.nvcLocation, t.datDataChanged FROM tblTitles t, tblDiscs d WHERE d.intTitle = t.intId AND d.intLocation = 1"
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(cmdTitles)
                    While objReader.Read()
                        Dim aryTitle(2) As Object
                        objReader.GetValues(aryTitle)
                        lstTitles.Add(aryTitle)
                    End While
                End Using
            End Using
            For Each aryTitle As Object() In lstTitles
                Dim strFile As String = CStr(aryTitle(1)).TrimEnd("\"c, "/"c) & "\mymovies.xml"
                Dim datChanged As Date = If(IsDBNull(aryTitle(2)), Date.MinValue, CDate(aryTitle(2)))
                If Directory.Exists(CStr(aryTitle(1))) AndAlso (Not File.Exists(strFile) OrElse File.GetLastWriteTime(strFile) < datChanged) Then
                    Try
                        TitleInfoXml(conn, CInt(aryTitle(0))).Save(strFile)
                        If datChanged <> Date.MinValue Then File.SetLastWriteTime(strFile, datChanged)
                        WriteLog("Common.ProcessTitleInfoStorage - Title " & CInt(aryTitle(0)) & " stored in '" & strFile & "'.", 255, "log.txt")
                    Catch ex As Exception
                        WriteLog("Common.ProcessTitleInfoStorage - Title " & CInt(aryTitle(0)) & " not stored in '" & strFile & "': " & ex.Message, 255, "log.txt")
                    End Try
                End If
            Next
        End Sub

        ''' <summary>The profile of a title in the database, as ProcessTitleInfoStorage stores it.</summary>
        Private Function TitleInfoXml(ByVal conn As DbConnection, ByVal intTitle As Integer) As XmlDocument
            Dim xmlTitle As New XmlDocument()
            Dim nodTitle As XmlNode = xmlTitle.AppendChild(xmlTitle.CreateElement("Title"))
            AddTitleInfo(conn, intTitle, nodTitle, "", "SELECT t.nvcWebServiceId, t.nvcLocalTitle, t.nvcOriginalTitle, t.nvcSortTitle, t.nvcEdition, ty.nvcName, t.intProductionYear, t.intRating, t.intRuntime, " &
                "CASE WHEN t.bitAdult = 1 THEN 'true' ELSE 'false' END, t.intCertification, t.nvcCertificationCause, c.nvcName, t.datDVDRelease, t.ntxDescription, t.nvcIMDB, t.guidMovie, t.datDataChanged, t.datCoverChanged " &
                "FROM tblTitles t LEFT JOIN tblTypes ty ON ty.intId = t.intType LEFT JOIN tblCountries c ON c.intId = t.intCountry WHERE t.intId = @intTitle",
                "WebServiceID", "LocalTitle", "OriginalTitle", "SortTitle", "Edition", "Type", "ProductionYear", "Rating", "RunningTime", "ParentalRating/@Adult", "ParentalRating/Value",
                "ParentalRating/Description", "Country", "ReleaseDate", "Description", "IMDB", "MovieData/@MovieId", "DataChanged", "CoverChanged")
            AddTitleInfo(conn, intTitle, AddTitleNode(nodTitle, "Persons", ""), "Person", "SELECT tp.intType, p.nvcName, tp.nvcCharacter FROM tblTitlePerson tp, tblPersons p WHERE p.intId = tp.intPerson AND tp.intTitle = @intTitle ORDER BY tp.intSort",
                "@Type", "Name", "Role")
            AddTitleInfo(conn, intTitle, AddTitleNode(nodTitle, "Genres", ""), "", "SELECT g.nvcName FROM tblTitleGenre tg, tblGenres g WHERE g.intId = tg.intGenre AND tg.intTitle = @intTitle", "Genre")
            AddTitleInfo(conn, intTitle, AddTitleNode(nodTitle, "Discs", ""), "Disc", "SELECT intLocation, nvcLocation, bitDoubleSided, intLocationSideB, nvcLocationSideB, nvcSlot, nvcDiscIdSideA, nvcDiscIdSideB, nvcDiscIdStored FROM tblDiscs WHERE intTitle = @intTitle ORDER BY intId",
                "LocationTypeSideA", "LocationSideA", "DoubleSided", "LocationTypeSideB", "LocationSideB", "Slot", "DiscIdSideA", "DiscIdSideB", "DiscIdStored")
            Return xmlTitle
        End Function

        ''' <summary>
        ''' Adds the rows a query of a title (@intTitle) gives under a node, each as an element named strRow (or
        ''' straight under the node for ""), its columns as the nodes named in order: a path of elements, its
        ''' last part an attribute when it starts with "@". Dates are written as yyyy-MM-dd HH:mm:ss.
        ''' </summary>
        Private Sub AddTitleInfo(ByVal conn As DbConnection, ByVal intTitle As Integer, ByVal nodParent As XmlNode, ByVal strRow As String, ByVal strSQL As String, ByVal ParamArray aryNames() As String)
            Using cmdInfo As DbCommand = conn.CreateCommand()
                cmdInfo.CommandText = strSQL
                AddParameter(cmdInfo, "@intTitle", intTitle)
                Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(cmdInfo)
                    While objReader.Read()
                        Dim nodRow As XmlNode = If(strRow = "", nodParent, AddTitleNode(nodParent, strRow, ""))
                        For intField As Integer = 0 To aryNames.Length - 1
                            Dim objValue As Object = objReader.GetValue(intField)
                            Dim strText As String = If(IsDBNull(objValue), "", If(TypeOf objValue Is Date, CDate(objValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), CStr(objValue)))
                            Dim aryPath() As String = aryNames(intField).Split("/"c)
                            Dim nodField As XmlNode = nodRow
                            For intPart As Integer = 0 To aryPath.Length - 2
                                nodField = If(nodField(aryPath(intPart)), AddTitleNode(nodField, aryPath(intPart), ""))
                            Next
                            If aryPath.Last().StartsWith("@") Then
                                SetNodeAttribute(nodField, aryPath.Last().Substring(1), strText)
                            Else
                                AddTitleNode(nodField, aryPath.Last(), strText)
                            End If
                        Next
                    End While
                End Using
            End Using
        End Sub

    End Module

End Namespace
