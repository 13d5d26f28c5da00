' Holds a list of movie trailers fetched from the web service for a Media Center MCML screen,
' together with the menus and flags that screen binds to. The filter, sort, limit and parental
' setters only record a change and set bolLoadRequired. Load then calls LoadTitles, which replaces
' the VirtualList with items built from the service's XML reply and clears the flag. Full data for
' an item is filled later: the VirtualList calls CompleteTitle when it needs that item, and
' CompleteTitle runs the item's Complete on a new thread. The options and sort menus built in the
' constructor change the filter and sort state and reload at once, while the Show properties and
' Cancel methods open and close menus through property-change notifications.
Imports BelneBex.WebService
Imports Microsoft.MediaCenter.UI
Imports System.Xml
Public Class MovieTrailerCollection
    Inherits Collection

    Private bolHasFocus As Boolean = False
    ''' <summary>
    ''' Each set raises the change through FireHasFocusChanged, even when the value is unchanged,
    ''' unlike the filter and sort setters further down.
    ''' </summary>
    Public Property HasFocus() As Boolean
        Get
            Return bolHasFocus
        End Get
        Set(ByVal Value As Boolean)
            bolHasFocus = Value
            FireHasFocusChanged()
        End Set
    End Property

    ''' <summary>
    ''' Property-change notifications must be raised on the Media Center application thread. When
    ''' called from another thread, this method queues itself with DeferredInvoke and returns, so
    ''' the notification fires later on the right thread instead of now.
    ''' </summary>
    Private Sub FireHasFocusChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("HasFocus")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireHasFocusChanged)
        End If
    End Sub

    ''' <summary>
    ''' Starts True so the first Load always fetches. Each filter, sort, limit or parental setter
    ''' sets it again when its value really changes. LoadTitles clears it only when it reaches its
    ''' end without an exception.
    ''' </summary>
    Private bolLoadRequired As Boolean = True
    ''' <summary>
    ''' Setting this does not load anything; it only decides whether the next Load call fetches.
    ''' </summary>
    Public Property IsLoadRequired() As Boolean
        Get
            Return bolLoadRequired
        End Get
        Set(ByVal Value As Boolean)
            bolLoadRequired = Value
        End Set
    End Property

    Public ReadOnly Property ItemDetailsCoversFullScreen() As Boolean
        Get
            ' Reads the user setting from the "MCML Interface" section, defaulting to "1". Only
            ' the exact value 1 counts as on, so 0 or 2 both give False; a non-numeric value makes
            ' CInt throw.
            Return CInt(Common.GetUserConfiguration("TrailerItemDetails-CoversFullScreen", "MCML Interface", "1")) = 1
        End Get
    End Property

    Public ReadOnly Property ItemCounterCoversFullScreen() As Boolean
        Get
            Return CInt(Common.GetUserConfiguration("TrailerItemCounter-CoversFullScreen", "MCML Interface", "1")) = 1
        End Get
    End Property

    Public ReadOnly Property CoverRowsCoversFullScreen() As Integer
        Get
            ' Same section, with a default of "3" rows. The stored string is parsed as a whole
            ' number and feeds CoverSizeCoversFullScreen.
            Return Integer.Parse(Common.GetUserConfiguration("TrailerCoverRows-CoversFullScreen", "MCML Interface", "3").ToString)
        End Get
    End Property

    Public ReadOnly Property CoverSizeCoversFullScreen() As Size
        Get
            ' Maps the row count to a cover size, with more rows giving smaller covers. The
            ' default of 3 rows returns 163 by 228, and 6 rows returns 81 by 113.
            Select Case CoverRowsCoversFullScreen
                Case 2
                    Return New Size(245, 343)
                Case 3
                    Return New Size(163, 228)
                Case 4
                    Return New Size(121, 170)
                Case 5
                    Return New Size(97, 136)
                Case 6
                    Return New Size(81, 113)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Number of titles asked of the service. LoadTitles sends 0 as is, and every choice in the
    ''' options menu sets it to 0.
    ''' </summary>
    Private intMaximumTitles As Integer = 30
    Public Property MaximumTitles() As Integer
        Get
            Return intMaximumTitles
        End Get
        Set(ByVal Value As Integer)
            ' Only a real change marks the list stale, so assigning the current value again causes
            ' no refetch on the next Load.
            If Not Value = intMaximumTitles Then
                intMaximumTitles = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Enum SortOrderValue
        Title
        Rating
        Runtime
        ProductionYear
        CinemaRelease
        DiscRelease
        ParentalLevel
        PublishedDate
    End Enum

    Enum SortDirectionValue
        ASC
        DESC
    End Enum

    ''' <summary>
    ''' Defaults are cinema release and ascending, the same sort the CinemaCurrent option sets. Both
    ''' values reach the service as their enum names through ToString, so renaming a member changes
    ''' the request.
    ''' </summary>
    Private enuSortOrder As SortOrderValue = SortOrderValue.CinemaRelease
    Public Property SortOrder() As SortOrderValue
        Get
            Return enuSortOrder
        End Get
        Set(ByVal Value As SortOrderValue)
            If Not Value = enuSortOrder Then
                enuSortOrder = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Private enuSortDirection As SortDirectionValue = SortDirectionValue.ASC
    Public Property SortDirection() As SortDirectionValue
        Get
            Return enuSortDirection
        End Get
        Set(ByVal Value As SortDirectionValue)
            If Not Value = enuSortDirection Then
                enuSortDirection = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The three menus are built once in the constructor and exposed read-only. Their items call
    ''' OptionInvoked, SortInvoked and ViewInvoked, and their cancel entries call the matching
    ''' Cancel method.
    ''' </summary>
    Private mndOptions As MenuData
    Public ReadOnly Property Options() As MenuData
        Get
            Return mndOptions
        End Get
    End Property

    Private mndSortOptions As MenuData
    Public ReadOnly Property SortOptions() As MenuData
        Get
            Return mndSortOptions
        End Get
    End Property

    Private mndViewOptions As MenuData
    Public ReadOnly Property ViewOptions() As MenuData
        Get
            Return mndViewOptions
        End Get
    End Property

    ''' <summary>
    ''' The constructor adds one options menu item per member, in value order, so reordering members
    ''' reorders the menu.
    ''' </summary>
    Enum OptionsValue
        AllTrailers
        CinemaCurrent
        CinemaComing
        CinemaLatest
    End Enum

    Enum ViewValue
        CoversFullScreen
    End Enum

    Enum FilterType
        ListType
        None
    End Enum

    ''' <summary>
    ''' With ListType, FilterValue is sent to the service as the list name. With None, the literal
    ''' "None" is sent instead and FilterValue is not read.
    ''' </summary>
    Private enuFilter As FilterType = FilterType.ListType
    Public Property Filter() As FilterType
        Get
            Return enuFilter
        End Get
        Set(ByVal Value As FilterType)
            If Not Value = enuFilter Then
                enuFilter = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds a list name such as "CinemaCurrent". The setter compares it with Equals, so a
    ''' different string marks the list stale.
    ''' </summary>
    Private objFilterValue As Object = "CinemaCurrent"
    Public Property FilterValue() As Object
        Get
            Return objFilterValue
        End Get
        Set(ByVal Value As Object)
            If Not Value.Equals(objFilterValue) Then
                objFilterValue = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Enum Filter2Type
        ListType
        None
    End Enum

    Private enuFilter2 As Filter2Type = Filter2Type.None
    Public Property Filter2() As Filter2Type
        Get
            Return enuFilter2
        End Get
        Set(ByVal Value As Filter2Type)
            If Not Value = enuFilter2 Then
                enuFilter2 = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Private objFilter2Value As Object = 0
    Public Property Filter2Value() As Object
        Get
            Return objFilter2Value
        End Get
        Set(ByVal Value As Object)
            If Not Value.Equals(objFilter2Value) Then
                objFilter2Value = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both parental levels start at 8, and LoadTitles sets them back to 8 when parental controls
    ''' are unlocked.
    ''' </summary>
    Private intParentalLevel As Integer = 8
    Public Property ParentalLevel() As Integer
        Get
            Return intParentalLevel
        End Get
        Set(ByVal Value As Integer)
            If Not Value = intParentalLevel Then
                intParentalLevel = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Private intParentalTVLevel As Integer = 8
    Public Property ParentalTVLevel() As Integer
        Get
            Return intParentalTVLevel
        End Get
        Set(ByVal Value As Integer)
            If Not Value = intParentalTVLevel Then
                intParentalTVLevel = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    Private bolBlockUnrated As Boolean = False
    Public Property BlockUnrated() As Boolean
        Get
            Return bolBlockUnrated
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = bolBlockUnrated Then
                bolBlockUnrated = Value
                bolLoadRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Items so bindings receive the VirtualList. LoadTitles replaces this
    ''' instance on every load, then raises "Items" so the UI rebinds to the new list.
    ''' </summary>
    Public Shadows ReadOnly Property Items() As VirtualList
        Get
            Return lstVirtualItems
        End Get
    End Property

    Dim itmSelectedItem As GalleryItem
    Public Property SelectedItem() As GalleryItem
        Get
            Return itmSelectedItem
        End Get
        Set(ByVal value As GalleryItem)
            ' The notification fires on every assignment, even when the same item is set again.
            itmSelectedItem = value
            FirePropertyChanged("SelectedItem")
        End Set
    End Property

    ''' <summary>
    ''' Entry point for the screen. It fetches nothing unless the initial state or a setter flagged
    ''' a reload, so calling it each time the screen is entered is cheap.
    ''' </summary>
    Public Sub Load()
        Common.WriteLog("MovieTrailerCollection.Load")

        If bolLoadRequired Then LoadTitles()
    End Sub

    Private Sub LoadTitles()
        Common.WriteLog("MCML.MovieTrailerCollection.LoadTitles - Parental Level '" & intParentalLevel.ToString & "', Block Unrated '" & bolBlockUnrated.ToString & "'")

        Try
            ' if this is a child unlock the full collection for Parent access
            If Not Application.Current Is Nothing Then
                If Application.Current.ParentalControlsUnlocked = True Then
                    intParentalLevel = 8
                    intParentalTVLevel = 8
                    bolBlockUnrated = False
                End If
            End If

            Dim intIncludeUnrated As Integer = 1
            If bolBlockUnrated Then intIncludeUnrated = 0

            Common.WriteLog("MCML.MovieTrailerCollection.LoadTitles - Creating VirtualList")
            ' The new list is created before the request. If the service returns nothing, a
            ' non-"ok" status or an error, the collection ends up empty rather than keeping its
            ' old titles.
            lstVirtualItems = New VirtualList(Me, Nothing)

            Common.WriteLog("MCML.MovieTrailerCollection.LoadTitles - Enabling SlowDataRequests")
            lstVirtualItems.EnableSlowDataRequests = True
            ' The list calls CompleteTitle when it needs full data for an item, so only summary
            ' attributes are read below.
            lstVirtualItems.RequestSlowDataHandler = AddressOf CompleteTitle

            ' This local shadows the field of the same name. It takes any non-zero limit and stays
            ' 0 otherwise, so it always carries the field's value into the request.
            Dim intMaximumTitles As Integer = 0
            If Not Me.intMaximumTitles.Equals(0) Then
                intMaximumTitles = Me.intMaximumTitles
            End If

            ' Seconds from machine configuration, with a default of 10. It is multiplied by 1000
            ' for Timeout, so the default gives 10000.
            Dim intMinimumTimeOut As Integer = Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 10)

            Dim objWebService As New WebServiceV3
            ' Expected to fill Application.Current.strWebServiceHandShake, which both branches
            ' check. If that is still Nothing, no request is made.
            Application.Current.EnsureWebServiceHandShake(objWebService)
            objWebService.Timeout = intMinimumTimeOut * 1000

            ' get trailer list from web service
            Dim nodRoot As XmlNode = Nothing
            ' Any service error is passed on to the outer handler, which reports it and leaves
            ' bolLoadRequired set, so the next Load tries again.
            Try
                ' Both branches make the same call and differ only in the list name. With no
                ' network or no handshake, nodRoot stays Nothing and the collection is left empty
                ' but still marked as loaded.
                Select Case enuFilter
                    Case FilterType.ListType
                        If My.Computer.Network.IsAvailable Then
                            If Not Application.Current.strWebServiceHandShake Is Nothing Then
                                nodRoot = objWebService.ListTrailersV2(Application.Current.strWebServiceHandShake, objFilterValue.ToString, enuSortOrder.ToString, enuSortDirection.ToString, intMaximumTitles, Common.GetUserConfiguration("Country", "", "").ToString, True, False, CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048)), intParentalLevel, bolBlockUnrated, CInt(Common.GetUserConfiguration("Language", "", "1033")))
                            End If
                        End If
                    Case FilterType.None
                        If My.Computer.Network.IsAvailable Then
                            If Not Application.Current.strWebServiceHandShake Is Nothing Then
                                nodRoot = objWebService.ListTrailersV2(Application.Current.strWebServiceHandShake, "None", enuSortOrder.ToString, enuSortDirection.ToString, intMaximumTitles, Common.GetUserConfiguration("Country", "", "").ToString, True, False, CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048)), intParentalLevel, bolBlockUnrated, CInt(Common.GetUserConfiguration("Language", "", "1033")))
                            End If
                        End If
                End Select
            Catch ex As Exception
                Throw
            End Try

            If Not nodRoot Is Nothing Then
                ' Any status other than "ok" is treated like no reply, and no items are added.
                If Common.GetNodeAttribute(nodRoot, "status") = "ok" Then
                    Dim strCoverFullPath As String
                    Dim strID As String
                    Dim strMovieID As String
                    Dim strTitle As String
                    Dim strSortTitle As String
                    Dim intYear As Integer
                    Dim intRuntime As Integer
                    Dim intRating As Integer
                    Dim intParentalRating As Integer
                    Dim strParentalDescription As String
                    Dim strCountry As String
                    Dim lstNodes As XmlNodeList
                    Dim strCover As String
                    Dim strCoverMedium As String
                    Dim nodItem As XmlNode
                    ' Each trailer element becomes one MovieTrailerItem in document order, so the
                    ' order the service returns is kept.
                    lstNodes = nodRoot.SelectNodes("trailers/trailer")
                    For Each nodItem In lstNodes
                        strID = Common.GetNodeAttribute(nodItem, "id")
                        strTitle = Common.GetNodeAttribute(nodItem, "title")
                        strSortTitle = Common.GetNodeAttribute(nodItem, "sorttitle")
                        strMovieID = Common.GetNodeAttribute(nodItem, "movieid")
                        ' Missing numeric attributes default to 0, except parental rating, which
                        ' defaults to -1 so an absent rating is told apart from a real 0. A
                        ' non-numeric value makes CInt throw, which ends the whole load in the
                        ' outer handler.
                        intYear = CInt(Common.GetNodeAttribute(nodItem, "year", "0"))
                        intRuntime = CInt(Common.GetNodeAttribute(nodItem, "runtime", "0"))
                        intRating = CInt(Common.GetNodeAttribute(nodItem, "rating", "0"))
                        intParentalRating = CInt(Common.GetNodeAttribute(nodItem, "parentalrating", "-1"))
                        strParentalDescription = Common.GetNodeAttribute(nodItem, "parentaldescription")
                        strCountry = Common.GetNodeAttribute(nodItem, "country")
                        strCover = Common.GetNodeAttribute(nodItem, "cover")
                        strCoverMedium = Common.GetNodeAttribute(nodItem, "covermedium")
                        ' The medium cover is used whenever the service sends one.
                        If Not strCoverMedium = "" Then strCover = strCoverMedium
                        ' Looks for a cached copy under the common application data folder.
                        ' Slashes become backslashes and only the bare file name is kept, with a
                        ' .jpg extension, so a cover of "covers/1234.png" is looked up as
                        ' TrailerCache\1234.jpg.
                        strCoverFullPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\TrailerCache\" & System.IO.Path.GetFileNameWithoutExtension(strCover.Replace("/", "\")) & ".jpg"
                        ' When the cached file exists, its local path replaces the service value;
                        ' otherwise the service value is passed on unchanged.
                        If System.IO.File.Exists(strCoverFullPath) Then strCover = strCoverFullPath
                        lstVirtualItems.Add(New MovieTrailerItem(Me, strID, strMovieID, strTitle, strSortTitle, intYear, intRating, intRuntime, intParentalRating, strParentalDescription, strCountry, strCover))
                    Next
                End If
            End If

            ' Raised even when no items were added, so the UI always picks up the replacement
            ' list.
            FirePropertyChanged("Items")
            Common.WriteLog("MCML.MovieTrailerCollection.LoadTitles - Done")
            bolLoadRequired = False
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the VirtualList requests slow data for one index. Each request starts its own
    ''' thread running that item's Complete and returns without waiting, so several items can be
    ''' completed at the same time.
    ''' </summary>
    Private Sub CompleteTitle(ByVal list As VirtualList, ByVal index As Integer)

        Dim itmMovie As MovieTrailerItem
        itmMovie = CType(list(index), MovieTrailerItem)

        ' actually load detailed movie data
        Dim thrCompleteTitle As Threading.Thread
        thrCompleteTitle = New Threading.Thread(AddressOf itmMovie.Complete)
        thrCompleteTitle.Start()
    End Sub

    Private Sub ViewInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objItem As Command, objMenuItem As MenuItem, enuValue As ViewValue

            objItem = CType(sender, Command)
            objMenuItem = CType(objItem.Owner, MenuItem)
            enuValue = CInt(objMenuItem.Value)
            Select Case enuValue
                Case ViewValue.CoversFullScreen
            End Select
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item's Value holds the SortOrderValue given in the constructor. It is written
    ''' through the SortOrder property, which sets the reload flag; the menu is then closed and
    ''' LoadTitles runs at once instead of waiting for Load, clearing that flag again.
    ''' </summary>
    Private Sub SortInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objItem As Command, objMenuItem As MenuItem, enuValue As SortOrderValue

            objItem = CType(sender, Command)
            objMenuItem = CType(objItem.Owner, MenuItem)
            enuValue = CInt(objMenuItem.Value)
            SortOrder = enuValue
            ShowSort = False
            LoadTitles()
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each option writes the backing fields directly, bypassing the setters, so no flag is raised
    ''' and LoadTitles is called straight away. Every choice sorts ascending and sets the limit to
    ''' 0, and AllTrailers also drops the filter and sorts by title.
    ''' </summary>
    Private Sub OptionInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Dim objItem As Command
        Dim objMenuItem As MenuItem
        Dim enuValue As OptionsValue
        Try
            objItem = CType(sender, Command)
            objMenuItem = CType(objItem.Owner, MenuItem)
            enuValue = CInt(objMenuItem.Value)
            ShowOptions = False
            Select Case enuValue
                Case OptionsValue.AllTrailers
                    enuFilter = FilterType.None
                    objFilterValue = Nothing
                    enuSortOrder = SortOrderValue.Title
                    enuSortDirection = SortDirectionValue.ASC
                    intMaximumTitles = 0
                    LoadTitles()
                Case OptionsValue.CinemaComing
                    enuFilter = FilterType.ListType
                    objFilterValue = "CinemaComing"
                    enuSortOrder = SortOrderValue.CinemaRelease
                    enuSortDirection = SortDirectionValue.ASC
                    intMaximumTitles = 0
                    LoadTitles()
                Case OptionsValue.CinemaCurrent
                    enuFilter = FilterType.ListType
                    objFilterValue = "CinemaCurrent"
                    enuSortOrder = SortOrderValue.CinemaRelease
                    enuSortDirection = SortDirectionValue.ASC
                    intMaximumTitles = 0
                    LoadTitles()
                Case OptionsValue.CinemaLatest
                    enuFilter = FilterType.ListType
                    objFilterValue = "CinemaLatest"
                    enuSortOrder = SortOrderValue.PublishedDate
                    enuSortDirection = SortDirectionValue.ASC
                    intMaximumTitles = 0
                    LoadTitles()
            End Select
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the three menus. Each enum member becomes a MenuItem whose Value is that member and
    ''' whose command calls the matching handler, which casts Value back with CInt. Each menu also
    ''' gets a shared cancel item and a CancelCommand that only hides it.
    ''' </summary>
    Sub New()

        Try
            mndOptions = New MenuData
            mndOptions.CancelCommand = New Command(Me, AddressOf OptionsCancel)

            ' One item per OptionsValue member; a member with no Case here would get an empty
            ' label.
            For Each Value As OptionsValue In [Enum].GetValues(GetType(OptionsValue))
                Dim strName As String = ""
                Select Case Value
                    Case OptionsValue.AllTrailers
                        strName = Common.LocalizationString(50068)
                    Case OptionsValue.CinemaComing
                        strName = Common.LocalizationString(50069)
                    Case OptionsValue.CinemaCurrent
                        strName = Common.LocalizationString(50070)
                    Case OptionsValue.CinemaLatest
                        strName = Common.LocalizationString(50071)
                End Select
                Dim itmItem As MenuItem = New MenuItem(Value, strName)
                itmItem.Command = New Command(itmItem, AddressOf OptionInvoked)
                mndOptions.UniqueItems.Add(itmItem)
            Next

            mndOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024), New Command(Me, AddressOf OptionsCancel)))

            mndSortOptions = New MenuData
            mndSortOptions.CancelCommand = New Command(Me, AddressOf SortCancel)

            For Each Value As SortOrderValue In [Enum].GetValues(GetType(SortOrderValue))
                Dim strName As String = ""
                Select Case Value
                    Case SortOrderValue.Title
                        strName = Common.LocalizationString(50072)
                    Case SortOrderValue.Rating
                        strName = Common.LocalizationString(50073)
                    Case SortOrderValue.Runtime
                        strName = Common.LocalizationString(50074)
                    Case SortOrderValue.ProductionYear
                        strName = Common.LocalizationString(50075)
                    Case SortOrderValue.CinemaRelease
                        strName = Common.LocalizationString(50076)
                    Case SortOrderValue.DiscRelease
                        strName = Common.LocalizationString(50077)
                    Case SortOrderValue.ParentalLevel
                        strName = Common.LocalizationString(50078)
                    Case SortOrderValue.PublishedDate
                        strName = Common.LocalizationString(50079)
                End Select
                Dim itmItem As MenuItem = New MenuItem(Value, strName)
                itmItem.Command = New Command(itmItem, AddressOf SortInvoked)
                mndSortOptions.UniqueItems.Add(itmItem)
            Next

            mndSortOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024), New Command(Me, AddressOf SortCancel)))

            mndViewOptions = New MenuData
            mndViewOptions.CancelCommand = New Command(Me, AddressOf ViewCancel)

            ' The view menu has a single item, built directly rather than from the ViewValue
            ' members.
            Dim itmView As MenuItem = New MenuItem(ViewValue.CoversFullScreen, Common.LocalizationString(50106))
            itmView.Command = New Command(itmView, AddressOf ViewInvoked)
            mndViewOptions.UniqueItems.Add(itmView)

            mndViewOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024), New Command(Me, AddressOf ViewCancel)))

        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each Show flag decides whether its menu is visible and notifies only on a real change. The
    ''' matching Cancel method just sets the flag back to False, which hides that menu.
    ''' </summary>
    Private bolShowGenres As Boolean = False
    Public Property ShowGenres() As Boolean
        Get
            Return bolShowGenres
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowGenres) Then
                bolShowGenres = Value
                FirePropertyChanged("ShowGenres")
            End If
        End Set
    End Property

    Sub GenresCancel()
        ShowGenres = False
    End Sub

    Private bolShowFilters As Boolean = False
    Public Property ShowFilters() As Boolean
        Get
            Return bolShowFilters
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowFilters) Then
                bolShowFilters = Value
                FirePropertyChanged("ShowFilters")
            End If
        End Set
    End Property

    Sub FiltersCancel()
        ShowFilters = False
    End Sub

    Private bolShowCategories As Boolean = False
    Public Property ShowCategories() As Boolean
        Get
            Return bolShowCategories
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowCategories) Then
                bolShowCategories = Value
                FirePropertyChanged("ShowCategories")
            End If
        End Set
    End Property

    Sub CategoriesCancel()
        ShowCategories = False
    End Sub

    Private bolShowSort As Boolean = False
    Public Property ShowSort() As Boolean
        Get
            Return bolShowSort
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowSort) Then
                bolShowSort = Value
                FirePropertyChanged("ShowSort")
            End If
        End Set
    End Property

    Sub SortCancel()
        ShowSort = False
    End Sub

    Private bolShowView As Boolean = False
    Public Property ShowView() As Boolean
        Get
            Return bolShowView
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowView) Then
                bolShowView = Value
                FirePropertyChanged("ShowView")
            End If
        End Set
    End Property

    Sub ViewCancel()
        ShowView = False
    End Sub

    Private bolShowOptions As Boolean = False
    Public Property ShowOptions() As Boolean
        Get
            Return bolShowOptions
        End Get
        Set(ByVal Value As Boolean)
            If (Not Value = bolShowOptions) Then
                bolShowOptions = Value
                FirePropertyChanged("ShowOptions")
            End If
        End Set
    End Property

    Sub OptionsCancel()
        ShowOptions = False
    End Sub
End Class
