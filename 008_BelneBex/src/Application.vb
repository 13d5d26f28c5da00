' Serves as the single shared model object behind the Media Center add-in's pages. The constructor
' reads the parental-control settings and builds the section menu, then registers the instance as
' Current. Each GoTo method builds or reuses a collection and applies the current parental limits
' to it. It then puts the collection and this object into a context dictionary and asks the page
' session to open a resource page. Search fills one MenuData from the database or the trailer web
' service, and each result's command later opens the details page for that item. Parental
' unlocking, the wait cursor, menus and mouse state are exposed as properties that raise change
' notifications for the pages to bind to, and most failures are passed to CaughtException.
Imports System.Management
Imports System.Security.Principal
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Data.Common
Imports System.Reflection
Imports System.Diagnostics
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports Microsoft.MediaCenter.UI
Imports MyMovies.MediaCenterShared
Imports MyMovies.MediaCenterShared.TVLibrary
Imports MyMovies.MovieLibrary

Public Class Application
    Inherits Microsoft.MediaCenter.UI.ModelItem

    ''' <summary>
    ''' Set by the constructor only after all settings and the section menu are built, so if the
    ''' constructor throws before that point, Current keeps whatever it held before.
    ''' </summary>
    Private Shared singleApplicationInstance As Application
    ''' <summary>
    ''' Every page change goes through this session. It is Nothing when the parameterless
    ''' constructor is used, and the GoTo methods then skip opening the page.
    ''' </summary>
    Private session As ExtendedHistoryOrientedPageSession
    Private host As Microsoft.MediaCenter.Hosting.AddInHost
    Private colTitles As MovieCollection
    Private colMovieTrailers As MovieTrailerCollection
    Private colPersons As PersonCollection
    Private colCategories As CategoryCollection
    ''' <summary>
    ''' True when at least one stored restriction is active after the PIN check in the constructor.
    ''' It is computed once and never changed afterwards.
    ''' </summary>
    Private bolParentalEnabled As Boolean = False
    Private bolParentalUnlocked As Boolean = False
    ''' <summary>
    ''' A level of 8 is the value written whenever restrictions are lifted, whether because no PIN
    ''' is stored or because the controls are unlocked. Only values from 0 to 7 make the constructor
    ''' treat the level as a restriction.
    ''' </summary>
    Private intParentalLevel As Integer = 8
    Private intParentalTVLevel As Integer = 8
    Private bolBlockUnrated As Boolean = False
    Private intCategoryRestriction As Integer = 0
    Private intCategoryExclude As Integer = 0
    Private intCategoryInclude As Integer = 0
    ''' <summary>
    ''' These two flags are the outcome of the last PIN check and are always set as an opposite pair
    ''' by CheckParentalControlPin. ParentalControlsChanged sets both back to False.
    ''' </summary>
    Private bolParentalControlPINDeclined As Boolean = False
    Private bolParentalControlPINConfirmed As Boolean = False
    Private itmSelectedItem As GalleryItem
    ''' <summary>
    ''' Created with the object, and its MouseActiveChanged event is wired up in the constructor, so
    ''' mouse activity can be reported before any page is shown.
    ''' </summary>
    Private objMouseMonitor As New MouseMonitor
    Private objScreenHelper As ScreenHelper
    Private objConfiguration As Configuration
    Private objPlayControl As BelneBex.MediaCenterShared.PlayControl
    Private objCopyDisc As CopyDisc = Nothing
    Private objAutomaticUpdate As New AutomaticUpdate
    Private mndSearchResults As New MenuData
    ''' <summary>
    ''' Starts True so the wait cursor is shown from the very first page. HideWaitCursor turns it
    ''' off, and each Deferred navigation method turns it back on before it queues the load.
    ''' </summary>
    Private bolDisplayWaitCursor As Boolean = True
    ''' <summary>
    ''' Replaced with a new list on every read of MovieCollectionList. The field only ever holds the
    ''' list from the most recent read.
    ''' </summary>
    Friend lstVirtualItems As New Microsoft.MediaCenter.UI.VirtualList
    Private strAddInVersion As String = ""
    Private strSearchStatus As String = ""
    Private strSearchSection As String = ""
    Private bolShowMenu As Boolean = False
    Private bolMouseActive As Boolean = False
    Private mndSection As MenuData
    Private bolShowSection As Boolean = False
    ''' <summary>
    ''' Holds the handshake token shared by every web-service call in the add-in. Callers read it
    ''' through Current, and it stays Nothing until EnsureWebServiceHandShake has been answered with
    ''' status ok.
    ''' </summary>
    Friend strWebServiceHandShake As String = Nothing
    ''' <summary>
    ''' A value of -1 means the points have not been loaded yet, or that the last update from the
    ''' service failed. ConfirmPoints treats -1 as a signal to run UpdatePoints synchronously before
    ''' it compares.
    ''' </summary>
    Private intUserPoints As Integer = -1

#Region "Contructor"
    Public Sub New()
        ' Delegates with no session and no host. The object still reads its settings and registers
        ' as Current, but every page navigation is skipped and MediaCenterEnvironment returns
        ' Nothing.
        MyClass.New(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs every start-up step inside one Try block. An exception in any step skips all later
    ''' steps, including the menu items, the Current registration and the mouse handler, and is
    ''' passed to CaughtException.
    ''' </summary>
    Public Sub New(ByVal session As ExtendedHistoryOrientedPageSession, ByVal host As Microsoft.MediaCenter.Hosting.AddInHost)
        Me.session = session
        Me.host = host

        Common.WriteLog("Application.New." & Thread.CurrentThread.Name, 255, "log.txt")
        Try
            ' The assembly version has four parts, read here as major.minor.build.revision, and it
            ' is turned into a short display string. The revision decides both which branch is
            ' used and whether a pre-release suffix is added.
            Dim strVer As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
            Dim strVersion As String
            If Integer.Parse(strVer.Split("."c)(3)) > 0 Then
                strVersion = Integer.Parse(strVer.Split("."c)(0)).ToString & "." & strVer.Split("."c)(1) & Integer.Parse(strVer.Split("."c)(2)).ToString
            ElseIf Integer.Parse(strVer.Split("."c)(2)) > 0 Then
                strVersion = Integer.Parse(strVer.Split("."c)(0)).ToString & "." & strVer.Split("."c)(1) & Integer.Parse(strVer.Split("."c)(2)) - 1
            Else
                strVersion = Integer.Parse(strVer.Split("."c)(0)).ToString & "." & Integer.Parse(strVer.Split("."c)(1)) - 1 & Integer.Parse(strVer.Split("."c)(2)) + 9
            End If

            ' The same revision test as above is repeated here. Only a non-zero revision adds the
            ' pre-release label, so released builds show just the short number.
            If Integer.Parse(strVer.Split("."c)(3)) > 0 Then
                strVersion = strVersion & " (Pre Release " & strVer.Split("."c)(3) & ")"
            End If
            strVer = strVersion

            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Version: " & strVer, 255, "log.txt")
            strAddInVersion = strVer

            'Retrieve parental control information
            intParentalLevel = Common.GetParentalMaxAllowed("")
            ' The settings read here are overwritten just below when no PIN is stored: all limits
            ' go back to 8, False and 0. Without a PIN nothing is restricted, so there is nothing
            ' the PIN page could unlock.
            intParentalTVLevel = Common.GetParentalMaxTVAllowed("")
            bolBlockUnrated = Common.GetParentalBlockUnrated("")
            intCategoryRestriction = Common.GetParentalCategoryRestriction("")
            intCategoryExclude = Common.GetParentalCategoryExclude("")
            intCategoryInclude = Common.GetParentalCategoryInclude("")

            'Check if PIN is set
            If CStr(Common.GetMachineConfiguration("Pin", "Parental Controls", "")) = "" Then
                'PIN is not set, disable all parental controls
                intParentalLevel = 8
                intParentalTVLevel = 8
                bolBlockUnrated = False
                intCategoryRestriction = 0
                intCategoryExclude = 0
                intCategoryInclude = 0
            End If

            'Set parental control
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Max Parental Level '" & intParentalLevel & "'", 255, "log.txt")
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Max TV Parental Level '" & intParentalTVLevel & "'", 255, "log.txt")
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Parental Block Unrated '" & bolBlockUnrated.ToString & "'", 255, "log.txt")
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Parental Category Restrict '" & intCategoryRestriction & "'", 255, "log.txt")
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Parental Category Exclude '" & intCategoryExclude & "'", 255, "log.txt")
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Parental Category Include '" & intCategoryInclude & "'", 255, "log.txt")

            'Check if parental control enabled
            If (intParentalLevel > -1 And intParentalLevel < 8) _
                Or (intParentalTVLevel > -1 And intParentalTVLevel < 8) _
                Or bolBlockUnrated = True _
                Or intCategoryRestriction > 0 _
                Or intCategoryExclude > 0 _
                Or intCategoryInclude > 0 Then
                ' Any single active rule turns parental control on: a movie or TV level from 0 to
                ' 7, blocking of unrated titles, or any non-zero category restriction, exclusion
                ' or inclusion value. For example, levels of 8 and 8 with only an exclude value of
                ' 3 still count as enabled.
                bolParentalEnabled = True
            Else
                bolParentalEnabled = False
            End If

            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Creating section menu", 255, "log.txt")
            ' The section menu is built once here, and its entries do not change later. Every
            ' unique item points at a Deferred navigation method, so picking an entry hides the
            ' menu and shows the wait cursor before the page loads.
            mndSection = New MenuData
            mndSection.CancelCommand = New Microsoft.MediaCenter.UI.Command(Me, AddressOf SectionCancel)
            mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50150, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToMoviesDeferred)))
            mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50415, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToMovieGenresDeferred)))
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Adding categories section if exists", 255, "log.txt")
            ' HasCategories and HasFilters each open their own database connection during
            ' construction. The two optional entries are added only when the database already has
            ' data for them, and a failed connection leaves the entry out.
            If HasCategories = True Then
                mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50416, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToMovieCategoriesDeferred)))
            End If
            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Adding filter section if exists", 255, "log.txt")
            If HasFilters = True Then
                mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50417, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToMovieFiltersDeferred)))
            End If
            mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50151, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToMovieTrailersDeferred)))
            mndSection.UniqueItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50152, "", True), New Microsoft.MediaCenter.UI.Command(Me, AddressOf GoToPersonsDeferred)))
            mndSection.SharedItems.Add(New BelneBex.MenuItem(Nothing, Common.LocalizationString(50024, "", False), New Microsoft.MediaCenter.UI.Command(Me, AddressOf SectionCancel)))

            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Setting single application instance", 255, "log.txt")
            ' From this point on, Current returns this instance. Code that reaches the application
            ' through Current, such as the search commands and the web-service handshake, depends
            ' on this assignment.
            singleApplicationInstance = Me

            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Creating mouse handler", 255, "log.txt")
            ' The monitor may raise this event from a thread other than the application thread.
            ' MouseActive handles that case through FireMouseActiveChanged.
            AddHandler objMouseMonitor.MouseActiveChanged, AddressOf MouseActiveChanged

            Common.WriteLog("Application.New." & Thread.CurrentThread.Name & " - Application Created", 255, "log.txt")
        Catch ex As Exception
            ' Errors in the constructor are only logged and reported. The object is still created,
            ' holding whatever state was set before the failure.
            CaughtException(ex)
        End Try
    End Sub
