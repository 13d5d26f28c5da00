' MovieCollection holds the list of titles a Media Center gallery shows, and the menus and layout
' values that drive that list. The filter, sort, limit and parental settings live in private
' fields. Their setters only mark a reload, and the actual reload happens when Load, a menu
' handler or a custom button calls LoadTitles. LoadTitles builds one SQL query from the current
' settings, reads 24 columns per row into MovieDatabaseItem objects inside a VirtualList, and then
' raises the Items change. Item details are completed later on worker threads through
' CompleteTitle. The constructor builds the filter, option, sort and view menus once, while the
' genre and category menus are built on the first Load and rebuilt by ParentalControlsChanged.
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.MediaCenter.UI
Imports System.Threading
Imports System.Data.Common
Imports System.IO
Imports System.Xml
Partial Public Class MovieCollection
  Inherits Collection

#Region "Private Variables"

  ''' <summary>
  ''' Backs HasFocus. Every set raises a change notification, even when the value does not change.
  ''' </summary>
  Private bolHasFocus As Boolean = False
  ''' <summary>
  ''' Starts True so the first Load queries the database. The filter, sort, limit and parental
  ''' setters set it again only when their value actually changes. Only a load that completes clears
  ''' it, so after a failed load the next Load retries.
  ''' </summary>
  Private bolLoadRequired As Boolean = True
  ''' <summary>
  ''' Passed unchanged into every MovieDatabaseItem built from a database row. Items for discs found
  ''' in drives always get False instead.
  ''' </summary>
  Private bolSeriesBoxSet As Boolean = False
  ''' <summary>
  ''' Read through IncludeSeriesBoxSetItems in LoadTitles. There True becomes 0 and False becomes 1
  ''' for the last argument of the title functions.
  ''' </summary>
  Private bolIncludeSeriesBoxSetItems As Boolean = False
  ''' <summary>
  ''' Both this and the ShowDiscsInDrives user setting must allow it before LoadTitles adds items
  ''' for discs found in drives.
  ''' </summary>
  Private bolDisplayDiscsInDrives As Boolean = True
  ''' <summary>
  ''' The parental fields start at these values. LoadTitles, BuildGenres and BuildCategories write
  ''' the same values back into them whenever Application.Current reports parental controls as
  ''' unlocked.
  ''' </summary>
  Private intParentalLevel As Integer = 8
  Private intParentalTVLevel As Integer = 8
  Private bolBlockUnrated As Boolean = False
  ''' <summary>
  ''' The three category values are passed as plain integers into the title functions, in restrict,
  ''' exclude, include order.
  ''' </summary>
  Private intParentalCategoryRestrict As Integer = 0
  Private intParentalCategoryExclude As Integer = 0
  Private intParentalCategoryInclude As Integer = 0
  ''' <summary>
  ''' Zero means no limit. Any other value becomes a TOP clause in LoadTitles.
  ''' </summary>
  Private intMaximumTitles As Integer = 0
  ''' <summary>
  ''' The Rating sort overwrites enuSortDirection with DESC inside LoadTitles, so this field pair
  ''' can change during a load.
  ''' </summary>
  Private enuSortOrder As SortOrderValue = SortOrderValue.Title
  Private enuSortDirection As SortDirectionValue = SortDirectionValue.ASC
  ''' <summary>
  ''' Selects which query shape LoadTitles builds.
  ''' </summary>
  Private enuFilter As FilterType = FilterType.None
  ''' <summary>
  ''' Holds the id the current filter works on: a category, genre, filter, person, series holder or
  ''' the title to compare against. LoadTitles reads it with CInt, so the Nothing that the option
  ''' handlers store reads as 0.
  ''' </summary>
  Private objFilterValue As Object = 0
  ''' <summary>
  ''' Only the Person filter consults this field, and PersonType then narrows the match to the
  ''' person role held in objFilter2Value.
  ''' </summary>
  Private enuFilter2 As Filter2Type = Filter2Type.None
  Private objFilter2Value As Object = 0
  Private itmSelectedItem As GalleryItem
  ''' <summary>
  ''' mndGenres and mndCategories are replaced whole by BuildGenres and BuildCategories. The other
  ''' four menus are built once by the constructor and stay Nothing if its connection does not open.
  ''' </summary>
  Private mndGenres As MenuData
  Private mndFilters As MenuData
  Private mndCategories As MenuData
  Private mndOptions As MenuData
  Private mndSortOptions As MenuData
  Private mndViewOptions As MenuData
  ''' <summary>
  ''' Nothing until View is first read, which fills it from the user configuration. LoadByTitleIds
  ''' also writes it.
  ''' </summary>
  Private strView As String = Nothing
  ''' <summary>
  ''' DefaultImage caches its image here after the first successful load. While both image sources
  ''' fail it stays Nothing, so the next read tries again.
  ''' </summary>
  Private imgDefault As Microsoft.MediaCenter.UI.Image = Nothing
  ''' <summary>
  ''' Inset.Zero marks the margins as not yet computed. ViewInvoked sets it back to that value.
  ''' </summary>
  Private insDefaultImageTextMargins As Inset = Inset.Zero

#End Region

#Region "Public Enumerations"

  ''' <summary>
  ''' The values are explicit. LoadTitles picks its query with a Select on this value, and None
  ''' falls to the branch that lists all titles allowed by the parental settings.
  ''' </summary>
  Public Enum FilterType
    Category = 0
    Genre = 1
    Filter = 2
    NotWatched = 3
    OnlineTitles = 4
    OfflineTitles = 5
    Person = 6
    SeriesBoxSets = 7
    SimilarMovies = 8
    LastAdded = 9
    None = 10
  End Enum

  ''' <summary>
  ''' Only matters when Filter is Person. PersonType adds a role condition taken from Filter2Value,
  ''' and None leaves every role in.
  ''' </summary>
  Public Enum Filter2Type
    PersonType = 0
    None = 1
  End Enum

  ''' <summary>
  ''' LoadTitles turns these into the SQL keywords ASC and DESC after its sort column is chosen.
  ''' </summary>
  Public Enum SortDirectionValue
    ASC
    DESC
  End Enum

  ''' <summary>
  ''' Enum.GetValues returns members in value order, so this declaration order is the order of the
  ''' constructor's sort menu.
  ''' </summary>
  Public Enum SortOrderValue
    Title
    Rating
    Runtime
    ProductionYear
    DiscRelease
    ParentalLevel
    CollectionNumber
    AddedDate
    Watched
  End Enum

  ''' <summary>
  ''' ViewInvoked maps each member to the View string with the same name, so a member renamed here
  ''' must also change there.
  ''' </summary>
  Public Enum ViewValue
    CoversFullScreen
    CoversAndDetails
    CoversCentered
    ListAndDetails
    CoverRowAndDetails
    CoverStrip
  End Enum

  ''' <summary>
  ''' Declaration order is the order of the options menu the constructor builds, because it loops
  ''' over Enum.GetValues.
  ''' </summary>
  Public Enum OptionsValue
    AllTitles
    OnlineTitles
    OfflineTitles
    NotWatched
    Genres
    Filters
    Categories
    LastAdded
    Series
  End Enum

#End Region

