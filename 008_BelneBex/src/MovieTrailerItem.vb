' Represents one trailer in a Media Center UI list. Basic metadata comes from the constructor,
' while the description, play options and visible detail pages are filled in lazily by LoadDetails
' from a single web service call. Each property setter stores its value and raises a change
' notification, marshalling to the application thread when called from elsewhere. Reading Backdrop
' starts a one-time background load of a cached image file, and a second thread then refreshes
' that cache and raises Backdrop again if the file changed. Invoking the item defers
' OpenTrailerDetails, which loads details before navigating, and Complete turns a remote or local
' image file into the base Image.
Imports Microsoft.MediaCenter.UI

Public Class MovieTrailerItem : Inherits MovieItem

    ''' <summary>
    ''' Key sent as a string to the LoadTrailer web call and used as the identifier of the play item
    ''' and menu item; ToString is called on it, so it must not be Nothing when details load.
    ''' </summary>
    Private objId As Object
    ''' <summary>
    ''' Names the backdrop file as Backdrops\&lt;MovieId&gt;.jpg under the application file path,
    ''' and is what the backdrop cache routine is asked to refresh.
    ''' </summary>
    Private strMovieId As String
    Private intYear As Integer
    Private intRating As Integer
    Private intRuntime As Integer
    Private intParentalRating As Integer
    Private strParentalDescription As String
    Private strCountry As String = ""

    Private strOriginalTitle As String = ""
    Private strDescription As String = ""

    ''' <summary>
    ''' A Nothing Date is Date.MinValue, which the release-date text properties treat as "no date"
    ''' and render as an empty string.
    ''' </summary>
    Private datCinemaRelease As Date = Nothing
    Private datDiscRelease As Date = Nothing

    Private aryFeeds As New ArrayList
    ''' <summary>
    ''' Genre strings joined in list order by GenresText.
    ''' </summary>
    Private aryGenres As New ArrayList
    Private aryStudios As New ArrayList

    Private strCover As String = ""
    Private imgCover As Image = Nothing
    Private imgCoverMedium As Image = Nothing
    Private imgParentalImage As Image = Nothing
    Private imgBackdrop As Image = Nothing

    ''' <summary>
    ''' Guards LoadDetails so the web request and menu building run only once; it is set only after
    ''' the play option has been added.
    ''' </summary>
    Private bolDetailsLoaded As Boolean = False
    ''' <summary>
    ''' Set by the Backdrop getter before starting the load thread, so repeated reads start no
    ''' further threads.
    ''' </summary>
    Private bolBackdropLoaded As Boolean = False

    ''' <summary>
    ''' Built by LoadDetails and Nothing until then, so the details page must not read it before
    ''' details are loaded.
    ''' </summary>
    Private choVisiblePages As Choice

    ''' <summary>
    ''' Created by LoadDetails with exactly one menu item, which Play and PlayDirect reach as
    ''' UniqueItems(0).
    ''' </summary>
    Private mndPlayOptions As MenuData

#Region " Initialization "

    ''' <summary>
    ''' Title, sort title and image file go to the base constructor, and the inherited strTitle and
    ''' strImageFile are also assigned directly here.
    ''' </summary>
    Public Sub New(ByVal owner As IModelItemOwner, ByVal Id As Object, ByVal MovieId As String, ByVal Title As String, ByVal SortTitle As String, ByVal Year As Integer, ByVal Rating As Integer, ByVal Runtime As Integer, ByVal ParentalRating As Integer, ByVal ParentalDescription As String, ByVal Country As String, ByVal ImageFile As String)
        MyBase.New(owner, Title, SortTitle, ImageFile)

        objId = Id
        strMovieId = MovieId
        strTitle = Title
        strImageFile = ImageFile

        intYear = Year
        intRating = Rating
        intRuntime = Runtime
        intParentalRating = ParentalRating
        strParentalDescription = ParentalDescription
        strCountry = Country

    End Sub

#End Region

    Public ReadOnly Property Id() As Object
        Get
            Return objId
        End Get
    End Property

    ''' <summary>
    ''' The original title is appended in parentheses only when it is non-empty and differs from the
    ''' title, e.g. "Le Film" with original "The Film" gives "Le Film (The Film)"; equal titles give
    ''' just "Le Film".
    ''' </summary>
    Public ReadOnly Property TitleFull() As String
        Get
            If (Not strTitle = strOriginalTitle) And Not strOriginalTitle = "" Then
                Return strTitle + " (" + strOriginalTitle + ")"
            Else
                Return strTitle
            End If
        End Get
    End Property

    Public Property Year() As Integer
        Get
            Return intYear
        End Get
        Set(ByVal Value As Integer)
            intYear = Value
            FireYearChanged()
        End Set
    End Property

    ''' <summary>
    ''' On the UI application thread the notification fires at once; from any other thread the
    ''' method queues itself through DeferredInvoke, reruns on the application thread and takes the
    ''' first branch. Every Fire...Changed method below follows this pattern.
    ''' </summary>
    Private Sub FireYearChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Year")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireYearChanged)
        End If
    End Sub

    ''' <summary>
    ''' Years of 1900 or less, including 0 for an unknown year, produce an empty string rather than
    ''' a number.
    ''' </summary>
    Public ReadOnly Property YearText() As String
        Get
            If intYear > 1900 Then
                Return intYear.ToString()
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property Rating() As Integer
        Get
            Return intRating
        End Get
        Set(ByVal Value As Integer)
            intRating = Value
            FireRatingChanged()
        End Set
    End Property

    Private Sub FireRatingChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Rating")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireRatingChanged)
        End If
    End Sub

    Public Property ParentalRating() As Integer
        Get
            Return intParentalRating
        End Get
        Set(ByVal Value As Integer)
            intParentalRating = Value
            FireParentalRatingChanged()
        End Set
    End Property

    Private Sub FireParentalRatingChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("ParentalRating")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireParentalRatingChanged)
        End If
    End Sub

    Public Property ParentalDescription() As String
        Get
            Return strParentalDescription
        End Get
        Set(ByVal Value As String)
            strParentalDescription = Value
            FireParentalDescriptionChanged()
        End Set
    End Property

    Private Sub FireParentalDescriptionChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("ParentalDescription")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireParentalDescriptionChanged)
        End If
    End Sub

    Public Property Country() As String
        Get
            Return strCountry
        End Get
        Set(ByVal Value As String)
            strCountry = Value
            FireCountryChanged()
        End Set
    End Property

    Private Sub FireCountryChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Country")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireCountryChanged)
        End If
    End Sub

    ''' <summary>
    ''' Built once and cached on first read, so later changes to Country or ParentalRating do not
    ''' change an image already created. The resource name is
    ''' ParentalControls_&lt;Country&gt;_&lt;rating&gt; with "-1" rewritten to "_1", e.g. country
    ''' "US" and rating -1 give ParentalControls_US__1; an empty country, or a country with no such
    ''' resource, uses the ParentalControls_Default_ set instead.
    ''' </summary>
    Public ReadOnly Property ParentalImage() As Image
        Get
            If imgParentalImage Is Nothing Then
                Try
                    If strCountry <> "" Then
                        ' The existence check asks the resource manager for the same name the resx
                        ' URI will load, so only known country images are requested.
                        If My.Resources.ResourceManager.GetObject("ParentalControls_" + strCountry + "_" + intParentalRating.ToString().Replace("-1", "_1")) IsNot Nothing Then
                            imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_" + strCountry + "_" + intParentalRating.ToString().Replace("-1", "_1"))
                        Else
                            imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" + intParentalRating.ToString().Replace("-1", "_1"))
                        End If
                    Else
                        imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" + intParentalRating.ToString().Replace("-1", "_1"))
                    End If
                Catch ex As Exception
                    ' On failure imgParentalImage stays Nothing, so the next read tries again.
                    Application.Current.CaughtException(ex)
                End Try
            End If
            Return imgParentalImage
        End Get
    End Property

    Public ReadOnly Property OriginalTitle() As String
        Get
            Return strOriginalTitle
        End Get
    End Property

    ''' <summary>
    ''' Joins cinema date, runtime and genres with ", ", skipping empty parts. With no date, runtime
    ''' 95 and genres Drama and Comedy, the date adds nothing and no separator; the runtime adds "95
    ''' " plus the localized unit, then ", "; the genres add "Drama, Comedy" and one more ", ".
    ''' Trimming then yields "95 &lt;unit&gt;, Drama, Comedy".
    ''' </summary>
    Public ReadOnly Property DetailsText() As String
        Get
            Dim strText As String = ""

            strText &= CinemaReleaseDateText
            If Not strText.EndsWith(", ") And strText <> "" Then
                strText &= ", "
            End If
            strText &= RuntimeText
            If Not strText.EndsWith(", ") And strText <> "" Then
                strText &= ", "
            End If
            strText &= GenresText
            If Not strText.EndsWith(", ") And strText <> "" Then
                strText &= ", "
            End If

            ' Removes the trailing separator by trimming spaces first and then commas, so text
            ' ending in ", " loses both characters.
            Return strText.TrimEnd(" "c).TrimEnd(","c)
        End Get
    End Property

    Public ReadOnly Property DescriptionText() As String
        Get
            ' Collapses each CR LF pair to a single CR for display.
            Return strDescription.Replace(vbCrLf, vbCr)
        End Get
    End Property

    Public ReadOnly Property CinemaReleaseDateText() As String
        Get
            ' Date.MinValue marks an unset date and is also the value the Nothing initializer
            ' gives.
            If Not datCinemaRelease.Equals(Date.MinValue) Then
                Return datCinemaRelease.ToShortDateString
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property DiscReleaseDateText() As String
        Get
            If Not datDiscRelease.Equals(Date.MinValue) Then
                Return datDiscRelease.ToShortDateString
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property Runtime() As Integer
        Get
            Return intRuntime
        End Get
        Set(ByVal Value As Integer)
            intRuntime = Value
            FireRuntimeChanged()
        End Set
    End Property

    Private Sub FireRuntimeChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Runtime")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireRuntimeChanged)
        End If
    End Sub

    Public ReadOnly Property RuntimeText() As String
        Get
            ' Zero or negative runtimes return Nothing rather than ""; in DetailsText, &= with
            ' Nothing appends nothing, so the runtime part is skipped.
            If intRuntime > 0 Then
                Return intRuntime.ToString() + " " + Common.LocalizationString(50023, "", False)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property GenresText() As String
        Get
            Dim strText As String = ""
            Dim strElement As String = ""

            ' Each list element is converted to String by the loop variable; the first element
            ' starts the text and each later one is prefixed with ", ".
            For Each strElement In aryGenres
                If strText = "" Then
                    strText = strElement
                Else
                    strText &= ", " & strElement
                End If
            Next strElement

            Return strText
        End Get
    End Property

    Public Property MovieId() As String
        Get
            Return strMovieId
        End Get
        Set(ByVal Value As String)
            strMovieId = Value
            FireMovieIdChanged()
        End Set
    End Property

    Private Sub FireMovieIdChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("MovieId")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireMovieIdChanged)
        End If
    End Sub

    Public ReadOnly Property Cover() As Image
        Get
            Return imgCover
        End Get
    End Property

    Public ReadOnly Property CoverMedium() As Image
        Get
            Return imgCoverMedium
        End Get
    End Property

    Public Property Backdrop() As Image
        Get
            ' The flag is set here before the worker thread starts, so later reads start no
            ' second load. This getter returns
            ' the current image at once, possibly Nothing, and a loaded image arrives later
            ' through the Backdrop change notification.
            If Not bolBackdropLoaded Then
                bolBackdropLoaded = True
                Common.WriteLog("MCML.MovieTrailerItem.Backdrop.Get - Starting 'LoadBackdrop' Thread", 255, "log.txt")
                Dim th As New System.Threading.Thread(AddressOf LoadBackdrop)
                th.Name = "LoadBackdrop"
                th.Start()
            End If
            Return imgBackdrop
        End Get
        Set(ByVal Value As Image)
            ' Assigning an image does not set bolBackdropLoaded, so a later read can still start
            ' the load thread, which may replace this value.
            imgBackdrop = Value
            FireBackdropChanged()
        End Set
    End Property

    ''' <summary>
    ''' Runs on its own thread. It proceeds only when Backdrop-DisplayQuality, read from the user
    ''' configuration with the machine value as fallback, is non-empty. A cached file is shown at
    ''' once if present, and UpdateBackdrop is started in that branch even when no file exists yet,
    ''' so a download can still supply one.
    ''' </summary>
    Private Sub LoadBackdrop()
        Common.WriteLog("MCML.MovieTrailerItem.Backdrop.Get", 255, "log.txt")

        Try
            bolBackdropLoaded = True

            If CStr(Common.GetUserConfiguration("Backdrop-DisplayQuality", "", Common.GetMachineConfiguration("Backdrop-DisplayQuality", "", ""), Nothing)) <> "" Then
                If System.IO.File.Exists(Common.GetFilePath() & "Backdrops\" & strMovieId & ".jpg") Then
                    Common.WriteLog("MCML.MovieTrailerItem.Backdrop.Get - Backdrop exists", 255, "log.txt")
                    ' The file URI is built by turning backslashes into slashes; GetFilePath is
                    ' concatenated with "Backdrops" and no separator is added, so it must end in
                    ' one.
                    imgBackdrop = New Image("file://" + Common.GetFilePath().Replace("\", "/") + "Backdrops/" + strMovieId + ".jpg")
                    FireBackdropChanged()
                Else
                    Common.WriteLog("MCML.MovieTrailerItem.Backdrop.Get - Backdrop does not exist", 255, "log.txt")
                End If

                Dim th As New System.Threading.Thread(AddressOf UpdateBackdrop)
                th.Name = "UpdateBackdrop"
                th.Start()
            Else
                Common.WriteLog("MCML.MovieTrailerItem.Backdrop.Get - Backdrops are disabled", 255, "log.txt")
            End If

        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unless OfflineMode is 1, asks the cache routine to refresh the file and report through the
    ''' ByRef bolChanged whether it changed. The image is replaced and Backdrop raised only when
    ''' bolChanged is True. In offline mode bolChanged stays False, so an existing file is never
    ''' reloaded here.
    ''' </summary>
    Private Sub UpdateBackdrop()
        Try
            Dim bolChanged As Boolean = False
            If Not CType(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing), Integer) = 1 Then
                Common.CacheBackdropByMovieId(strMovieId, True, bolChanged)
            End If
            If System.IO.File.Exists(Common.GetFilePath() & "Backdrops\" & strMovieId & ".jpg") Then
                Common.WriteLog("MCML.MovieTrailerItem.UpdateBackdrop - Backdrop exists", 255, "log.txt")

                Dim imgNewBackdrop As Image = _
                        New Image("file://" + Common.GetFilePath().Replace("\", "/") + "Backdrops/" + strMovieId + ".jpg")

                If bolChanged Then
                    Common.WriteLog("MCML.MovieTrailerItem.UpdateBackdrop - Backdrop is changed", 255, "log.txt")
                    imgBackdrop = imgNewBackdrop
                    FireBackdropChanged()
                Else
                    Common.WriteLog("MCML.MovieTrailerItem.UpdateBackdrop - Backdrop is unchanged", 255, "log.txt")
                End If

            Else
                Common.WriteLog("MCML.MovieTrailerItem.UpdateBackdrop - Backdrop does not exist", 255, "log.txt")
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both backdrop methods call this from worker threads, so the DeferredInvoke branch is what
    ''' delivers their notifications on the application thread.
    ''' </summary>
    Private Sub FireBackdropChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Backdrop")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireBackdropChanged)
        End If
    End Sub

    Public ReadOnly Property VisiblePages() As Choice
        Get
            Return choVisiblePages
        End Get
    End Property

    ''' <summary>
    ''' Calls LoadTrailer with the handshake, the trailer id, the Trailers-MaxBitrate setting
    ''' (default 2048) and the Language setting (default 1033). No network, no handshake or a failed
    ''' call leave nodMovieDetails Nothing, yet a play item is still built with an empty URL, which
    ''' PlayItem answers with a dialog. The synopsis page is added only with a description, and the
    ''' cast and crew page only when Actors or Crew has items.
    ''' </summary>
    Friend Sub LoadDetails()

        Common.WriteLog("MCML.MovieTrailerItem.LoadDetails", 255, "log.txt")

        Try
            If Not bolDetailsLoaded Then

                mndPlayOptions = New MenuData

                Dim strTrailerUrl As String = ""
                ' MinimumTimeOut is in seconds with a default of 10, which gives a 10000 ms web
                ' service timeout.
                Dim intWebServiceTimeout As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 10))
                Dim wsMovies As New BelneBex.WebService.WebServiceV3()
                ' The handshake is ensured before strWebServiceHandShake is read below; if it is
                ' still Nothing, the request is skipped.
                Application.Current.EnsureWebServiceHandShake(wsMovies, 0)
                wsMovies.Timeout = intWebServiceTimeout * 1000 'Value in seconds. 1000 milliseconds = 1 second
                Dim nodMovieDetails As System.Xml.XmlNode = Nothing
                Try

                    If My.Computer.Network.IsAvailable Then
                        If Application.Current.strWebServiceHandShake IsNot Nothing Then
                            nodMovieDetails = wsMovies.LoadTrailer(Application.Current.strWebServiceHandShake, Id.ToString, CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048, Nothing)), CType(Common.GetUserConfiguration("Language", "", "1033", Nothing), Integer))
                        End If
                    End If

                Catch
                    '' This is an intentional eat
                End Try

                If nodMovieDetails IsNot Nothing Then

                    ' Fields are read only when the response's status attribute is exactly "ok",
                    ' and only the first Feed element supplies the trailer URL.
                    If Common.GetNodeAttribute(nodMovieDetails, "status", "") = "ok" Then

                        ' Description
                        If Not nodMovieDetails.SelectSingleNode("Trailer/Description") Is Nothing Then
                            strDescription = nodMovieDetails.SelectSingleNode("Trailer/Description").InnerText
                        End If

                        ' Feed
                        If Not nodMovieDetails.SelectSingleNode("Trailer/Feeds/Feed") Is Nothing Then
                            strTrailerUrl = nodMovieDetails.SelectSingleNode("Trailer/Feeds/Feed").InnerText
                        End If

                    End If

                End If

                ' The trailer URL becomes the play item's location, which PlayItem reads back to
                ' decide whether anything can be played.
                Dim objPlayItem As New BelneBex.MediaCenterShared.PlayBack.PlayItem(objId.ToString, 1, strTrailerUrl, "", 1, False, "")
                Dim mniOption As New MenuItem(objPlayItem, objId.ToString)

                ' The command's owner is the menu item, which PlayItem(Command) casts back to
                ' reach the play item stored as its Value.
                mniOption.Command = New Command(mniOption, AddressOf PlayItem)
                mndPlayOptions.UniqueItems.Add(mniOption)
                bolDetailsLoaded = True

                Dim aryVisiblePages As New ArrayList
                aryVisiblePages.Add(New ListItem(Common.LocalizationString(50058, "", False), "details"))
                If strDescription <> "" Then
                    aryVisiblePages.Add(New ListItem(Common.LocalizationString(50059, "", False), "synopsis"))
                End If
                ' The page list is rebuilt into a new Choice, so its options reflect the
                ' description and cast state at load time only.
                If Actors.Items.Count > 0 Or Crew.Items.Count > 0 Then
                    aryVisiblePages.Add(New ListItem(Common.LocalizationString(50060, "", False), "castandcrew"))
                End If

                choVisiblePages = New Choice()
                choVisiblePages.Options = aryVisiblePages
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' LoadDetails must run first, since mndPlayOptions and its single item are created there and
    ''' there is no Try here.
    ''' </summary>
    Public Sub Play()
        PlayItem(mndPlayOptions.UniqueItems(0).Command)
    End Sub

    ''' <summary>
    ''' LoadDetails returns at once when details are already loaded, so only the first call pays for
    ''' the web request.
    ''' </summary>
    Public Sub PlayDirect()
        LoadDetails()
        PlayItem(mndPlayOptions.UniqueItems(0).Command)
    End Sub

    ''' <summary>
    ''' Event-handler form used by the Command built in LoadDetails; the sender is that command.
    ''' </summary>
    Private Sub PlayItem(ByVal sender As Object, ByVal e As EventArgs)

        Dim cmdCommand As Command = CType(sender, Command)
        PlayItem(cmdCommand)

    End Sub

    ''' <summary>
    ''' Checks in order that the session is not a remote desktop, that video is allowed and that the
    ''' location is non-empty; each failed check shows its own localized OK dialog, and only when
    ''' all pass does PlayMedia start the location.
    ''' </summary>
    Private Sub PlayItem(ByVal cmdCommand As Command)

        Try
            Dim mniOption As MenuItem = CType(cmdCommand.Owner, MenuItem)
            Dim objPlayItem As BelneBex.MediaCenterShared.PlayBack.PlayItem = CType(mniOption.Value, BelneBex.MediaCenterShared.PlayBack.PlayItem)
            Dim objEnvironment As Microsoft.MediaCenter.MediaCenterEnvironment = Microsoft.MediaCenter.Hosting.AddInHost.Current.MediaCenterEnvironment
            If Not Application.Current.PlayControl.IsRemoteDesktop() Then
                If Application.Current.PlayControl.IsVideoAllowed() Then
                    Dim strFileLocation As String = objPlayItem.Location
                    If strFileLocation <> "" Then
                        Application.Current.PlayControl.PlayMedia(strFileLocation, 0, True, False)
                    Else
                        objEnvironment.Dialog(Common.LocalizationString(50108, "", False), Common.LocalizationString(50107, "", False), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
                    End If
                Else
                    objEnvironment.Dialog(Common.LocalizationString(50102, "", False), Common.LocalizationString(50101, "", False), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
                End If
            Else
                objEnvironment.Dialog(Common.LocalizationString(50103, "", False), Common.LocalizationString(50067, "", False), Microsoft.MediaCenter.DialogButtons.Ok, 0, True)
            End If

        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' TimeSpan(1) is one tick, 100 ns, so OpenTrailerDetails and its blocking web call run on the
    ''' application thread just after this handler returns and the wait cursor is shown.
    ''' </summary>
    Private Sub ItemInvoked(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Invoked

        Common.WriteLog("MCML.MovieTrailerItem.ItemInvoked", 255, "log.txt")

        Application.Current.DisplayWaitCursor = True
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf OpenTrailerDetails, Nothing, New TimeSpan(1)) 'This results in a virtually unnoticeable delay to allow the page to render if the Image takes longer to load than the Page does, so it looks like the invoke works instantly

    End Sub

    Private Sub OpenTrailerDetails()

        Common.WriteLog("MCML.MovieTrailerItem.OpenTrailerDetails", 255, "log.txt")

        Common.WriteLog("MCML.MovieTrailerItem.OpenTrailerDetails - Loading details", 255, "log.txt")
        ' Details are loaded before navigating, so the details page finds PlayOptions and
        ' VisiblePages populated.
        LoadDetails()

        Application.Current.GoToMovieTrailerDetails(Me)

    End Sub

    Public ReadOnly Property PlayOptions() As MenuData
        Get
            Return mndPlayOptions
        End Get
    End Property

    Public Sub Complete()
        Try
            Dim ImageFileName As String
            ImageFileName = ImageFile
            If ImageFileName.StartsWith("http://") Then
                ' CreateDirectory does nothing when the folder already exists, so it is safe to
                ' call on every Complete.
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\TrailerCache")
                Dim strRemote As String = ImageFileName
                ' Slashes are turned into backslashes so GetFileNameWithoutExtension splits the
                ' URL on its path segments.
                Dim strLocal As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\My Movies\TrailerCache\" & _
                                 System.IO.Path.GetFileNameWithoutExtension(ImageFileName.Replace("/", "\")) + ".jpg"

                Try
                    Common.DownloadFile(strRemote, strLocal)
                Catch
                End Try

                If IO.File.Exists(strLocal) Then
                    ImageFileName = strLocal
                Else
                    ImageFileName = Nothing
                End If

            End If
            If Not String.IsNullOrEmpty(ImageFileName) Then
                Try
                    If System.IO.File.Exists(ImageFileName) Then
                        Image = New Image("file://" & ImageFileName.Replace("\", "/"))
                    End If
                Catch ex As Exception
                    Common.WriteLog("MCML.MovieTrailerCollection.LoadCover - Loading cover from file '" & ImageFile & "' failed", 255, "log.txt")
                End Try

            End If

        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try

    End Sub

End Class