#End Region

#Region "Collections"
    Public ReadOnly Property MovieCollection() As MovieCollection
        Get
            Return colTitles
        End Get
    End Property

    Public ReadOnly Property IsCoverProfileDefault() As Boolean
        Get
            ' If CoverProfile was never configured, the default "Default" is returned, so an unset
            ' value counts as the default profile.
            Return Common.GetServerConfiguration("CoverProfile", "Default") = "Default"
        End Get
    End Property
#End Region

#Region "Current Application Instance"
    Public Shared ReadOnly Property Current() As Application
        Get
            ' Returns the last instance whose constructor reached the registration step, or
            ' Nothing if none has.
            Return singleApplicationInstance
        End Get
    End Property
#End Region

#Region "MediaCenter"
    Public ReadOnly Property MediaCenterEnvironment() As Microsoft.MediaCenter.MediaCenterEnvironment
        Get
            ' Returns Nothing when there is no host, so callers must check the result. The dialog
            ' calls elsewhere in this class use host directly and need a host.
            If host Is Nothing Then
                Return Nothing
            Else
                Return host.MediaCenterEnvironment
            End If
        End Get
    End Property
#End Region

#Region "Navigation"
    Public Sub GoExit()
        ' GoExit and GoBack use the session without checking it, so these two need a session,
        ' unlike the GoTo methods.
        session.Close()
    End Sub

    Public Sub GoBack()
        Common.WriteLog("MCML.Application.GoBack", 255, "log.txt")
        session.BackPage()
    End Sub

    Public Sub GoToMainMenu()
        Common.WriteLog("MCML.Application.GoToMainMenu." & Thread.CurrentThread.Name, 255, "log.txt")

        ' The launch event is raised before the first page is chosen. The three list types
        ' GenreList, FilterList and CategoryList open the categories page with that filter, and
        ' every other value, including the default AllTitles, opens the movie list.
        EventHandling.Launched()

        'Go to MCML page
        If Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "GenreList" Or Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "FilterList" Or Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "CategoryList" Then
            GoToCategories()
        Else
            GoToMovies()
        End If
    End Sub

    Public Sub GoToSearch(ByVal Section As String)
        Common.WriteLog("MCML.Application.GoToSearch." & Thread.CurrentThread.Name, 255, "log.txt")

        'Hide menu
        ShowSection = False

        Try
            'Set parent section
            SearchStatus = ""
            ' Records which section the search was opened from and clears the status text, so the
            ' search page starts with no leftover message from an earlier search.
            SearchSection = Section

            'Clear any existing search results
            mndSearchResults.SharedItems.Clear()

            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            ' Every page gets this object under the key "Application", so its markup can call back
            ' into the navigation, search and parental members.
            dictContext("Application") = Me

            'Go to MCML page
            If session IsNot Nothing Then
                ' Search itself runs later, when the page calls Search. Opening the page only
                ' prepares the empty result list.
                session.GoToPage("resx://MyMovies/MyMovies.Resources/Search", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    Public Sub GoToParentalControlPinInput()
        Common.WriteLog("MCML.Application.GoToParentalControlPinInput." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me

            'Go to MCML page
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/ParentalControlPinInput", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    Public Sub GoToCopyDisc(ByVal Drive As String, ByVal CopyDiscLibrary As CopyDisc)
        Common.WriteLog("MCML.Application.GoToCopyDisc." & Thread.CurrentThread.Name, 255, "log.txt")

        'Hide menu
        bolShowSection = False

        Try
            'Check if user has enough points
            Dim ConfirmedPoints As Integer = 0
            ' Disc copying needs at least 1250 points, or an installer install. For example, a
            ' user with 1000 confirmed points gets the dialog below with 1000 and 1250 filled into
            ' the two localized strings, and no page opens.
            If ConfirmPoints(1250, ConfirmedPoints) Then
                'Only reinitialize object if not passed through
                If CopyDiscLibrary IsNot Nothing Then
                    ' A CopyDisc object passed in replaces the stored one. When Nothing is passed
                    ' and an object is already stored from an earlier call, that object is reused,
                    ' and the disc check below is skipped for it.
                    objCopyDisc = CopyDiscLibrary
                End If
                ' The disc check runs only for a newly created object. When no disc is found, a
                ' null Drive shows a different message than a named drive, and the method returns
                ' without opening a page.
                If objCopyDisc Is Nothing Then
                    objCopyDisc = New CopyDisc()

                    'Specify Drive
                    objCopyDisc.Drive = Drive

                    'Check if disc exists and if the temp directory is empty
                    If objCopyDisc.IsDiscFound = False Then
                        If Drive Is Nothing Then
                            host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50001, "", False), Common.LocalizationString(50000, "", False), DialogButtons.Ok, 0, True)
                        Else
                            host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50002, "", False), Common.LocalizationString(50000, "", False), DialogButtons.Ok, 0, True)
                        End If
                        Exit Sub
                    End If
                End If

                'Retrieve disc information
                If objCopyDisc.IsServiceRunning = True Then
                    'Create page
                    Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
                    ' The page gets the same CopyDisc object that CopyDisc exposes, so the page
                    ' and this class both see the object's state as it changes.
                    dictContext("Application") = Me
                    dictContext("CopyDisc") = objCopyDisc

                    'Go to MCML page
                    If session IsNot Nothing Then
                        session.GoToPage("resx://MyMovies/MyMovies.Resources/CopyDisc", dictContext)
                    End If
                Else
                    host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50004, "", False), Common.LocalizationString(50003, "", False), DialogButtons.Ok, 0, True)
                End If
            Else
                ' The first localized string is formatted with the points the user actually has,
                ' and the second with the 1250 points required.
                host.MediaCenterEnvironment.Dialog(String.Format(Common.LocalizationString(50453, "", False), ConfirmedPoints), String.Format(Common.LocalizationString(50454, "", False), 1250), DialogButtons.Ok, 0, True)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each Deferred method follows the same pattern: hide the section menu, show the wait cursor,
    ''' then queue the real navigation on the application thread with a one-tick delay. The slow
    ''' load then runs after the current call returns. The menu is hidden through the field, so no
    ''' ShowSection change notification is raised.
    ''' </summary>
    Public Sub GoToMovieTrailersDeferred()
        Common.WriteLog("MCML.Application.GoToMovieTrailersDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to movie trailers
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToMovieTrailers, Nothing, New TimeSpan(1))
    End Sub

    Public Sub GoToMovieTrailers()
        Common.WriteLog("MCML.Application.GoToMovieTrailers." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            ' Trailers come from the online service, so offline mode (value 1) shows a dialog
            ' instead and leaves the cached collection untouched.
            If CInt(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing)) <> 1 Then
                'Load titles if not already loaded
                If colMovieTrailers Is Nothing Then
                    colMovieTrailers = New MovieTrailerCollection
                    ' The trailer collection is created and loaded only once and then reused. Only
                    ' the movie level, the TV level and unrated blocking are applied to it, never
                    ' the category rules. Later changes in parental state reach it through
                    ' ParentalControlsChanged.
                    colMovieTrailers.ParentalLevel = intParentalLevel
                    colMovieTrailers.ParentalTVLevel = intParentalTVLevel
                    colMovieTrailers.BlockUnrated = bolBlockUnrated
                    colMovieTrailers.Load()
                End If

                'Create page
                Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
                dictContext("Application") = Me
                dictContext("MovieTrailerCollection") = colMovieTrailers

                'Go to MCML page
                If session IsNot Nothing Then
                    session.GoToPage("resx://MyMovies/MyMovies.Resources/MovieTrailers", dictContext)
                End If
            Else
                host.MediaCenterEnvironment.Dialog(Common.LocalizationString(50006, "", False), Common.LocalizationString(50005, "", False), DialogButtons.Ok, 0, True)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the slim trailer details page for an item that is already loaded. Both the trailer
    ''' search command and the trailer pages call this.
    ''' </summary>
    Public Sub GoToMovieTrailerDetails(ByVal objMovieTrailer As MovieTrailerItem)
        Common.WriteLog("MCML.Application.GoToMovieTrailerDetails." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me
            dictContext("MovieObject") = objMovieTrailer

            'Go to MCML page
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/MovieTrailerDetailsSlim", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same hide-menu, wait-cursor, deferred-invoke pattern as GoToMovieTrailersDeferred.
    ''' </summary>
    Public Sub GoToPersonsDeferred()
        Common.WriteLog("MCML.Application.GoToPersonsDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to persons
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToPersons, Nothing, New TimeSpan(1))
    End Sub

    Public Sub GoToPersons()
        Common.WriteLog("MCML.Application.GoToPersons." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Load persons if not already loaded
            If colPersons Is Nothing Then
                ' The person collection is cached like the trailer collection, but it receives all
                ' six parental values, including the category restriction, exclusion and
                ' inclusion.
                colPersons = New PersonCollection
                colPersons.ParentalLevel = intParentalLevel
                colPersons.ParentalTVLevel = intParentalTVLevel
                colPersons.BlockUnrated = bolBlockUnrated
                colPersons.ParentalCategoryRestrict = intCategoryRestriction
                colPersons.ParentalCategoryExclude = intCategoryExclude
                colPersons.ParentalCategoryInclude = intCategoryInclude
                colPersons.Load()
            End If

            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me
            dictContext("PersonCollection") = colPersons

            'Go to MCML page
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/Persons", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deferred entry for the categories section. It is added to the section menu only when
    ''' HasCategories found categories linked to titles.
    ''' </summary>
    Public Sub GoToMovieCategoriesDeferred()
        Common.WriteLog("MCML.Application.GoToMovieCategoriesDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to list of categories
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToMovieCategories, Nothing, New TimeSpan(1))
    End Sub
    ''' <summary>
    ''' Passing an explicit list name makes GoToCategories ignore the configured List-Type.
    ''' </summary>
    Public Sub GoToMovieCategories()
        'Show selected movie categories
        GoToCategories("CategoryList")
    End Sub

    Public Sub GoToMovieGenresDeferred()
        Common.WriteLog("MCML.Application.GoToMovieGenresDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to list of genres
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToMovieGenres, Nothing, New TimeSpan(1))
    End Sub
    Public Sub GoToMovieGenres()
        GoToCategories("GenreList")
    End Sub

    ''' <summary>
    ''' GoToMovieFilters and GoToMovieGenres differ only in the list name they pass. Neither writes
    ''' a log line or touches the wait cursor itself.
    ''' </summary>
    Public Sub GoToMovieFilters()
        GoToCategories("FilterList")
    End Sub

    Public Sub GoToMovieFiltersDeferred()
        Common.WriteLog("MCML.Application.GoToMovieFiltersDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to list of filters
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToMovieFilters, Nothing, New TimeSpan(1))
    End Sub

    ''' <summary>
    ''' A new category collection is created on every call, unlike the cached trailer and person
    ''' collections. A list name other than the three handled cases leaves Filter at the
    ''' collection's own default.
    ''' </summary>
    Public Sub GoToCategories(Optional ByVal strList As String = Nothing)
        Try
            'Create new category collection
            colCategories = New CategoryCollection
            If strList IsNot Nothing Then
                Select Case strList
                    Case "GenreList"
                        colCategories.Filter = CategoryCollection.FilterType.Genres
                    Case "FilterList"
                        colCategories.Filter = CategoryCollection.FilterType.Filters
                    Case "CategoryList"
                        colCategories.Filter = CategoryCollection.FilterType.Categories
                End Select
            Else
                'Set the configured list type
                If Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "GenreList" Then
                    ' With no list name given, the configured List-Type is read. A value that is
                    ' not one of the three category lists, such as AllTitles, sets no filter.
                    colCategories.Filter = CategoryCollection.FilterType.Genres
                ElseIf Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "FilterList" Then
                    colCategories.Filter = CategoryCollection.FilterType.Filters
                ElseIf Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing).ToString = "CategoryList" Then
                    colCategories.Filter = CategoryCollection.FilterType.Categories
                End If
            End If

            'Load categories
            colCategories.Load()

            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            ' colCategories is replaced on every call, and ParentalControlsChanged never updates
            ' it, so the category list shows whatever the collection loads on its own.
            dictContext("Application") = Me
            dictContext("CategoryCollection") = colCategories

            'Go to MCML page
            If session IsNot Nothing Then
                Common.WriteLog("MCML.Application.Categories", 255, "log.txt")
                session.GoToPage("resx://MyMovies/MyMovies.Resources/Categories", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passing Nothing, 0 and Nothing makes the overload below take the list type, list id and sort
    ''' from the user configuration.
    ''' </summary>
    Public Sub GoToMovies()
        GoToMovies(Nothing, 0, Nothing)
    End Sub

    ''' <summary>
    ''' Deferred entry for the movie list, used by the first item in the section menu.
    ''' </summary>
    Public Sub GoToMoviesDeferred()
        Common.WriteLog("MCML.Application.GoToMoviesDeferred", 255, "log.txt")

        'Hide menu
        bolShowSection = False

        'Show wait cursor
        DisplayWaitCursor = True

        'Go to movies
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoToMovies, Nothing, New TimeSpan(1))
    End Sub

    ''' <summary>
    ''' Builds a fresh MovieCollection on every call and stores it in colTitles. Through colTitles,
    ''' ChangeSort, MovieCollectionList and ParentalControlsChanged all act on the list that was
    ''' opened most recently.
    ''' </summary>
    Public Sub GoToMovies(ByVal strListType As String, ByVal intListId As Integer, ByVal strDefaultSort As String)
        Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name, 255, "log.txt")
        Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Creating new movie collection", 255, "log.txt")
        Try
            'Create new movie collection
            colTitles = New MovieCollection
            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Setting parental levels", 255, "log.txt")
            ' The stored limits are applied here even when the controls are currently unlocked.
            ' ParentalControlsChanged is the code that applies the 8/False/0 overrides, and only
            ' to the collection that existed when it ran.
            colTitles.ParentalLevel = intParentalLevel
            colTitles.ParentalTVLevel = intParentalTVLevel
            colTitles.BlockUnrated = bolBlockUnrated
            colTitles.ParentalCategoryRestrict = intCategoryRestriction
            colTitles.ParentalCategoryExclude = intCategoryExclude
            colTitles.ParentalCategoryInclude = intCategoryInclude

            'Set list type
            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Setting list type", 255, "log.txt")
            If strListType Is Nothing Then
                ' The Nothing checks let callers override only some of the values. For example,
                ' calling with "Genre", 12 and Nothing filters by genre 12 but still takes the
                ' sort from List-DefaultSort.
                strListType = CStr(Common.GetUserConfiguration("List-Type", "MCML Interface", "AllTitles", Nothing))
            End If
            If strDefaultSort Is Nothing Then
                strDefaultSort = CStr(Common.GetUserConfiguration("List-DefaultSort", "MCML Interface", "Title", Nothing))
            End If

            'Set list Id
            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Setting list id", 255, "log.txt")
            ' An id of 0 means none was given, so the configured List-Type-Item is used instead.
            ' The id only matters for the Filter, Genre and Category list types.
            If intListId = 0 Then
                intListId = CInt(Common.GetUserConfiguration("List-Type-Item", "MCML Interface", 0, Nothing))
            End If

            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - List type is '" & strListType & "'", 255, "log.txt")
            ' A list type that matches none of the cases sets no filter, and the collection keeps
            ' its own default.
            Select Case strListType
                Case "AllTitles"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.None
                Case "OnlineTitles"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.OnlineTitles
                Case "OfflineTitles"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.OfflineTitles
                Case "NotWatched"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.NotWatched
                Case "LastAdded"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.LastAdded
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.AddedDate
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.DESC
                    ' LastAdded sets both a sort and a cap, but the sort Select below runs
                    ' afterwards. For example, LastAdded with default sort "Title" ends up sorted
                    ' by Title ascending while MaximumTitles stays at the configured amount, 50 by
                    ' default.
                    colTitles.MaximumTitles = CInt(Common.GetUserConfiguration("LastAddedAmount", "MCML Interface", "50", Nothing))
                Case "SeriesAndBoxSets"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.SeriesBoxSets
                Case "Filter"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.Filter
                    colTitles.FilterValue = intListId
                Case "Genre"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.Genre
                    colTitles.FilterValue = intListId
                Case "Category"
                    colTitles.Filter = BelneBex.MovieCollection.FilterType.Category
                    colTitles.FilterValue = intListId
            End Select
            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - List default sort is '" & strDefaultSort & "'", 255, "log.txt")
            ' Each sort name carries a fixed direction: ascending for Title, Rating, Runtime,
            ' ParentalLevel, CollectionNumber and Watched, and descending for ProductionYear,
            ' DiscRelease and AddedDate. An unknown name leaves the previous order in place.
            Select Case strDefaultSort
                Case "Title"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.Title
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
                Case "Rating"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.Rating
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
                Case "Runtime"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.Runtime
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
                Case "ProductionYear"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.ProductionYear
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.DESC
                Case "DiscRelease"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.DiscRelease
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.DESC
                Case "ParentalLevel"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.ParentalLevel
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
                Case "CollectionNumber"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.CollectionNumber
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
                Case "AddedDate"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.AddedDate
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.DESC
                Case "Watched"
                    colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.Watched
                    colTitles.SortDirection = BelneBex.MovieCollection.SortDirectionValue.ASC
            End Select

            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Loading titles", 255, "log.txt")
            'Load titles
            colTitles.Load()

            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            ' The page reads the collection under the "MovieCollection" key, which
            ' GoToSeriesBoxSetContent reuses with a different collection.
            dictContext("Application") = Me
            dictContext("MovieCollection") = colTitles

            'Go to MCML page
            Common.WriteLog("MCML.Application.GoToMovies." & Thread.CurrentThread.Name & " - Going to movies MCML page", 255, "log.txt")
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/Movies", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    Public Sub GoToAbout()
        Common.WriteLog("MCML.Application.GoToAbout." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me

            'Go to About
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/About", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    Public Sub GoToMovieDetails(ByVal objMovie As MovieDatabaseItem)
        Common.WriteLog("MCML.Application.GoToMovieDetails." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me
            dictContext("MovieObject") = objMovie

            'Go to MCML page
            If session IsNot Nothing Then
                ' The MovieDetailsView setting picks between two page layouts. Any value other
                ' than "Slim" opens the detailed page.
                If Common.GetUserConfiguration("MovieDetailsView", "MCML Interface", "Slim", Nothing).ToString = "Slim" Then
                    session.GoToPage("resx://MyMovies/MyMovies.Resources/MovieDetailsSlim", dictContext)
                Else
                    session.GoToPage("resx://MyMovies/MyMovies.Resources/MovieDetailsDetailed", dictContext)
                End If
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    Public Sub GoToSeriesBoxSetContent(ByVal objMovie As MovieDatabaseItem)
        Common.WriteLog("MCML.Application.GoToSeriesBoxSetContent." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me
            ' Reuses the movie list page with the item's own SeriesBoxSetTitles. colTitles is not
            ' replaced, so ChangeSort and ParentalControlsChanged still act on the list that was
            ' open before.
            dictContext("MovieCollection") = objMovie.SeriesBoxSetTitles

            'Go to MCML page
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/Movies", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the person details page for a person that is already loaded. SearchPersonInvoked calls
    ''' this after it has run Complete and LoadDetails.
    ''' </summary>
    Public Sub GoToPersonDetails(ByVal objPerson As PersonItem)
        Common.WriteLog("MCML.Application.GoToPersonDetails." & Thread.CurrentThread.Name, 255, "log.txt")

        Try
            'Create page
            Dim dictContext As New System.Collections.Generic.Dictionary(Of String, Object)
            dictContext("Application") = Me
            dictContext("PersonObject") = objPerson

            'Go to MCML page
            If session IsNot Nothing Then
                session.GoToPage("resx://MyMovies/MyMovies.Resources/PersonDetails", dictContext)
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub
#End Region

#Region "Search"
    ''' <summary>
    ''' Holds the text the search page shows. Search sets it to a searching message first, and then
    ''' either clears it or sets it to a not-found message.
    ''' </summary>
    Public Property SearchStatus() As String
        Get
            Return strSearchStatus
        End Get
        Set(ByVal value As String)
            strSearchStatus = value
            FirePropertyChanged("SearchStatus")
        End Set
    End Property

    Public Property SearchSection() As String
        Get
            Return strSearchSection
        End Get
        Set(ByVal value As String)
            strSearchSection = value
            FirePropertyChanged("SearchSection")
        End Set
    End Property

    ''' <summary>
    ''' Always clears the previous results, then fills mndSearchResults according to strType:
    ''' database titles for "Movies", the web service for "MovieTrailers", database names for
    ''' "Persons". An empty search string or an unknown type leaves the list empty and the status
    ''' blank.
    ''' </summary>
    Public Sub Search(ByVal strType As String, ByVal strString As String)
        Common.WriteLog("MCML.Application.Search - '" & strType & "', '" & strString & "'", 255, "log.txt")
        Try
            'Display search status
            SearchStatus = Common.LocalizationString(50182, "", False)

            'Clear any existing search results
            mndSearchResults.SharedItems.Clear()

            'Perform search
            If strString <> "" Then
                ' Every branch adds MenuItems whose Command has the item itself as owner. The
                ' Invoked handlers recover the item, and the id stored in it, from that owner.
                Select Case strType
                    Case "Movies"
                        Dim conDatabase As DbConnection
                        ' A new connection is created from the configured provider for this
                        ' search. A failed open is reported and then detected through the State
                        ' check, so the search continues with no results instead of throwing.
                        conDatabase = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
                        conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
                        Try
                            Database.OpenConn(conDatabase)
                        Catch ex As Exception
                            CaughtException(ex)
                        End Try
                        If conDatabase.State = ConnectionState.Open Then
                            ' The limits are copied into locals so the unlock overrides below
                            ' apply only to this query and leave the stored settings untouched.
                            Dim intParentalLevel As Integer = Me.intParentalLevel
                            Dim intParentalTVLevel As Integer = Me.intParentalTVLevel
                            Dim bolBlockUnrated As Boolean = Me.bolBlockUnrated
                            Dim intCategoryRestrict As Integer = Me.intCategoryRestriction
                            Dim intCategoryExclude As Integer = Me.intCategoryExclude
                            Dim intCategoryInclude As Integer = Me.intCategoryInclude

                            'Check if unlocked, if so disable all parental controls
                            If Me.ParentalControlsUnlocked = True Then
                                intParentalLevel = 8
                                intParentalTVLevel = 8
                                bolBlockUnrated = False
                                intCategoryRestrict = 0
                                intCategoryExclude = 0
                                intCategoryInclude = 0
                            End If

                            ' The title function takes a "not unrated" flag in place of a block
                            ' flag: 1 lets unrated titles through and 0 blocks them, the inverse
                            ' of bolBlockUnrated.
                            Dim intNotUnrated As Integer = 1
                            If bolBlockUnrated = True Then
                                intNotUnrated = 0
                            End If

                            Dim cmdDatabase As DbCommand
                            cmdDatabase = conDatabase.CreateCommand
                            ' A personal title overrides the local title. Results are ordered
                            ' first by where the match starts in the title, then alphabetically.
                            ' For example, "star" ranks "Star Wars" (match at position 1) ahead of
                            ' "Lone Star" (position 6).
                            cmdDatabase.CommandText = "SELECT tblTitles.intId, ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " & _
                                                "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType) " & _
                                                "FROM tblTitles, tblTitlePersonal, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intNotUnrated & ", " & intCategoryRestrict & ", " & intCategoryExclude & ", " & intCategoryInclude & ", 1) tblGetTitles " & _
                                                "WHERE tblTitlePersonal.intTitle = tblTitles.intId AND tblTitles.intId = tblGetTitles.intTitle AND (ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle) LIKE '%' + @Search + '%' OR ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle) LIKE '%' + @Search + '%') " & _
                                                "ORDER BY CHARINDEX(@Search, ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle)), ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle)"
                            ' The search text goes in as the @Search parameter rather than being
                            ' joined into the SQL, so quotes or percent signs in it are passed as
                            ' a value.
                            Dim prmSearch As DbParameter = cmdDatabase.CreateParameter
                            prmSearch.ParameterName = "@Search"
                            prmSearch.Value = strString
                            cmdDatabase.Parameters.Add(prmSearch)
                            Dim rdrDatabase As DbDataReader = Nothing
                            Try
                                rdrDatabase = Database.ExecuteReader(cmdDatabase)
                                ' Column 2, the type name, is selected but not read. Each item
                                ' keeps only the title id and the display title.
                                While rdrDatabase.Read
                                    Dim intId As Integer = rdrDatabase.GetInt32(0)
                                    Dim strTitle As String = rdrDatabase.GetString(1)

                                    Dim objSearchResult = New BelneBex.MenuItem(intId, strTitle)
                                    objSearchResult.Command = New Microsoft.MediaCenter.UI.Command(objSearchResult, AddressOf SearchMovieInvoked)
                                    mndSearchResults.SharedItems.Add(objSearchResult)

                                End While
                            Finally
                                ' The Finally block closes the reader and the connection whether
                                ' reading succeeds or throws. An exception still propagates to the
                                ' outer Catch after cleanup.
                                If rdrDatabase IsNot Nothing Then
                                    rdrDatabase.Close()
                                End If
                                Database.CloseConn(conDatabase)
                            End Try
                        End If
                    Case "MovieTrailers"
                        ' The timeout setting is in seconds and defaults to 10 here. The timeout
                        ' is set after the handshake, so the handshake calls use
                        ' EnsureWebServiceHandShake's own timeout and the search call uses this
                        ' one.
                        Dim intTimeOut As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 10))
                        Dim wscWebService = New BelneBex.WebService.WebServiceV3
                        Current.EnsureWebServiceHandShake(wscWebService, 0)
                        'Set minimum time out
                        wscWebService.Timeout = intTimeOut * 1000

                        ' Only the movie level and unrated blocking are sent to the service. With
                        ' the controls unlocked, they become 8 and False for this call.
                        Dim intParentalLevel As Integer = Me.intParentalLevel
                        Dim bolBlockUnrated As Boolean = Me.bolBlockUnrated

                        'Check if unlocked, if so disable all parental controls
                        If Me.ParentalControlsUnlocked = True Then
                            intParentalLevel = 8
                            bolBlockUnrated = False
                        End If

                        Dim xdmReturn As XmlNode = Nothing
                        Try
                            ' The service is called only when the network is up and a handshake
                            ' exists. A failed call is swallowed, which leaves xdmReturn as
                            ' Nothing, and the search then ends with the not-found message.
                            If My.Computer.Network.IsAvailable = True Then
                                If Current.strWebServiceHandShake IsNot Nothing Then
                                    'New call with ratings as an input
                                    xdmReturn = wscWebService.SearchTrailersV2(Current.strWebServiceHandShake, strString, 50, Common.GetUserConfiguration("Country", "", "", Nothing).ToString, True, False, CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048, Nothing)), intParentalLevel, bolBlockUnrated, CInt(Common.GetUserConfiguration("Language", "", "1033", Nothing)))
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        If xdmReturn IsNot Nothing Then
                            If Common.GetNodeAttribute(xdmReturn, "status", "") = "ok" Then
                                ' The result count is capped by the 50 passed to the service. Each
                                ' trailer node gives a MenuItem keyed by its string id rather than
                                ' a number.
                                Dim objSearchResults As XmlNodeList = xdmReturn.SelectNodes("trailers/trailer")
                                For Each objSearchResult As XmlNode In objSearchResults
                                    Dim strMovieTrailerId As String = Common.GetNodeAttribute(objSearchResult, "id", "")
                                    Dim strMovieTrailerTitle As String = Common.GetNodeAttribute(objSearchResult, "title", "")

                                    Dim objSearchItem = New BelneBex.MenuItem(strMovieTrailerId, strMovieTrailerTitle)
                                    objSearchItem.Command = New Microsoft.MediaCenter.UI.Command(objSearchItem, AddressOf SearchTrailerInvoked)
                                    mndSearchResults.SharedItems.Add(objSearchItem)
                                Next
                            End If
                        End If
                    ' Person search applies no parental filtering: the query matches names only.
                    ' It ranks by match position the same way as the title search.
                    Case "Persons"
                        Dim conDatabase As DbConnection
                        conDatabase = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
                        conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
                        Try
                            Database.OpenConn(conDatabase)
                        Catch ex As Exception
                            CaughtException(ex)
                        End Try
                        If conDatabase.State = ConnectionState.Open Then
                            Dim intNotUnrated As Integer = 1
                            If bolBlockUnrated = True Then
                                intNotUnrated = 0
                            End If
                            Dim cmdDatabase As DbCommand
                            cmdDatabase = conDatabase.CreateCommand
                            cmdDatabase.CommandText = "SELECT tblPersons.intId, tblPersons.nvcName FROM tblPersons WHERE tblPersons.nvcName LIKE '%' + @Search + '%' ORDER BY CHARINDEX(@Search, tblPersons.nvcName), tblPersons.nvcName"
                            Dim prmSearch As DbParameter = cmdDatabase.CreateParameter
                            prmSearch.ParameterName = "@Search"
                            prmSearch.Value = strString
                            cmdDatabase.Parameters.Add(prmSearch)
                            Dim rdrDatabase As DbDataReader = Nothing
                            Try
                                rdrDatabase = Database.ExecuteReader(cmdDatabase)
                                While rdrDatabase.Read
                                    Dim intId As Integer = rdrDatabase.GetInt32(0)
                                    Dim strName As String = rdrDatabase.GetString(1)

                                    Dim objSearchResult = New BelneBex.MenuItem(intId, strName)
                                    objSearchResult.Command = New Microsoft.MediaCenter.UI.Command(objSearchResult, AddressOf SearchPersonInvoked)
                                    mndSearchResults.SharedItems.Add(objSearchResult)

                                End While
                            Finally
                                If rdrDatabase IsNot Nothing Then
                                    rdrDatabase.Close()
                                End If
                                Database.CloseConn(conDatabase)
                            End Try
                        End If
                End Select
            End If

            ' A search that ran with a non-empty string and found nothing shows the not-found
            ' text. An empty string clears the status, so blank input gives no message.
            If mndSearchResults.SharedItems.Count > 0 Then
                SearchStatus = ""
            Else
                If strString <> "" Then
                    SearchStatus = Common.LocalizationString(50183, "", False)
                Else
                    SearchStatus = ""
                End If
            End If
            ' The MenuData object is reused and only its items change, so this notification tells
            ' bound pages to read SearchResults again.
            FirePropertyChanged("SearchResults")
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns the same MenuData instance. Search and GoToSearch clear and refill its
    ''' SharedItems rather than replacing it.
    ''' </summary>
    Public ReadOnly Property SearchResults() As MenuData
        Get
            Return mndSearchResults
        End Get
    End Property


    ''' <summary>
    ''' Called when a movie search result is picked. It reloads the full title row by id, builds a
    ''' MovieDatabaseItem from it and opens that item's details through a deferred call.
    ''' </summary>
    Private Sub SearchMovieInvoked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objCommand As Microsoft.MediaCenter.UI.Command = CType(sender, Microsoft.MediaCenter.UI.Command)
            ' The owner cast works because Search created the Command with the MenuItem as its
            ' owner. The Value then holds the integer title id stored there.
            Dim objSearchItem As BelneBex.MenuItem = DirectCast(objCommand.Owner, BelneBex.MenuItem)

            Dim intId As Integer = CInt(objSearchItem.Value)

            Dim conDatabase As DbConnection
            conDatabase = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
            conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
            Try
                Database.OpenConn(conDatabase)
            Catch ex As Exception
                CaughtException(ex)
            End Try
            If conDatabase.State = ConnectionState.Open Then
                Dim cmdDatabase As DbCommand
                cmdDatabase = conDatabase.CreateCommand
                ' The id comes from an Integer, so it is joined into the SQL as a number. The row
                ' uses the same personal-over-local rules for title, sort title and rating as the
                ' search query.
                cmdDatabase.CommandText = "SELECT tblTitles.intId, tblTitles.guidMovie, ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle), " & _
                                    "(SELECT nvcName FROM tblTypes WHERE intId = tblTitles.intType), " & _
                                    "tblTitles.intProductionYear, ISNULL(tblTitlePersonal.intRating, tblTitles.intRating), " & _
                                    "tblTitles.intCertification, tblTitlePersonal.intCollectionNumber, tblTitles.nvcCover, tblTitles.nvcCertificationCause, " & _
                                    "(SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), intRuntime, ISNULL(tblTitlePersonal.nvcSortTitle, tblTitles.nvcSortTitle), (SELECT COUNT(intTitleSerie) FROM tblTitleSeries WHERE intTitle = tblTitles.intId) " & _
                                    "FROM tblTitles, tblTitlePersonal " & _
                                    "WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = " & intId
                Dim rdrDatabase As DbDataReader = Database.ExecuteReader(cmdDatabase)
                If rdrDatabase.Read Then
                    Dim strMovieId As String = ""
                    ' Each nullable column falls back to its own default: an empty string for
                    ' text, 0 for year and runtime, -1 for rating, certification and collection
                    ' number, and Nothing for the cover.
                    If Not rdrDatabase.IsDBNull(1) Then
                        strMovieId = rdrDatabase.GetValue(1).ToString
                    End If
                    Dim strTitle As String = rdrDatabase.GetString(2)
                    Dim strType As String = ""
                    If Not rdrDatabase.IsDBNull(3) Then
                        strType = rdrDatabase.GetString(3)
                    End If
                    Dim intYear As Integer = 0
                    If Not rdrDatabase.IsDBNull(4) Then
                        intYear = rdrDatabase.GetInt32(4)
                    End If
                    Dim intRating As Integer = -1
                    If Not rdrDatabase.IsDBNull(5) Then
                        intRating = rdrDatabase.GetInt32(5)
                    End If

                    Dim intCertification As Integer = -1
                    If Not rdrDatabase.IsDBNull(6) Then
                        intCertification = rdrDatabase.GetInt32(6)
                    End If

                    Dim intCollectionNumber As Integer = -1
                    If Not rdrDatabase.IsDBNull(7) Then
                        intCollectionNumber = rdrDatabase.GetInt32(7)
                    End If

                    Dim strCover As String = Nothing
                    If Not rdrDatabase.IsDBNull(8) Then
                        strCover = rdrDatabase.GetString(8)
                    End If

                    Dim strCertificationCause As String = ""
                    If Not rdrDatabase.IsDBNull(9) Then
                        strCertificationCause = rdrDatabase.GetString(9)
                    End If

                    Dim strCountry As String = ""
                    If Not rdrDatabase.IsDBNull(10) Then
                        strCountry = rdrDatabase.GetString(10)
                    End If

                    Dim intRuntime As Integer = 0
                    If Not rdrDatabase.IsDBNull(11) Then
                        intRuntime = rdrDatabase.GetInt32(11)
                    End If

                    Dim strSortTitle As String = ""
                    If Not rdrDatabase.IsDBNull(12) Then
                        strSortTitle = rdrDatabase.GetString(12)
                    End If

                    Dim intCountSeriesBoxSet As Integer = 0
                    If Not rdrDatabase.IsDBNull(13) Then
                        intCountSeriesBoxSet = rdrDatabase.GetInt32(13)
                    End If

                    ' The reader and connection are closed before the item is built and opened, so
                    ' no connection stays open while the details page loads.
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)

                    ' The item is built with Me as its application and fixed values for the
                    ' remaining constructor arguments, since the search row has no data for them.
                    Dim objMovie As New MovieDatabaseItem(Me, intId, strMovieId, strTitle, strSortTitle, strType, intYear, intRating, intRuntime, intCertification, strCertificationCause, strCountry, intCollectionNumber, intCountSeriesBoxSet, False, -1, Nothing, "", False, strCover, Nothing, Nothing, Nothing, True, True, Nothing, False)

                    ' The wait cursor is raised before the deferred open, following the same
                    ' pattern as the Deferred navigation methods. The details page opens after
                    ' this handler returns.
                    Current.DisplayWaitCursor = True
                    Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf objMovie.OpenMovieDetails, Nothing, New TimeSpan(1))
                Else
                    ' When no row matches the id, the handler only cleans up, and nothing opens.
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                End If
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called when a trailer search result is picked. It fetches the trailer's data from the web
    ''' service, builds a MovieTrailerItem, loads its details and opens the trailer details page
    ''' directly, without a deferred call.
    ''' </summary>
    Private Sub SearchTrailerInvoked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objCommand As Microsoft.MediaCenter.UI.Command = CType(sender, Microsoft.MediaCenter.UI.Command)
            Dim objSearchItem As BelneBex.MenuItem = DirectCast(objCommand.Owner, BelneBex.MenuItem)

            Dim strMovieTrailerId As String = CStr(objSearchItem.Value)

            Dim intTimeOut As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 10))
            Dim wscWebService = New BelneBex.WebService.WebServiceV3
            ' Follows the same handshake-then-timeout order as the trailer search: the handshake
            ' uses its own timeout, and LoadTrailer uses MinimumTimeOut, 10 seconds by default.
            Current.EnsureWebServiceHandShake(wscWebService, 0)
            'Set minimum time out
            wscWebService.Timeout = intTimeOut * 1000

            Dim xdmReturn As XmlNode = Nothing
            Try
                If My.Computer.Network.IsAvailable = True Then
                    If Current.strWebServiceHandShake IsNot Nothing Then
                        xdmReturn = wscWebService.LoadTrailer(Current.strWebServiceHandShake, strMovieTrailerId, CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048, Nothing)), CInt(Common.GetUserConfiguration("Language", "", "1033", Nothing)))
                    End If
                End If
            Catch ex As Exception
            End Try

            If xdmReturn IsNot Nothing Then
                If Common.GetNodeAttribute(xdmReturn, "status", "") = "ok" Then
                    ' The full response is written to the log before parsing, but only when the
                    ' status is ok.
                    Common.WriteLog(xdmReturn.OuterXml, 255, "log.txt")
                    Dim strMovieId As String = ""
                    If Not xdmReturn.SelectSingleNode("Trailer/MovieId") Is Nothing Then
                        strMovieId = xdmReturn.SelectSingleNode("Trailer/MovieId").InnerText
                    End If

                    Dim strTitle As String = ""
                    If Not xdmReturn.SelectSingleNode("Trailer/Title") Is Nothing Then
                        strTitle = xdmReturn.SelectSingleNode("Trailer/Title").InnerText
                    End If

                    Dim strSortTitle As String = ""
                    If Not xdmReturn.SelectSingleNode("Trailer/SortTitle") Is Nothing Then
                        strSortTitle = xdmReturn.SelectSingleNode("Trailer/SortTitle").InnerText
                    End If

                    Dim intYear As Integer = 0
                    If Not xdmReturn.SelectSingleNode("Trailer/ProductionYear") Is Nothing Then
                        ' Missing nodes keep their defaults, but a node that is present must hold
                        ' an integer. Integer.Parse throws on any other text, which aborts the
                        ' whole handler through the outer Catch.
                        intYear = Integer.Parse(xdmReturn.SelectSingleNode("Trailer/ProductionYear").InnerText)
                    End If

                    Dim intRuntime As Integer = 0
                    If Not xdmReturn.SelectSingleNode("Trailer/RunningTime") Is Nothing Then
                        intRuntime = Integer.Parse(xdmReturn.SelectSingleNode("Trailer/RunningTime").InnerText)
                    End If

                    Dim intRating As Integer = -1
                    If Not xdmReturn.SelectSingleNode("Trailer/Rating") Is Nothing Then
                        intRating = Integer.Parse(xdmReturn.SelectSingleNode("Trailer/Rating").InnerText)
                    End If

                    Dim intParentalLevel As Integer = -1
                    If Not xdmReturn.SelectSingleNode("Trailer/ParentalRating/Value") Is Nothing Then
                        intParentalLevel = Integer.Parse(xdmReturn.SelectSingleNode("Trailer/ParentalRating/Value").InnerText)
                    End If

                    Dim strCountry As String = ""
                    If Not xdmReturn.SelectSingleNode("Trailer/Country") Is Nothing Then
                        strCountry = xdmReturn.SelectSingleNode("Trailer/Country").InnerText
                    End If

                    Dim strCertificationCause As String = ""
                    If Not xdmReturn.SelectSingleNode("Trailer/ParentalRating/Description") Is Nothing Then
                        strCertificationCause = xdmReturn.SelectSingleNode("Trailer/ParentalRating/Description").InnerText
                    End If

                    Dim strAwards As String = ""
                    ' Awards are always passed as an empty string. LoadDetails runs before
                    ' navigation, so the page receives a trailer whose details are already filled.
                    Dim objMovieTrailer As New MovieTrailerItem(Me, strMovieTrailerId, strMovieId, strTitle, strSortTitle, intYear, intRating, intRuntime, intParentalLevel, strCertificationCause, strCountry, strAwards)
                    objMovieTrailer.LoadDetails()
                    GoToMovieTrailerDetails(objMovieTrailer)
                End If
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called when a person search result is picked. It reads the person row by id, builds a
    ''' PersonItem, runs Complete and LoadDetails, and then opens the person details page.
    ''' </summary>
    Private Sub SearchPersonInvoked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim objCommand As Microsoft.MediaCenter.UI.Command = CType(sender, Microsoft.MediaCenter.UI.Command)
            Dim objSearchItem As BelneBex.MenuItem = DirectCast(objCommand.Owner, BelneBex.MenuItem)

            Dim intId As Integer = CInt(objSearchItem.Value)

            Dim conDatabase As DbConnection
            conDatabase = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
            conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
            Try
                Database.OpenConn(conDatabase)
            Catch ex As Exception
                CaughtException(ex)
            End Try
            If conDatabase.State = ConnectionState.Open Then
                Dim cmdDatabase As DbCommand
                cmdDatabase = conDatabase.CreateCommand
                cmdDatabase.CommandText = "SELECT tblPersons.intId, tblPersons.nvcName, tblPersons.nvcImage, tblPersons.datDataChanged, tblPersons.datPhotoChanged, tblPersons.bitLockData, tblPersons.bitLockPhoto, tblPersons.datUpdateCheck " & _
                                "FROM tblPersons WHERE intId = " & intId
                Dim rdrDatabase As DbDataReader = Database.ExecuteReader(cmdDatabase)
                If rdrDatabase.Read Then
                    Dim strName As String = rdrDatabase.GetString(1)

                    Dim strCover As String = Nothing
                    If Not rdrDatabase.IsDBNull(2) Then
                        strCover = rdrDatabase.GetString(2)
                    End If

                    ' Null dates fall back to the smallest SQL Server datetime, so the PersonItem
                    ' always receives a real Date. The Else branch writes the same value again.
                    Dim datDataChanged As Date = SqlTypes.SqlDateTime.MinValue.Value
                    If Not rdrDatabase.IsDBNull(3) Then
                        datDataChanged = rdrDatabase.GetDateTime(3)
                    Else
                        datDataChanged = SqlTypes.SqlDateTime.MinValue.Value
                    End If

                    Dim datPhotoChanged As Date = SqlTypes.SqlDateTime.MinValue.Value
                    If Not rdrDatabase.IsDBNull(4) Then
                        datPhotoChanged = rdrDatabase.GetDateTime(4)
                    Else
                        datPhotoChanged = SqlTypes.SqlDateTime.MinValue.Value
                    End If

                    Dim bolLockData As Boolean = False
                    If Not rdrDatabase.IsDBNull(5) Then
                        bolLockData = rdrDatabase.GetBoolean(5)
                    End If

                    Dim bolLockPhoto As Boolean = False
                    If Not rdrDatabase.IsDBNull(6) Then
                        bolLockPhoto = rdrDatabase.GetBoolean(6)
                    End If

                    Dim datUpdateCheck As Date = SqlTypes.SqlDateTime.MinValue.Value
                    If Not rdrDatabase.IsDBNull(7) Then
                        datUpdateCheck = rdrDatabase.GetDateTime(7)
                    Else
                        datUpdateCheck = SqlTypes.SqlDateTime.MinValue.Value
                    End If

                    ' Closes the reader and connection before the slower Complete and LoadDetails
                    ' calls run.
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)

                    ' The three empty strings after the name fill constructor arguments that the
                    ' tblPersons row doesn't provide.
                    Dim objPerson As New PersonItem(Me, intId, strName, "", "", "", strCover, datDataChanged, datPhotoChanged, bolLockData, bolLockPhoto, datUpdateCheck)
                    objPerson.Complete()
                    objPerson.LoadDetails()
                    GoToPersonDetails(objPerson)
                Else
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                End If
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub
#End Region

