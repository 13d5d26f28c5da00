' Backs one movie title on the Media Center screens: it builds the menu of discs or files to play,
' loads the details pages (cast, crew, series or box set titles), runs play, trailer, eject, copy
' and remove actions, and finds a backdrop image. Invoking the item defers OpenMovieDetails. That
' calls LoadDetails, which calls LoadDiscs, then either opens the series content page, plays
' directly, or fills choVisiblePages and opens the details page. Every play path ends in PlayItem,
' which stores the chosen value in itmPlay and defers PerformPlay. The flags bolDiscsLoaded,
' bolDetailsLoaded and bolBackdropLoaded keep each load from repeating, and Play reads
' mndPlayOptions, so LoadDiscs must have run before it.
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.MediaCenter.UI
Imports BelneBex.MediaCenterShared
Imports MyMoviesCommon
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Management
Imports System.Text
Imports System.Threading
Imports System.Web
Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region "Variables"

#End Region

#Region "Data Access Methods"

    ''' <summary>
    ''' Builds mndPlayOptions once per item, guarded by bolDiscsLoaded. For a database title, each
    ''' PlayOption returned for the numeric objId becomes one unique menu item. For a disc in the
    ''' drive, at most one item is made. A shared cancel item is always appended. An exception goes
    ''' to CaughtException and leaves the flag unset, so the next call rebuilds the menu from a
    ''' fresh MenuData.
    ''' </summary>
    Private Sub LoadDiscs()
        Common.WriteLog("MCML.MovieDatabaseItem.LoadDiscs", 255, "log.txt")
        Try
            If Not bolDiscsLoaded Then
                ' A new MenuData replaces any earlier one, so a retry after a failed load does not
                ' add duplicate items.
                mndPlayOptions = New MenuData

                'Hook up cancel button to go back to the movie details page
                mndPlayOptions.CancelCommand = New Microsoft.MediaCenter.UI.Command(Me, AddressOf PlayCancel)

                'Check for discs, first check to see if the disc is in the drive, but only if enabled
                If Not IsDiscInDrive() Then
                    'Not in the drive (or not enabled), check to see if the user has discs of this movie enabled
                    Dim mpbPlayback As New PlayBack
                    Dim colPlayOptions As New List(Of PlayBack.PlayOption)
                    ' CInt(objId) needs objId to hold a numeric title id here; this branch runs
                    ' only when IsDiscInDrive is false.
                    colPlayOptions = mpbPlayback.LoadDiscs(CInt(objId))
                    For Each pltOption As PlayBack.PlayOption In colPlayOptions
                        Dim mnuMenuItem As New MenuItem(pltOption.Value, pltOption.Label)
                        ' The command's owner is the menu item itself, so PlayItem(sender, e) and
                        ' Play can get the item back through Command.Owner and read its Value.
                        mnuMenuItem.Command = New Microsoft.MediaCenter.UI.Command(mnuMenuItem, AddressOf PlayItem)
                        mndPlayOptions.UniqueItems.Add(mnuMenuItem)
                    Next
                Else
                    'Disc is in the drive
                    Dim strDrive As String = Id.ToString
                    Common.WriteLog("MCML.MovieDatabaseItem.LoadDetails - Drive '" & strDrive & "'.", 255, "log.txt")
                    Dim strDiscType As String = ""
                    Dim strPath As String = ""
                    ' The format checks run in the order HD DVD, Blu-ray, DVD. A return of 0
                    ' counts as a match, and the first match wins, so a disc that passes more than
                    ' one check is labelled by the earliest.
                    If Common.IsValidHDDVD(strDrive) = 0 Then
                        'Is an HD DVD
                        strDiscType = "HD DVD"
                        strPath = strDrive & "HVDVD_TS"
                    ElseIf Common.IsValidBluRay(strDrive) = 0 Then
                        'Is a Blu-ray disc
                        strDiscType = "Blu-ray"
                        strPath = strDrive & "BDMV"
                    ElseIf Common.IsValidDVD(strDrive) = 0 Then
                        'Is a valid DVD
                        strDiscType = "DVD"
                        strPath = strDrive & "VIDEO_TS"
                    Else
                        'is something else
                        Common.WriteLog("MCML.MovieDatabaseItem.LoadDetails - Disc is neither a valid DVD, HD-DVD or Blu-ray, ignoring disc.", 255, "log.txt")
                    End If
                    ' An empty strDiscType means no format matched. No play item is added, the
                    ' menu holds only the cancel entry, and Play or PlayDirect show the no-items
                    ' dialog.
                    If Not strDiscType = "" Then
                        ' The play item points at the format folder found above and uses the
                        ' item's objId as its identifier.
                        Dim pitPlay As New PlayBack.PlayItem(objId.ToString, 0, strPath, "", 1, False, "")
                        Dim mniPlay As New MenuItem(pitPlay, objId.ToString)
                        mniPlay.Command = New Microsoft.MediaCenter.UI.Command(mniPlay, AddressOf PlayItem)
                        mndPlayOptions.UniqueItems.Add(mniPlay)
                    End If
                End If

                'Create menu item for cancel button
                mndPlayOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf PlayCancel)))
                ' Set only after the menu is complete, so an exception above leaves the load to be
                ' retried.
                bolDiscsLoaded = True
            End If
        Catch excError As Exception
            Application.Current.CaughtException(excError)
        End Try
    End Sub

    ''' <summary>
    ''' Loads, once, what the details pages show: the quick info (synopsis, genres, ...), the cast and
    ''' the crew, the titles of a series or box set, and the discs to play.
    ''' </summary>
    Friend Sub LoadDetails()
        ' The flag is set only at the end and this method has no handler of its own. An exception
        ' therefore reaches OpenMovieDetails' catch and leaves details unloaded, to be loaded
        ' again on the next open.
        If bolDetailsLoaded Then Return
        PerformLoadQuickInfo()
        colActors = New PersonCollection
        colCrew = New PersonCollection
        ' One loop configures both collections. The identity test against colActors picks the
        ' role, so the actor collection gets Actor and the crew collection gets Crew.
        For Each colPersons As PersonCollection In {colActors, colCrew}
            colPersons.PersonTypes = If(colPersons Is colActors, PersonCollection.PersonRole.Actor, PersonCollection.PersonRole.Crew)
            ' A disc in the drive has no database title, so people are filtered by the disc id
            ' from GetDiscId on the drive path. Otherwise they are filtered by the numeric title
            ' id.
            If IsDiscInDrive Then
                colPersons.Filter = PersonCollection.FilterType.Disc
                colPersons.FilterValue = Common.GetDiscId(Id.ToString, "")
            Else
                colPersons.Filter = PersonCollection.FilterType.Title
                colPersons.FilterValue = CInt(objId)
            End If
            colPersons.Load()
        Next
        ' The series or box set list is built only when the item has child items. OpenMovieDetails
        ' reads colSeriesBoxTitles only under the same count test.
        If intSeriesBoxSetItems > 0 Then
            colSeriesBoxTitles = New MovieCollection
            ' The child titles copy every parental setting from the application, so the series
            ' page applies the same restrictions as the main list.
            colSeriesBoxTitles.ParentalLevel = Application.Current.ParentalLevel
            colSeriesBoxTitles.ParentalTVLevel = Application.Current.ParentalTVLevel
            colSeriesBoxTitles.BlockUnrated = Application.Current.ParentalBlockUnrated
            colSeriesBoxTitles.ParentalCategoryRestrict = Application.Current.ParentalCategoryRestriction
            colSeriesBoxTitles.ParentalCategoryExclude = Application.Current.ParentalCategoryExclude
            colSeriesBoxTitles.ParentalCategoryInclude = Application.Current.ParentalCategoryInclude
            colSeriesBoxTitles.Filter = MovieCollection.FilterType.SeriesBoxSets
            colSeriesBoxTitles.FilterValue = CInt(objId)
            ' Its titles, the holder among them, open as titles and not as series again.
            colSeriesBoxTitles.SeriesBoxSet = True
            colSeriesBoxTitles.IncludeSeriesBoxSetItems = True
            ' Drive discs are kept out of the child list, so it holds only database titles under
            ' this parent.
            colSeriesBoxTitles.DisplayDiscsInDrives = False
            colSeriesBoxTitles.Load()
        End If
        ' Loading discs here means mndPlayOptions exists before any Play call made from the
        ' details page.
        LoadDiscs()
        bolDetailsLoaded = True
    End Sub

#Region "Remove Title"

    ''' <summary>
    ''' Asks the user how to remove the title through a three-button dialog, and hands the answer to
    ''' InvokeRemoveTitle. There, the first two buttons remove the title and any other result leaves
    ''' everything as it is.
    ''' </summary>
    Public Sub RemoveTitle()
        Common.WriteLog("MCML.MovieDatabaseItem.RemoveTitle", 255, "log.txt")
        Dim mceEnv As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
        Dim itmOptions As New ArrayList
        itmOptions.Add(Common.LocalizationString(10236, "", False))
        itmOptions.Add(Common.LocalizationString(10237, "", False))
        itmOptions.Add(Common.LocalizationString(10238, "", False))
        mceEnv.Dialog(Common.LocalizationString(10239, "", False), Common.LocalizationString(10240, "", False), itmOptions, 0, True, Nothing, AddressOf InvokeRemoveTitle)
    End Sub

    ''' <summary>
    ''' Button1 removes the title's database records only. Button2 also deletes the disc folders on
    ''' disk before the records go. Both share one connection, which is opened here and closed after
    ''' DeleteTitle.
    ''' </summary>
    Private Sub InvokeRemoveTitle(itmResult As DialogResult)
        Common.WriteLog("MCML.MovieDatabaseItem.InvokeRemoveTitle", 255, "log.txt")
        If itmResult = DialogResult.Button1 Or itmResult = DialogResult.Button2 Then
            Dim cnMyMovies As DbConnection
            ' The connection comes from the provider factory named in configuration, so the same
            ' code serves the SqlClient, OleDb and Odbc providers imported above.
            cnMyMovies = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName).CreateConnection
            cnMyMovies.ConnectionString = Common.GetConnectionString(30, Nothing)
            Database.OpenConn(cnMyMovies)

            ' Folders are read and deleted before DeleteTitle runs, because the location rows that
            ' name them are removed with the title.
            If itmResult = DialogResult.Button2 Then
                Dim cmdGetLocations As DbCommand
                Dim drdReader As DbDataReader

                cmdGetLocations = cnMyMovies.CreateCommand
                ' Only disc rows with intLocation = 1 are treated as folders to delete. Other
                ' locations are left on disk.
                cmdGetLocations.CommandText = "SELECT nvcLocation FROM tblDiscs WHERE intLocation = 1 AND intTitle = " & CInt(Id)
                drdReader = Database.ExecuteReader(cmdGetLocations)
                Do While drdReader.Read
                    Dim strFolder As String
                    strFolder = drdReader.GetString(0)
                    Try
                        Common.WriteLog("MCML.MovieDatabaseItem.InvokeRemoveTitle - Trying to delete directory '" & strFolder & "'", 255, "log.txt")
                        ' Recursive delete of the whole folder. A failure is logged and skipped,
                        ' so one bad path stops neither the other folders nor the database delete.
                        Directory.Delete(strFolder, True)
                        Common.WriteLog("MCML.MovieDatabaseItem.InvokeRemoveTitle - Deleted", 255, "log.txt")
                    Catch ex As Exception
                        Common.WriteLog("MCML.MovieDatabaseItem.InvokeRemoveTitle - Delete of folder '" & strFolder & "' failed: " & ex.Message, 255, "log.txt")
                    End Try
                Loop
                drdReader.Close()
            End If

            ' Runs for both Button1 and Button2.
            Common.DeleteTitle(CInt(Id), True, cnMyMovies)
            Database.CloseConn(cnMyMovies)
            ' Deferred by one tick, so the dialog callback returns before the list reload and back
            ' navigation in ItemRemoved run.
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf ItemRemoved, Nothing, New TimeSpan(1))
        End If
    End Sub

    'Method to called after an item has been removed
    Private Sub ItemRemoved()
        Application.Current.MovieCollection.IsLoadRequired = True
        Application.Current.MovieCollection.Load()
        Application.Current.GoBack()
    End Sub

#End Region

    ''' <summary>
    ''' Chooses by the number of playable entries, not counting cancel. With 0 it shows an error
    ''' dialog, with 1 it plays that entry without a menu, and with more it sets ShowPlayMenu so the
    ''' user picks. The menu items call PlayItem themselves. mndPlayOptions must already be built,
    ''' which LoadDetails does.
    ''' </summary>
    Public Sub Play()
        Common.WriteLog("MCML.MovieDatabaseItem.Play", 255, "log.txt")
        'Check contents
        Select Case mndPlayOptions.UniqueItems.Count
            Case 0
                'Show error message
                Common.WriteLog("MCML.MovieDatabaseItem.Play - 0 Items", 255, "log.txt")
                Dim mceEnv As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
                mceEnv.Dialog(Common.LocalizationString(50066, "", False), Common.LocalizationString(50065, "", False), DialogButtons.Ok, 0, True)
            Case 1
                'Play that disc or file
                Common.WriteLog("MCML.MovieDatabaseItem.Play - 1 Item", 255, "log.txt")
                Dim cmdPlay As Microsoft.MediaCenter.UI.Command
                cmdPlay = mndPlayOptions.UniqueItems.Item(0).Command
                ' LoadDiscs creates every command with its menu item as owner, so this cast gets
                ' back the entry that was added.
                Dim mniItem As MenuItem = CType(cmdPlay.Owner, MenuItem)
                Common.WriteLog("Play - Setting itmPlay", 255, "log.txt")
                ' Value is either a PlayOption value from the database or the PlayBack.PlayItem
                ' built for a drive disc. A Nothing value is only logged, and nothing plays.
                itmPlay = mniItem.Value
                If itmPlay IsNot Nothing Then
                    Common.WriteLog("Play - itmPlay set", 255, "log.txt")
                    PlayItem()
                Else
                    Common.WriteLog("Play - itmPlay not set", 255, "log.txt")
                End If
            Case Else
                'Show menu of discs/files
                ShowPlayMenu = True
        End Select
    End Sub

    ''' <summary>
    ''' Used when the details view is set to "Play". It loads the discs itself and then plays the
    ''' first entry straight away, even when several exist, so no selection menu is shown.
    ''' </summary>
    Public Sub PlayDirect()
        Common.WriteLog("MCML.MovieDatabaseItem.PlayDirect", 255, "log.txt")
        'Load contents
        LoadDiscs()
        'Check contents
        Select Case mndPlayOptions.UniqueItems.Count
            Case 0
                'Show error message
                Common.WriteLog("MCML.MovieDatabaseItem.PlayDirect - 0 Items", 255, "log.txt")
                Dim mceEnv As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
                mceEnv.Dialog(Common.LocalizationString(50066, "", False), Common.LocalizationString(50065, "", False), DialogButtons.Ok, 0, True)
            Case Else
                'Play that disc or file
                Common.WriteLog("MCML.MovieDatabaseItem.Play - One or more discs", 255, "log.txt")
                Dim cmdPlay As Microsoft.MediaCenter.UI.Command
                cmdPlay = mndPlayOptions.UniqueItems.Item(0).Command
                Dim mniItem As MenuItem = CType(cmdPlay.Owner, MenuItem)
                Common.WriteLog("Play - Setting itmPlay", 255, "log.txt")
                itmPlay = mniItem.Value
                If itmPlay IsNot Nothing Then
                    Common.WriteLog("PlayDirect - itmPlay set", 255, "log.txt")
                    PlayItem()
                Else
                    Common.WriteLog("PlayDirect - itmPlay not set", 255, "log.txt")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handler for the commands attached to each menu item in LoadDiscs. The sender is the Command,
    ''' and its owner is the chosen MenuItem.
    ''' </summary>
    Private Sub PlayItem(sender As Object, e As EventArgs)
        Common.WriteLog("PlayItemEvent", 255, "log.txt")
        Dim cmdPlay As Microsoft.MediaCenter.UI.Command = CType(sender, Microsoft.MediaCenter.UI.Command)
        Dim mniItem As MenuItem = CType(cmdPlay.Owner, MenuItem)
        Common.WriteLog("Play - Setting itmPlay", 255, "log.txt")
        itmPlay = mniItem.Value
        If itmPlay IsNot Nothing Then
            Common.WriteLog("PlayItemEvent - itmPlay set", 255, "log.txt")
            PlayItem()
        Else
            Common.WriteLog("PlayItemEvent - itmPlay not set", 255, "log.txt")
        End If
    End Sub

    ''' <summary>
    ''' Hides the selection menu and shows the wait cursor, then defers PerformPlay by one tick (New
    ''' TimeSpan(1) is 100 ns). The current UI command thereby returns before playback starts.
    ''' itmPlay must be set before this call.
    ''' </summary>
    Private Sub PlayItem()
        Common.WriteLog("PlayItem", 255, "log.txt")
        Common.WriteLog("PlayItem - Hiding Play Menu", 255, "log.txt")
        ShowPlayMenu = False
        Common.WriteLog("PlayItem - Displaying Wait Cursor", 255, "log.txt")
        Application.Current.DisplayWaitCursor = True
        Common.WriteLog("PlayItem - Invoking PerformPlay", 255, "log.txt")
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf PerformPlay, Nothing, New TimeSpan(1))
    End Sub
    ''' <summary>
    ''' Hands itmPlay to a new PlayBack together with the application's shared PlayControl. It first
    ''' points that control's callbacks at this item, so watched marking and cursor changes during
    ''' playback reach the item that is playing. Each play reassigns these delegates.
    ''' </summary>
    Private Sub PerformPlay()
        'Play the item
        Dim mpbPlayback As New PlayBack

        mpbPlayback.PlayControl = Application.Current.PlayControl
        mpbPlayback.PlayControl.MarkWatched = New PlayControl.MarkWatchedDelegate(AddressOf DelegatedMarkWatched)
        mpbPlayback.PlayControl.ShowCursor = New PlayControl.ShowCursorDelegate(AddressOf DelegatedShowCursor)
        mpbPlayback.PlayControl.HideCursor = New PlayControl.HideCursorDelegate(AddressOf DelegatedHideCursor)
        mpbPlayback.PlayRequestItem = itmPlay

        ' A non-numeric objId passes title 0 instead of failing in CInt.
        Dim intTitle As Integer = 0
        If IsNumeric(objId) Then
            intTitle = CInt(objId)
        End If

        mpbPlayback.PerformPlay(intTitle, intCollectionNumber, strTitle)
    End Sub
    Private Sub DelegatedShowCursor()
        Application.Current.DisplayWaitCursor = True
    End Sub
    Private Sub DelegatedHideCursor()
        Application.Current.DisplayWaitCursor = False
    End Sub

    ''' <summary>
    ''' Called back by PlayControl; it sets this item's Watched property.
    ''' </summary>
    Private Sub DelegatedMarkWatched()
        Watched = True
    End Sub

    ''' <summary>
    ''' Target of both the menu's CancelCommand and the shared cancel item; it only hides the
    ''' selection menu.
    ''' </summary>
    Public Sub PlayCancel()
        ShowPlayMenu = False
    End Sub

    ''' <summary>
    ''' Plays strTrailer only in a local session where video is allowed. A remote desktop session
    ''' and blocked video each show their own dialog, and the remote desktop check comes first.
    ''' </summary>
    Public Sub PlayTrailer()
        Dim mceEnv As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
        If Not Application.Current.PlayControl.IsRemoteDesktop Then
            If Application.Current.PlayControl.IsVideoAllowed Then
                'Ok to play video
                Application.Current.PlayControl.PlayMedia(strTrailer, 0, True, False)
            Else
                'Video playback is not allowed
                mceEnv.Dialog(Common.LocalizationString(50102, "", False), Common.LocalizationString(50101, "", False), DialogButtons.Ok, 0, True)
            End If
        Else
            mceEnv.Dialog(Common.LocalizationString(50103, "", False), Common.LocalizationString(50067, "", False), DialogButtons.Ok, 0, True)
        End If
    End Sub
    ''' <summary>
    ''' Ejects the drive named by Id, then reloads the main collection so the item for the ejected
    ''' disc goes away, and returns to the previous page. Any exception, including one from the
    ''' eject, goes to CaughtException and skips the rest.
    ''' </summary>
    Public Sub Eject()
        Common.WriteLog("MCML.MovieDatabaseItem.Eject", 255, "log.txt")
        Try
            Common.EjectDrive(Id.ToString)
            Application.Current.MovieCollection.IsLoadRequired = True
            Application.Current.MovieCollection.Load()
            Application.Current.GoBack()
        Catch excError As Exception
            Application.Current.CaughtException(excError)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the copy page for the drive named by this item's Id.
    ''' </summary>
    Public Sub CopyDisc()
        Common.WriteLog("MCML.MovieDatabaseItem.CopyDisc", 255, "log.txt")
        Application.Current.GoToCopyDisc(Id.ToString, Nothing)
    End Sub

