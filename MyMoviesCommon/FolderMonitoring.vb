Imports System.Data.Common
Imports System.IO
Imports System.Threading
Imports System.Xml

Namespace MyMoviesCommon

    ''' <summary>
    ''' Folder monitoring: keeps the collection in step with the movie folders under the monitored folders. A
    ''' movie folder holds a disc's folder (VIDEO_TS, BDMV or HVDVD_TS) or a video file. Each movie folder that no
    ''' title has a disc in (location type 1) is looked up on the web service by its name (and disc type) and
    ''' added as a title with one disc in that folder, as the operating mode says: Strict adds only the titles
    ''' the service finds, Loose adds the others too under the folder's name, Confirmative asks ConfirmTitle
    ''' (after ConfirmNow, when set; without ConfirmTitle it works as Strict). A title whose folder under a
    ''' monitored folder is gone is removed. The folders are scanned by InitializeFolderMonitoring and, watched,
    ''' five seconds after the last change in them.
    ''' </summary>
    ''' <remarks>Serializable, as the add-in's worker that holds one (005) is.</remarks>
    <Serializable>
    Public Class FolderMonitoring

        ''' <summary>A title was added: its folder, id, disc type, title, barcode, folder name, country, 2 when the web service identified it (3 when it took the folder's name), its collection number and details.</summary>
        Public Delegate Sub CreatedItemDelegate(ByVal strPath As String, ByVal intTitle As Integer, ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String, ByVal strDiscName As String, ByVal strCountry As String, ByVal intIdentificationType As Integer, ByVal intAddedTo As Integer, ByVal strDetails As String)
        ''' <summary>A title was removed: its type, title and barcode.</summary>
        Public Delegate Sub DeletedItemDelegate(ByVal strType As String, ByVal strTitle As String, ByVal strBarcode As String)
        ''' <summary>A message for the user (type 1: a warning to show).</summary>
        Public Delegate Function SendMessageDelegate(ByVal strTitle As String, ByVal strMessage As String, ByVal intType As Integer) As Boolean
        ''' <summary>Whether to add the title found for a folder: 1 as found, 2 under the folder's name, 3 never, 0 not now.</summary>
        Public Delegate Function ConfirmTitleDelegate(ByVal strTitle As String, ByVal strPath As String) As Integer
        ''' <summary>Whether to confirm the new folders' titles now.</summary>
        Public Delegate Function ConfirmNowDelegate() As Boolean

        Public Property OperatingMode As String = "Strict"
        Public Property DataCountry As String = ""
        Public Property DataAcceptUSorUK As String = Boolean.FalseString
        Public Property UserLanguage As String = "1033"
        Public Property MonitoredFolders As New ArrayList
        Public Property CreatedItem As CreatedItemDelegate
        Public Property DeletedItem As DeletedItemDelegate
        Public Property SendMessage As SendMessageDelegate
        Public Property ConfirmTitle As ConfirmTitleDelegate
        Public Property ConfirmNow As ConfirmNowDelegate

        Private Shared ReadOnly dicDiscFolders As New Dictionary(Of String, String) From {{"VIDEO_TS", "DVD"}, {"BDMV", "Blu-ray"}, {"HVDVD_TS", "HD DVD"}}
        Private Shared ReadOnly aryVideoFiles() As String = {".avi", ".mkv", ".mp4", ".m4v", ".wmv", ".mpg", ".mpeg", ".ts", ".m2ts", ".iso", ".dvr-ms", ".wtv", ".mov"}
        Private ReadOnly lstWatchers As New List(Of FileSystemWatcher)
        Private ReadOnly lstIgnored As New List(Of String)
        Private ReadOnly objScanLock As New Object
        Private ReadOnly tmrScan As New Timer(AddressOf ScanTimer_Elapsed, Nothing, Timeout.Infinite, Timeout.Infinite)

        ''' <summary>Watches the monitored folders (as MonitoredFolders lists them now) and scans them.</summary>
        Public Sub InitializeFolderMonitoring()
            SyncLock objScanLock
                For Each fswFolder As FileSystemWatcher In lstWatchers
                    fswFolder.Dispose()
                Next
                lstWatchers.Clear()
                For Each strFolder As String In MonitoredFolders
                    If Directory.Exists(strFolder) Then
                        Dim fswFolder As New FileSystemWatcher(strFolder) With {.IncludeSubdirectories = True}
                        AddHandler fswFolder.Created, AddressOf Folder_Changed
                        AddHandler fswFolder.Deleted, AddressOf Folder_Changed
                        AddHandler fswFolder.Renamed, AddressOf Folder_Changed
                        fswFolder.EnableRaisingEvents = True
                        lstWatchers.Add(fswFolder)
                    Else
                        WriteLog("FolderMonitoring.InitializeFolderMonitoring - The folder '" & strFolder & "' does not exist.", 255, "log.txt")
                    End If
                Next
            End SyncLock
            Scan()
        End Sub

        Private Sub Folder_Changed(ByVal sender As Object, ByVal e As FileSystemEventArgs)
            tmrScan.Change(5000, Timeout.Infinite)
        End Sub

        Private Sub ScanTimer_Elapsed(ByVal objState As Object)
            Scan()
        End Sub

        ''' <summary>Removes the titles whose monitored folder is gone, then adds the new movie folders.</summary>
        Private Sub Scan()
            SyncLock objScanLock
                Try
                    WriteLog("FolderMonitoring.Scan - Scanning " & MonitoredFolders.Count & " folders.", 255, "log.txt")
                    Dim lstRoots As List(Of String) = MonitoredFolders.Cast(Of String)().Where(Function(x) Directory.Exists(x)).ToList()
                    Dim lstKnown As New HashSet(Of String)(lstIgnored.Select(AddressOf FolderKey))
                    Dim objConn As DbConnection = OpenDatabase(30)
                    Try
                        Dim lstGone As New List(Of KeyValuePair(Of Integer, String))
                        Dim objCommand As DbCommand = objConn.CreateCommand()
                        objCommand.CommandText = "SELECT tblDiscs.nvcLocation, tblTitles.intId, tblTitles.nvcLocalTitle FROM tblDiscs, tblTitles WHERE tblTitles.intId = tblDiscs.intTitle AND tblDiscs.intLocation = 1"
                        Using objReader As DbDataReader = BelneBex.Database.ExecuteReader(objCommand)
                            While objReader.Read()
                                lstKnown.Add(FolderKey(objReader.GetString(0)))
                                If lstRoots.Any(Function(x) FolderKey(objReader.GetString(0)).StartsWith(FolderKey(x) & "/")) AndAlso Not Directory.Exists(objReader.GetString(0)) Then
                                    lstGone.Add(New KeyValuePair(Of Integer, String)(objReader.GetInt32(1), objReader.GetString(2)))
                                End If
                            End While
                        End Using
                        For Each kvpTitle As KeyValuePair(Of Integer, String) In lstGone
                            WriteLog("FolderMonitoring.Scan - The folder of title " & kvpTitle.Key & " '" & kvpTitle.Value & "' is gone, removing the title.", 255, "log.txt")
                            DeleteTitle(kvpTitle.Key, True, objConn)
                            If DeletedItem IsNot Nothing Then DeletedItem.Invoke("", kvpTitle.Value, "")
                        Next
                    Finally
                        BelneBex.Database.CloseConn(objConn)
                    End Try

                    Dim dicNew As New Dictionary(Of String, String)
                    For Each strRoot As String In lstRoots
                        FindMovieFolders(strRoot, dicNew)
                    Next
                    Dim lstNew As List(Of String) = dicNew.Keys.Where(Function(x) Not lstKnown.Contains(FolderKey(x))).ToList()
                    If lstNew.Count > 0 AndAlso OperatingMode = "Confirmative" AndAlso ConfirmTitle IsNot Nothing AndAlso ConfirmNow IsNot Nothing AndAlso Not ConfirmNow.Invoke() Then Return
                    For Each strFolder As String In lstNew
                        AddFolder(strFolder, dicNew(strFolder))
                    Next
                Catch ex As Exception
                    WriteLog("FolderMonitoring.Scan - " & ex.ToString(), 0, "log.txt")
                    If SendMessage IsNot Nothing Then SendMessage.Invoke("My Movies", ex.Message, 1)
                End Try
            End SyncLock
        End Sub

        ''' <summary>The movie folders under a folder with their disc types ("" for a video file), not looking into a movie folder.</summary>
        Private Sub FindMovieFolders(ByVal strFolder As String, ByVal dicFound As Dictionary(Of String, String))
            For Each strSubFolder As String In Directory.GetDirectories(strFolder)
                Dim strDiscFolder As String = dicDiscFolders.Keys.FirstOrDefault(Function(x) Directory.Exists(Path.Combine(strSubFolder, x)))
                If strDiscFolder IsNot Nothing Then
                    dicFound(strSubFolder) = dicDiscFolders(strDiscFolder)
                ElseIf Directory.GetFiles(strSubFolder).Any(Function(x) aryVideoFiles.Contains(Path.GetExtension(x).ToLowerInvariant())) Then
                    dicFound(strSubFolder) = ""
                Else
                    FindMovieFolders(strSubFolder, dicFound)
                End If
            Next
        End Sub

        ''' <summary>Adds a new movie folder as a title, as the operating mode says.</summary>
        Private Sub AddFolder(ByVal strFolder As String, ByVal strDiscType As String)
            Dim strName As String = Path.GetFileName(strFolder)
            Dim nodFound As XmlNode = SearchWebServiceTitle(strName, strDiscType, DataCountry, CBool(DataAcceptUSorUK), CInt(UserLanguage))
            Dim intAnswer As Integer = If(nodFound Is Nothing, 2, 1)
            If OperatingMode = "Confirmative" AndAlso ConfirmTitle IsNot Nothing Then
                intAnswer = ConfirmTitle.Invoke(If(nodFound Is Nothing, strName, GetNodeAttribute(nodFound, "title")), strFolder)
            ElseIf nodFound Is Nothing AndAlso OperatingMode <> "Loose" Then
                intAnswer = 0
            End If
            WriteLog("FolderMonitoring.AddFolder - '" & strFolder & "': " & If(nodFound Is Nothing, "not identified", "title " & GetNodeAttribute(nodFound, "id")) & ", answer " & intAnswer & ".", 255, "log.txt")
            If intAnswer = 3 Then lstIgnored.Add(strFolder)
            If intAnswer <> 1 And intAnswer <> 2 Then Return
            If intAnswer = 2 Then nodFound = Nothing

            Dim objItem As AddQueueItem
            If nodFound Is Nothing Then
                objItem = New AddQueueItem(-1, "", "", "", strName, "", "", strFolder, "", "", AddType.Folder, "Owned")
            Else
                objItem = New AddQueueItem(-1, GetNodeAttribute(nodFound, "id"), "", "", GetNodeAttribute(nodFound, "title"), GetNodeAttribute(nodFound, "region"), GetNodeAttribute(nodFound, "country"),
                                           strFolder, GetNodeAttribute(nodFound, "dataprovider"), GetNodeAttribute(nodFound, "dataproviderid"), AddType.Folder, "Owned")
            End If
            Dim xmlTitle As XmlDocument = CollectTitleXml(objItem, New ArrayList, True)
            If xmlTitle Is Nothing Then Return
            Dim intCollectionNumber As Integer = GetNextCollectionNumber()
            Dim intTitle As Integer = SaveTitleToDatabase(xmlTitle, False, True, True, AddType.Folder, Nothing, 0, True, intCollectionNumber, 0)
            CreateTitleEvent(intTitle, 1, 3)
            BelneBex.EventHandling.TitleAdded(intTitle, 3, 0)
            If CreatedItem IsNot Nothing Then CreatedItem.Invoke(strFolder, intTitle, strDiscType, objItem.Title, "", strName, objItem.Country, If(nodFound Is Nothing, 3, 2), intCollectionNumber, "")
        End Sub

        ''' <summary>A folder's path as compared: with "/" for its separators, without one at its end, in upper case.</summary>
        Private Shared Function FolderKey(ByVal strFolder As String) As String
            Return strFolder.Replace("\"c, "/"c).TrimEnd("/"c).ToUpperInvariant()
        End Function

    End Class

End Namespace