#Region "Menu"
    ''' <summary>
    ''' Changes are dropped silently unless MenuAccess is 1, which is the default. With menu access
    ''' off, setting True leaves ShowMenu False and raises no notification.
    ''' </summary>
    Public Property ShowMenu() As Boolean
        Get
            Return bolShowMenu
        End Get
        Set(ByVal value As Boolean)
            ' Setting the current value again does nothing, so the notification and the log line
            ' happen only on a real change.
            If value <> bolShowMenu Then
                If CInt(Common.GetUserConfiguration("MenuAccess", "MCML Interface", 1, Nothing)) = 1 Then
                    bolShowMenu = value
                    Common.WriteLog("MCML.Application.ShowMenu - FirePropertyChanged '" & bolShowMenu.ToString & "'", 255, "log.txt")
                    FirePropertyChanged("ShowMenu")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the setting on every access, so a change to MenuAccess takes effect without recreating
    ''' the object.
    ''' </summary>
    Public ReadOnly Property MenuAccess() As Boolean
        Get
            Return CInt(Common.GetUserConfiguration("MenuAccess", "MCML Interface", 1, Nothing)) = 1
        End Get
    End Property

    ''' <summary>
    ''' The copy-disc option is always hidden on an extender, whatever DiscCopyAccess is set to.
    ''' Otherwise it is shown unless the setting is something other than 1.
    ''' </summary>
    Public ReadOnly Property ShowCopyDisc() As Boolean
        Get
            If PlayControl.IsExtender Then
                Return False
            Else
                Return CInt(Common.GetUserConfiguration("DiscCopyAccess", "MCML Interface", 1, Nothing)) = 1
            End If
        End Get
    End Property
