' Exposes a movie's detail fields to the Media Center UI, mostly as strings and images computed on
' read from the item's fields and its media info. Format, file type, video format and frame-rate
' images are built lazily from embedded resource names, with a wide-screen or full-screen variant
' chosen by ScreenHelper, and kept until a setter replaces them. Setters raise property-change
' notifications through Fire…Changed helpers that re-queue themselves with DeferredInvoke until
' they run on the application thread. Trailer, backdrop, similar titles and quick info load on
' background threads, and a loaded flag lets each of the first three start its thread once.
#Region "Imports"
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel
Imports System.Web
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.MediaCenter.UI
Imports MyMoviesCommon
#End Region

Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region " Public declarations "
#End Region

#Region " General Information "
    ''' <summary>
    ''' Built on first read and cached in imgFileType; while itmMediaInfo is Nothing it returns
    ''' Nothing and tries again on the next read. Dashes and spaces in FileType become underscores,
    ''' so "HD DVD" on a wide screen names the resource "FileType_WideScreen_HD_DVD". Any exception
    ''' goes to Application.Current.CaughtException and the cached value, possibly Nothing, is
    ''' returned.
    ''' </summary>
    Public Property FileTypeImage() As Image
        Get
            WriteLog("FileTypeImage", 255, "log.txt")
            Try
                ' Once an image is cached, later changes to screen mode or media info are ignored
                ' until the setter assigns Nothing or a new image.
                If imgFileType Is Nothing Then
                    If Not itmMediaInfo Is Nothing Then

                        Dim screenManager As New ScreenHelper
                        If screenManager.IsWideScreen Then
                            imgFileType = New Image("resx://MyMovies/MyMovies.Resources/FileType_WideScreen_" + itmMediaInfo.FileType.Replace("-", "_").Replace(" ", "_"))
                        Else
                            imgFileType = New Image("resx://MyMovies/MyMovies.Resources/FileType_FullScreen_" + itmMediaInfo.FileType.Replace("-", "_").Replace(" ", "_"))
                        End If

                    End If
                End If
            Catch Ex As Exception
                Application.Current.CaughtException(Ex)
            End Try
            Return imgFileType
        End Get
        Set(ByVal Value As Image)
            WriteLog("MCML.MovieDatabaseItem.FileTypeImage.Set", 255, "log.txt")
            imgFileType = Value
            FireFileTypeImageChanged()
        End Set
    End Property
    ''' <summary>
    ''' Off the application thread this queues itself with DeferredInvoke, and the queued call then
    ''' takes the first branch, so FirePropertyChanged only runs on the UI thread; every
    ''' Fire…Changed helper below works the same way.
    ''' </summary>
    Private Sub FireFileTypeImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("FileTypeImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireFileTypeImageChanged)
        End If
    End Sub

    ''' <summary>
    ''' Works like FileTypeImage, but VideoFormat is appended unchanged, so the resource name must
    ''' match the raw value including any dashes or spaces. The full resource path is logged before
    ''' loading to show which name was tried.
    ''' </summary>
    Public Property VideoFormatImage() As Image
        Get
            WriteLog("VideoFormatImage", 255, "log.txt")
            Try
                If imgVideoFormat Is Nothing Then
                    If Not itmMediaInfo Is Nothing Then

                        Dim screenManager As New ScreenHelper
                        If screenManager.IsWideScreen Then
                            WriteLog("resx://MyMovies/MyMovies.Resources/VideoFormat_WideScreen_" + itmMediaInfo.VideoFormat, 255, "log.txt")
                            imgVideoFormat = New Image("resx://MyMovies/MyMovies.Resources/VideoFormat_WideScreen_" + itmMediaInfo.VideoFormat)
                        Else
                            WriteLog("resx://MyMovies/MyMovies.Resources/VideoFormat_FullScreen_" + itmMediaInfo.VideoFormat, 255, "log.txt")
                            imgVideoFormat = New Image("resx://MyMovies/MyMovies.Resources/VideoFormat_FullScreen_" + itmMediaInfo.VideoFormat)
                        End If

                    End If
                End If
            Catch Ex As Exception
                Application.Current.CaughtException(Ex)
            End Try
            Return imgVideoFormat
        End Get
        Set(ByVal Value As Image)
            WriteLog("MCML.MovieDatabaseItem.VideoFormatImage.Set", 255, "log.txt")
            imgVideoFormat = Value
            FireVideoFormatImageChanged()
        End Set
    End Property
    Private Sub FireVideoFormatImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("VideoFormatImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireVideoFormatImageChanged)
        End If
    End Sub

    ''' <summary>
    ''' Same lazy pattern as FileTypeImage, keyed on SimpleFormat with dashes and spaces turned into
    ''' underscores.
    ''' </summary>
    Public Property FormatImage() As Image
        Get
            Try
                If imgFormat Is Nothing Then
                    If Not itmMediaInfo Is Nothing Then

                        Dim screenManager As New ScreenHelper
                        If screenManager.IsWideScreen Then
                            imgFormat = New Image("resx://MyMovies/MyMovies.Resources/Format_WideScreen_" + itmMediaInfo.SimpleFormat.Replace("-", "_").Replace(" ", "_"))
                        Else
                            imgFormat = New Image("resx://MyMovies/MyMovies.Resources/Format_FullScreen_" + itmMediaInfo.SimpleFormat.Replace("-", "_").Replace(" ", "_"))
                        End If

                    End If
                End If
            Catch Ex As Exception
                Application.Current.CaughtException(Ex)
            End Try
            Return imgFormat
        End Get
        Set(ByVal Value As Image)
            WriteLog("MCML.MovieDatabaseItem.FormatImage.Set", 255, "log.txt")
            imgFormat = Value
            FireFormatImageChanged()
        End Set
    End Property
    Private Sub FireFormatImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("FormatImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireFormatImageChanged)
        End If
    End Sub

    ''' <summary>
    ''' One fixed image is used whatever the frame rate is; it is only created when FPS is
    ''' non-empty, otherwise Nothing is returned and the build is retried on later reads.
    ''' </summary>
    Public Property FPSImage() As Image
        Get
            Try
                If imgFPS Is Nothing Then
                    If Not itmMediaInfo Is Nothing Then
                        If itmMediaInfo.FPS <> "" Then

                            Dim screenManager As New ScreenHelper
                            If screenManager.IsWideScreen Then
                                imgFPS = New Image("resx://MyMovies/MyMovies.Resources/FPS_WideScreen")
                            Else
                                imgFPS = New Image("resx://MyMovies/MyMovies.Resources/FPS_FullScreen")
                            End If

                        End If
                    End If
                End If
            Catch Ex As Exception
                Application.Current.CaughtException(Ex)
            End Try
            Return imgFPS
        End Get
        Set(ByVal Value As Image)
            WriteLog("MCML.MovieDatabaseItem.FPSImage.Set", 255, "log.txt")
            imgFPS = Value
            FireFPSImageChanged()
        End Set
    End Property
    Private Sub FireFPSImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("FPSImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireFPSImageChanged)
        End If
    End Sub

    ''' <summary>
    ''' Returns the part of FPS before the first dot, so "23.976" gives "23". A value with no dot,
    ''' such as "25", gives "" here and in FPSSub.
    ''' </summary>
    Public ReadOnly Property FPSMain() As String
        Get
            If Not itmMediaInfo Is Nothing Then
                If itmMediaInfo.FPS <> "" Then
                    If itmMediaInfo.FPS.IndexOf(".") > -1 Then
                        Return itmMediaInfo.FPS.Split(".")(0)
                    End If
                End If
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns the second dot-separated segment, so "23.976" gives "976"; any segments after a
    ''' second dot are dropped.
    ''' </summary>
    Public ReadOnly Property FPSSub() As String
        Get
            If Not itmMediaInfo Is Nothing Then
                If itmMediaInfo.FPS <> "" Then
                    If itmMediaInfo.FPS.IndexOf(".") > -1 Then
                        Return itmMediaInfo.FPS.Split(".")(1)
                    End If
                End If
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The extra features of a movie
    ''' </summary>
    Public ReadOnly Property ExtraFeatures() As String
        Get
            ' Turns each CR LF pair into a lone CR before display.
            Return strExtraFeatures.Replace(Chr(13) + Chr(10), Chr(13))
        End Get
    End Property
    ''' <summary>
    ''' The setter raises the change notification on every assignment, even when the value is
    ''' unchanged.
    ''' </summary>
    Public Property Adult() As Boolean
        Get
            Return bolAdult
        End Get
        Set(ByVal Value As Boolean)
            bolAdult = Value
            FireAdultChanged()
        End Set
    End Property
    Private Sub FireAdultChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Adult")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireAdultChanged)
        End If
    End Sub

    ''' <summary>
    ''' Each genre code is translated through LocalizationListString under "/genres/genre" and the
    ''' results are joined with ", ", so two genres give "A, B" in the user's language. An aryGenres
    ''' of Nothing gives "".
    ''' </summary>
    Public ReadOnly Property GenresText() As String
        Get
            Dim enumMyEnumerator As Collections.IEnumerator
            Dim strGenre As String = ""
            Dim strOutput As String = ""

            If Not aryGenres Is Nothing Then
                enumMyEnumerator = aryGenres.GetEnumerator
                Do While enumMyEnumerator.MoveNext
                    strGenre = enumMyEnumerator.Current
                    If strOutput = "" Then
                        strOutput = LocalizationListString(strGenre, "", "/genres/genre")
                    Else
                        strOutput = strOutput + ", " + LocalizationListString(strGenre, "", "/genres/genre")
                    End If
                Loop
            End If

            Return strOutput

        End Get
    End Property
    Private Sub FireGenresTextChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("GenresText")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireGenresTextChanged)
        End If
    End Sub

    ''' <summary>
    ''' Joins the actor names with ", " as they are stored, without translation.
    ''' </summary>
    Public ReadOnly Property TopActors() As String
        Get
            Dim strActor As String = ""
            Dim strOutput As String = ""
            Dim enumMyEnumerator As Collections.IEnumerator

            enumMyEnumerator = aryTopActors.GetEnumerator
            Do While enumMyEnumerator.MoveNext
                strActor = enumMyEnumerator.Current
                If strOutput = "" Then
                    strOutput = strActor
                Else
                    strOutput = strOutput + ", " + strActor
                End If
            Loop

            Return strOutput

        End Get
    End Property
    Private Sub FireTopActorsChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("TopActors")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireTopActorsChanged)
        End If
    End Sub

    ''' <summary>
    ''' Names are joined like TopActors and prefixed with localized string 50057 and a space; an
    ''' empty list returns "" so the prefix never appears alone.
    ''' </summary>
    Public ReadOnly Property Directors() As String
        Get
            Dim strDirector As String = ""
            Dim strOutput As String = ""
            Dim enumMyEnumerator As Collections.IEnumerator

            enumMyEnumerator = aryDirectors.GetEnumerator
            Do While enumMyEnumerator.MoveNext
                strDirector = enumMyEnumerator.Current
                If strOutput = "" Then
                    strOutput = strDirector
                Else
                    strOutput = strOutput + ", " + strDirector
                End If
            Loop

            If strOutput <> "" Then
                Return LocalizationString(50057) + " " + strOutput
            Else
                Return ""
            End If

        End Get
    End Property
    Private Sub FireDirectorsChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Directors")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireDirectorsChanged)
        End If
    End Sub

    ''' <summary>
    ''' Every assignment raises the MovieId change notification.
    ''' </summary>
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
            FirePropertyChanged("MovieId")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireMovieIdChanged)
        End If
    End Sub

#End Region

#Region " Images "

    ''' <summary>
    ''' The cover properties return their fields as they are; nothing here loads or creates them.
    ''' </summary>
    Public ReadOnly Property CoverFront() As Image
        Get
            Return imgCoverFront
        End Get
    End Property

    Public ReadOnly Property CoverBack() As Image
        Get
            Return imgCoverBack
        End Get
    End Property

    Public ReadOnly Property CoverFrontMedium() As Image
        Get
            Return imgCoverFrontMedium
        End Get
    End Property

    Public ReadOnly Property CoverBackMedium() As Image
        Get
            Return imgCoverBackMedium
        End Get
    End Property

