' Holds one movie title's catalogue data on top of MovieItem, and supplies the overlay images
' drawn on the title's cover. The constructor copies every argument into private fields and builds
' a TitleMediaInfo keyed by the same Id; CoverIconUpperRight later reads that object. Each overlay
' property picks at most one icon, using a fixed order of item state and user settings. It loads a
' PNG from the active cover-profile folder when one exists, and otherwise falls back to an
' embedded resource whose look follows the CoverIconLowerRightStyle setting. Changes to
' OpenedAsSeriesBoxSet raise a property-change notification on the Media Center application
' thread.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.UI
Imports BelneBex.MediaCenterShared.PlayBack
Imports MyMovies.WebServices

Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region "Public Properties"

    ''' <summary>
    ''' Kept as Object and handed unchanged to TitleMediaInfo in the constructor, so whatever key
    ''' type the caller uses reaches both places as given.
    ''' </summary>
    Private objId As Object
    Private strMovieId As String
    Private strType As String
    Private intYear As Integer
    Private intRating As Integer
    Private intRuntime As Integer
    Private intParentalRating As Integer
    Private strParentalDescription As String
    ''' <summary>
    ''' The text fields that have initializers start as empty strings rather than Nothing, so
    ''' comparisons and concatenation on them work before any value is assigned.
    ''' </summary>
    Private strCountry As String = ""
    Private intCollectionNumber As Integer
    Private intSeriesBoxSetItems As Integer
    Private intLocation As Integer
    Private datAdded As Date
    Private strLentTo As String
    Private bolBluRay3D As Boolean
    Private strOriginalTitle As String = ""
    Private strEdition As String = ""
    Private strDescription As String = ""
    Private datReleaseDate As New Date
    Private bolWatched As Boolean = False
    Private strExtraFeatures As String = ""
    Private bolAdult As Boolean = False
    Private strIMDB As String = ""
    ''' <summary>
    ''' Starts as Nothing, unlike the studio, director and actor lists below, which start as empty
    ''' lists, so any code reading the genres must allow for Nothing.
    ''' </summary>
    Private aryGenres As ArrayList
    Private aryStudios As New ArrayList
    Private aryDirectors As New ArrayList
    Private aryTopActors As New ArrayList

    Private strCoverFront As String = ""
    Private strCoverBack As String = ""
    Private imgCoverFront As Image = Nothing
    Private imgCoverBack As Image = Nothing
    Private imgCoverFrontMedium As Image = Nothing
    Private imgCoverBackMedium As Image = Nothing

    Private imgParentalImage As Image = Nothing
    Private imgBackdrop As Image = Nothing
    Private imgDefaultBackdrop As Image = Nothing

    Private imgAspectRatio As Image = Nothing
    Private imgVideoFormat As Image = Nothing
    Private imgFormat As Image = Nothing
    Private imgFileType As Image = Nothing
    Private imgFPS As Image = Nothing
    Private strFPS As String = ""

    ''' <summary>
    ''' Each corner image is paired with a Loaded flag, and its property runs the selection logic
    ''' only while that flag is False. The image stays Nothing when no condition applies, and
    ''' Nothing is then what the property returns.
    ''' </summary>
    Private imgCoverIconUpperRight As Image = Nothing
    Private bolCoverIconUpperRightLoaded As Boolean = False
    Private imgCoverIconLowerRight As Image = Nothing
    Private bolCoverIconLowerRightLoaded As Boolean = False
    Private imgCoverIconLowerLeft As Image = Nothing
    Private bolCoverIconLowerLeftLoaded As Boolean = False

    Private strTrailer As String = Nothing

    ''' <summary>
    ''' Marks item for direct loading.
    ''' </summary>
    ''' <remarks>When the play-item is a result of a web-service search, play directly</remarks>
    Private bolQuickInfoDirectLoad As Boolean = False

    ''' <summary>
    ''' Flags if details has been loaded
    ''' </summary>
    ''' <remarks>Should only happen first time the details has to be shown</remarks>
    Private bolDetailsLoaded As Boolean = False

    ''' <summary>
    ''' Flags if disc have been loaded, but not populated, for load subsequently
    ''' </summary>
    ''' <remarks>
    ''' Should only happen first time, disc information is shown or disc played
    ''' </remarks>
    Private bolDiscsLoaded As Boolean = False

    ''' <summary>
    ''' Flags if quickinfo have been loaded
    ''' </summary>
    ''' <remarks>Should only happen first time the play details page is shown</remarks>
    Private bolQuickInfoLoaded As Boolean = False

    ''' <summary>
    ''' Flags if backdrop have been loaded
    ''' </summary>
    ''' <remarks>Should only happen first time the play menu is shown</remarks>
    Private bolBackdropLoaded As Boolean = False

    ''' <summary>
    ''' Flags if trailer have been loaded
    ''' </summary>
    ''' <remarks>Should only happen first time the play menu is shown</remarks>
    Private bolTrailerLoaded As Boolean = False

    ''' <summary>
    ''' Flags if similar titles have been loaded
    ''' </summary>
    ''' <remarks>Should only happen first time the similar titles tab is shown</remarks>
    Private bolSimilarTitlesLoaded As Boolean = False
    Private bolSimilarTitlesLoadDone As Boolean = False

    ''' <summary>
    ''' Both collections start as Nothing and are only built on demand.
    ''' </summary>
    Private colSeriesBoxTitles As MovieCollection = Nothing
    Private colSimilarTitles As MovieCollection = Nothing