#End Region

#Region "Event Handlers"

    'The item has been invoked, show details
    Private Sub ItemInvoked(sender As Object, e As System.EventArgs) Handles Me.Invoked
        Common.WriteLog("MCML.MovieDatabaseItem.ItemInvoked", 255, "log.txt")
        'Display the wait cursor
        Application.Current.DisplayWaitCursor = True

        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf OpenMovieDetails, Nothing, New TimeSpan(1))
    End Sub

    ''' <summary>
    ''' Loads details, then picks where to go. An unopened series or box set goes to its content
    ''' page, or shows a dialog if it has no visible children. A standard item either plays directly
    ''' (view "Play") or gets a list of detail pages built in choVisiblePages and opens the details
    ''' screen. Errors go to CaughtException.
    ''' </summary>
    Public Sub OpenMovieDetails()
        Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails", 255, "log.txt")
        Try
            'Load Details
            Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Loading details", 255, "log.txt")
            LoadDetails()

            'Check if this is a collection/box set
            If OpenedAsSeriesBoxSet = False And intSeriesBoxSetItems > 0 Then
                Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Series or box set", 255, "log.txt")
                ' All children may be hidden by the parental settings. In that case a dialog is
                ' shown, and the wait cursor is cleared here because no page change follows.
                If colSeriesBoxTitles.Items.Count > 0 Then
                    Common.WriteLog("MCML.MovieDatabaseItem.ItemInvoked - Opening as Series/Box set", 255, "log.txt")
                    Application.Current.GoToSeriesBoxSetContent(Me)
                Else
                    Dim mceEnv As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
                    mceEnv.Dialog(Common.LocalizationString(50105, "", False), Common.LocalizationString(50104, "", False), DialogButtons.Ok, 0, True)
                    Application.Current.DisplayWaitCursor = False
                End If
            Else
                'This is not a series/collection
                Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Standard item", 255, "log.txt")

                'Store the items for the menu to display
                If Common.GetUserConfiguration("MovieDetailsView", "MCML Interface", "Slim", Nothing).ToString = "Play" Then
                    'Play button opens menu directly, then goes back to item when done
                    Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Direct play is enabled", 255, "log.txt")
                    PlayDirect()
                Else
                    'Up to seven items, depending on the setup
                    '1. Disc Information Movie Details
                    '2. Synopsis
                    '3. Cast and Crew
                    '4. Audio and Subs
                    '5. Extras
                    '6. Similar Movies
                    '7. Maintenance menu (when enabled)
                    Dim choDetails As New ArrayList
                    ' Only the "Slim" view gets a separate details entry. Every other page is
                    ' added only when it would have content.
                    If Common.GetUserConfiguration("MovieDetailsView", "MCML Interface", "Slim", Nothing).ToString = "Slim" Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50058, "", False), "details"))
                    End If
                    If strDescription <> "" Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50059, "", False), "synopsis"))
                    End If
                    ' The cast and crew entry needs both collections to exist and at least one
                    ' person in either.
                    If Not colActors Is Nothing And Not colCrew Is Nothing Then
                        If colActors.Items.Count > 0 Or colCrew.Items.Count > 0 Then
                            choDetails.Add(New ListItem(Common.LocalizationString(50060, "", False), "castandcrew"))
                        End If
                    End If
                    If AudioTracks.Count > 0 Or Subtitles.Count > 0 Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50061, "", False), "audioandsubs"))
                    End If
                    If strExtraFeatures <> "" Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50062, "", False), "extras"))
                    End If
                    ' Similar movies and maintenance are offered only for database titles, not for
                    ' a disc sitting in the drive.
                    If Not IsDiscInDrive Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50063, "", False), "similarmovies"))
                    End If
                    ' Maintenance also needs the MaintenanceAccess user setting to equal 1, with 0
                    ' as the default when unset.
                    If Not IsDiscInDrive And CInt(Common.GetUserConfiguration("MaintenanceAccess", "MCML Interface", 0, Nothing)) = 1 Then
                        choDetails.Add(New ListItem(Common.LocalizationString(50469, "", False), "maintenance"))
                    End If

                    Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Creating choice", 255, "log.txt")
                    ' A new Choice is made on every open, so the page list reflects the current
                    ' data and settings.
                    choVisiblePages = New Microsoft.MediaCenter.UI.Choice
                    choVisiblePages.Options = choDetails

                    Common.WriteLog("MCML.MovieDatabaseItem.OpenMovieDetails - Opening movie details", 255, "log.txt")
                    'Open details screen
                    Application.Current.GoToMovieDetails(Me)
                End If
            End If
        Catch excError As Exception
            Application.Current.CaughtException(excError)
        End Try
    End Sub