#End Region

#Region "Helpers"
    ''' <summary>
    ''' Exposes the CopyDisc object kept by GoToCopyDisc. It is Nothing until a disc was found on a
    ''' first call, or an object was passed in.
    ''' </summary>
    Public ReadOnly Property CopyDisc() As CopyDisc
        Get
            Return objCopyDisc
        End Get
    End Property

    ''' <summary>
    ''' ScreenHelper, Configuration and PlayControl are each created on first access and then reused
    ''' for the life of this object.
    ''' </summary>
    Public ReadOnly Property ScreenHelper() As ScreenHelper
        Get
            If objScreenHelper Is Nothing Then
                objScreenHelper = New ScreenHelper
            End If
            Return objScreenHelper
        End Get
    End Property

    Public ReadOnly Property Configuration() As Configuration
        Get
            If objConfiguration Is Nothing Then
                objConfiguration = New Configuration
            End If
            Return objConfiguration
        End Get
    End Property

    Public ReadOnly Property PlayControl() As BelneBex.MediaCenterShared.PlayControl
        Get
            If objPlayControl Is Nothing Then
                objPlayControl = New BelneBex.MediaCenterShared.PlayControl
            End If
            Return objPlayControl
        End Get
    End Property

    ''' <summary>
    ''' Pages set this to track the focused gallery item. The setter always raises the change, even
    ''' when the same item is assigned again.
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

#Region "Parental Controls"
    ''' <summary>
    ''' These read-only properties always return the stored limits, even while the controls are
    ''' unlocked. Code that needs the effective limits has to check ParentalControlsUnlocked itself,
    ''' as Search does.
    ''' </summary>
    Public ReadOnly Property ParentalLevel() As Integer
        Get
            Return intParentalLevel
        End Get
    End Property

    Public ReadOnly Property ParentalTVLevel() As Integer
        Get
            Return intParentalTVLevel
        End Get
    End Property

    Public ReadOnly Property ParentalBlockUnrated() As Boolean
        Get
            Return bolBlockUnrated
        End Get
    End Property

    Public ReadOnly Property ParentalCategoryRestriction() As Integer
        Get
            Return intCategoryRestriction
        End Get
    End Property

    Public ReadOnly Property ParentalCategoryExclude() As Integer
        Get
            Return intCategoryExclude
        End Get
    End Property

    Public ReadOnly Property ParentalCategoryInclude() As Integer
        Get
            Return intCategoryInclude
        End Get
    End Property

    ''' <summary>
    ''' Reports whether any restriction was active at start-up. Unlocking does not change it.
    ''' </summary>
    Public ReadOnly Property ParentalControlsEnabled() As Boolean
        Get
            Return bolParentalEnabled
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores the value and raises the change notification. Collections are
    ''' refiltered only when ParentalControlsChanged runs, which UnlockParentalControls and
    ''' ChangeParental queue after setting it.
    ''' </summary>
    Public Property ParentalControlsUnlocked() As Boolean
        Get
            Return bolParentalUnlocked
        End Get
        Set(ByVal value As Boolean)
            bolParentalUnlocked = value
            FirePropertyChanged("ParentalControlsUnlocked")
        End Set
    End Property

    ''' <summary>
    ''' ParentalControlPINConfirmed and ParentalControlPINDeclined each raise a notification, so the
    ''' PIN page can react to the result of CheckParentalControlPin.
    ''' </summary>
    Public Property ParentalControlPINConfirmed() As Boolean
        Get
            Return bolParentalControlPINConfirmed
        End Get
        Set(ByVal value As Boolean)
            bolParentalControlPINConfirmed = value
            FirePropertyChanged("ParentalControlPINConfirmed")
        End Set
    End Property

    Public Property ParentalControlPINDeclined() As Boolean
        Get
            Return bolParentalControlPINDeclined
        End Get
        Set(ByVal value As Boolean)
            bolParentalControlPINDeclined = value
            FirePropertyChanged("ParentalControlPINDeclined")
        End Set
    End Property