#End Region

#Region "Private properties"
    Private arySimilarTitles As New ArrayList

    ''' <summary>
    ''' A Media Center UI Choice, the model type that holds a list of options plus the one currently
    ''' chosen.
    ''' </summary>
    Private choVisiblePages As Choice

    Private itmPlay As PlayItem = Nothing
    Private mndPlayOptions As MenuData = Nothing

    Private bolShowPlayMenu As Boolean = False        ' Flag to handle on-play or menu for multiple plays
    Private bolOpenedAsSeriesBoxSet As Boolean = False
    Private strWebServiceId As String = Nothing   ' When the item was selected from web-info 

    ''' <summary>
    ''' Holds the latest date/time the item was update checked for web info
    ''' </summary>
    Private datUpdateCheck As Date = System.Data.SqlTypes.SqlDateTime.MinValue.Value

    ''' <summary>
    ''' These timestamps default to SqlDateTime.MinValue, the earliest value a SQL Server datetime
    ''' column accepts. An unset value can therefore still be stored there, which Date.MinValue
    ''' could not; the constructor replaces them with the caller's values.
    ''' </summary>
    Private datDataChanged As Date = System.Data.SqlTypes.SqlDateTime.MinValue.Value
    Private datCoversChanged As Date = System.Data.SqlTypes.SqlDateTime.MinValue.Value
    Private bolDataLocked As Boolean = False
    Private bolCoversLocked As Boolean = False