#End Region

#Region "Properties"

#Region "Data Properties"

    ''' <summary>
    ''' Nothing until LoadDiscs has run.
    ''' </summary>
    Public ReadOnly Property PlayOptions() As MenuData
        Get
            Return mndPlayOptions
        End Get
    End Property

    ''' <summary>
    ''' Raises a change notification only when the value actually changes, so setting the same value
    ''' again, as PlayItem and PlayCancel may, causes no UI update.
    ''' </summary>
    Public Property ShowPlayMenu() As Boolean
        Get
            Return bolShowPlayMenu
        End Get
        Set(ByVal Value As Boolean)
            If Value <> bolShowPlayMenu Then
                bolShowPlayMenu = Value
                FirePropertyChanged("ShowPlayMenu")
            End If
        End Set
    End Property

#End Region


#End Region

#Region "Loading Data"

#Region "Backdrop"

    ''' <summary>
    ''' Looks for a backdrop in order. First come backdrop.jpg and fanart.jpg in each disc folder.
    ''' Then, when backdrops are enabled and none was found, Backdrops\&lt;MovieId&gt;.jpg in the
    ''' resource folder. Last, a background UpdateBackdrop thread starts when there is still no
    ''' image or UpdateTitleBackdrops is 1. Each hit assigns imgBackdrop and raises
    ''' FireBackdropChanged.
    ''' </summary>
    Private Sub LoadBackdrop()
        Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop", 255, "log.txt")
        Try
            ' Set first, so an exception later still marks the backdrop as loaded and the search
            ' is not repeated.
            bolBackdropLoaded = True

            Dim cnMyMovies As DbConnection
            cnMyMovies = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName).CreateConnection
            cnMyMovies.ConnectionString = Common.GetConnectionString(5, Nothing)
            If Not IsDiscInDrive Then
                Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Going through discs", 255, "log.txt")
                '1. Check for backdrop and fanart.jpg on discs
                Try
                    Database.OpenConn(cnMyMovies)
                Catch excError As Exception
                    Application.Current.CaughtException(excError)
                End Try
                If cnMyMovies.State = ConnectionState.Open Then
                    Dim cmdDiscPaths As DbCommand
                    Dim drdReader As DbDataReader
                    cmdDiscPaths = cnMyMovies.CreateCommand
                    ' Side A paths, plus side B paths of double-sided discs, for locations 1 or 6
                    ' on each side. A side that is flagged hidden is skipped.
                    cmdDiscPaths.CommandText = "(SELECT nvcLocation FROM tblDiscs TDA WHERE intTitle = " & CInt(objId) & " AND bitHideSideA = 0 AND (intLocation = 1 OR intLocation = 6)) UNION ALL (SELECT nvcLocationSideB FROM tblDiscs TDB WHERE intTitle = " & CInt(objId) & " AND bitHideSideB = 0 AND (intLocationSideB = 1 OR intLocationSideB = 6) AND bitDoubleSided = 1)"
                    drdReader = Database.ExecuteReader(cmdDiscPaths)
                    Dim strPath As String
                    Do While drdReader.Read
                        strPath = ""
                        ' NULL locations become an empty string and are skipped, as are folders
                        ' that no longer exist.
                        If drdReader.IsDBNull(0) = False Then
                            strPath = drdReader.GetString(0)
                        End If
                        If strPath <> "" Then
                            If Directory.Exists(strPath) Then
                                Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Checking for backdrops in folder '" & strPath & "'", 255, "log.txt")
                                'Set the backdrop image source
                                If File.Exists(strPath & "\backdrop.jpg") Then
                                    'backdrop.jpg exists
                                    Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Backdrop.jpg file found", 255, "log.txt")
                                    Try
                                        imgBackdrop = New Microsoft.MediaCenter.UI.Image("file://" & strPath.Replace("\", "/") & "/backdrop.jpg")
                                        FireBackdropChanged()
                                    Catch excError As Exception
                                    End Try
                                End If
                                ' fanart.jpg is checked after backdrop.jpg and overwrites it, and
                                ' later disc rows overwrite earlier ones, so the last match found
                                ' wins.
                                If File.Exists(strPath & "\fanart.jpg") Then
                                    'fanart.jpg exists
                                    Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - fanart.jpg file found", 255, "log.txt")
                                    Try
                                        imgBackdrop = New Microsoft.MediaCenter.UI.Image("file://" & strPath.Replace("\", "/") & "/fanart.jpg")
                                        FireBackdropChanged()
                                    Catch excError As Exception
                                    End Try
                                End If
                            End If
                        End If
                    Loop
                    Database.CloseConn(cnMyMovies)
                End If
            End If

            If imgBackdrop Is Nothing Then
                ' The user setting falls back to the machine setting. An empty result turns off
                ' both the resource folder lookup and the background download.
                If CStr(Common.GetUserConfiguration("Backdrop-DisplayQuality", "", Common.GetMachineConfiguration("Backdrop-DisplayQuality", "", ""), Nothing)) <> "" Then
                    '2. Check for backdrop in resource folder if enabled
                    Try

                        If Not IsDiscInDrive Then
                            'Get movie id if not set
                            If MovieId = "" Then
                                'Find movie id
                                Try
                                    Database.OpenConn(cnMyMovies)
                                Catch excError As Exception
                                    Application.Current.CaughtException(excError)
                                End Try
                                If cnMyMovies.State = ConnectionState.Open Then
                                    Dim cmdId As DbCommand
                                    Dim drdReader As DbDataReader
                                    cmdId = cnMyMovies.CreateCommand
                                    cmdId.CommandText = "SELECT guidMovie FROM tblTitles WHERE intId = " & CInt(objId)
                                    drdReader = Database.ExecuteReader(cmdId)
                                    If drdReader.Read Then
                                        If Not drdReader.IsDBNull(0) Then
                                            MovieId = drdReader.GetValue(0).ToString
                                        End If
                                    End If
                                    drdReader.Close()
                                    Database.CloseConn(cnMyMovies)
                                End If
                            End If

                            ' GetFilePath is joined directly with "Backdrops\", so it is expected
                            ' to end with a separator.
                            If File.Exists(Common.GetFilePath & "Backdrops\" & MovieId & ".jpg") Then
                                Common.WriteLog("MCML.MovieDatabaseItem.Backdrop.Get." & Thread.CurrentThread.Name & " - Backdrop exists", 255, "log.txt")
                                imgBackdrop = New Microsoft.MediaCenter.UI.Image("file://" & Common.GetFilePath.Replace("\", "/") & "Backdrops/" & MovieId & ".jpg")
                                FireBackdropChanged()
                            Else
                                Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Backdrop does not exist", 255, "log.txt")
                            End If
                        Else
                            Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Disc In Drive", 255, "log.txt")
                            ' A drive disc has no title row to query, so the resource backdrop is
                            ' tried only when MovieId is already known.
                            If MovieId <> "" Then
                                Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Movie Id is known", 255, "log.txt")
                                'Disc style item in drive, movie id has been found
                                If File.Exists(Common.GetFilePath & "Backdrops\" & MovieId & ".jpg") Then
                                    Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Backdrop exists", 255, "log.txt")
                                    imgBackdrop = New Microsoft.MediaCenter.UI.Image("file://" & Common.GetFilePath.Replace("\", "/") & "Backdrops/" & MovieId & ".jpg")
                                    FireBackdropChanged()
                                Else
                                    Common.WriteLog("MCML.MovieDatabaseItem.Backdrop.Get." & Thread.CurrentThread.Name & " - Backdrop does not exist", 255, "log.txt")
                                End If
                            Else
                                Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Movie Id is not known", 255, "log.txt")
                            End If
                        End If
                    Catch excError As Exception
                        Application.Current.CaughtException(excError)
                    End Try

                    ' With UpdateTitleBackdrops = 1, a download is started even when an image was
                    ' already found. The thread is named after the item Id so its log entries can
                    ' be told apart.
                    If imgBackdrop Is Nothing Or CInt(Common.GetUserConfiguration("UpdateTitleBackdrops", "MCML Interface", 0, Nothing)) = 1 Then
                        '5. Start a background thread to get a backdrop certain sites then save it to the resource folder
                        Dim thrUpdateBackdrop As New Thread(AddressOf UpdateBackdrop)
                        thrUpdateBackdrop.Name = "UpdateBackdrop-" & Me.Id.ToString
                        thrUpdateBackdrop.Start()
                    End If
                Else
                    Common.WriteLog("MCML.MovieDatabaseItem.LoadBackdrop - Backdrops is not enabled", 255, "log.txt")
                End If
            End If
        Catch excError As Exception
            Application.Current.CaughtException(excError)
        End Try
    End Sub

#End Region

#End Region

End Class