#End Region

#Region "Installer"
    ''' <summary>
    ''' True only when an installer logo name is configured and that file exists under the install
    ''' path. The name is appended directly to the install path.
    ''' </summary>
    Public ReadOnly Property InstallerLogoExists() As Boolean
        Get
            Dim strLogo As String = Common.GrantedInstallerAboutPageLogo()
            If strLogo IsNot Nothing Then
                If File.Exists(Common.GetInstallPath() & strLogo) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property InstallerLogo() As Microsoft.MediaCenter.UI.Image
        Get
            Dim strLogo As String = Common.GrantedInstallerAboutPageLogo()
            If strLogo IsNot Nothing Then
                If File.Exists(Common.GetInstallPath() & strLogo) Then
                    Return New Microsoft.MediaCenter.UI.Image("file://" & Common.GetInstallPath() & strLogo)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Parental Control PIN"
    ''' <summary>
    ''' Compares the entered PIN with the stored PIN as exact strings. It only sets the confirmed
    ''' and declined flags. Unlocking is a separate call to UnlockParentalControls.
    ''' </summary>
    Public Sub CheckParentalControlPin(ByVal PIN As String)
        Common.WriteLog("MCML.Application.CheckParentalControlPin", 255, "log.txt")
        If CStr(Common.GetMachineConfiguration("Pin", "Parental Controls", "")) = PIN Then
            Common.WriteLog("MCML.Application.CheckParentalControlPin - Parental Control PIN # confirmed", 255, "log.txt")
            ParentalControlPINConfirmed = True
            ParentalControlPINDeclined = False
        Else
            Common.WriteLog("MCML.Application.CheckParentalControlPin - Parental Control PIN # not confirmed", 255, "log.txt")
            ParentalControlPINConfirmed = False
            ParentalControlPINDeclined = True
        End If
    End Sub

    ''' <summary>
    ''' Both calls are queued in order on the application thread, so the collections are reloaded
    ''' with the lifted limits before the PIN page is left.
    ''' </summary>
    Public Sub UnlockParentalControls()
        ParentalControlsUnlocked = True
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf ParentalControlsChanged)
        Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf GoBack)
    End Sub