#End Region

#Region " Trailer "
    ''' <summary>
    ''' The first read sets bolTrailerLoaded before starting LoadTrailer, so later reads never start
    ''' a second thread. The read returns strTrailer at once, which holds whatever was there before
    ''' the thread finishes. The setter raises no change notification.
    ''' </summary>
    Public Property Trailer() As String
        Get
            If bolTrailerLoaded = False Then
                bolTrailerLoaded = True
                WriteLog("MCML.MovieDatabaseItem.Trailer.Get - Starting 'LoadTrailer' Thread", 255, "log.txt")
                'Load the trailer in a thread
                Dim theTrailerThread As New System.Threading.Thread(AddressOf LoadTrailer)
                theTrailerThread.Name = "LoadTrailer"
                theTrailerThread.Start()
            End If
            Return strTrailer
        End Get
        Set(ByVal Value As String)
            strTrailer = Value
        End Set
    End Property
#End Region

#Region " Backdrop "
    Public ReadOnly Property DefaultBackdrop() As Image
        Get
            If imgDefaultBackdrop Is Nothing Then
                imgDefaultBackdrop = New Image("file://" + Common.GetInstallPath.Replace("\", "/") + "Images/DefaultBackdrop.jpg")
            End If
            Return imgDefaultBackdrop
        End Get
    End Property
    ''' <summary>
    ''' Returns a backdrop image for the object, or generates a new one
    ''' </summary>
    ''' <returns>A backdrop image</returns>
    Public Property Backdrop() As Image
        Get
            'Has the Backdrop been loaded before ?
            If bolBackdropLoaded = False Then
                'No we haven't
                bolBackdropLoaded = True
                ' Same one-shot pattern as Trailer: the flag is set before LoadBackdrop starts,
                ' and imgBackdrop is returned at once. It stays as is until the Backdrop setter
                ' assigns it, which raises the change notification.
                WriteLog("MCML.MovieDatabaseItem.Backdrop.Get - Starting 'LoadBackdrop' Thread", 255, "log.txt")
                'Load full background in a thread
                Dim theBackdropThread As New System.Threading.Thread(AddressOf LoadBackdrop)
                theBackdropThread.Name = "LoadBackdrop"
                theBackdropThread.Start()
            End If
            Return imgBackdrop
        End Get
        Set(ByVal Value As Image)
            imgBackdrop = Value
            FireBackdropChanged()
        End Set
    End Property
#End Region

#Region " Similar Titles "
    ''' <summary>
    ''' Titles similar to this movie
    ''' </summary>
    ''' <returns>A collection of the similar movies</returns>
    Public ReadOnly Property SimilarTitles() As MovieCollection
        Get
            ' Are we initializing the object for the first time?
            If colSimilarTitles Is Nothing Then
                ' Initialize the collection
                colSimilarTitles = New MovieCollection()
            End If

            ' Is the data already loaded?
            If bolSimilarTitlesLoaded = False Then
                ' No we haven't
                bolSimilarTitlesLoaded = True

                ' bolSimilarTitlesLoaded is already set at this point, so if the points check
                ' fails here, later reads return the empty collection and do not check again.
                Dim theSimilarTitlesThread As System.Threading.Thread
                Dim theCurrentPoints As Integer = 0
                ' LoadSimilarTitles only starts when ConfirmPoints succeeds for 2500.
                If Application.Current.ConfirmPoints(2500, theCurrentPoints) Then
                    ' Load similar titles in a thread
                    WriteLog("MCML.MovieDatabaseItem.SimilarTitles.Get - Starting 'LoadSimilarTitles' Thread", 255, "log.txt")
                    theSimilarTitlesThread = New System.Threading.Thread(AddressOf LoadSimilarTitles)
                    theSimilarTitlesThread.Name = "LoadSimilarTitles"
                    theSimilarTitlesThread.Start()
                Else
                    WriteLog("MCML.MovieDatabaseItem.SimilarTitles.Get - User does not have enough points.", 255, "log.txt")
                End If
            End If


            ' The same collection instance is returned on every read, so a UI bound to it keeps
            ' the same object while it is filled.
            Return colSimilarTitles
        End Get
    End Property

    ''' <summary>
    ''' Chooses between three messages: localized string 50421 when a similar-titles load has
    ''' completed, 50586 before that, and 50457 when the points check fails. In the last case the
    ''' format has theCurrentPoints inserted, so a template with "{0}" shows the value of
    ''' theCurrentPoints after the check.
    ''' </summary>
    Public ReadOnly Property NoSimilarTitlesText() As String
        Get
            Dim theCurrentPoints As Integer = 0
            ' Confirms the user has enough points to perform this action
            If Application.Current.ConfirmPoints(2500, theCurrentPoints) Then
                ' If Similar titles list were already loaded but not result were found
                If bolSimilarTitlesLoadDone Then
                    Return LocalizationString(50421)
                Else
                    Return LocalizationString(50586)
                End If
            Else
                Return String.Format(LocalizationString(50457), theCurrentPoints)
            End If
        End Get
    End Property

#End Region

#Region " Series and Box Sets "
    ''' <summary>
    ''' Created empty on first read; nothing here fills it, so the same instance is handed out to
    ''' whatever populates it.
    ''' </summary>
    Public ReadOnly Property SeriesBoxSetTitles() As MovieCollection
        Get
            ' Are we initializing the object for the first time?
            If colSeriesBoxTitles Is Nothing Then
                ' Initialize the collection
                colSeriesBoxTitles = New MovieCollection()
            End If
            Return colSeriesBoxTitles
        End Get
    End Property
#End Region

#Region " Display options "
    ''' <summary>
    ''' Logs each read and returns choVisiblePages.
    ''' </summary>
    Public ReadOnly Property VisiblePages() As Choice
        Get
            WriteLog("MCML.MovieDatabaseItem.VisiblePages.Get", 255, "log.txt")
            Return choVisiblePages
        End Get
    End Property
#End Region

#Region " Update information "
    ''' <summary>
    ''' The update-information properties below return their fields unchanged and raise no
    ''' notifications.
    ''' </summary>
    Public ReadOnly Property DataChanged() As Date
        Get
            Return datDataChanged
        End Get
    End Property
    Public ReadOnly Property CoversChanged() As Date
        Get
            Return datCoversChanged
        End Get
    End Property
    Public ReadOnly Property DataLocked() As Boolean
        Get
            Return bolDataLocked
        End Get
    End Property
    Public ReadOnly Property CoversLocked() As Boolean
        Get
            Return bolCoversLocked
        End Get
    End Property
    Public ReadOnly Property UpdateCheck() As Date
        Get
            Return datUpdateCheck
        End Get
    End Property

    ''' <summary>
    ''' There is no loaded flag here, so each call starts another PerformLoadQuickInfo thread and
    ''' returns at once. The thread name ends with Id to tell threads from different items apart.
    ''' </summary>
    Public Sub LoadQuickInfo()
        Dim theDetailThread As New System.Threading.Thread(AddressOf PerformLoadQuickInfo)
        theDetailThread.Name = "PerformLoadQuickInfo" + Id.ToString
        theDetailThread.Start()
    End Sub
#End Region

End Class