#Region "Public Properties"

  Public Property HasFocus() As Boolean
    Get
      Return bolHasFocus
    End Get
    Set(ByVal value As Boolean)
      bolHasFocus = value
      FireHasFocusChanged()
    End Set
  End Property

  ''' <summary>
  ''' Property change notifications must be raised on the application thread. When called from
  ''' another thread, the method queues itself with DeferredInvoke, and the queued call then takes
  ''' the first branch.
  ''' </summary>
  Private Sub FireHasFocusChanged()
    If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
      FirePropertyChanged("HasFocus")
    Else
      Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireHasFocusChanged)
    End If
  End Sub

  ''' <summary>
  ''' Lets a caller force or skip the next Load directly, without the change check the filter and
  ''' sort setters make.
  ''' </summary>
  Public Property IsLoadRequired() As Boolean
    Get
      Return bolLoadRequired
    End Get
    Set(ByVal value As Boolean)
      bolLoadRequired = value
    End Set
  End Property

  Public Property SeriesBoxSet() As Boolean
    Get
      Return bolSeriesBoxSet
    End Get
    Set(ByVal value As Boolean)
      bolSeriesBoxSet = value
    End Set
  End Property

  Public Property IncludeSeriesBoxSetItems() As Boolean
    Get
      Return bolIncludeSeriesBoxSetItems
    End Get
    Set(ByVal value As Boolean)
      bolIncludeSeriesBoxSetItems = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the image named by the MissingImage attribute of the active cover profile under User
  ''' Customization\Cover Profiles. It falls back to the built-in resource image when the profile
  ''' file, its CoverProfile element or the named image is missing or fails to load.
  ''' </summary>
  Public ReadOnly Property DefaultImage() As Microsoft.MediaCenter.UI.Image
    Get
      If imgDefault Is Nothing Then
        ' The profile name comes from the server configuration, "Default" when unset. It selects
        ' the XML file with that name in the profiles folder.
        Dim strConfig As String = GetServerConfiguration("CoverProfile", "Default")
        If File.Exists(GetFilePath() & "User Customization\Cover Profiles\" & strConfig & ".xml") Then
          Dim xdoCovers As New XmlDocument
          Try
            xdoCovers.Load(GetFilePath() & "User Customization\Cover Profiles\" & strConfig & ".xml")
          Catch ex As Exception
            ' A parse failure is only logged. The still-empty document then has no
            ' DocumentElement, so the profile branch below is skipped and the resource image is
            ' used.
            WriteLog(ex.Message & ex.StackTrace, True)
          End Try
          If Not xdoCovers.DocumentElement Is Nothing Then
            Dim xndCovers As XmlNode = xdoCovers.SelectSingleNode("CoverProfile")
            If Not xndCovers Is Nothing Then
              ' The attribute names an image file relative to the profiles folder. A missing
              ' attribute gives an empty name, and then the File.Exists test below decides.
              Dim strDefaultImage As String = GetNodeAttribute(xndCovers, "MissingImage", "")
              If File.Exists(GetFilePath() & "User Customization\Cover Profiles\" & strDefaultImage) Then
                Try
                  imgDefault = New Microsoft.MediaCenter.UI.Image("file://" & GetFilePath().Replace("\", "/") & "User Customization/Cover Profiles/" & strDefaultImage)
                Catch ex As Exception
                End Try
              End If
            End If
          End If
        End If
      End If
      ' Runs when the profile gave no image. Once an image is cached, both branches are skipped
      ' and every later read returns the cached object.
      If imgDefault Is Nothing Then
        Try
          imgDefault = New Microsoft.MediaCenter.UI.Image("resx://MyMovies/MyMovies.Resources/MovieNoCover")
        Catch ex As Exception
        End Try
      End If
      Return imgDefault
    End Get
  End Property

#Region "CoversFullScreen"

  ''' <summary>
  ''' The Boolean layout switches all follow one pattern: the user setting under MCML Interface is
  ''' converted with CInt, and only 1 counts as True. A setting that is not a number makes CInt
  ''' throw to the caller.
  ''' </summary>
  Public ReadOnly Property ItemDetailsCoversFullScreen() As Boolean
    Get
      Return CInt(GetUserConfiguration("ItemDetails-CoversFullScreen", "MCML Interface", "1")) = 1
    End Get
  End Property

  Public ReadOnly Property ItemCounterCoversFullScreen() As Boolean
    Get
      Return CInt(GetUserConfiguration("ItemCounter-CoversFullScreen", "MCML Interface", "1")) = 1
    End Get
  End Property

  ''' <summary>
  ''' Parsed from text, default 3. The result goes to CoverSizeByRow, which has sizes only for 2 to
  ''' 6 rows.
  ''' </summary>
  Public ReadOnly Property CoverRowsCoversFullScreen() As Integer
    Get
      Return Integer.Parse(GetUserConfiguration("CoverRows-CoversFullScreen", "MCML Interface", "3").ToString())
    End Get
  End Property

  ''' <summary>
  ''' Example: with the default 3 rows this is CoverSize(163, 228), which is then scaled by the
  ''' cover profile's width.
  ''' </summary>
  Public ReadOnly Property CoverSizeCoversFullScreen() As Microsoft.MediaCenter.UI.Size
    Get
        Return CoverSizeByRow(CoverRowsCoversFullScreen)
    End Get
  End Property

  ''' <summary>
  ''' Derived from this view's cover size, but only when TextMargins has nothing cached. Otherwise
  ''' the cached margins of whichever view computed them first are returned.
  ''' </summary>
  Public ReadOnly Property TextMarginsCoversFullScreen() As Microsoft.MediaCenter.UI.Inset
    Get
      Return TextMargins(CoverSizeCoversFullScreen)
    End Get
  End Property

#End Region

#Region "CoversAndDetails"

  Public ReadOnly Property CoverRowsCoversAndDetails() As Integer
    Get
      ' Same parsing rule as the full screen view, default 3, and also passed through
      ' CoverSizeByRow.
      Return Integer.Parse(GetUserConfiguration("CoverRows-CoversAndDetails", "MCML Interface", "3").ToString())
    End Get
  End Property

  Public ReadOnly Property CoverSizeCoversAndDetails() As Microsoft.MediaCenter.UI.Size
    Get
        Return CoverSizeByRow(CoverRowsCoversAndDetails)
    End Get
  End Property

  Public ReadOnly Property TextMarginsCoversAndDetails() As Microsoft.MediaCenter.UI.Inset
    Get
      Return TextMargins(CoverSizeCoversAndDetails)
    End Get
  End Property

#End Region

#Region "CoversCentered"

  ''' <summary>
  ''' Returns the raw setting text rather than a Boolean, default "FadingIn", so the markup compares
  ''' strings.
  ''' </summary>
  Public ReadOnly Property ItemDetailsCoversCentered() As String
    Get
        Return GetUserConfiguration("ItemDetails-CoversCentered", "MCML Interface", "FadingIn")
    End Get
  End Property

  Public ReadOnly Property ItemCounterCoversCentered() As Boolean
    Get
        Return (CInt(GetUserConfiguration("ItemCounter-CoversCentered", "MCML Interface", "1")) = 1)
    End Get
  End Property

  ''' <summary>
  ''' Fixed at 3 rows. The cover size below is fixed as well and does not depend on this value.
  ''' </summary>
  Public ReadOnly Property CoverRowsCoversCentered() As Integer
    Get
      Return 3
    End Get
  End Property

  Public ReadOnly Property CoverSizeCoversCentered() As Microsoft.MediaCenter.UI.Size
    Get
        Return CoverSize(163, 228)
    End Get
  End Property

  Public ReadOnly Property TextMarginsCoversCentered() As Microsoft.MediaCenter.UI.Inset
    Get
      Return TextMargins(CoverSizeCoversCentered)
    End Get
  End Property

#End Region

#Region "CoverStrip"

  Public ReadOnly Property CoverRowsCoverStrip() As Integer
    Get
      ' Default 2. One row is also the setting that makes LoadTitles and LoadByTitleIds load item
      ' details directly in this view.
      Return Integer.Parse(GetUserConfiguration("CoverRows-CoverStrip", "MCML Interface", "2").ToString())
    End Get
  End Property

  Public ReadOnly Property CoverSizeCoverStrip() As Microsoft.MediaCenter.UI.Size
    Get
        ' Only 1 and 2 rows have sizes here. Any other row count ends the Select without a Return,
        ' so the getter yields the Size type's default value.
        Select Case CoverRowsCoverStrip
        Case 1
          Return CoverSize(181, 253)
        Case 2
          Return CoverSize(131, 184)
        End Select
    End Get
  End Property

  Public ReadOnly Property TextMarginsCoverStrip() As Microsoft.MediaCenter.UI.Inset
    Get
      Return TextMargins(CoverSizeCoverStrip)
    End Get
  End Property

#End Region

#Region "CoverRowAndDetails"

  Public ReadOnly Property LayoutTypeCoverRowAndDetails() As String
    Get
      ' Returned as text, default "Flat", for the markup to compare.
      Return GetUserConfiguration("LayoutType-CoverRowAndDetails", "MCML Interface", "Flat")
    End Get
  End Property

  Public ReadOnly Property ItemDetailsCoverRowAndDetails() As String
    Get
      ' Default "Shown". The constructor compares this with "Hidden" to choose the label of the
      ' view menu entry.
      Return GetUserConfiguration("ItemDetails-CoverRowAndDetails", "MCML Interface", "Shown")
    End Get
  End Property

  Public ReadOnly Property ItemCounterCoverRowAndDetails() As Boolean
    Get
      Return CInt(GetUserConfiguration("ItemCounter-CoverRowAndDetails", "MCML Interface", "1")) = 1
    End Get
  End Property

  Public ReadOnly Property ItemTitlesCoverRowAndDetails() As Boolean
    Get
      Return CInt(GetUserConfiguration("ItemTitles-CoverRowAndDetails", "MCML Interface", "1")) = 1
    End Get
  End Property

  Public ReadOnly Property CoverRowsCoverRowAndDetails() As Integer
    Get
      ' Fixed at one row for this view. Its cover size is fixed at the three-row size.
      Return 1
    End Get
  End Property

  Public ReadOnly Property CoverSizeCoverRowAndDetails() As Microsoft.MediaCenter.UI.Size
    Get
      Return CoverSize(163, 228)
    End Get
  End Property

  Public ReadOnly Property TextMarginsCoverRowAndDetails() As Microsoft.MediaCenter.UI.Inset
    Get
      Return TextMargins(CoverSizeCoverRowAndDetails)
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Maps a row count to a base cover size before profile scaling. Widths roughly follow 245 × 2 ÷
  ''' rows: 4 rows gives 245 × 2 ÷ 4 ≈ 122 against the listed 121. Heights keep about the 245:343
  ''' proportion of the two-row size. Row counts outside 2 to 6 end the Select without a Return and
  ''' yield the type's default value.
  ''' </summary>
  Default Public ReadOnly Property CoverSizeByRow(ByVal intRows As Integer) As Microsoft.MediaCenter.UI.Size
    Get
      Select Case intRows
        Case 2
          Return CoverSize(245, 343)
        Case 3
          Return CoverSize(163, 228)
        Case 4
          Return CoverSize(121, 170)
        Case 5
          Return CoverSize(97, 136)
        Case 6
          Return CoverSize(81, 113)
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Reads and parses the profile XML on every call, with no caching, and logs each call. Only the
  ''' width follows the profile. The height is always the default passed in.
  ''' </summary>
  Public ReadOnly Property CoverSize(ByVal intDefaultWidth As Integer, ByVal intDefaultHeight As Integer) As Microsoft.MediaCenter.UI.Size
    Get
      WriteLog("MovieCollection.CoverSize.Get - Default Width '" & intDefaultWidth.ToString() & "', Default Height '" & intDefaultHeight.ToString() & "'")
      Dim strConfig As String = GetServerConfiguration("CoverProfile", "Default")
      If File.Exists(GetFilePath() & "User Customization\Cover Profiles\" & strConfig & ".xml") Then
        Dim xdoCovers As New XmlDocument
        Try
          xdoCovers.Load(GetFilePath() & "User Customization\Cover Profiles\" & strConfig & ".xml")
        Catch ex As Exception
          WriteLog(ex.Message & ex.StackTrace, True)
        End Try
        If Not xdoCovers.DocumentElement Is Nothing Then
          Dim xndCovers As XmlNode = xdoCovers.SelectSingleNode("CoverProfile")
          If Not xndCovers Is Nothing Then
            ' The attribute text, "245" when missing, is converted to Integer. 245 is the
            ' reference width, so a profile width of 245 returns the default size unchanged.
            Dim intCustomWidth As Integer = GetNodeAttribute(xndCovers, "Width", "245")
            Dim intCustomHeight As Integer = 343
            WriteLog("MovieCollection.CoverSize.Get - Returning Custom Size - Width '" & CInt(intCustomWidth / 245.0 * intDefaultWidth) & "', Height '" & intDefaultHeight & "'")
            ' Width is the profile width divided by 245, times the default width. Example: profile
            ' Width 200 with a default of 163 × 228 gives 200 ÷ 245 × 163 ≈ 133.06. The Size
            ' parameters take Integers, so this becomes 133, and the height stays 228.
            Return New Microsoft.MediaCenter.UI.Size(intCustomWidth / 245.0 * intDefaultWidth, intDefaultHeight)
          End If
        End If
      End If
      ' Reached when no profile file exists, it fails to parse, or it has no CoverProfile element.
      ' The default size is then returned unscaled.
      WriteLog("MovieCollection.CoverSize.Get - Returning Default Size", True)
      Return New Microsoft.MediaCenter.UI.Size(intDefaultWidth, intDefaultHeight)
    End Get
  End Property

  ''' <summary>
  ''' The margins of the title written on the default image of a title without a cover: a tenth of the
  ''' cover's width and height on each side. Kept until the view changes.
  ''' </summary>
  Public ReadOnly Property TextMargins(ByVal szCover As Microsoft.MediaCenter.UI.Size) As Microsoft.MediaCenter.UI.Inset
    Get
      ' Example: a 163 × 228 cover gives 16 and 22 by integer division, so the margins are 16, 22,
      ' 16, 22. A cover narrower and shorter than 10 pixels computes Inset.Zero again, and is then
      ' recomputed on every read.
      If insDefaultImageTextMargins.Equals(Inset.Zero) Then
        insDefaultImageTextMargins = New Inset(szCover.Width \ 10, szCover.Height \ 10, szCover.Width \ 10, szCover.Height \ 10)
      End If
      Return insDefaultImageTextMargins
    End Get
  End Property

  ''' <summary>
  ''' Like the sort, filter, limit and parental setters below, this setter marks a reload only when
  ''' the value changes. Assigning the current value leaves IsLoadRequired untouched.
  ''' </summary>
  Public Property DisplayDiscsInDrives() As Boolean
    Get
      Return bolDisplayDiscsInDrives
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolDisplayDiscsInDrives Then
        bolDisplayDiscsInDrives = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' InvokeCustomButton1 and InvokeCustomButton2 set this from the LastAddedAmount setting. The
  ''' menu handlers write the field directly instead.
  ''' </summary>
  Public Property MaximumTitles() As Integer
    Get
      Return intMaximumTitles
    End Get
    Set(ByVal value As Integer)
      If Not value = intMaximumTitles Then
        intMaximumTitles = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter does not reload by itself. SortInvoked and the custom buttons call LoadTitles after
  ''' setting it, and Load does only when IsLoadRequired is True.
  ''' </summary>
  Public Property SortOrder() As SortOrderValue
    Get
      Return enuSortOrder
    End Get
    Set(ByVal value As SortOrderValue)
      If Not value = enuSortOrder Then
        enuSortOrder = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  Public Property SortDirection() As SortDirectionValue
    Get
      Return enuSortDirection
    End Get
    Set(ByVal value As SortDirectionValue)
      If Not value = enuSortDirection Then
        enuSortDirection = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Raises a change notification on every set. BuildGenres assigns a fresh menu here so bound UI
  ''' picks up the new items.
  ''' </summary>
  Public Property Genres() As MenuData
    Get
      Return mndGenres
    End Get
    Set(ByVal value As MenuData)
      mndGenres = value
      FirePropertyChanged("Genres")
    End Set
  End Property

  ''' <summary>
  ''' Built once by the constructor from tblFilters. It is Nothing if the constructor could not open
  ''' its connection.
  ''' </summary>
  Public ReadOnly Property Filters() As MenuData
    Get
      Return mndFilters
    End Get
  End Property

  ''' <summary>
  ''' Raises a change notification on every set. BuildCategories assigns a fresh menu here after
  ''' parental settings change.
  ''' </summary>
  Public Property Categories() As MenuData
    Get
      Return mndCategories
    End Get
    Set(ByVal value As MenuData)
      mndCategories = value
      FirePropertyChanged("Categories")
    End Set
  End Property

  ''' <summary>
  ''' Built once by the constructor, one entry per OptionsValue plus a shared cancel entry.
  ''' </summary>
  Public ReadOnly Property Options() As MenuData
    Get
      Return mndOptions
    End Get
  End Property

  ''' <summary>
  ''' Built once by the constructor. Its entries carry the Inverted flag that SortInvoked turns into
  ''' a direction.
  ''' </summary>
  Public ReadOnly Property SortOptions() As MenuData
    Get
      Return mndSortOptions
    End Get
  End Property

  ''' <summary>
  ''' Built once by the constructor, with a fixed entry order that differs from the ViewValue
  ''' declaration order.
  ''' </summary>
  Public ReadOnly Property ViewOptions() As MenuData
    Get
      Return mndViewOptions
    End Get
  End Property

  Public Property Filter() As FilterType
    Get
      Return enuFilter
    End Get
    Set(ByVal value As FilterType)
      If Not value = enuFilter Then
        enuFilter = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Compared with Equals called on the new value, so the setter requires a value that is not
  ''' Nothing. Boxed values of different types count as different, e.g. an Integer 5 against a Long
  ''' 5, and that also marks a reload.
  ''' </summary>
  Public Property FilterValue() As Object
    Get
      Return objFilterValue
    End Get
    Set(ByVal value As Object)
      If Not value.Equals(objFilterValue) Then
        objFilterValue = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  Public Property Filter2() As Filter2Type
    Get
      Return enuFilter2
    End Get
    Set(ByVal value As Filter2Type)
      If Not value = enuFilter2 Then
        enuFilter2 = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same Equals rule as FilterValue. LoadTitles reads it with CInt only for the Person filter with
  ''' PersonType.
  ''' </summary>
  Public Property Filter2Value() As Object
    Get
      Return objFilter2Value
    End Get
    Set(ByVal value As Object)
      If Not value.Equals(objFilter2Value) Then
        objFilter2Value = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' LoadTitles passes this to the title functions. BuildGenres and BuildCategories compare
  ''' intCertification against it directly.
  ''' </summary>
  Public Property ParentalLevel() As Integer
    Get
      Return intParentalLevel
    End Get
    Set(ByVal value As Integer)
      If Not value = intParentalLevel Then
        intParentalLevel = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Only passed to the title functions in LoadTitles. The genre and category menus do not use it.
  ''' </summary>
  Public Property ParentalTVLevel() As Integer
    Get
      Return intParentalTVLevel
    End Get
    Set(ByVal value As Integer)
      If Not value = intParentalTVLevel Then
        intParentalTVLevel = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' When True, LoadTitles passes 0 as the unrated flag, and the menu builders also require
  ''' intCertification above 0.
  ''' </summary>
  Public Property BlockUnrated() As Boolean
    Get
      Return bolBlockUnrated
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolBlockUnrated Then
        bolBlockUnrated = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Restrict, exclude and include only reach the database through the title functions' arguments,
  ''' in that order.
  ''' </summary>
  Public Property ParentalCategoryRestrict() As Integer
    Get
      Return intParentalCategoryRestrict
    End Get
    Set(ByVal value As Integer)
      If Not value = intParentalCategoryRestrict Then
        intParentalCategoryRestrict = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  Public Property ParentalCategoryExclude() As Integer
    Get
      Return intParentalCategoryExclude
    End Get
    Set(ByVal value As Integer)
      If Not value = intParentalCategoryExclude Then
        intParentalCategoryExclude = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  Public Property ParentalCategoryInclude() As Integer
    Get
      Return intParentalCategoryInclude
    End Get
    Set(ByVal value As Integer)
      If Not value = intParentalCategoryInclude Then
        intParentalCategoryInclude = value
        bolLoadRequired = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Shadows the base Items so bound UI sees the VirtualList built by LoadTitles or LoadByTitleIds.
  ''' The setter replaces it without a change notification.
  ''' </summary>
  Public Shadows Property Items() As VirtualList
    Get
      Return lstVirtualItems
    End Get
    Set(ByVal value As VirtualList)
      lstVirtualItems = value
    End Set
  End Property

  ''' <summary>
  ''' Builds a new one-item list holding this collection on each read, so markup that expects a list
  ''' can show the collection itself.
  ''' </summary>
  Public ReadOnly Property CollectionItem() As VirtualList
    Get
      Dim lstVirtual As New VirtualList
      lstVirtual.Add(Me)
      Return lstVirtual
    End Get
  End Property

  ''' <summary>
  ''' Raises a change notification on every set, even when the same item is assigned again.
  ''' </summary>
  Public Property SelectedItem() As GalleryItem
    Get
      Return itmSelectedItem
    End Get
    Set(ByVal value As GalleryItem)
      itmSelectedItem = value
      FirePropertyChanged("SelectedItem")
    End Set
  End Property

#End Region

#Region "Public Methods"

  ''' <summary>
  ''' Does nothing while IsLoadRequired is False. The genre and category menus are built here only
  ''' the first time, while they are Nothing. Later rebuilds go through ParentalControlsChanged.
  ''' </summary>
  Public Sub Load()
    WriteLog("MovieCollection.Load")
    If bolLoadRequired Then
      If mndCategories Is Nothing Then
        BuildCategories()
      End If
      If mndGenres Is Nothing Then
        BuildGenres()
      End If
      LoadTitles()
    End If
  End Sub

  ''' <summary>
  ''' Replaces the list with the given title ids, in the given order. It ignores the filter, sort,
  ''' limit and parental settings that LoadTitles applies. It runs one query per id and skips an id
  ''' that has no matching row in both tblTitles and tblTitlePersonal.
  ''' </summary>
  Public Sub LoadByTitleIds(ByVal aryTitles As ArrayList)

    WriteLog("MCML.MovieCollection.AddTitleIds - Creating VirtualList")
    Try
      ' The old list is replaced before any title is read, and the Items notification only comes
      ' after all ids are done.
      lstVirtualItems = New VirtualList(Me, Nothing)

      WriteLog("MCML.MovieCollection.AddTitleIds - Enabling SlowDataRequests")
      ' The VirtualList calls CompleteTitle when the gallery requests slow data for an item.
      lstVirtualItems.EnableSlowDataRequests = True
      lstVirtualItems.RequestSlowDataHandler = AddressOf CompleteTitle

      Dim bolLoadSlowData As Boolean = False
      ' Set that we wish to load directly from the database for the details of the titles
      strView = View
      ' The detail-showing views and the one-row cover strip pass True so each item loads its
      ' details directly from the database. Other views pass False. Example: CoverStrip with 2
      ' rows gives False, and with 1 row gives True.
      If strView = "CoverRowAndDetails" Or
       strView = "CoversAndDetails" Or
       strView = "CoversCentered" Or
       (strView = "CoverStrip" And CoverRowsCoverStrip = 1) Or
       strView = "ListAndDetails" Then

        bolLoadSlowData = True

      End If

      Dim cmdDB As DbCommand
      Dim connDB As DbConnection = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection
      Dim dtrDB As DbDataReader = Nothing

      ' Every connection in this class uses the same connection string arguments, 10 and Nothing.
      connDB.ConnectionString = GetConnectionString(10, Nothing)

      ' An open failure is reported, not rethrown. The State check below then skips the whole
      ' load, and IsLoadRequired keeps its previous value.
      Try
        OpenConn(connDB)
      Catch ex As Exception
        Application.Current.CaughtException(ex)
      End Try

      If connDB.State = ConnectionState.Open Then

        Try
          ' Each id is an Integer, so CStr puts only digits into the WHERE clause of its own
          ' query.
          For Each intTitle As Integer In aryTitles
            cmdDB = connDB.CreateCommand
            ' The column positions must match the reader indexes below. ISNULL lets personal
            ' values override shared ones: a personal title, rating or sort title is used when
            ' present.
            cmdDB.CommandText = "SELECT tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = " & CStr(intTitle)
            dtrDB = ExecuteReader(cmdDB)
            If dtrDB.Read Then
              Dim intId As Integer = dtrDB.GetInt32(0)
              Dim strGUID As String = ""
              If Not dtrDB.IsDBNull(1) Then
                strGUID = dtrDB.GetValue(1).ToString
              End If
              Dim strTitle As String = dtrDB.GetString(2)
              Dim strMovieType As String = ""
              If Not dtrDB.IsDBNull(3) Then
                strMovieType = dtrDB.GetString(3)
              End If
              Dim intYear As Integer = 0
              If Not dtrDB.IsDBNull(4) Then
                intYear = dtrDB.GetInt32(4)
              End If
              ' Null defaults: rating, certification and collection number become -1, and a null
              ' year or runtime becomes 0.
              Dim intRating As Integer = -1
              If Not dtrDB.IsDBNull(5) Then
                intRating = dtrDB.GetInt32(5)
              End If
              Dim intCertification As Integer = -1
              If Not dtrDB.IsDBNull(6) Then
                intCertification = dtrDB.GetInt32(6)
              End If
              Dim intCollectionNumber As Integer = -1
              If Not dtrDB.IsDBNull(7) Then
                intCollectionNumber = dtrDB.GetInt32(7)
              End If
              Dim strCover As String = Nothing
              If Not dtrDB.IsDBNull(8) Then
                strCover = dtrDB.GetString(8)
              End If
              Dim strCertificationCause As String = ""
              If Not dtrDB.IsDBNull(9) Then
                strCertificationCause = dtrDB.GetString(9)
              End If
              Dim strCountry As String = ""
              If Not dtrDB.IsDBNull(10) Then
                strCountry = dtrDB.GetString(10)
              End If
              Dim intRuntime As Integer = 0
              If Not dtrDB.IsDBNull(11) Then
                intRuntime = dtrDB.GetInt32(11)
              End If
              Dim strSortTitle As String = ""
              If Not dtrDB.IsDBNull(12) Then
                strSortTitle = dtrDB.GetString(12)
              End If
              Dim intSerieCount As Integer = 0
              If Not dtrDB.IsDBNull(13) Then
                intSerieCount = dtrDB.GetInt32(13)
              End If
              Dim intLocation As Integer = -1
              If Not dtrDB.IsDBNull(14) Then
                intLocation = dtrDB.GetInt32(14)
              End If
              Dim datAdded As DateTime = DateTime.MinValue
              If Not dtrDB.IsDBNull(15) Then
                datAdded = dtrDB.GetDateTime(15)
              End If
              ' Both branches assign, so a null data-changed date becomes SqlDateTime.MinValue and
              ' the MaxValue initializer is never kept. The cover-changed and update-check dates
              ' follow the same rule.
              Dim datDataChanged As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
              If Not dtrDB.IsDBNull(16) Then
                datDataChanged = dtrDB.GetDateTime(16)
              Else
                datDataChanged = SqlTypes.SqlDateTime.MinValue.Value
              End If
              Dim datCoverChanged As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
              If Not dtrDB.IsDBNull(17) Then
                datCoverChanged = dtrDB.GetDateTime(17)
              Else
                datCoverChanged = SqlTypes.SqlDateTime.MinValue.Value
              End If
              Dim bolLockData As Boolean = False
              If Not dtrDB.IsDBNull(18) Then
                bolLockData = dtrDB.GetBoolean(18)
              End If
              Dim bolLockCovers As Boolean = False
              If Not dtrDB.IsDBNull(19) Then
                bolLockCovers = dtrDB.GetBoolean(19)
              End If
              Dim datUpdateCheck As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
              If Not dtrDB.IsDBNull(20) Then
                datUpdateCheck = dtrDB.GetDateTime(20)
              Else
                datUpdateCheck = SqlTypes.SqlDateTime.MinValue.Value
              End If
              Dim strWebService As String = Nothing
              If Not dtrDB.IsDBNull(21) Then
                strWebService = dtrDB.GetString(21)
              End If
              Dim strLentTo As String = ""
              If Not dtrDB.IsDBNull(22) Then
                strLentTo = dtrDB.GetString(22)
              End If
              Dim bit3D As Boolean = False
              If Not dtrDB.IsDBNull(23) Then
                bit3D = dtrDB.GetBoolean(23)
              End If
              ' bolSeriesBoxSet and bolLoadSlowData are the same for every item of one load. Only
              ' the row values differ.
              lstVirtualItems.Add(New MovieDatabaseItem(Me, intId, strGUID, strTitle, strSortTitle, strMovieType,
                                                   intYear, intRating, intRuntime, intCertification,
                                                   strCertificationCause, strCountry, intCollectionNumber, intSerieCount,
                                                   bolSeriesBoxSet, intLocation, datAdded, strLentTo, bit3D,
                                                   strCover, strWebService, datDataChanged, datCoverChanged,
                                                           bolLockData, bolLockCovers, datUpdateCheck, bolLoadSlowData))
            End If
            ' Each reader is closed before the next id's command runs on the same connection.
            dtrDB.Close()
          Next
          WriteLog("MCML.MovieCollection.AddTitleIds - Done Creating Titles")
          CloseConn(connDB)
          WriteLog("MCML.MovieCollection.AddTitleIds - FirePropertyChanged - Items")
          ' Items is raised once, after all titles are added, and only then is IsLoadRequired
          ' cleared. An exception before this point leaves the flag set.
          FirePropertyChanged("Items")
          WriteLog("MCML.MovieCollection.AddTitleIds - Done")
          bolLoadRequired = False
        Finally
          ' Closes the reader and connection also when a row fails to convert partway through the
          ' loop.
          If dtrDB IsNot Nothing AndAlso Not dtrDB.IsClosed Then dtrDB.Close()
          CloseConn(connDB)
        End Try
      End If
    Catch ex As Exception
      ' Any failure, including an open connection that then fails, goes to the application's
      ' exception handler rather than to the caller.
      Application.Current.CaughtException(ex)
    End Try


  End Sub

  ''' <summary>
  ''' Rebuilds the whole list from the current settings every time it is called, whatever
  ''' IsLoadRequired says. Items for discs in drives come first, then the database titles in the
  ''' chosen filter and order. A failure anywhere is reported to the application and leaves the flag
  ''' set.
  ''' </summary>
  Private Sub LoadTitles()

    Dim intIncludeUnrated As Integer
    Dim intIncludeSeries As Integer

    WriteLog("MCML.MovieCollection.LoadTitles - Parental Level '" & intParentalLevel.ToString() & "', Block Unrated '" & bolBlockUnrated.ToString() & "', Category Restriction '" & intParentalCategoryRestrict.ToString() & "', Category Exclude '" & intParentalCategoryExclude.ToString() & "', Category Include '" & intParentalCategoryInclude.ToString() & "'")

    Try

      ' Check for unlocked parental controls
      If Not Application.Current Is Nothing Then
        ' When parental controls are unlocked, the fields themselves are overwritten. The relaxed
        ' values therefore remain after this call, and the public parental properties read them
        ' back.
        If Application.Current.ParentalControlsUnlocked Then
          intParentalLevel = 8
          intParentalTVLevel = 8
          bolBlockUnrated = False
          intParentalCategoryRestrict = 0
          intParentalCategoryExclude = 0
          intParentalCategoryInclude = 0
        End If
      End If

      intIncludeUnrated = 1
      ' intIncludeUnrated is the unrated flag for the parental functions. It is 1 unless BlockUnrated is set, in
      ' which case it is 0.
      If bolBlockUnrated Then
        intIncludeUnrated = 0
      End If

      WriteLog("MCML.MovieCollection.LoadTitles - Creating VirtualList")
      ' The previous list is dropped immediately. If the connection then fails, Items still
      ' returns this new empty list, but no change notification is raised for it.
      lstVirtualItems = New VirtualList(Me, Nothing)

      WriteLog("MCML.MovieCollection.LoadTitles - Enabling SlowDataRequests")
      lstVirtualItems.EnableSlowDataRequests = True
      lstVirtualItems.RequestSlowDataHandler = AddressOf CompleteTitle

      Dim bolLoadSlowData As Boolean = False
      ' Set that we wish to load directly from the database for the details of the titles
      Dim strCurrentView As String = View
      ' Same rule as in LoadByTitleIds: detail views and the one-row cover strip load item details
      ' directly.
      If strCurrentView = "CoverRowAndDetails" Or
       strCurrentView = "CoversAndDetails" Or
       strCurrentView = "CoversCentered" Or
       (strCurrentView = "CoverStrip" And CoverRowsCoverStrip = 1) Or
       strCurrentView = "ListAndDetails" Then
        WriteLog("MCML.MovieCollection.LoadTitles - Setting QuickInfo Direct Load")
        bolLoadSlowData = True
      End If

      Dim sqlComm As DbCommand
      Dim sqlConn As DbConnection = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection
      Dim sqlDR As DbDataReader = Nothing

      sqlConn.ConnectionString = GetConnectionString(10, Nothing)

      Try
        OpenConn(sqlConn)
      Catch ex As Exception
        Application.Current.CaughtException(ex)
      End Try

      If sqlConn.State = ConnectionState.Open Then

        Dim strConfig As String
        Dim strOrder As String
        Dim strSort As String

        Dim strTopTitles As String

        ' Disc items are added before the database query runs, so they lead the list whatever sort
        ' order is chosen.
        If CInt(GetUserConfiguration("ShowDiscsInDrives", "MCML Interface", 1)) = 1 And DisplayDiscsInDrives Then
          Dim strIgnoreDrives As String = GetMachineConfiguration("ShowDiscsInDrivesIgnore", "", "")
          ' The drive list comes as one string separated by "|". An empty string skips the whole
          ' disc check.
          Dim strDVDDrives As String = DVDDrives()
          If Not strDVDDrives = "" Then
            Dim aryDrives() As String = strDVDDrives.Split("|"c)
            For intCount As Integer = 0 To aryDrives.Length - 1
              strConfig = aryDrives(intCount)
              ' IndexOf is a substring test, so a drive is skipped when its name appears anywhere
              ' in the ignore setting. For example, "E:" is skipped by an ignore setting of
              ' "E:|F:".
              If strIgnoreDrives.IndexOf(strConfig) = -1 Then
                If Not IsDriveMounted(strConfig) Then
                  Dim strTitle As String = Nothing
                  ' The checks run in order DVD, HD DVD, Blu-ray, and each signals a match by
                  ' returning 0. The first match labels the item, and a drive matching none gets
                  ' no item.
                  If IsValidDVD(strConfig) = 0 Then
                    strTitle = "DVD"
                  ElseIf IsValidHDDVD(strConfig) = 0 Then
                    strTitle = "HD DVD"
                  ElseIf IsValidBluRay(strConfig) = 0 Then
                    strTitle = "Blu-ray"
                  End If
                  If Not strTitle Is Nothing Then
                    ' The caption is the volume name followed by the drive in parentheses. It
                    ' serves as both the title and the sort title of the item.
                    Dim strCaption As String = GetVolumeName(strConfig) & " (" & strConfig & ")"
                    ' Disc items use the drive string as their id. All other values are fixed:
                    ' year 1900, rating 0, certification -1, both lock flags True and maximum
                    ' dates.
                    lstVirtualItems.Add(New MovieDatabaseItem(Me, strConfig, "", strCaption, strCaption, strTitle, 1900, 0, 0, -1, "", "", 0, 0, False, -1, DateTime.MinValue, "", False, Nothing, Nothing, DateTime.MaxValue, DateTime.MaxValue, True, True, DateTime.MaxValue, bolLoadSlowData))
                  End If
                End If
              End If
            Next
          End If
        End If

        WriteLog("MCML.MovieCollection.LoadTitles - Sort By '" & enuSortOrder.ToString() & "', '" & enuSortDirection.ToString() & "'")

        ' Default order. Each Case below replaces it, and a sort order without a Case keeps it
        ' together with the direction set below.
        strOrder = "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle)"
        strSort = "ASC"
        Select Case enuSortOrder
          Case SortOrderValue.Title
            ' The title sort falls back to the display title when neither the personal nor the
            ' shared sort title exists.
            strOrder = "ISNULL(ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle))"
          Case SortOrderValue.Rating
            strOrder = "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating)"
            ' Rating always sorts descending. The field itself is overwritten, so the direction
            ' stays DESC for later loads until something sets it again.
            enuSortDirection = SortDirectionValue.DESC
          Case SortOrderValue.Runtime
            ' A runtime of 0 counts as missing and is replaced by 32767 for ascending or 0 for
            ' descending, so missing runtimes sort last both ways. Example ascending: runtimes 0,
            ' 95 and 120 come out 95, 120, then the title with 0.
            strConfig = "32767"
            If enuSortDirection = SortDirectionValue.DESC Then
              strConfig = "0"
            End If
            strOrder = "ISNULL(CASE WHEN intRuntime = 0 THEN NULL ELSE intRuntime END, " & strConfig & ")"
          Case SortOrderValue.ProductionYear
            strConfig = "32767"
            If enuSortDirection = SortDirectionValue.DESC Then
              strConfig = "0"
            End If
            ' Years 0 and 1900 both count as missing and get the same last-place value as missing
            ' runtimes.
            strOrder = "ISNULL(CASE WHEN intProductionYear = 0 THEN NULL ELSE CASE WHEN intProductionYear = 1900 THEN NULL ELSE intProductionYear END END, " & strConfig & ")"
          Case SortOrderValue.DiscRelease
            ' A missing release date is replaced by a late date for ascending and an early date
            ' for descending, so it sorts last in either direction.
            strConfig = "2099-01-01"
            If enuSortDirection = SortDirectionValue.DESC Then
              strConfig = "1900-01-01"
            End If
            strOrder = "ISNULL(tblTitles.datDVDRelease, '" & strConfig & "')"
          Case SortOrderValue.ParentalLevel
            strConfig = "32767"
            If enuSortDirection = SortDirectionValue.DESC Then
              strConfig = "0"
            End If
            ' Certifications -1 and 0 both count as missing and sort last in either direction.
            strOrder = "ISNULL(CASE WHEN intCertification = -1 THEN NULL ELSE CASE WHEN intCertification = 0 THEN NULL ELSE intCertification END END, " & strConfig & ")"
          Case SortOrderValue.CollectionNumber
            strConfig = "32767"
            If enuSortDirection = SortDirectionValue.DESC Then
              strConfig = "0"
            End If
            ' A collection number of -1 counts as missing. This is the same value the reader loop
            ' gives a null collection number.
            strOrder = "ISNULL(CASE WHEN tblTitlePersonal.intCollectionNumber = -1 THEN NULL ELSE tblTitlePersonal.intCollectionNumber END, " & strConfig & ")"
          Case SortOrderValue.AddedDate
            ' Added date and watched flag sort on the raw column, with no substitute for missing
            ' values.
            strOrder = "datAdded"
          Case SortOrderValue.Watched
            strOrder = "tblTitlePersonal.bitWatched"
        End Select
        ' Turns the direction into the keyword, including the DESC forced by the Rating case
        ' above.
        Select Case enuSortDirection
          Case SortDirectionValue.ASC
            strSort = "ASC"
          Case SortDirectionValue.DESC
            strSort = "DESC"
        End Select

        WriteLog("MCML.MovieCollection.LoadTitles - Order By '" & strOrder & "'")

        ' Example: MaximumTitles 50 gives "TOP 50 " in front of the column list.
        strTopTitles = ""
        If Not intMaximumTitles.Equals(0) Then
          strTopTitles = "TOP " & intMaximumTitles & " "
        ElseIf enuFilter = FilterType.LastAdded Then
          strTopTitles = "TOP 250000 "
        End If

        ' The flag is the inverse of the property: including series box set items passes 0,
        ' excluding them passes 1.
        intIncludeSeries = 1
        If IncludeSeriesBoxSetItems Then
          intIncludeSeries = 0
        End If

        ' Depending on the filtertype, we use a different query.
        sqlComm = sqlConn.CreateCommand
        ' Every branch below must return the same 24 columns in the same order, because the reader
        ' loop further down reads them by position. The parental function arguments are always
        ' given in this order: 1, movie level, TV level, the unrated flag intIncludeUnrated, category restrict,
        ' category exclude, category include, and then the series flag.
        Select Case enuFilter
          ' Titles the parental function allows that are also linked to the category id in
          ' objFilterValue through tblTitleCategory.
          Case FilterType.Category
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
              "AND tblTitles.intId IN (SELECT intTitle FROM tblTitleCategory WHERE intCategory = " & CInt(objFilterValue) & ") " &
              "ORDER BY " & strOrder & " " & strSort

          ' fnGetFilteredTitles takes the filter id in front of the usual parental arguments, so
          ' no extra IN condition is needed here.
          Case FilterType.Filter
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetFilteredTitles(" & CInt(objFilterValue).ToString() & ", 1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetFilteredTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetFilteredTitles.intTitle " &
              "ORDER BY " & strOrder & " " & strSort

          ' Titles the parental function allows that are also linked to the genre id in
          ' objFilterValue through tblTitleGenre.
          Case FilterType.Genre
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
              "AND tblTitles.intId IN (SELECT intTitle FROM tblTitleGenre WHERE intGenre = " & CInt(objFilterValue) & ") " &
              "ORDER BY " & strOrder & " " & strSort

          ' Titles whose personal watched flag is 0. A null flag matches neither 0 nor 1, so such
          ' titles are left out.
          Case FilterType.NotWatched
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
              "AND tblTitlePersonal.bitWatched = 0 " &
              "ORDER BY " & strOrder & " " & strSort

          ' A title counts as online when any of its discs has location 1 or 2. OfflineTitles uses
          ' the exact complement, so each allowed title falls into one of the two lists.
          Case FilterType.OnlineTitles
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
              "AND tblTitles.intId IN (SELECT intTitle FROM tblDiscs WHERE tblDiscs.intLocation = 1 OR tblDiscs.intLocation = 2) " &
              "ORDER BY " & strOrder & " " & strSort

          Case FilterType.OfflineTitles
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
              "AND tblTitles.intId NOT IN (SELECT intTitle FROM tblDiscs WHERE tblDiscs.intLocation = 1 OR tblDiscs.intLocation = 2) " &
              "ORDER BY " & strOrder & " " & strSort

          ' Joins tblTitlePerson on the person id in FilterValue. With PersonType, the role must
          ' also equal Filter2Value. Without it, any role matches.
          Case FilterType.Person
            If enuFilter2 = Filter2Type.PersonType Then
              sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
                "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
                "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
                "tblTitles.intProductionYear, " &
                "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
                "tblTitles.intCertification, " &
                "tblTitlePersonal.intCollectionNumber, " &
                "tblTitles.nvcCover, " &
                "tblTitles.nvcCertificationCause, " &
                "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
                "intRuntime, " &
                "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
                "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
                "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
                "tblTitlePersonal.datAdded, " &
                "tblTitles.datDataChanged, " &
                "tblTitles.datCoverChanged, " &
                "tblTitles.bitLockData, " &
                "tblTitles.bitLockCovers, " &
                "tblTitles.datUpdateCheck, " &
                "tblTitles.nvcWebServiceId, " &
                "tblTitlePersonal.nvcLentTo, " &
                "tblTitles.bit3D " &
                "FROM tblTitles, tblTitlePerson, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
                "WHERE tblTitles.intId = tblTitlePersonal.intTitle " &
                "AND tblTitlePerson.intTitle = tblTitles.intId " &
                "AND tblTitles.intId = tblGetTitles.intTitle " &
                "AND tblTitlePerson.intPerson = " & CInt(FilterValue) &
                " AND tblTitlePerson.intType = " & CInt(Filter2Value) & " ORDER BY " & strOrder & " " & strSort

            Else
              sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
                "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
                "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
                "tblTitles.intProductionYear, " &
                "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
                "tblTitles.intCertification, " &
                "tblTitlePersonal.intCollectionNumber, " &
                "tblTitles.nvcCover, " &
                "tblTitles.nvcCertificationCause, " &
                "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
                "intRuntime, " &
                "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
                "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
                "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
                "tblTitlePersonal.datAdded, " &
                "tblTitles.datDataChanged, " &
                "tblTitles.datCoverChanged, " &
                "tblTitles.bitLockData, " &
                "tblTitles.bitLockCovers, " &
                "tblTitles.datUpdateCheck, " &
                "tblTitles.nvcWebServiceId, " &
                "tblTitlePersonal.nvcLentTo, " &
                "tblTitles.bit3D " &
                "FROM tblTitles, tblTitlePerson, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
                "WHERE tblTitles.intId = tblTitlePersonal.intTitle " &
                "AND tblTitlePerson.intTitle = tblTitles.intId " &
                "AND tblTitles.intId = tblGetTitles.intTitle " &
                "AND tblTitlePerson.intPerson = " & CInt(FilterValue) & " ORDER BY " & strOrder & " " & strSort
            End If

          ' FilterValue 0 lists every title that appears as a series holder in tblTitleSeries. The
          ' Series option stores Nothing, which CInt turns into 0. Both branches pass 0 as the
          ' series flag, whatever IncludeSeriesBoxSetItems says.
          Case FilterType.SeriesBoxSets
            If CInt(FilterValue) = 0 Then
              sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
                "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
                "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
                "tblTitles.intProductionYear, " &
                "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
                "tblTitles.intCertification, " &
                "tblTitlePersonal.intCollectionNumber, " &
                "tblTitles.nvcCover, " &
                "tblTitles.nvcCertificationCause, " &
                "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
                "intRuntime, " &
                "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
                "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
                "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
                "tblTitlePersonal.datAdded, " &
                "tblTitles.datDataChanged, " &
                "tblTitles.datCoverChanged, " &
                "tblTitles.bitLockData, " &
                "tblTitles.bitLockCovers, " &
                "tblTitles.datUpdateCheck, " &
                "tblTitles.nvcWebServiceId, " &
                "tblTitlePersonal.nvcLentTo, " &
                "tblTitles.bit3D " &
                "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", 0) tblGetTitles, tblTitlePersonal " &
                "WHERE tblTitles.intId = tblTitlePersonal.intTitle " &
                "AND tblTitles.intId = tblGetTitles.intTitle " &
                "AND tblTitles.intId IN (SELECT intTitle FROM tblTitleSeries) ORDER BY " & strOrder & " " & strSort
            Else
              ' Lists the members of the holder in FilterValue, plus the holder itself. When
              ' bitExcludeHolder is 1, the CASE yields NULL, which matches no id, so the holder is
              ' left out.
              sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
                "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
                "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
                "tblTitles.intProductionYear, " &
                "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
                "tblTitles.intCertification, " &
                "tblTitlePersonal.intCollectionNumber, " &
                "tblTitles.nvcCover, " &
                "tblTitles.nvcCertificationCause, " &
                "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
                "intRuntime, " &
                "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
                "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
                "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
                "tblTitlePersonal.datAdded, " &
                "tblTitles.datDataChanged, " &
                "tblTitles.datCoverChanged, " &
                "tblTitles.bitLockData, " &
                "tblTitles.bitLockCovers, " &
                "tblTitles.datUpdateCheck, " &
                "tblTitles.nvcWebServiceId, " &
                "tblTitlePersonal.nvcLentTo, " &
                "tblTitles.bit3D " &
                "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", 0) tblGetTitles, tblTitlePersonal " &
                "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
                "AND tblTitles.intId IN ((SELECT intTitleSerie FROM tblTitleSeries WHERE intTitle = " & CInt(FilterValue) & ") UNION ALL (SELECT TOP (1) CASE WHEN bitExcludeHolder = 1 THEN NULL ELSE intTitle END FROM tblTitleSeries WHERE intTitle = " & CInt(FilterValue) & ")) " &
                "ORDER BY " & strOrder & " " & strSort
            End If

          ' Ordered by the similarity points of fnGetSimilarTitles, ignoring the chosen sort.
          ' Titles with zero points are dropped.
          Case FilterType.SimilarMovies
            sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
              "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
              "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
              "tblTitles.intProductionYear, " &
              "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
              "tblTitles.intCertification, " &
              "tblTitlePersonal.intCollectionNumber, " &
              "tblTitles.nvcCover, " &
              "tblTitles.nvcCertificationCause, " &
              "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
              "intRuntime, " &
              "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
              "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
              "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
              "tblTitlePersonal.datAdded, " &
              "tblTitles.datDataChanged, " &
              "tblTitles.datCoverChanged, " &
              "tblTitles.bitLockData, " &
              "tblTitles.bitLockCovers, " &
              "tblTitles.datUpdateCheck, " &
              "tblTitles.nvcWebServiceId, " &
              "tblTitlePersonal.nvcLentTo, " &
              "tblTitles.bit3D " &
              "FROM tblTitles, fnGetSimilarTitles(" & CInt(FilterValue) & ", 1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
              "WHERE tblTitles.intId = tblTitlePersonal.intTitle " &
              "AND tblTitles.intId = tblGetTitles.intTitle AND tblGetTitles.intPoints > 0 " &
          "ORDER BY intPoints DESC"
          ' CommandTimeout is in seconds, so this query may run for up to 150 seconds before the
          ' provider stops it.
          sqlComm.CommandTimeout = 150
        ' The inner query picks the newest titles by datAdded, limited by strTopTitles. The outer
        ' query has no TOP and orders them by the current sort, which OptionInvoked sets to
        ' AddedDate descending.
        Case FilterType.LastAdded
          sqlComm.CommandText = "SELECT tblTitles.intId, tblTitles.guidMovie, " &
            "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
            "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
            "tblTitles.intProductionYear, " &
            "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
            "tblTitles.intCertification, " &
            "tblTitlePersonal.intCollectionNumber, " &
            "tblTitles.nvcCover, " &
            "tblTitles.nvcCertificationCause, " &
            "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
            "intRuntime, " &
            "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
            "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
            "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
            "tblTitlePersonal.datAdded, " &
            "tblTitles.datDataChanged, " &
            "tblTitles.datCoverChanged, " &
            "tblTitles.bitLockData, " &
            "tblTitles.bitLockCovers, " &
            "tblTitles.datUpdateCheck, " &
            "tblTitles.nvcWebServiceId, " &
            "tblTitlePersonal.nvcLentTo, " &
            "tblTitles.bit3D " &
            "FROM tblTitles, tblTitlePersonal " &
            "WHERE tblTitlePersonal.intTitle = tblTitles.intId " &
            "AND tblTitles.intId IN (SELECT " & strTopTitles & "intId FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
            "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
            "ORDER BY tblTitlePersonal.datAdded DESC) " &
            "ORDER BY " & strOrder & " " & strSort

        ' Covers None and any filter value without its own Case: all titles the parental function
        ' allows.
        Case Else
          sqlComm.CommandText = "SELECT " & strTopTitles & "tblTitles.intId, tblTitles.guidMovie, " &
            "ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " &
            "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " &
            "tblTitles.intProductionYear, " &
            "ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " &
            "tblTitles.intCertification, " &
            "tblTitlePersonal.intCollectionNumber, " &
            "tblTitles.nvcCover, " &
            "tblTitles.nvcCertificationCause, " &
            "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), " &
            "intRuntime, " &
            "ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), " &
            "(SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId), " &
            "(SELECT TOP (1) intLocation FROM tblDiscs WHERE tblDiscs.intTitle = tblTitles.intId AND tblDiscs.bitHideSideA = 0 ORDER BY tblDiscs.intId, tblDiscs.intLocation) As intLocation, " &
            "tblTitlePersonal.datAdded, " &
            "tblTitles.datDataChanged, " &
            "tblTitles.datCoverChanged, " &
            "tblTitles.bitLockData, " &
            "tblTitles.bitLockCovers, " &
            "tblTitles.datUpdateCheck, " &
            "tblTitles.nvcWebServiceId, " &
            "tblTitlePersonal.nvcLentTo, " &
            "tblTitles.bit3D " &
            "FROM tblTitles, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", " & intIncludeSeries & ") tblGetTitles, tblTitlePersonal " &
            "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblGetTitles.intTitle " &
            "ORDER BY " & strOrder & " " & strSort

      End Select

      Dim intTitleIndex As Integer = 0

      Try
        WriteLog("MCML.MovieCollection.LoadTitles - Executing Reader")
        ' The full SQL text is logged before execution, so the filter and parental values can be
        ' checked in the log.
        WriteLog(sqlComm.CommandText)
        sqlDR = ExecuteReader(sqlComm)
        WriteLog("MCML.MovieCollection.LoadTitles - Creating Titles")

        ' Null handling per column is the same as in LoadByTitleIds. The title column is read
        ' without a null check because both its sources are combined with ISNULL.
        While sqlDR.Read

          Dim intId As Integer = sqlDR.GetInt32(0)
          Dim strGUID As String = ""
          If Not sqlDR.IsDBNull(1) Then
            strGUID = sqlDR.GetValue(1).ToString
          End If
          Dim strTitle As String = sqlDR.GetString(2)
          Dim strMovieType As String = ""
          If Not sqlDR.IsDBNull(3) Then
            strMovieType = sqlDR.GetString(3)
          End If
          Dim intYear As Integer = 0
          If Not sqlDR.IsDBNull(4) Then
            intYear = sqlDR.GetInt32(4)
          End If
          Dim intRating As Integer = -1
          If Not sqlDR.IsDBNull(5) Then
            intRating = sqlDR.GetInt32(5)
          End If
          Dim intCertification As Integer = -1
          If Not sqlDR.IsDBNull(6) Then
            intCertification = sqlDR.GetInt32(6)
          End If
          Dim intCollectionNumber As Integer = -1
          If Not sqlDR.IsDBNull(7) Then
            intCollectionNumber = sqlDR.GetInt32(7)
          End If
          Dim strCover As String = Nothing
          If Not sqlDR.IsDBNull(8) Then
            strCover = sqlDR.GetString(8)
          End If
          Dim strCertificationCause As String = ""
          If Not sqlDR.IsDBNull(9) Then
            strCertificationCause = sqlDR.GetString(9)
          End If
          Dim strCountry As String = ""
          If Not sqlDR.IsDBNull(10) Then
            strCountry = sqlDR.GetString(10)
          End If
          Dim intRuntime As Integer = 0
          If Not sqlDR.IsDBNull(11) Then
            intRuntime = sqlDR.GetInt32(11)
          End If
          Dim strSortTitle As String = ""
          If Not sqlDR.IsDBNull(12) Then
            strSortTitle = sqlDR.GetString(12)
          End If
          Dim intSerieCount As Integer = 0
          If Not sqlDR.IsDBNull(13) Then
            intSerieCount = sqlDR.GetInt32(13)
          End If
          Dim intLocation As Integer = -1
          If Not sqlDR.IsDBNull(14) Then
            intLocation = sqlDR.GetInt32(14)
          End If
          Dim datAdded As DateTime = DateTime.MinValue
          If Not sqlDR.IsDBNull(15) Then
            datAdded = sqlDR.GetDateTime(15)
          End If
          Dim datDataChanged As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
          If Not sqlDR.IsDBNull(16) Then
            datDataChanged = sqlDR.GetDateTime(16)
          Else
            datDataChanged = SqlTypes.SqlDateTime.MinValue.Value
          End If
          Dim datCoverChanged As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
          If Not sqlDR.IsDBNull(17) Then
            datCoverChanged = sqlDR.GetDateTime(17)
          Else
            datCoverChanged = SqlTypes.SqlDateTime.MinValue.Value
          End If
          Dim bolLockData As Boolean = False
          If Not sqlDR.IsDBNull(18) Then
            bolLockData = sqlDR.GetBoolean(18)
          End If
          Dim bolLockCovers As Boolean = False
          If Not sqlDR.IsDBNull(19) Then
            bolLockCovers = sqlDR.GetBoolean(19)
          End If
          Dim datUpdateCheck As DateTime = SqlTypes.SqlDateTime.MaxValue.Value
          If Not sqlDR.IsDBNull(20) Then
            datUpdateCheck = sqlDR.GetDateTime(20)
          Else
            datUpdateCheck = SqlTypes.SqlDateTime.MinValue.Value
          End If
          Dim strWebService As String = Nothing
          If Not sqlDR.IsDBNull(21) Then
            strWebService = sqlDR.GetString(21)
          End If
          Dim strLentTo As String = ""
          If Not sqlDR.IsDBNull(22) Then
            strLentTo = sqlDR.GetString(22)
          End If
          Dim bit3D As Boolean = False
          If Not sqlDR.IsDBNull(23) Then
            bit3D = sqlDR.GetBoolean(23)
          End If
          ' Every item of this load gets the same bolSeriesBoxSet and bolLoadSlowData values.
          lstVirtualItems.Add(New MovieDatabaseItem(Me, intId, strGUID, strTitle, strSortTitle, strMovieType,
                                                 intYear, intRating, intRuntime, intCertification,
                                                 strCertificationCause, strCountry, intCollectionNumber, intSerieCount,
                                                 bolSeriesBoxSet, intLocation, datAdded, strLentTo, bit3D,
                                                 strCover, strWebService, datDataChanged, datCoverChanged,
                                                 bolLockData, bolLockCovers, datUpdateCheck, bolLoadSlowData))

        End While
        WriteLog("MCML.MovieCollection.LoadTitles - Done Creating Titles")
        sqlDR.Close()
        WriteLog("MCML.MovieCollection.LoadTitles - Done Creating Titles")
        CloseConn(sqlConn)
        WriteLog("MCML.MovieCollection.LoadTitles - FirePropertyChanged - Items")
        ' The notification comes after all rows are added, and IsLoadRequired is cleared only
        ' after it.
        FirePropertyChanged("Items")
        WriteLog("MCML.MovieCollection.LoadTitles - Done")
        bolLoadRequired = False
      Finally
        ' Runs also when reading or item construction throws, so the reader and connection are
        ' closed before the outer Catch reports the error.
        If sqlDR IsNot Nothing AndAlso Not sqlDR.IsClosed Then sqlDR.Close()
        CloseConn(sqlConn)
      End Try
    End If
    Catch ex As Exception
      ' The flag stays True after a failure, so the next Load tries again.
      Application.Current.CaughtException(ex)
    End Try


  End Sub

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Handles slow data requests from the VirtualList. Each request starts a new thread that runs
  ''' the item's Complete method, so the gallery does not wait on the database. Every entry both
  ''' load methods add is a MovieDatabaseItem, which the implicit cast here relies on.
  ''' </summary>
  Private Sub CompleteTitle(ByVal list As VirtualList, ByVal index As Integer)
    Dim mdiTitle As MovieDatabaseItem = list.Item(index)
    Dim trdComplete As New Thread(AddressOf mdiTitle.Complete)
    trdComplete.Start()
  End Sub

  ''' <summary>
  ''' The menu item's Value carries the ViewValue. The view menu is hidden and the cached text
  ''' margins are cleared, so the new view's cover size decides them. The titles are not reloaded
  ''' here.
  ''' </summary>
  Private Sub ViewInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      Dim enuValue As ViewValue = mnuItem.Value
      ShowView = False
      insDefaultImageTextMargins = Inset.Zero
      Select Case enuValue
        Case ViewValue.CoversFullScreen
          View = "CoversFullScreen"
        Case ViewValue.CoversAndDetails
          Dim intPoints As Integer = 0
          ' ConfirmPoints checks against 500. On failure a dialog shows with intPoints formatted
          ' into its text, and the view stays unchanged.
          If Application.Current.ConfirmPoints(500, intPoints) Then
            View = "CoversAndDetails"
          Else
            AddInHost.Current.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(50455), intPoints), String.Format(LocalizationString(50454), 500), DialogButtons.Ok, 0, True)
          End If
        Case ViewValue.CoversCentered
          Dim intPoints As Integer = 0
          ' Same gate as the previous view, with 1000 as the required amount.
          If Application.Current.ConfirmPoints(1000, intPoints) Then
            View = "CoversCentered"
          Else
            AddInHost.Current.MediaCenterEnvironment.Dialog(String.Format(LocalizationString(50456), intPoints), String.Format(LocalizationString(50454), 1000), DialogButtons.Ok, 0, True)
          End If
        Case ViewValue.ListAndDetails
          View = "ListAndDetails"
        Case ViewValue.CoverStrip
          View = "CoverStrip"
        Case ViewValue.CoverRowAndDetails
          View = "CoverRowAndDetails"
      End Select
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Sets order and direction through the setters. Items flagged Inverted in the constructor
  ''' (production year, disc release and added date) sort descending, and the rest ascending.
  ''' LoadTitles then runs right away, whether or not the setters marked a reload.
  ''' </summary>
  Private Sub SortInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      Dim enuValue As SortOrderValue = mnuItem.Value
      SortOrder = enuValue
      If mnuItem.Inverted Then
        SortDirection = SortDirectionValue.DESC
      Else
        SortDirection = SortDirectionValue.ASC
      End If
      ShowSort = False
      LoadTitles()
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the fields directly instead of using the setters and then reloads at once. Picking a
  ''' genre always resets the sort to title ascending and removes any limit.
  ''' </summary>
  Private Sub GenreInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      enuFilter = FilterType.Genre
      objFilterValue = mnuItem.Value
      enuSortOrder = SortOrderValue.Title
      enuSortDirection = SortDirectionValue.ASC
      intMaximumTitles = 0
      ShowGenres = False
      LoadTitles()
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Same pattern as GenreInvoked, for an entry of the filters menu built from tblFilters.
  ''' </summary>
  Private Sub FilterInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      enuFilter = FilterType.Filter
      objFilterValue = mnuItem.Value
      enuSortOrder = SortOrderValue.Title
      enuSortDirection = SortDirectionValue.ASC
      intMaximumTitles = 0
      ShowFilters = False
      LoadTitles()
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Same pattern as GenreInvoked, for an entry of the categories menu.
  ''' </summary>
  Private Sub CategoryInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      enuFilter = FilterType.Category
      objFilterValue = mnuItem.Value
      enuSortOrder = SortOrderValue.Title
      enuSortDirection = SortDirectionValue.ASC
      intMaximumTitles = 0
      ShowCategories = False
      LoadTitles()
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Categories, Filters and Genres only open their submenu, and the load happens when an entry
  ''' there is picked. Every other option sets its filter, resets sort and limit, and reloads.
  ''' </summary>
  Private Sub OptionInvoked(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim cmdSelection As Command = sender
      Dim mnuItem As MenuItem = cmdSelection.Owner
      Dim enuValue As OptionsValue = mnuItem.Value
      ShowOptions = False
      Select Case enuValue
        Case OptionsValue.AllTitles
          enuFilter = FilterType.None
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.Title
          enuSortDirection = SortDirectionValue.ASC
          intMaximumTitles = 0
          LoadTitles()
        Case OptionsValue.Categories
          ShowCategories = True
        Case OptionsValue.Filters
          ShowFilters = True
        Case OptionsValue.Genres
          ShowGenres = True
        Case OptionsValue.LastAdded
          enuFilter = FilterType.LastAdded
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.AddedDate
          enuSortDirection = SortDirectionValue.DESC
          ' The setting, default "50", is converted to an Integer implicitly. The result limits
          ' the inner newest-titles query of the LastAdded branch.
          intMaximumTitles = GetUserConfiguration("LastAddedAmount", "MCML Interface", "50")
          LoadTitles()
        Case OptionsValue.NotWatched
          enuFilter = FilterType.NotWatched
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.Title
          enuSortDirection = SortDirectionValue.ASC
          intMaximumTitles = 0
          LoadTitles()
        Case OptionsValue.OnlineTitles
          enuFilter = FilterType.OnlineTitles
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.Title
          enuSortDirection = SortDirectionValue.ASC
          intMaximumTitles = 0
          LoadTitles()
        Case OptionsValue.OfflineTitles
          enuFilter = FilterType.OfflineTitles
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.Title
          enuSortDirection = SortDirectionValue.ASC
          intMaximumTitles = 0
          LoadTitles()
        Case OptionsValue.Series
          enuFilter = FilterType.SeriesBoxSets
          objFilterValue = Nothing
          enuSortOrder = SortOrderValue.Title
          enuSortDirection = SortDirectionValue.ASC
          intMaximumTitles = 0
          LoadTitles()
      End Select
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try
  End Sub

#End Region

#Region "Constructor"

  ''' <summary>
  ''' The menus are built only when the connection opens. Filters come from tblFilters ordered by
  ''' name, while options, sort and view entries come from the enums and localized strings. Each
  ''' menu gets a cancel command and a shared entry that runs the same cancel method.
  ''' </summary>
  Public Sub New()

    Try

      Dim cmdDB As DbCommand
      Dim connDB As DbConnection
      Dim dtrDB As DbDataReader = Nothing

      WriteLog("MovieCollection.New")

      connDB = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection
      connDB.ConnectionString = GetConnectionString(10, Nothing)

      Try
        OpenConn(connDB)
      Catch ex As Exception
        Application.Current.CaughtException(ex)
      End Try

      If connDB.State = ConnectionState.Open Then

        mndFilters = New MenuData
        mndFilters.CancelCommand = New Command(Me, AddressOf FiltersCancel)
        cmdDB = connDB.CreateCommand
        cmdDB.CommandText = "SELECT intId, nvcName FROM tblFilters ORDER BY nvcName"
        Try
          dtrDB = ExecuteReader(cmdDB)
          While dtrDB.Read
            Dim intValue As Integer = dtrDB.GetInt32(0)
            Dim strName As String = dtrDB.GetString(1)
            Dim mnuItem As New MenuItem(intValue, strName)
            ' Each command is created with its menu item as owner. The invoked handlers reach the
            ' item and its Value through Command.Owner.
            mnuItem.Command = New Command(mnuItem, AddressOf FilterInvoked)
            mndFilters.UniqueItems.Add(mnuItem)
          End While
          dtrDB.Close()
          mndFilters.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf FiltersCancel)))
          ' The connection is only needed for the filters. The remaining menus are built without
          ' it.
          CloseConn(connDB)
        Finally
          If dtrDB IsNot Nothing AndAlso Not dtrDB.IsClosed Then dtrDB.Close()
          CloseConn(connDB)
        End Try

        mndOptions = New MenuData
        mndOptions.CancelCommand = New Command(Me, AddressOf OptionsCancel)
        ' Loops over every OptionsValue, so a new member needs a Case here or its entry gets an
        ' empty name.
        For Each enuValue As OptionsValue In System.Enum.GetValues(GetType(OptionsValue))
          Dim strName As String = ""
          Select Case enuValue
            Case OptionsValue.AllTitles
              strName = LocalizationString(50036)
            Case OptionsValue.Categories
              strName = LocalizationString(50037)
            Case OptionsValue.Filters
              strName = LocalizationString(50038)
            Case OptionsValue.Genres
              strName = LocalizationString(50039)
            Case OptionsValue.LastAdded
              strName = LocalizationString(50040)
            Case OptionsValue.NotWatched
              strName = LocalizationString(50041)
            Case OptionsValue.OnlineTitles
              strName = LocalizationString(50042)
            Case OptionsValue.OfflineTitles
              strName = LocalizationString(50043)
            Case OptionsValue.Series
              strName = LocalizationString(50044)
          End Select
          Dim mnuItem As New MenuItem(enuValue, strName)
          mnuItem.Command = New Command(mnuItem, AddressOf OptionInvoked)
          mndOptions.UniqueItems.Add(mnuItem)
        Next
        mndOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf OptionsCancel)))

        mndSortOptions = New MenuData
        mndSortOptions.CancelCommand = New Command(Me, AddressOf SortCancel)
        For Each enuValue As SortOrderValue In System.Enum.GetValues(GetType(SortOrderValue))
          Dim strName As String = ""
          Dim bolInvert As Boolean = False
          Select Case enuValue
            Case SortOrderValue.Title
              strName = LocalizationString(50045)
            Case SortOrderValue.Rating
              strName = LocalizationString(50046)
            Case SortOrderValue.Runtime
              strName = LocalizationString(50047)
            Case SortOrderValue.ProductionYear
              strName = LocalizationString(50048)
              ' The Inverted flag set here is what SortInvoked turns into a descending sort.
              bolInvert = True
            Case SortOrderValue.DiscRelease
              strName = LocalizationString(50049)
              bolInvert = True
            Case SortOrderValue.ParentalLevel
              strName = LocalizationString(50050)
            Case SortOrderValue.CollectionNumber
              strName = LocalizationString(50051)
            Case SortOrderValue.AddedDate
              strName = LocalizationString(50052)
              bolInvert = True
            Case SortOrderValue.Watched
              strName = LocalizationString(50053)
          End Select
          Dim mnuItem As New MenuItem(enuValue, strName, bolInvert)
          mnuItem.Command = New Command(mnuItem, AddressOf SortInvoked)
          mndSortOptions.UniqueItems.Add(mnuItem)
        Next
        mndSortOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf SortCancel)))

        mndViewOptions = New MenuData
        mndViewOptions.CancelCommand = New Command(Me, AddressOf ViewCancel)
        Dim mnuItem1 As New MenuItem(ViewValue.CoversFullScreen, LocalizationString(50054))
        mnuItem1.Command = New Command(mnuItem1, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem1)
        Dim mnuItem2 As New MenuItem(ViewValue.CoversAndDetails, LocalizationString(50055))
        mnuItem2.Command = New Command(mnuItem2, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem2)
        Dim mnuItem3 As New MenuItem(ViewValue.CoversCentered, LocalizationString(50422))
        mnuItem3.Command = New Command(mnuItem3, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem3)
        Dim strMenuName As String = LocalizationString(50548)
        ' The label of the cover row entry depends on whether the item details setting for that
        ' view reads "Hidden".
        If ItemDetailsCoverRowAndDetails = "Hidden" Then
          strMenuName = LocalizationString(50549)
        End If
        Dim mnuItem4 As New MenuItem(ViewValue.CoverRowAndDetails, strMenuName)
        mnuItem4.Command = New Command(mnuItem4, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem4)
        Dim mnuItem5 As New MenuItem(ViewValue.CoverStrip, LocalizationString(50550))
        mnuItem5.Command = New Command(mnuItem5, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem5)
        Dim mnuItem6 As New MenuItem(ViewValue.ListAndDetails, LocalizationString(50056))
        mnuItem6.Command = New Command(mnuItem6, AddressOf ViewInvoked)
        mndViewOptions.UniqueItems.Add(mnuItem6)
        mndViewOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf ViewCancel)))

        WriteLog("MovieCollection.New - Done")

      End If
    Catch ex As Exception
      Application.Current.CaughtException(ex)
    End Try

  End Sub

#End Region

#Region "Menus"

  ''' <summary>
  ''' Works in two phases. First it stores the localized name of every genre used by any title into
  ''' nvcLocalizedName. Then it lists the genres of titles the parental level allows, ordered by
  ''' that column, so the menu follows localized alphabetical order.
  ''' </summary>
  Private Sub BuildGenres(Optional ByVal objConn As DbConnection = Nothing)

    Dim bolCloseConn As Boolean = False

    ' Check if a connection has been given to us
    If objConn Is Nothing Then
      objConn = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection
      objConn.ConnectionString = GetConnectionString(10, Nothing)
      Try
        OpenConn(objConn)
        bolCloseConn = True
      Catch ex As Exception
        Application.Current.CaughtException(ex)
      End Try
    End If

    If objConn.State = ConnectionState.Open Then
      Try

        Dim mndNewGenres As New MenuData
        mndNewGenres.CancelCommand = New Command(Me, AddressOf GenresCancel)

        ' A second connection is needed because the updates run while the reader on objConn is
        ' still open.
        Dim connDB As DbConnection = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection

        connDB.ConnectionString = GetConnectionString(10, Nothing)

        Try
          OpenConn(connDB)
        Catch ex As Exception
          Application.Current.CaughtException(ex)
        End Try

        Try
          ' If the second connection fails to open, the names are not refreshed, but the menu is
          ' still built from the names already stored.
          If connDB.State = ConnectionState.Open Then

            Dim cmdDB As DbCommand = objConn.CreateCommand
            cmdDB.CommandText = "SELECT intId, nvcName FROM tblGenres WHERE intId IN (SELECT intGenre FROM tblTitleGenre) ORDER BY nvcLocalizedName"
            Dim dtrDB As DbDataReader = ExecuteReader(cmdDB)
            Try

              While dtrDB.Read
                Dim intGenre As Integer = dtrDB.GetInt32(0)
                Dim strGenre As String = dtrDB.GetString(1)
                strGenre = LocalizationListString(strGenre, "", "/genres/genre")
                cmdDB = connDB.CreateCommand
                ' The genre id is an Integer concatenated into the statement. The localized text
                ' goes through a parameter.
                cmdDB.CommandText = "UPDATE tblGenres SET nvcLocalizedName = @LocalizedName WHERE intId = " & intGenre
                Dim prmLocalizedName As DbParameter = cmdDB.CreateParameter
                prmLocalizedName.ParameterName = "@LocalizedName"
                prmLocalizedName.Value = strGenre
                cmdDB.Parameters.Add(prmLocalizedName)
                ExecuteNonQuery(cmdDB)
              End While
            Finally
              dtrDB.Close()
            End Try

          End If
        Finally
          CloseConn(connDB)
        End Try

        ' Check for unlocked parental controls
        If Not Application.Current Is Nothing Then
          If Application.Current.ParentalControlsUnlocked Then
            intParentalLevel = 8
            intParentalTVLevel = 8
            bolBlockUnrated = False
            intParentalCategoryRestrict = 0
            intParentalCategoryExclude = 0
            intParentalCategoryInclude = 0
          End If
        End If

        ' Only ParentalLevel and BlockUnrated filter this menu. Example: level 5 with BlockUnrated
        ' gives "intCertification > 0 AND intCertification <= 5", which leaves out genres whose
        ' only titles have certification 0 or -1.
        Dim strRating As String = ""
        If BlockUnrated Then
          strRating = "intCertification > 0 AND intCertification <= " & ParentalLevel
        Else
          strRating = "intCertification <= " & ParentalLevel
        End If
        Dim cmd As DbCommand = objConn.CreateCommand
        cmd.CommandText = "SELECT intId, nvcName FROM tblGenres WHERE intId IN (SELECT intGenre FROM tblTitleGenre WHERE intTitle IN (SELECT intId FROM tblTitles WHERE " & strRating & ")) ORDER BY nvcLocalizedName"
        Dim dtr As DbDataReader = ExecuteReader(cmd)
        Try
          While dtr.Read
            Dim intGenre As Integer = dtr.GetInt32(0)
            Dim strGenre As String = dtr.GetString(1)
            Dim mnuGenre As New MenuItem(intGenre, LocalizationListString(strGenre, "", "/genres/genre"))
            mnuGenre.Command = New Command(mnuGenre, AddressOf GenreInvoked)
            mndNewGenres.UniqueItems.Add(mnuGenre)
          End While
        Finally
          dtr.Close()
        End Try
        mndNewGenres.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf GenresCancel)))
        ' Assigning through the property raises the Genres change, so bound UI switches to the new
        ' menu.
        Genres = mndNewGenres

      Finally
        If bolCloseConn Then
          CloseConn(objConn)
        End If
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Same pattern as BuildGenres without the localization phase. Categories are listed by their
  ''' stored name, limited to those with at least one title the parental level allows.
  ''' </summary>
  Private Sub BuildCategories(Optional ByVal objConn As DbConnection = Nothing)

    Dim bolCloseConn As Boolean = False

    ' Check if a connection has been given to us
    If objConn Is Nothing Then
      objConn = DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection
      objConn.ConnectionString = GetConnectionString(10, Nothing)
      Try
        OpenConn(objConn)
        bolCloseConn = True
      Catch ex As Exception
        WriteLog("MCML.MovieCollection.BuildCategories - Could not open connection")
        Application.Current.CaughtException(ex)
      End Try
    End If

    ' If no connection is open, the Categories menu keeps its previous value, which is Nothing
    ' before the first successful build.
    If objConn.State = ConnectionState.Open Then

      WriteLog("MCML.MovieCollection.BuildCategories - Connection is open")

      Dim mndNewCategories As New MenuData
      mndNewCategories.CancelCommand = New Command(Me, AddressOf CategoriesCancel)

      ' Check for unlocked parental controls
      If Not Application.Current Is Nothing Then
        If Application.Current.ParentalControlsUnlocked Then
          intParentalLevel = 8
          intParentalTVLevel = 8
          bolBlockUnrated = False
          intParentalCategoryRestrict = 0
          intParentalCategoryExclude = 0
          intParentalCategoryInclude = 0
        End If
      End If

      ' Same certification clause as in BuildGenres. TV level and category settings are not
      ' applied to this menu.
      Dim strRating As String = ""
      If BlockUnrated Then
        strRating = "intCertification > 0 AND intCertification <= " & ParentalLevel
      Else
        strRating = "intCertification <= " & ParentalLevel
      End If
      Dim cmd As DbCommand = objConn.CreateCommand
      cmd.CommandText = "SELECT intId, nvcName FROM tblCategories WHERE intId IN (SELECT intCategory FROM tblTitleCategory WHERE intTitle IN (SELECT intId FROM tblTitles WHERE " & strRating & ")) ORDER BY nvcName"
      Dim dtr As DbDataReader = ExecuteReader(cmd)
      While dtr.Read
        Dim intCategory As Integer = dtr.GetInt32(0)
        Dim strCategory As String = dtr.GetString(1)
        Dim mnuCategory As New MenuItem(intCategory, strCategory)
        mnuCategory.Command = New Command(mnuCategory, AddressOf CategoryInvoked)
        mndNewCategories.UniqueItems.Add(mnuCategory)
      End While
      dtr.Close()
      mndNewCategories.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf CategoriesCancel)))
      ' Assigning through the property raises the Categories change.
      Categories = mndNewCategories

      ' Only a connection this method opened is closed. A caller's connection stays open.
      If bolCloseConn Then
        CloseConn(objConn)
      End If
    End If

  End Sub

#Region "Show Menus"

  ''' <summary>
  ''' Each flag controls whether one menu is shown. The setters raise a change only when the value
  ''' changes.
  ''' </summary>
  Private bolShowGenres As Boolean = False
  Private bolShowFilters As Boolean = False
  Private bolShowCategories As Boolean = False
  Private bolShowSort As Boolean = False
  Private bolShowView As Boolean = False
  Private bolShowOptions As Boolean = False

#Region "Genres"

  Public Property ShowGenres() As Boolean
    Get
      Return bolShowGenres
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolShowGenres Then
        bolShowGenres = value
        FirePropertyChanged("ShowGenres")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the genre menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub GenresCancel()
    ShowGenres = False
  End Sub

#End Region

#Region "Filters"

  Public Property ShowFilters() As Boolean
    Get
      Return bolShowFilters
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolShowFilters Then
        bolShowFilters = value
        FirePropertyChanged("ShowFilters")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the filter menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub FiltersCancel()
    ShowFilters = False
  End Sub

#End Region

#Region "Categories"

  Public Property ShowCategories() As Boolean
    Get
      Return bolShowCategories
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolShowCategories Then
        bolShowCategories = value
        FirePropertyChanged("ShowCategories")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the category menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub CategoriesCancel()
    ShowCategories = False
  End Sub

#End Region

#Region "Sort"

  Public Property ShowSort() As Boolean
    Get
      Return bolShowSort
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolShowSort Then
        bolShowSort = value
        FirePropertyChanged("ShowSort")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the sort menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub SortCancel()
    ShowSort = False
  End Sub

#End Region

#Region "View"

  Public Property ShowView() As Boolean
    Get
      Return bolShowView
    End Get
    Set(ByVal value As Boolean)
      ' Every assignment is logged, including one that leaves the value unchanged and raises no
      ' change.
      WriteLog("MCML.MovieCollection.ShowView.Set - '" & value & "'")
      If Not value = bolShowView Then
        bolShowView = value
        FirePropertyChanged("ShowView")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the view menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub ViewCancel()
    ShowView = False
  End Sub

#End Region

#Region "Options"

  Public Property ShowOptions() As Boolean
    Get
      Return bolShowOptions
    End Get
    Set(ByVal value As Boolean)
      If Not value = bolShowOptions Then
        bolShowOptions = value
        FirePropertyChanged("ShowOptions")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Runs as the options menu's cancel command and as the command of its shared cancel entry.
  ''' </summary>
  Public Sub OptionsCancel()
    ShowOptions = False
  End Sub

#End Region

#End Region

  ''' <summary>
  ''' Read from the MovieOverview setting on first use, default "CoverStrip". A stored value of
  ''' "Basic" is read as "CoversCentered" and kept that way in the field.
  ''' </summary>
  Public Property View() As String
    Get
      If strView Is Nothing Then
        strView = GetUserConfiguration("MovieOverview", "MCML Interface", "CoverStrip").ToString()
      End If
      If strView = "Basic" Then
        strView = "CoversCentered"
      End If
      Return strView
    End Get
    Set(ByVal value As String)
      strView = value
      ' The first time a view other than CoverStrip is chosen, a dialog is shown and
      ' NavigationViewWarning is saved as 1, so the dialog never shows again. The chosen view is
      ' saved on every set.
      If Not strView = "CoverStrip" Then
        If CInt(GetUserConfiguration("NavigationViewWarning", "MCML Interface", 0)) = 0 Then
          AddInHost.Current.MediaCenterEnvironment.Dialog(LocalizationString(50585), LocalizationString(50584), DialogButtons.Ok, 0, True)
          SetUserConfiguration("NavigationViewWarning", 1, "MCML Interface", True)
        End If
      End If
      SetUserConfiguration("MovieOverview", strView, "MCML Interface", True)
      FirePropertyChanged("View")
    End Set
  End Property

  ''' <summary>
  ''' Visible only when both the label and the list type settings are non-empty.
  ''' </summary>
  Public ReadOnly Property CustomButton1Visible() As Boolean
    Get
      Return (Not CStr(GetUserConfiguration("Button1-Label", "MCML Interface", "")) = "") And _
        (GetUserConfiguration("Button1-List-Type", "MCML Interface", "") <> "")
    End Get
  End Property

  ''' <summary>
  ''' Shown in lower case, and "-" when no label is set.
  ''' </summary>
  Public ReadOnly Property CustomButton1Label() As String
    Get
      Return CStr(GetUserConfiguration("Button1-Label", "MCML Interface", "-")).ToLower()
    End Get
  End Property

  ''' <summary>
  ''' List types GenreList, FilterList and CategoryList only open the matching submenu. Any other
  ''' value resets the list and applies that type, and an unknown or empty type gives all titles.
  ''' </summary>
  Public Sub InvokeCustomButton1()
    WriteLog("InvokeCustomButton1")
    ' The setting is read again for every comparison, so each test sees its current value.
    If GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "GenreList" Or _
      GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "FilterList" Or _
      GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "CategoryList" Then
      If GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "GenreList" Then
        ShowGenres = True
      ElseIf GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "FilterList" Then
        ShowFilters = True
      ElseIf GetUserConfiguration("Button1-List-Type", "MCML Interface", "").ToString() = "CategoryList" Then
        ShowCategories = True
      End If
    Else
      ' Resets through the setters, which mark a reload on each change. The limit is reset through
      ' the field.
      SortOrder = MovieCollection.SortOrderValue.Title
      SortDirection = MovieCollection.SortDirectionValue.ASC
      Filter = MovieCollection.FilterType.None
      FilterValue = 0
      Filter2 = MovieCollection.Filter2Type.None
      Filter2Value = 0
      intMaximumTitles = 0
      Dim strListType As String = CStr(GetUserConfiguration("Button1-List-Type", "MCML Interface", ""))
      ' The item id is converted implicitly from the setting, default 0. Only the Filter, Genre
      ' and Category types use it.
      Dim intListTypeItem As Integer = GetUserConfiguration("Button1-List-Type-Item", "MCML Interface", 0)
      Select Case strListType
        Case "AllTitles"
          Filter = MovieCollection.FilterType.None
        Case "OnlineTitles"
          Filter = MovieCollection.FilterType.OnlineTitles
        Case "OfflineTitles"
          Filter = MovieCollection.FilterType.OfflineTitles
        Case "NotWatched"
          Filter = MovieCollection.FilterType.NotWatched
        Case "LastAdded"
          Filter = MovieCollection.FilterType.LastAdded
          SortOrder = MovieCollection.SortOrderValue.AddedDate
          SortDirection = MovieCollection.SortDirectionValue.DESC
          ' Uses the setter here, so this limit marks a reload when it changes.
          MaximumTitles = GetUserConfiguration("LastAddedAmount", "MCML Interface", "50")
        Case "SeriesAndBoxSets"
          Filter = MovieCollection.FilterType.SeriesBoxSets
        Case "Filter"
          Filter = MovieCollection.FilterType.Filter
          FilterValue = intListTypeItem
        Case "Genre"
          Filter = MovieCollection.FilterType.Genre
          FilterValue = intListTypeItem
        Case "Category"
          Filter = MovieCollection.FilterType.Category
          FilterValue = intListTypeItem
      End Select
      ' Hides the application menu, then reloads at once regardless of IsLoadRequired.
      Application.Current.ShowMenu = False
      LoadTitles()
    End If
  End Sub

  ''' <summary>
  ''' Same rule as CustomButton1Visible, using the Button2 settings.
  ''' </summary>
  Public ReadOnly Property CustomButton2Visible() As Boolean
    Get
      Return (Not CStr(GetUserConfiguration("Button2-Label", "MCML Interface", "")) = "") And _
        (GetUserConfiguration("Button2-List-Type", "MCML Interface", "") <> "")
    End Get
  End Property

  Public ReadOnly Property CustomButton2Label() As String
    Get
      Return CStr(GetUserConfiguration("Button2-Label", "MCML Interface", "-")).ToLower()
    End Get
  End Property

  ''' <summary>
  ''' Mirrors InvokeCustomButton1 step for step, reading the Button2 settings instead.
  ''' </summary>
  Public Sub InvokeCustomButton2()
    WriteLog("InvokeCustomButton2")
    If GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "GenreList" Or _
      GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "FilterList" Or _
      GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "CategoryList" Then
      If GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "GenreList" Then
        ShowGenres = True
      ElseIf GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "FilterList" Then
        ShowFilters = True
      ElseIf GetUserConfiguration("Button2-List-Type", "MCML Interface", "").ToString() = "CategoryList" Then
        ShowCategories = True
      End If
    Else
      SortOrder = MovieCollection.SortOrderValue.Title
      SortDirection = MovieCollection.SortDirectionValue.ASC
      Filter = MovieCollection.FilterType.None
      FilterValue = 0
      Filter2 = MovieCollection.Filter2Type.None
      Filter2Value = 0
      intMaximumTitles = 0
      Dim strListType As String = CStr(GetUserConfiguration("Button2-List-Type", "MCML Interface", ""))
      Dim intListTypeItem As Integer = GetUserConfiguration("Button2-List-Type-Item", "MCML Interface", 0)
      Select Case strListType
        Case "AllTitles"
          Filter = MovieCollection.FilterType.None
        Case "OnlineTitles"
          Filter = MovieCollection.FilterType.OnlineTitles
        Case "OfflineTitles"
          Filter = MovieCollection.FilterType.OfflineTitles
        Case "NotWatched"
          Filter = MovieCollection.FilterType.NotWatched
        Case "LastAdded"
          Filter = MovieCollection.FilterType.LastAdded
          SortOrder = MovieCollection.SortOrderValue.AddedDate
          SortDirection = MovieCollection.SortDirectionValue.DESC
          MaximumTitles = GetUserConfiguration("LastAddedAmount", "MCML Interface", "50")
        Case "SeriesAndBoxSets"
          Filter = MovieCollection.FilterType.SeriesBoxSets
        Case "Filter"
          Filter = MovieCollection.FilterType.Filter
          FilterValue = intListTypeItem
        Case "Genre"
          Filter = MovieCollection.FilterType.Genre
          FilterValue = intListTypeItem
        Case "Category"
          Filter = MovieCollection.FilterType.Category
          FilterValue = intListTypeItem
      End Select
      Application.Current.ShowMenu = False
      LoadTitles()
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Rebuilds the genre and category menus with the current parental settings. The title list is
  ''' neither reloaded nor marked for a reload here.
  ''' </summary>
  Friend Sub ParentalControlsChanged()
    BuildGenres()
    BuildCategories()
  End Sub

End Class