#End Region

#Region "Misc"
    ''' <summary>
    ''' Always switches the current movie list to runtime order and reloads it. It acts on
    ''' colTitles, so a movie list must have been opened first.
    ''' </summary>
    Public Sub ChangeSort()
        Common.WriteLog("MCML.Application.ChangeSort." & Thread.CurrentThread.Name, 255, "log.txt")
        colTitles.SortOrder = BelneBex.MovieCollection.SortOrderValue.Runtime
        colTitles.Load()
    End Sub

    ''' <summary>
    ''' Walks Scroller.View.Control by reflection to set the non-public KeyRepeatThreshold. If any
    ''' of these properties is missing, the null result leads to an exception, which is reported
    ''' through CaughtException.
    ''' </summary>
    Public Sub SetKeyRepeatThreshold(ByVal Scroller As Object, ByVal Value As UInteger)
        Common.WriteLog("MCML.Application.SetKeyRepeatThreshold", 255, "log.txt")
        Try
            Dim objControl As Object
            Dim objProperty As PropertyInfo = Scroller.GetType().GetProperty("View", BindingFlags.Instance Or BindingFlags.Public)
            Dim objView As Object = objProperty.GetValue(Scroller, Nothing)
            objProperty = objView.GetType().GetProperty("Control", BindingFlags.Instance Or BindingFlags.Public)
            objControl = objProperty.GetValue(objView, Nothing)
            ' Unlike the two public lookups above, this one asks for NonPublic members only.
            objProperty = objControl.GetType().GetProperty("KeyRepeatThreshold", BindingFlags.Instance Or BindingFlags.NonPublic)
            objProperty.SetValue(objControl, Value, Nothing)
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets page markup turn off the wait cursor once a page has finished loading.
    ''' </summary>
    Public Sub HideWaitCursor()
        DisplayWaitCursor = False
    End Sub

    ''' <summary>
    ''' Every set raises the notification, even when the value is unchanged. It then pauses the
    ''' calling thread for 500 ms before returning.
    ''' </summary>
    Public Property DisplayWaitCursor() As Boolean
        Get
            Return bolDisplayWaitCursor
        End Get
        Set(ByVal value As Boolean)
            Common.WriteLog("MCML.Application.DisplayWaitCursor.Set - '" & value.ToString & "'", 255, "log.txt")
            bolDisplayWaitCursor = value
            FirePropertyChanged("DisplayWaitCursor")
            Thread.Sleep(500)
        End Set
    End Property

    Public Function GetLocalizationString(ByVal Number As Integer) As String
        Return Common.LocalizationString(Number, "", False)
    End Function

    Public Function GetLocalizationTextString(ByVal Number As Integer) As String
        Return Common.LocalizationString(Number, "", True)
    End Function

    ''' <summary>
    ''' Converts CRLF line breaks to a lone CR. A text that has no CRLF comes back unchanged.
    ''' </summary>
    Public Function GetLocalizationMultiLineString(ByVal Number As Integer) As String
        Dim strText As String = Common.LocalizationString(Number, "", True)
        strText = strText.Replace(vbCrLf, vbCr)
        Return strText
    End Function
#End Region

#Region "Mouse"
    ''' <summary>
    ''' The bolMouseActive parameter shadows the field of the same name. The assignment goes through
    ''' the MouseActive property so the change notification logic runs.
    ''' </summary>
    Private Sub MouseActiveChanged(ByVal bolMouseActive As Boolean)
        Common.WriteLog("MCML.Application.MouseActiveChanged", 255, "log.txt")
        MouseActive = bolMouseActive
    End Sub

    Public Property MouseActive() As Boolean
        Get
            Return bolMouseActive
        End Get
        Set(ByVal value As Boolean)
            bolMouseActive = value
            FireMouseActiveChanged()
        End Set
    End Property

    ''' <summary>
    ''' The notification is raised only on the application thread. When called from another thread,
    ''' the method queues itself there and raises the notification on that later run.
    ''' </summary>
    Private Sub FireMouseActiveChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("MouseActive")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireMouseActiveChanged)
        End If
    End Sub
#End Region

#Region "Sections"
    ''' <summary>
    ''' True when at least one category is linked to a title, since the first row read is enough.
    ''' False when there are no such rows or the connection could not be opened.
    ''' </summary>
    Private ReadOnly Property HasCategories() As Boolean
        Get
            Dim cmdDatabase As DbCommand
            Dim conDatabase As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
            conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
            Dim rdrDatabase As DbDataReader
            Try
                Database.OpenConn(conDatabase)
            Catch ex As Exception
                CaughtException(ex)
            End Try
            If conDatabase.State = ConnectionState.Open Then
                cmdDatabase = conDatabase.CreateCommand
                ' Unused categories are left out by the IN subquery, so a category table with no
                ' assignments still hides the section.
                cmdDatabase.CommandText = "SELECT intId FROM tblCategories WHERE intId IN (SELECT intCategory FROM tblTitleCategory)"
                rdrDatabase = Database.ExecuteReader(cmdDatabase)
                If rdrDatabase.Read Then
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                    Return True
                Else
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                    Return False
                End If
            Else
                ' When the open fails, nothing was opened, so there is nothing to close.
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Works like HasCategories, but any row in tblFilters counts, whether or not a title uses that
    ''' filter.
    ''' </summary>
    Private ReadOnly Property HasFilters() As Boolean
        Get
            Dim cmdDatabase As DbCommand
            Dim conDatabase As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection
            conDatabase.ConnectionString = Common.GetConnectionString(5, Nothing)
            Dim rdrDatabase As DbDataReader
            Try
                Database.OpenConn(conDatabase)
            Catch ex As Exception
                CaughtException(ex)
            End Try
            If conDatabase.State = ConnectionState.Open Then
                cmdDatabase = conDatabase.CreateCommand
                cmdDatabase.CommandText = "SELECT intId FROM tblFilters"
                rdrDatabase = Database.ExecuteReader(cmdDatabase)
                If rdrDatabase.Read Then
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                    Return True
                Else
                    rdrDatabase.Close()
                    Database.CloseConn(conDatabase)
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Toggles the lock. While locked, it opens the PIN page, and unlocking happens only after a
    ''' confirmed PIN leads to UnlockParentalControls. While unlocked, it locks immediately and
    ''' queues the reload.
    ''' </summary>
    Public Sub ChangeParental()
        Common.WriteLog("MCML.Application.ChangeParental." & Thread.CurrentThread.Name, 255, "log.txt")
        If bolParentalUnlocked = False Then
            GoToParentalControlPinInput()
        Else
            Common.WriteLog("MCML.Application.ChangeParental." & Thread.CurrentThread.Name & " - Currently unlocked, locking", 255, "log.txt")
            ParentalControlsUnlocked = False
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf ParentalControlsChanged)
        End If
    End Sub

    ''' <summary>
    ''' Re-applies parental limits to every collection already loaded and reloads each one.
    ''' Collections not yet created are skipped, and they pick up the stored limits when they are
    ''' first built.
    ''' </summary>
    Private Sub ParentalControlsChanged()
        Common.WriteLog("MCML.Application.ParentalControlsChanged." & Thread.CurrentThread.Name, 255, "log.txt")
        Try
            ' Both PIN flags are reset so the next visit to the PIN page starts with no leftover
            ' result.
            ParentalControlPINConfirmed = False
            ParentalControlPINDeclined = False
            ' Unlocked means no limits: levels of 8, no unrated block and all category values 0,
            ' matching the overrides Search applies.
            If bolParentalUnlocked Then
                If colTitles IsNot Nothing Then
                    colTitles.ParentalLevel = 8
                    colTitles.ParentalTVLevel = 8
                    colTitles.BlockUnrated = False
                    colTitles.ParentalCategoryRestrict = 0
                    colTitles.ParentalCategoryExclude = 0
                    colTitles.ParentalCategoryInclude = 0
                    ' Only the movie collection is told about the change before it reloads. The
                    ' person and trailer collections are only reloaded.
                    colTitles.ParentalControlsChanged()
                    colTitles.Load()
                End If
                If colPersons IsNot Nothing Then
                    colPersons.ParentalLevel = 8
                    colPersons.ParentalTVLevel = 8
                    colPersons.BlockUnrated = False
                    colPersons.ParentalCategoryRestrict = 0
                    colPersons.ParentalCategoryExclude = 0
                    colPersons.ParentalCategoryInclude = 0
                    colPersons.Load()
                End If
                If colMovieTrailers IsNot Nothing Then
                    colMovieTrailers.ParentalLevel = 8
                    colMovieTrailers.ParentalTVLevel = 8
                    colMovieTrailers.BlockUnrated = False
                    colMovieTrailers.Load()
                End If
            Else
                ' When locked again, the stored start-up limits are restored. The trailer
                ' collection again gets only the two levels and the unrated flag.
                If colTitles IsNot Nothing Then
                    colTitles.ParentalLevel = intParentalLevel
                    colTitles.ParentalTVLevel = intParentalTVLevel
                    colTitles.BlockUnrated = bolBlockUnrated
                    colTitles.ParentalCategoryRestrict = intCategoryRestriction
                    colTitles.ParentalCategoryExclude = intCategoryExclude
                    colTitles.ParentalCategoryInclude = intCategoryInclude
                    colTitles.ParentalControlsChanged()
                    colTitles.Load()
                End If
                If colPersons IsNot Nothing Then
                    colPersons.ParentalLevel = intParentalLevel
                    colPersons.ParentalTVLevel = intParentalTVLevel
                    colPersons.BlockUnrated = bolBlockUnrated
                    colPersons.ParentalCategoryRestrict = intCategoryRestriction
                    colPersons.ParentalCategoryExclude = intCategoryExclude
                    colPersons.ParentalCategoryInclude = intCategoryInclude
                    colPersons.Load()
                End If
                If colMovieTrailers IsNot Nothing Then
                    colMovieTrailers.ParentalLevel = intParentalLevel
                    colMovieTrailers.ParentalTVLevel = intParentalTVLevel
                    colMovieTrailers.BlockUnrated = bolBlockUnrated
                    colMovieTrailers.Load()
                End If
            End If
        Catch ex As Exception
            CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The menu built in the constructor. Its cancel command and its shared cancel item both call
    ''' SectionCancel.
    ''' </summary>
    Public ReadOnly Property SectionOptions() As MenuData
        Get
            Return mndSection
        End Get
    End Property

    ''' <summary>
    ''' Setting the current value again does nothing. The Deferred navigation methods write the
    ''' field directly and bypass this check and the notification.
    ''' </summary>
    Public Property ShowSection() As Boolean
        Get
            Return bolShowSection
        End Get
        Set(ByVal value As Boolean)
            If value <> bolShowSection Then
                Common.WriteLog("ShowSection - '" & value.ToString & "'", 255, "log.txt")
                bolShowSection = value
                FirePropertyChanged("ShowSection")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bound as the menu's cancel command, so backing out of the section menu only hides it.
    ''' </summary>
    Public Sub SectionCancel()
        Common.WriteLog("SectionCancel", 255, "log.txt")
        ShowSection = False
    End Sub