#End Region

    ''' <summary>
    ''' Title, SortTitle and ImageFile go to the MovieItem base, and Title and ImageFile are also
    ''' written straight into strTitle and strImageFile. Every other argument lands unchanged in its
    ''' field with no checks. A Nothing LentTo, for example, is stored as Nothing and later compares
    ''' equal to "" in CoverIconUpperRight.
    ''' </summary>
    Public Sub New(ByVal owner As IModelItemOwner, ByVal Id As Object, ByVal MovieId As String, ByVal Title As String, ByVal SortTitle As String, ByVal Type As String, ByVal Year As Integer, ByVal Rating As Integer, ByVal Runtime As Integer, ByVal ParentalRating As Integer, ByVal ParentalDescription As String, ByVal Country As String, ByVal CollectionNumber As Integer, ByVal SeriesBoxSetItems As Integer, ByVal OpenedAsSeriesBoxSet As Boolean, ByVal Location As Integer, ByVal Added As Date, ByVal LentTo As String, ByVal BluRay3D As Boolean, ByVal ImageFile As String, ByVal WebServiceId As String, ByVal DataChanged As DateTime, ByVal CoversChanged As DateTime, ByVal DataLocked As Boolean, ByVal CoversLocked As Boolean, ByVal UpdateCheck As Date, ByVal QuickInfoDirectLoad As Boolean)
        MyBase.New(owner, Title, SortTitle, ImageFile)
        ' Created before the fields are filled and keyed by the same Id as objId.
        ' CoverIconUpperRight reads its DimentionNumber to choose the dimension overlay.
        itmMediaInfo = New TitleMediaInfo(Id)

        objId = Id
        strMovieId = MovieId
        strTitle = Title
        strType = Type
        strImageFile = ImageFile
        intYear = Year
        intRating = Rating
        intRuntime = Runtime
        intParentalRating = ParentalRating
        strParentalDescription = ParentalDescription
        strCountry = Country
        intCollectionNumber = CollectionNumber
        intSeriesBoxSetItems = SeriesBoxSetItems
        bolOpenedAsSeriesBoxSet = OpenedAsSeriesBoxSet
        intLocation = Location
        datAdded = Added
        strLentTo = LentTo
        bolBluRay3D = BluRay3D
        strWebServiceId = WebServiceId

        datDataChanged = DataChanged
        datCoversChanged = CoversChanged
        bolDataLocked = DataLocked
        bolCoversLocked = CoversLocked
        datUpdateCheck = UpdateCheck

        bolQuickInfoDirectLoad = QuickInfoDirectLoad

    End Sub

    ''' <summary>
    ''' If the item was opened as a series box-set
    ''' </summary>
    ''' <remarks>We need run on it-self, but also add the properties as options</remarks>
    Public Property OpenedAsSeriesBoxSet() As Boolean
        Get
            Return bolOpenedAsSeriesBoxSet
        End Get
        Set(value As Boolean)
            ' The field is stored before the notification fires, so a listener that reads the
            ' property back sees the new value.
            bolOpenedAsSeriesBoxSet = value
            FireOpenedAsSeriesBoxSetChanged()
        End Set
    End Property

    Private Sub FireOpenedAsSeriesBoxSetChanged()
        ' Property changes must be raised on the Media Center application thread. From any other
        ' thread, DeferredInvoke queues this same method to run there later, the check then
        ' passes, and FirePropertyChanged runs. A listener therefore sees whatever the field holds
        ' when the queued call executes.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("OpenedAsSeriesBoxSet")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireOpenedAsSeriesBoxSetChanged)
        End If
    End Sub

