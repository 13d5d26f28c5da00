Imports System.Data.Common
Imports System.IO
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.Win32
Imports MyMoviesChangerInterface
Imports MyMoviesCommon

Namespace BelneBex.MediaCenterShared

    ''' <summary>
    ''' Plays media through Media Center for the add-ins, and tells what the session can play.
    ''' </summary>
    Public Class PlayControl

        Public Delegate Sub MarkWatchedDelegate()
        Public Delegate Sub ShowCursorDelegate()
        Public Delegate Sub HideCursorDelegate()

        ''' <summary>Called once playback has started, so the title is marked watched.</summary>
        Public MarkWatched As MarkWatchedDelegate
        Public ShowCursor As ShowCursorDelegate
        Public HideCursor As HideCursorDelegate

        ''' <summary>The transcoding an extender's playback runs, if any (none is started here).</summary>
        Public Property Transcoder As Object

        ''' <summary>Whether Media Center runs on an extender (video, but no console).</summary>
        Public ReadOnly Property IsExtender As Boolean
            Get
                Dim dicCapabilities As Dictionary(Of String, Object) = AddInHost.Current.MediaCenterEnvironment.Capabilities
                Return Not dicCapabilities.ContainsKey("console") And dicCapabilities.ContainsKey("video")
            End Get
        End Property

        ''' <summary>Whether the session is a remote desktop session, where video does not play.</summary>
        Public ReadOnly Property IsRemoteDesktop As Boolean
            Get
                Return If(Environment.GetEnvironmentVariable("SESSIONNAME"), "").StartsWith("RDP-", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public ReadOnly Property IsVideoAllowed As Boolean
            Get
                Return AddInHost.Current.MediaCenterEnvironment.Capabilities.ContainsKey("video")
            End Get
        End Property

        ''' <summary>
        ''' Plays a DVD (its VIDEO_TS folder, or a folder that holds one), another disc folder or video
        ''' file, or a stream, full screen when asked.
        ''' </summary>
        Public Function PlayMedia(ByVal strPath As String, ByVal intStartPosition As Integer, ByVal bolFullScreen As Boolean, ByVal bolAddToQueue As Boolean) As Boolean
            Common.WriteLog("PlayControl.PlayMedia - '" & strPath & "'", 255, "log.txt")
            If ShowCursor IsNot Nothing Then ShowCursor()
            Dim objEnvironment As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
            Dim bolPlaying As Boolean
            If Not strPath.TrimEnd("\"c, "/"c).EndsWith("VIDEO_TS", StringComparison.OrdinalIgnoreCase) AndAlso Directory.Exists(strPath.TrimEnd("\"c, "/"c) & "\VIDEO_TS") Then
                strPath = strPath.TrimEnd("\"c, "/"c) & "\VIDEO_TS"
            End If
            If strPath.TrimEnd("\"c, "/"c).EndsWith("VIDEO_TS", StringComparison.OrdinalIgnoreCase) Then
                bolPlaying = objEnvironment.PlayMedia(MediaType.Dvd, "DVD://" & strPath.Replace("\", "/"), bolAddToQueue)
            Else
                bolPlaying = objEnvironment.PlayMedia(MediaType.Video, strPath, bolAddToQueue)
            End If
            If bolPlaying And bolFullScreen Then objEnvironment.MediaExperience.GoToFullScreen()
            If HideCursor IsNot Nothing Then HideCursor()
            If bolPlaying And MarkWatched IsNot Nothing Then MarkWatched()
            Return bolPlaying
        End Function

    End Class

    ''' <summary>Media Center's settings that the add-ins read.</summary>
    Public Class MediaCenterCommon

        ''' <summary>
        ''' Whether Media Center's own AutoPlay is off for an inserted DVD: its AutoPlay handlers for a DVD's
        ''' arrival hold none but the program's own.
        ''' </summary>
        Public Shared ReadOnly Property AutoPlayHandlersDisabled As Boolean
            Get
                Using objHandlers As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\AutoPlayHandlers\EventHandlers\PlayDVDMovieOnArrival")
                    Return objHandlers Is Nothing OrElse objHandlers.GetValueNames().All(Function(strHandler) strHandler.StartsWith("MyMovies"))
                End Using
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A title's discs as play options, and the playing of the one chosen: from its folder or file, from
    ''' a changer (loaded by the changer's handler), or a dialog that says where the disc is.
    ''' </summary>
    Public Class PlayBack

        ''' <summary>
        ''' The handler of the changer that plays: it stays open while the changer plays, for it follows
        ''' the playing (it switches the receiver back when the changer stops).
        ''' </summary>
        Private Shared objPlayingChanger As Changer

        ''' <summary>
        ''' A disc or file to play. Location types: 0 a disc in a drive, 1 a folder, 2 a file, 3 offline
        ''' (Location is its place), 4 in a changer (Location is the changer, Slot its slot), 5 missing,
        ''' 6 a stream.
        ''' </summary>
        Public Class PlayItem
            Public ReadOnly Property Id As String
            Public ReadOnly Property LocationType As Integer
            Public ReadOnly Property Location As String
            Public ReadOnly Property DiscId As String
            Public ReadOnly Property Side As Integer
            Public ReadOnly Property DoubleSided As Boolean
            Public ReadOnly Property Slot As String

            Public Sub New(ByVal strId As String, ByVal intLocationType As Integer, ByVal strLocation As String, ByVal strDiscId As String, ByVal intSide As Integer, ByVal bolDoubleSided As Boolean, ByVal strSlot As String)
                Id = strId
                LocationType = intLocationType
                Location = strLocation
                DiscId = strDiscId
                Side = intSide
                DoubleSided = bolDoubleSided
                Slot = strSlot
            End Sub
        End Class

        ''' <summary>A play option: the text of its menu entry and the item it plays.</summary>
        Public Class PlayOption
            Public ReadOnly Property Label As String
            Public ReadOnly Property Value As PlayItem

            Public Sub New(ByVal strLabel As String, ByVal itmValue As PlayItem)
                Label = strLabel
                Value = itmValue
            End Sub
        End Class

        Public Property PlayControl As PlayControl
        Public Property PlayRequestItem As PlayItem

        ''' <summary>
        ''' The title's discs (tblDiscs), one option for each side that is not hidden.
        ''' </summary>
        Public Function LoadDiscs(ByVal intTitle As Integer) As List(Of PlayOption)
            Dim lstOptions As New List(Of PlayOption)
            Dim conn As DbConnection = Common.OpenDatabase(5)
            Try
                Dim cmd As DbCommand = conn.CreateCommand()
                cmd.CommandText = "SELECT intId, intLocation, nvcLocation, bitHideSideA, bitDoubleSided, intLocationSideB, nvcLocationSideB, bitHideSideB, nvcSlot, nvcDiscIdSideA, nvcDiscIdSideB FROM tblDiscs WHERE intTitle = @intTitle ORDER BY intId"
                Common.AddParameter(cmd, "@intTitle", intTitle)
                Using rdrDiscs As DbDataReader = Database.ExecuteReader(cmd)
                    Dim intDisc As Integer = 0
                    Do While rdrDiscs.Read()
                        intDisc += 1
                        Dim bolDoubleSided As Boolean = rdrDiscs.GetInt16(4) = 1
                        Dim strSlot As String = If(rdrDiscs.IsDBNull(8), "", rdrDiscs.GetString(8))
                        If rdrDiscs.GetInt16(3) = 0 Then
                            lstOptions.Add(NewOption(intTitle, intDisc, 1, bolDoubleSided, rdrDiscs.GetInt32(1), rdrDiscs.GetString(2), If(rdrDiscs.IsDBNull(9), "", rdrDiscs.GetString(9)), strSlot))
                        End If
                        If bolDoubleSided And rdrDiscs.GetInt16(7) = 0 Then
                            lstOptions.Add(NewOption(intTitle, intDisc, 2, bolDoubleSided, rdrDiscs.GetInt32(5), rdrDiscs.GetString(6), If(rdrDiscs.IsDBNull(10), "", rdrDiscs.GetString(10)), strSlot))
                        End If
                    Loop
                End Using
            Finally
                Database.CloseConn(conn)
            End Try
            Return lstOptions
        End Function

        Private Function NewOption(ByVal intTitle As Integer, ByVal intDisc As Integer, ByVal intSide As Integer, ByVal bolDoubleSided As Boolean, ByVal intLocationType As Integer, ByVal strLocation As String, ByVal strDiscId As String, ByVal strSlot As String) As PlayOption
            Dim strLabel As String = String.Format(Common.LocalizationString(50387, "", False), intDisc)
            If bolDoubleSided Then strLabel = strLabel & " " & String.Format(Common.LocalizationString(50388, "", False), If(intSide = 1, "A", "B"))
            Return New PlayOption(strLabel, New PlayItem(intTitle.ToString(), intLocationType, strLocation, strDiscId, intSide, bolDoubleSided, strSlot))
        End Function

        ''' <summary>
        ''' Plays the requested item: a disc in a changer is loaded by the changer's handler first; an
        ''' offline or missing disc gives a dialog that says where it is.
        ''' </summary>
        Public Sub PerformPlay(ByVal intTitle As Integer, ByVal intCollectionNumber As Integer, ByVal strTitle As String)
            Common.WriteLog("PlayBack.PerformPlay - Title " & intTitle & ", location type " & PlayRequestItem.LocationType & ", '" & PlayRequestItem.Location & "'", 255, "log.txt")
            Dim objEnvironment As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
            Select Case PlayRequestItem.LocationType
                Case 0, 1, 2, 6
                    If PlayControl.PlayMedia(PlayRequestItem.Location, 0, True, False) Then RecordWatched(intTitle)
                Case 3
                    objEnvironment.Dialog(String.Format(Common.LocalizationString(50389, "", False), strTitle, intCollectionNumber, PlayRequestItem.Location), strTitle, DialogButtons.Ok, 0, True)
                Case 4
                    If PlayFromChanger(PlayRequestItem.Location, PlayRequestItem.Slot, strTitle) Then RecordWatched(intTitle)
                Case Else
                    objEnvironment.Dialog(String.Format(Common.LocalizationString(50390, "", False), strTitle, intCollectionNumber), strTitle, DialogButtons.Ok, 0, True)
            End Select
        End Sub

        ''' <summary>
        ''' Loads the slot's disc with the handler whose HandlerName equals the changer's registry Type;
        ''' the changer plays it. A handler's error is shown with its LastError. Whether it plays.
        ''' </summary>
        Private Function PlayFromChanger(ByVal strChanger As String, ByVal strSlot As String, ByVal strTitle As String) As Boolean
            Dim objEnvironment As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
            Dim objHandler As Changer = FindChangerHandler(strChanger)
            If objHandler Is Nothing Then
                objEnvironment.Dialog(String.Format(Common.LocalizationString(50391, "", False), strChanger), strTitle, DialogButtons.Ok, 0, True)
                Return False
            End If
            If PlayControl.ShowCursor IsNot Nothing Then PlayControl.ShowCursor()
            If objPlayingChanger IsNot Nothing Then objPlayingChanger.Close()
            objPlayingChanger = objHandler
            Dim bolLoaded As Boolean = objHandler.Initialize(strChanger) = 0 AndAlso objHandler.LoadDisc(strSlot) = 0
            If PlayControl.HideCursor IsNot Nothing Then PlayControl.HideCursor()
            If Not bolLoaded Then
                objEnvironment.Dialog(objHandler.LastError, strTitle, DialogButtons.Ok, 0, True)
            ElseIf PlayControl.MarkWatched IsNot Nothing Then
                PlayControl.MarkWatched()
            End If
            Return bolLoaded
        End Function

        ''' <summary>
        ''' Records a played title as watched, as Mark Watched does: its personal row, and the change of its watched
        ''' state for the online collection (tblCollectionChanges type 2) when the title is known there.
        ''' </summary>
        Private Shared Sub RecordWatched(ByVal intTitle As Integer)
            Dim conn As DbConnection = Common.OpenDatabase(5)
            Try
                Dim cmd As DbCommand = conn.CreateCommand()
                cmd.CommandText = "UPDATE tblTitlePersonal SET bitWatched = 1 WHERE intTitle = @intTitle"
                Common.AddParameter(cmd, "@intTitle", intTitle)
                Database.ExecuteNonQuery(cmd)
                cmd = conn.CreateCommand()
                cmd.CommandText = "INSERT INTO tblCollectionChanges (guid, guidTitle, intType) SELECT @guid, nvcWebServiceId, 2 FROM tblTitles WHERE intId = @intTitle AND nvcWebServiceId <> ''"
                Common.AddParameter(cmd, "@guid", Guid.NewGuid().ToString())
                Common.AddParameter(cmd, "@intTitle", intTitle)
                Database.ExecuteNonQuery(cmd)
            Finally
                Database.CloseConn(conn)
            End Try
        End Sub

        ''' <summary>The changer handlers in the install folder, and the one that handles the changer's Type.</summary>
        Private Function FindChangerHandler(ByVal strChanger As String) As Changer
            Dim strType As String = Nothing
            For Each strProduct As String In {"My Movies", "BelneBex"}
                Using objKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\" & strProduct & "\DVD Changers\" & strChanger)
                    If objKey IsNot Nothing Then strType = CStr(objKey.GetValue("Type"))
                End Using
                If strType IsNot Nothing Then Exit For
            Next
            If strType Is Nothing Then Return Nothing
            For Each strFile As String In Directory.GetFiles(Common.GetInstallPath(), "*.dll")
                Try
                    For Each typHandler As Type In Reflection.Assembly.LoadFrom(strFile).GetExportedTypes()
                        If GetType(Changer).IsAssignableFrom(typHandler) AndAlso Not typHandler.IsInterface Then
                            Dim objHandler As Changer = CType(Activator.CreateInstance(typHandler), Changer)
                            If objHandler.HandlerName = strType Then Return objHandler
                        End If
                    Next
                Catch ex As Exception
                    ' Not an assembly, or one whose types cannot be loaded here.
                End Try
            Next
            Return Nothing
        End Function

    End Class

End Namespace