#End Region

#Region "Web Service"
    ''' <summary>
    ''' Makes sure strWebServiceHandShake holds a token the service accepts. An existing token is
    ''' confirmed first, and a new one is requested only if it is missing, rejected or cannot be
    ''' checked. In offline mode (value 1) nothing is done and the token is left as it is.
    ''' </summary>
    Friend Sub EnsureWebServiceHandShake(ByVal wscWebService As BelneBex.WebService.WebServiceV3, Optional ByVal intTimeout As Integer = 0)
        Common.WriteLog("MCML.EnsureWebServiceHandShake", 255, "log.txt")
        ' A timeout of 0 means none was given, so MinimumTimeOut is read with a default of 5
        ' seconds. Every current caller passes 0.
        If intTimeout = 0 Then
            intTimeout = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 5))
        End If
        If CInt(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing)) <> 1 Then
            wscWebService.Timeout = intTimeout * 1000
            Dim bolNewHandShake As Boolean = False
            ' A ConfirmHandShake call that throws counts the same as a rejected token: both lead
            ' to a new handshake.
            If strWebServiceHandShake IsNot Nothing Then
                Dim xdmConfirm As XmlNode = Nothing
                Try
                    xdmConfirm = wscWebService.ConfirmHandShake(strWebServiceHandShake)
                Catch ex As Exception
                End Try
                If xdmConfirm IsNot Nothing Then
                    If Common.GetNodeAttribute(xdmConfirm, "status", "") <> "ok" Then
                        bolNewHandShake = True
                    End If
                Else
                    bolNewHandShake = True
                End If
            Else
                bolNewHandShake = True
            End If

            ' A new random GUID is paired with an encrypted form of it for each new handshake. The
            ' encrypted string, not the GUID, becomes the token that later calls send.
            If bolNewHandShake Then
                Common.WriteLog("MCML.EnsureWebServiceHandShake - New handshake required.", 255, "log.txt")
                Dim objEncryption As New MD5Encryption
                Dim objGuid As Guid = Guid.NewGuid()
                Dim strGuid As String = objGuid.ToString
                Dim strEncrypted As String = objEncryption.Encrypt("HANDSHAKE_SECRET" & strGuid & "HANDSHAKE_SECRET")
                Common.WriteLog("MCML.EnsureWebServiceHandShake - Encrypted string created.", 255, "log.txt")
                strWebServiceHandShake = Nothing
                Dim intAttempt As Integer = 0
                ' The loop allows at most two create attempts (0 and 1) and stops early once a
                ' token is set. If both fail, the token stays Nothing and callers skip their
                ' service calls.
                Do While intAttempt <= 1 And strWebServiceHandShake = Nothing
                    Dim xdmCreate As XmlNode = Nothing
                    Try
                        xdmCreate = wscWebService.CreateHandShake(strGuid, strEncrypted)
                    Catch ex As Exception
                    End Try
                    If xdmCreate IsNot Nothing Then
                        If Common.GetNodeAttribute(xdmCreate, "status", "") = "ok" Then
                            Common.WriteLog("MCML.EnsureWebServiceHandShake - HandShake Created Sucessfully.", 255, "log.txt")
                            strWebServiceHandShake = strEncrypted
                        Else
                            Common.WriteLog("MCML.EnsureWebServiceHandShake - HandShake Creation Failed.", 255, "log.txt")
                        End If
                    Else
                        Common.WriteLog("MCML.EnsureWebServiceHandShake - HandShake Creation Failed. WebService responded in a not expected way.", 255, "log.txt")
                    End If
                    intAttempt += 1
                Loop
            End If
        End If
    End Sub
#End Region

#Region "Virtual List"
    ''' <summary>
    ''' Every read builds a new VirtualList that holds one entry, the current MovieCollection, and
    ''' stores it in lstVirtualItems.
    ''' </summary>
    Public ReadOnly Property MovieCollectionList() As Microsoft.MediaCenter.UI.VirtualList
        Get
            lstVirtualItems = New Microsoft.MediaCenter.UI.VirtualList(Me, Nothing)
            lstVirtualItems.EnableSlowDataRequests = False
            lstVirtualItems.Add(Me.MovieCollection)
            Return lstVirtualItems
        End Get
    End Property
#End Region

#Region "Points"
    Public Sub CheckForUpdate()
        ' Like CheckPoints, on its own thread: the check waits before it asks the service.
        Dim thrUpdate As New Thread(AddressOf objAutomaticUpdate.CheckForUpdate)
        thrUpdate.Name = "CheckForUpdate"
        thrUpdate.Start()
    End Sub

    ''' <summary>
    ''' Runs UpdatePoints on a separate named thread so start-up doesn't wait for it. It writes
    ''' intUserPoints when done, and until then ConfirmPoints still sees -1 and updates the points
    ''' itself.
    ''' </summary>
    Public Sub CheckPoints()
        Dim thrPoints As New Thread(AddressOf UpdatePoints)
        thrPoints.Name = "CheckPoints"
        thrPoints.Start()
    End Sub

    ''' <summary>
    ''' Returns whether the user has at least intPoints, and reports the points found through
    ''' intConfirmedPoints. Installer installs always pass with 0 reported. If the points cannot be
    ''' loaded, the check fails with 0 reported.
    ''' </summary>
    Public Function ConfirmPoints(ByVal intPoints As Integer, Optional ByRef intConfirmedPoints As Integer = 0) As Boolean
        Common.WriteLog("MCML.Application.ConfirmPoints - '" & intPoints & "'.", 255, "log.txt")
        If Not Common.GrantedInstaller() Then
            Common.WriteLog("MCML.Application.ConfirmPoints - End user installation.", 255, "log.txt")
            ' A value of -1 triggers an update on the calling thread, so this call can block on
            ' the service when the background check has not finished or has failed.
            If intUserPoints = -1 Then
                Common.WriteLog("MCML.Application.ConfirmPoints - Points have not already been updated. Forcing an update.", 255, "log.txt")
                UpdatePoints()
            End If
            If intUserPoints > -1 Then
                Common.WriteLog("MCML.Application.ConfirmPoints - Points have been loaded.", 255, "log.txt")
                ' Equal points pass: with 1250 points and 1250 needed, the check returns True.
                If intUserPoints < intPoints Then
                    Common.WriteLog("MCML.Application.ConfirmPoints." & Thread.CurrentThread.Name & " - The user does not have " & intPoints & " points or more. Returning 'False'", 255, "log.txt")
                    intConfirmedPoints = intUserPoints
                    Return False
                Else
                    Common.WriteLog("MCML.Application.ConfirmPoints." & Thread.CurrentThread.Name & " - The user has " & intPoints & " points or more. Returning 'True'", 255, "log.txt")
                    intConfirmedPoints = intUserPoints
                    Return True
                End If
            Else
                Common.WriteLog("MCML.Application.ConfirmPoints - Points have not been loaded. Returning 'False'", 255, "log.txt")
                intConfirmedPoints = 0
                Return False
            End If
        Else
            Common.WriteLog("MCML.Application.ConfirmPoints - Installer installation. Returning 'True'.", 255, "log.txt")
            intConfirmedPoints = 0
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sets intUserPoints from the two stored point totals. It does nothing for installer installs,
    ''' which never need it.
    ''' </summary>
    Private Sub UpdatePoints()
        Common.WriteLog("MCML.Application.UpdatePoints", 255, "log.txt")
        If Not Common.GrantedInstaller() Then
            ' Worked example: 2000 contribution plus 600 purchased points is 2600, which is at
            ' least 2500. The stored totals are then only confirmed, and a failed confirmation
            ' sets the points to 0.
            If CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0)) >= 2500 Then
                Common.WriteLog("MCML.Application.UpdatePoints - The user has according to registry 2500 points or more. Confirming Points.", 255, "log.txt")
                If Common.ConfirmPoints() Then
                    Common.WriteLog("MCML.Application.UpdatePoints - Points Confirmed '" & (CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))) & "'", 255, "log.txt")
                    intUserPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                Else
                    Common.WriteLog("MCML.Application.UpdatePoints - Points Not Confirmed.", 255, "log.txt")
                    intUserPoints = 0
                End If
            Else
                ' Below 2500 points, the totals are refreshed from the service using the product
                ' type and version string. The sum is read again only after a successful update.
                Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - The user has according to registry less than 2500 points or more. Updating points from service.", 255, "log.txt")
                If Common.UpdatePoints(CStr(Common.GetMachineConfiguration("ProductType", "", "Product Type") & " " & Common.GetVersion())) Then
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Points updated.", 255, "log.txt")
                    intUserPoints = CInt(Common.GetMachineConfiguration("ContributionPoints", "WebService", 0)) + CInt(Common.GetMachineConfiguration("PurchasedPoints", "WebService", 0))
                Else
                    Common.WriteLog("MCML.Launch.Launch." & Thread.CurrentThread.Name & " - Points could not be updated.", 255, "log.txt")
                    ' A failed update goes back to -1, so the next ConfirmPoints tries again
                    ' instead of using stale totals.
                    intUserPoints = -1
                End If
            End If
        End If
    End Sub
#End Region

#Region "Exceptions"
    ''' <summary>
    ''' Logs the message and stack trace at level 0, then tries to report them to the web service
    ''' with the add-in version and the configured user name. Any error from reporting is swallowed,
    ''' so this method never throws to its callers.
    ''' </summary>
    Public Sub CaughtException(ByVal ex As Exception)
        Common.WriteLog("MCML.CaughtException - " & ex.Message & " - " & ex.StackTrace, 0, "log.txt")
        Try
            ' The default timeout here is 3 seconds, shorter than the 10 seconds used by the
            ' search calls.
            Dim intTimeOut As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 3))
            Dim wscWebService As New BelneBex.WebService.WebServiceV3
            wscWebService.Timeout = intTimeOut * 1000
            wscWebService.ReportExceptionV2(ex.Message & " - " & ex.StackTrace, "MCML Interface", strAddInVersion, CStr(Common.GetMachineConfiguration("UserName", "WebService", "")))
        Catch exReport As Exception
        End Try
    End Sub
#End Region
End Class