#Region "Public Icon Properties"

    ''' <summary>
    ''' A disc in the drive takes precedence over everything else. Otherwise the first match among
    ''' series box set, online, offline and in-changer wins, each needing its display setting to be
    ''' 1. Those settings default to 1, 0, 0 and 1. Example: an item that is online and in the
    ''' changer, with default settings, skips the online icon (setting 0) and gets the in-changer
    ''' icon. VB's And evaluates both sides, so each state property is read even when its setting is
    ''' off.
    ''' </summary>
    Public ReadOnly Property CoverIconLowerRight() As Image
        Get
            If Not bolCoverIconLowerRightLoaded Then
                Dim CoverProfile As String
                ' Type is matched exactly against "DVD", "Blu-ray" and "HD DVD". Any other Type
                ' leaves the image unchanged and skips the series, online, offline and changer
                ' icons, because the Else branch is never reached.
                If IsDiscInDrive Then
                    ' If the disc is in the drive we should show this icon
                    CoverProfile = Common.GetServerConfiguration("CoverProfile", "Default")

                    If Type = "DVD" Then
                        If File.Exists(Common.GetFilePath & "User Customization\Cover Profiles\" & CoverProfile & "\InDriveDVD.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/InDriveDVD.png")
                        Else
                            ' With no custom file, the style value "Modern" selects the Type2
                            ' resource. Any other value, including the default "Classic", selects
                            ' the plain resource. The same rule holds for every icon in this
                            ' property.
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveDVDType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveDVD")
                            End If
                        End If
                    ElseIf Type = "Blu-ray" Then
                        If File.Exists(Common.GetFilePath & "User Customization\Cover Profiles\" & CoverProfile & "\InDriveBD.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/InDriveBD.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveBDType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveBD")
                            End If
                        End If
                    ElseIf Type = "HD DVD" Then
                        If File.Exists(Common.GetFilePath & "User Customization\Cover Profiles\" & CoverProfile & "\InDriveHD.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/InDriveHD.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveHDType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInDriveHD")
                            End If
                        End If
                    End If

                Else

                    ' Otherwise only show the views if the icon(s) are selected to be shown
                    If CInt(Common.GetUserConfiguration("DisplaySeriesBoxSetIcon", "MCML Interface", 1, Nothing)) = 1 And IsSeriesBoxSet Then
                        ' And its a series, display the series icon
                        CoverProfile = Common.GetServerConfiguration("CoverProfile", "Default")
                        ' The profile is read only inside a branch that needs it, so no
                        ' configuration lookup happens when no icon applies.
                        If File.Exists(Common.GetFilePath & "User Customization\Cover Profiles\" & CoverProfile & "\SeriesBoxSet.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/SeriesBoxSet.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagSeriesBoxSetType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagSeriesBoxSet")
                            End If
                        End If
                    ElseIf CInt(Common.GetUserConfiguration("DisplayOnlineIcon", "MCML Interface", 0, Nothing)) = 1 And IsOnline Then
                        ' And its online, display the online icon
                        CoverProfile = Common.GetServerConfiguration("CoverProfile", "Default")
                        If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\Online.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/Online.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagOnlineType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagOnline")
                            End If
                        End If
                    ElseIf CInt(Common.GetUserConfiguration("DisplayOfflineIcon", "MCML Interface", 0, Nothing)) = 1 And IsOffline Then
                        ' And its offline, display the offline icon
                        CoverProfile = Common.GetServerConfiguration("CoverProfile", "Default")
                        If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\Offline.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/Offline.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagOfflineType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagOffline")
                            End If
                        End If
                    ElseIf CInt(Common.GetUserConfiguration("DisplayInChangerIcon", "MCML Interface", 1, Nothing)) = 1 And IsInChanger Then
                        ' And its in the changer, display the in changer icon
                        CoverProfile = Common.GetServerConfiguration("CoverProfile", "Default")
                        If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\InChanger.png") Then
                            imgCoverIconLowerRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/InChanger.png")
                        Else
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInChangerType2")
                            Else
                                imgCoverIconLowerRight = New Image("resx://MyMovies/MyMovies.Resources/FlagInChanger")
                            End If
                        End If
                    End If

                End If
            End If

            ' Returns the field as it stands, which is Nothing when no branch matched or when the
            ' in-drive Type was not one of the three known values.
            Return imgCoverIconLowerRight
        End Get
    End Property


    ''' <summary>
    ''' Shows the "new" flag only when DisplayNewIcon is 1 (default 0) and the days since datAdded
    ''' are at most DisplayNewIconDays (default 7). Example: added 7 days ago gives 7 &lt;= 7 and
    ''' shows; 8 days does not. An Added date in the future gives a negative difference and also
    ''' shows.
    ''' </summary>
    Public ReadOnly Property CoverIconLowerLeft() As Image
        Get
            If Not bolCoverIconLowerLeftLoaded Then
                If CInt(Common.GetUserConfiguration("DisplayNewIcon", "MCML Interface", 0, Nothing)) = 1 Then
                    If DateDiff(DateInterval.Day, datAdded, Now) <= CInt(Common.GetUserConfiguration("DisplayNewIconDays", "MCML Interface", 7, Nothing)) Then
                        Dim CoverProfile As String = Common.GetServerConfiguration("CoverProfile", "Default")
                        If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\New.png") Then
                            imgCoverIconLowerLeft = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/New.png")
                        Else
                            ' The lower-left icon follows the lower-right style setting, so both
                            ' corners always use the same look.
                            If CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) = "Modern" Then
                                imgCoverIconLowerLeft = New Image("resx://MyMovies/MyMovies.Resources/FlagNewType2")
                            Else
                                imgCoverIconLowerLeft = New Image("resx://MyMovies/MyMovies.Resources/FlagNew")
                            End If
                        End If
                    End If
                End If
            End If
            Return imgCoverIconLowerLeft
        End Get
    End Property


    ''' <summary>
    ''' Order is lent-out first (LentTo not empty, DisplayLentIcon default 1), then 3D (BluRay3D,
    ''' Display3DIcon default 1), then the dimension overlay (DisplayDimentionIcon default 1). With
    ''' default settings, an item that is neither lent nor 3D gets the dimension overlay. A Nothing
    ''' LentTo counts as empty under VB string comparison, so it shows no lent icon.
    ''' </summary>
    Public ReadOnly Property CoverIconUpperRight() As Image
        Get
            If Not bolCoverIconUpperRightLoaded Then
                Dim CoverProfile As String = Common.GetServerConfiguration("CoverProfile", "Default")
                If LentTo <> "" And CInt(Common.GetUserConfiguration("DisplayLentIcon", "MCML Interface", 1, Nothing)) = 1 Then
                    If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\LentOutOverlay.png") Then
                        imgCoverIconUpperRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/LentOutOverlay.png")
                    Else
                        ' The resource name appends the raw style value, for example "Classic"
                        ' gives LentOutOverlay_Classic, instead of using the Type2 suffix of the
                        ' lower corners. Any style value therefore needs its own matching
                        ' resource.
                        imgCoverIconUpperRight = New Image("resx://MyMovies/MyMovies.Resources/LentOutOverlay_" & CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)))
                    End If
                ElseIf BluRay3D And CInt(Common.GetUserConfiguration("Display3DIcon", "MCML Interface", 1, Nothing)) = 1 Then
                    If File.Exists(Common.GetFilePath() & "User Customization\Cover Profiles\" & CoverProfile & "\BluRay3DOverlay.png") Then
                        imgCoverIconUpperRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/BluRay3DOverlay.png")
                    Else
                        imgCoverIconUpperRight = New Image("resx://MyMovies/MyMovies.Resources/BluRay3DOverlay_" & CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)))
                    End If
                ElseIf CInt(Common.GetUserConfiguration("DisplayDimentionIcon", "MCML Interface", 1, Nothing)) = 1 Then
                    ' Both the custom file name and the resource name embed
                    ' itmMediaInfo.DimentionNumber. With style "Modern" and number N, the resource
                    ' becomes DimentionOverlay_Modern_N and the profile file
                    ' DimentionOverlay_N.png.
                    If File.Exists(Common.GetFilePath & "User Customization\Cover Profiles\" & CoverProfile & "\DimentionOverlay_" & itmMediaInfo.DimentionNumber & ".png") Then
                        imgCoverIconUpperRight = New Image("file://" & Common.GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & CoverProfile & "/DimentionOverlay_" & itmMediaInfo.DimentionNumber & ".png")
                    Else
                        imgCoverIconUpperRight = New Image("resx://MyMovies/MyMovies.Resources/DimentionOverlay_" & CStr(Common.GetUserConfiguration("CoverIconLowerRightStyle", "MCML Interface", "Classic", Nothing)) & "_" & itmMediaInfo.DimentionNumber)
                    End If
                End If
            End If
            Return imgCoverIconUpperRight
        End Get
    End Property

#End Region

End Class
