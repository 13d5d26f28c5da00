' Backs a Media Center gallery that lists categories, genres or filters, together with the
' options, sort and view popup menus shown over it. The constructor builds the three MenuData
' objects once. Each menu item's Command is owned by the item itself, so the handlers recover the
' chosen enum from cmdMethod.Owner.Value. Load rebuilds the VirtualList from the database only
' while bolLoad is set. That flag starts True, is set again whenever Filter, SortOrder or
' SortDirection actually changes, and is cleared only after a successful read. Slow per-item data
' is fetched through CompleteItem, and bound UI hears of changes through FirePropertyChanged.
Imports Microsoft.MediaCenter.UI
Imports Microsoft.MediaCenter

Public Class CategoryCollection
    Inherits Collection

#Region "Enum Types"
    Enum SortOrderValue
        Name
    End Enum

    Enum SortDirectionValue
        ASC
        DESC
    End Enum

    Enum ViewValue
        ItemRow
    End Enum
#End Region

    ''' <summary>
    ''' The numeric values are fixed, so a Filter stored or bound as 0, 1 or 2 maps to the same
    ''' choice; any other value cast in falls to the Case Else branch of LoadCategories and loads
    ''' categories.
    ''' </summary>
    Enum FilterType
        Categories = 0
        Genres = 1
        Filters = 2
    End Enum

    Private bolHasFocus As Boolean = False
    ''' <summary>
    ''' True means the list must be rebuilt on the next Load. It stays True after a failed load, so
    ''' the next Load call retries.
    ''' </summary>
    Private bolLoad As Boolean = True 'load the gallery the first time

    'Sorting
    Private enuSortOrder As SortOrderValue = SortOrderValue.Name 'field to sort the collection
    Private enuSortDirection As SortDirectionValue = SortDirectionValue.ASC 'direction to sort the collection
    ' Filtering
    Private enuFilter As FilterType = FilterType.Categories     ' filter Categories/Genres/Filters
    Private itmSelectedItem As GalleryItem

    Enum OptionsValue
        AllItems
    End Enum

    Private mndOptions As MenuData
    Private mndSortOptions As MenuData
    Private mndViewOptions As MenuData

    ''' <summary>
    ''' Any exception here goes to CaughtException instead of escaping, so menus built after the
    ''' failing step stay Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Try
            mndOptions = New MenuData()

            mndOptions.CancelCommand = New Command(Me, AddressOf OptionsCancel)

            Dim strViewOptionValue As String
            ' One menu item per enum member, so adding a member to OptionsValue adds an entry; it
            ' shows an empty caption until a Case gives it a string.
            For Each enuOptions As OptionsValue In [Enum].GetValues(GetType(OptionsValue))
                strViewOptionValue = ""
                Select Case enuOptions
                    Case OptionsValue.AllItems : strViewOptionValue = LocalizationString(50420)
                End Select

                Dim itmOptions As New MenuItem(enuOptions, strViewOptionValue)
                ' The item is the Command owner, which is how OptionInvoked finds which entry was
                ' chosen.
                itmOptions.Command = New Command(itmOptions, AddressOf OptionInvoked)
                mndOptions.UniqueItems.Add(itmOptions)
            Next

            ' The shared Cancel entry has a Nothing value and runs OptionsCancel directly instead
            ' of OptionInvoked, so it never reaches the CType to OptionsValue.
            mndOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf OptionsCancel))) 'Cancel Menu Item


            'Build the menu data
            mndSortOptions = New MenuData()

            mndSortOptions.CancelCommand = New Command(Me, AddressOf SortCancel)

            Dim strSortOrderValue As String
            ' Built like the options menu, one entry per SortOrderValue member; SortInvoked reads
            ' both the value and the item's Inverted flag.
            For Each enuSortOrder As SortOrderValue In [Enum].GetValues(GetType(SortOrderValue))
                strSortOrderValue = ""
                Dim bolIsCurrentSort As Boolean = False
                Select Case enuSortOrder
                    Case Global.BelneBex.CategoryCollection.SortOrderValue.Name : strSortOrderValue = LocalizationString(50418)
                End Select

                Dim itmSort As New MenuItem(enuSortOrder, strSortOrderValue, bolIsCurrentSort)
                itmSort.Command = New Command(itmSort, AddressOf SortInvoked)
                mndSortOptions.UniqueItems.Add(itmSort)
            Next
            mndSortOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf SortCancel))) 'Cancel Menu Item

            'Create the View Menu
            mndViewOptions = New MenuData()
            mndViewOptions.CancelCommand = New Command(Me, AddressOf ViewCancel)
            Dim itmViewItemRow As New MenuItem(ViewValue.ItemRow, LocalizationString(50419))
            itmViewItemRow.Command = New Command(itmViewItemRow, AddressOf ViewInvoked)
            mndViewOptions.UniqueItems.Add(itmViewItemRow)
            mndViewOptions.SharedItems.Add(New MenuItem(Nothing, LocalizationString(50024), New Command(Me, AddressOf ViewCancel))) 'Cancel Menu Item
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Public Property [HasFocus]() As Boolean
        Get
            Return bolHasFocus
        End Get
        Set(ByVal Value As Boolean)
            bolHasFocus = Value
            FireHasFocusChanged()
        End Set
    End Property

    Private Sub FireHasFocusChanged()
        ' Property notifications must be raised on the application thread. From any other thread
        ' the method queues itself through DeferredInvoke and raises the event when it runs again
        ' on that thread.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("HasFocus")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireHasFocusChanged)
        End If
    End Sub

    ''' <summary>
    ''' True before the first load, after any effective Filter or sort change, and after a load
    ''' whose connection failed to open.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return bolLoad
        End Get
    End Property

    'Constants
    Public ReadOnly Property FullScreenRows() As Integer
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property FullScreenImageSize() As Size
        Get
            Return New Size(200, 200)
        End Get
    End Property

    Public ReadOnly Property Options() As MenuData
        Get
            Return mndOptions
        End Get
    End Property

    Public ReadOnly Property SortOptions() As MenuData
        Get
            Return mndSortOptions
        End Get
    End Property

    Public ReadOnly Property ViewOptions() As MenuData
        Get
            Return mndViewOptions
        End Get
    End Property

    Public Property Filter() As FilterType
        Get
            Return enuFilter
        End Get
        Set(ByVal Value As FilterType)
            ' Only a real change marks the list for reloading, so repeated assignments of the same
            ' filter do not trigger a database read on the next Load.
            If Value <> enuFilter Then
                enuFilter = Value
                bolLoad = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Items so bindings get the VirtualList built by LoadCategories. It is
    ''' replaced on each load, and "Items" is raised only after a load succeeds.
    ''' </summary>
    Public Shadows ReadOnly Property Items As Microsoft.MediaCenter.UI.VirtualList
        Get
            Return lstVirtualItems
        End Get
    End Property

    Public Property SelectedItem() As GalleryItem
        Get
            Return itmSelectedItem
        End Get
        Set(ByVal Value As GalleryItem)
            itmSelectedItem = Value

            FirePropertyChanged("SelectedItem")
        End Set
    End Property

    Public Sub Load()
        WriteLog("CategoryCollection.Load", DebugLevel.full)

        ' Skips the database entirely when nothing has changed since the last successful load.
        If bolLoad Then
            LoadCategories()
        End If
    End Sub

    Private Sub LoadCategories()
        WriteLog("MCML.CategoryCollection.LoadCategories - Creating VirtualList", DebugLevel.full)
        Try

            'Create a virtual list
            lstVirtualItems = New VirtualList(Me, Nothing)
            lstVirtualItems.EnableSlowDataRequests = True
            ' The VirtualList calls CompleteItem for an index when it wants that item's slow data,
            ' keeping the initial load to names and ids only.
            lstVirtualItems.RequestSlowDataHandler = AddressOf CompleteItem

            Dim cmd As Data.Common.DbCommand
            Dim cnn As Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName).CreateConnection
            cnn.ConnectionString = GetConnectionString()
            Try
                Database.OpenConn(cnn)
            Catch ex As Exception
                Application.Current.CaughtException(ex)
            End Try

            Try
                ' If OpenConn threw, the state is not Open, the whole read is skipped and bolLoad
                ' stays True.
                If cnn.State = ConnectionState.Open Then
                    cmd = cnn.CreateCommand

                    Dim strParental As String
                    strParental = ""
                    ' With ParentalLevel 3 and unrated titles blocked, the clause is
                    ' "intCertification > 0 AND intCertification <= 3", which also drops titles
                    ' with certification 0. Otherwise it is "intCertification <= 3". The clause
                    ' filters titles, so only groups holding at least one allowed title are
                    ' listed.
                    If Application.Current.ParentalBlockUnrated Then
                        strParental = "intCertification > 0 AND intCertification <= " & Application.Current.ParentalLevel
                    Else
                        strParental = "intCertification <= " & Application.Current.ParentalLevel
                    End If

                    Dim strType As String = ""
                    Select Case enuFilter
                        Case FilterType.Categories
                            strType = "Category"
                            cmd.CommandText = "SELECT intId, nvcName FROM tblCategories WHERE intId IN (SELECT intCategory FROM tblTitleCategory WHERE intTitle IN (SELECT intId FROM tblTitles WHERE " & strParental & ")) ORDER BY nvcName"
                        Case FilterType.Genres
                            strType = "Genre"
                            ' Before genres are listed, each genre name is localized and written
                            ' to nvcLocalizedName so the final query can order by the text the
                            ' user will see. A second connection carries these updates because cnn
                            ' is still busy with the rdr2 reader.
                            Dim cnnGenres As Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName).CreateConnection
                            cnnGenres.ConnectionString = GetConnectionString()
                            Try
                                Database.OpenConn(cnnGenres)
                            Catch ex As Exception
                                Application.Current.CaughtException(ex)
                            End Try
                            Try
                                ' If this connection fails to open, the localized names are not
                                ' refreshed, but the genre query below still runs on cnn.
                                If cnnGenres.State = ConnectionState.Open Then
                                    ' This pass covers every genre used by any title, without the
                                    ' parental clause, so hidden genres also get a localized name
                                    ' stored.
                                    cmd.CommandText = "SELECT intId, nvcName FROM tblGenres WHERE intId IN (SELECT intGenre FROM tblTitleGenre) ORDER BY nvcLocalizedName"
                                    Dim rdr2 As Data.Common.DbDataReader = Database.ExecuteReader(cmd)
                                    Try
                                        While rdr2.Read
                                            Dim ID As Integer = rdr2.GetInt32(0)
                                            Dim strGenre As String = rdr2.GetString(1)
                                            strGenre = LocalizationListString(strGenre)

                                            ' cmd is reassigned to a command on cnnGenres for each
                                            ' update, which is why it has to be recreated on cnn
                                            ' once this block ends.
                                            cmd = cnnGenres.CreateCommand
                                            cmd.CommandText = "UPDATE tblGenres SET nvcLocalizedName = '" & SecureSQL(strGenre) & "' WHERE intId = " & ID
                                            Database.ExecuteNonQuery(cmd)
                                        End While
                                    Finally
                                        rdr2.Close()
                                    End Try
                                End If
                            Finally
                                Database.CloseConn(cnnGenres)
                            End Try
                            cmd = cnn.CreateCommand
                            ' Same shape as the category query, but ordered by the localized names
                            ' just stored, so the genre list follows the user's language.
                            cmd.CommandText = "SELECT intId, nvcName FROM tblGenres WHERE intId IN (SELECT intGenre FROM tblTitleGenre WHERE intTitle IN (SELECT intId FROM tblTitles WHERE " & strParental & ")) ORDER BY nvcLocalizedName"
                        Case FilterType.Filters
                            strType = "Filter"
                            ' Filters are listed without the parental clause, so they appear
                            ' whatever titles they match.
                            cmd.CommandText = "SELECT intId, nvcName FROM tblFilters ORDER BY nvcName"
                        Case Else
                            strType = "Category"
                            cmd.CommandText = "SELECT intId, nvcName FROM tblCategories WHERE intId IN (SELECT intCategory FROM tblTitleCategory WHERE intTitle IN (SELECT intId FROM tblTitles WHERE " & strParental & ")) ORDER BY nvcName"
                    End Select

                    WriteLog(cmd.CommandText, DebugLevel.full)

                    Dim rdr As Data.Common.DbDataReader = Database.ExecuteReader(cmd)
                    Try
                        Dim bolUserImage As Boolean
                        Dim strImg As String

                        While rdr.Read
                            Dim ID As Integer = rdr.GetInt32(0)
                            Dim strName As String = rdr.GetString(1)
                            Dim strCleanName As String = ""
                            ' The cleaned name is used for image file lookups and passed on to the
                            ' item, while strName stays as the display text.
                            strCleanName = SecureFileName(strName)

                            ' The raw genre name found the images above; only the display name is
                            ' localized.
                            If strType = "Genre" Then strName = LocalizationListString(strName)

                            'Create each item and add it to the list
                            bolUserImage = False
                            Dim strFolder As String = Nothing
                            Dim strUserFolder As String = Nothing
                            Select Case strType
                                Case "Genre"
                                    strFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Genres"
                                    strUserFolder = GetFilePath() & "User Customization\Genres"
                                Case "Category"
                                    strFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Categories"
                                    strUserFolder = GetFilePath() & "User Customization\Categories"
                                Case "Filter"
                                    strFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Filters"
                                    strUserFolder = GetFilePath() & "User Customization\Filters"
                            End Select

                            ' Lookup order: user folder PNG, user folder JPG, shared folder PNG,
                            ' shared folder JPG, and the first file found wins. The flag records
                            ' only whether that first match is a PNG. Example: a user "Drama.jpg"
                            ' plus a shared "Drama.png" gives False, because the user JPG is found
                            ' first. It is also False when no file exists.
                            If IO.File.Exists(strUserFolder & "\" & strCleanName & ".png") Then
                                bolUserImage = True
                            ElseIf IO.File.Exists(strUserFolder & "\" & strCleanName & ".jpg") Then
                                bolUserImage = False
                            ElseIf IO.File.Exists(strFolder & "\" & strCleanName & ".png") Then
                                bolUserImage = True
                            ElseIf IO.File.Exists(strFolder & "\" & strCleanName & ".jpg") Then
                                bolUserImage = False
                            End If

                            lstVirtualItems.Add(New CategoryItem(Me, ID, strName, strType, strCleanName, bolUserImage))
                        End While
                    Finally
                        rdr.Close()
                    End Try
                    ' Raised only after the reader loop finishes, so bound UI sees the whole list
                    ' at once.
                    FirePropertyChanged("Items")
                    WriteLog("MCML.CategoryCollection.LoadCategories - Done", DebugLevel.full)
                    ' Cleared last, so an exception anywhere above leaves the collection marked
                    ' for reload.
                    bolLoad = False
                End If
            Finally
                ' Closes the connection even after a failed open or read; exceptions are then
                ' reported by the outer Catch instead of being thrown.
                Database.CloseConn(cnn)
            End Try
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' VirtualList slow-data callback for one index. Each item is a CategoryItem created in
    ''' LoadCategories and finishes its own loading in Complete. Failures are reported so one bad
    ''' item does not stop the list.
    ''' </summary>
    Private Sub CompleteItem(ByVal list As VirtualList, ByVal index As Integer)
        WriteLog("MCML.CategoryCollection.CompleteItem", DebugLevel.full)
        Try
            Dim itm As CategoryItem = CType(list(index), CategoryItem)
            itm.Complete()
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Private Sub ViewInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim cmdMethod As Command = sender
            Dim itm As MenuItem = cmdMethod.Owner
            Dim val As ViewValue = CType(itm.Value, ViewValue)

            ' The view menu is hidden before the new view is stored, so it closes even if the
            ' Select matches nothing.
            ShowView = False
            Select Case val
                Case ViewValue.ItemRow : View = "ItemRow"
            End Select
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Private strView As String = Nothing
    Public Property View() As String
        Get
            ' Read from the user configuration once and cached. The stored "CategoryView" value is
            ' used, or "ItemRow" when none exists.
            If strView Is Nothing Then
                strView = GetUserConfiguration("CategoryView", "MCML Interface", "ItemRow").ToString()
            End If
            Return strView
        End Get
        Set(ByVal Value As String)
            ' Persists the choice under the same key and section the getter reads, so it carries
            ' over to the next time the collection is created.
            strView = Value
            SetUserConfiguration("CategoryView", strView, "MCML Interface")

            FirePropertyChanged("View")
        End Set
    End Property

    Private Sub SortInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim cmdMethod As Command = sender
            Dim itm As MenuItem = cmdMethod.Owner
            Dim val As SortOrderValue = CType(itm.Value, SortOrderValue)

            ' These setters set bolLoad only on a real change, but LoadCategories is called
            ' directly below and reloads whether or not the sort changed.
            SortOrder = val
            ' The item's Inverted flag picks the direction, so the same menu entry serves both
            ' ascending and descending.
            If itm.Inverted Then
                SortDirection = SortDirectionValue.DESC
            Else
                SortDirection = SortDirectionValue.ASC
            End If
            ShowSort = False

            LoadCategories()
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Private Sub OptionInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim cmdMethod As Command = sender
            Dim itm As MenuItem = cmdMethod.Owner
            Dim val As OptionsValue = CType(itm.Value, OptionsValue)

            ShowOptions = False
            Select Case val
                Case OptionsValue.AllItems
                    ' The fields are assigned directly, bypassing the setters and their bolLoad
                    ' marking; the direct LoadCategories call reloads anyway.
                    enuSortOrder = SortOrderValue.Name
                    enuSortDirection = SortDirectionValue.ASC
                    LoadCategories()
            End Select
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Public Property SortOrder() As SortOrderValue
        Get
            Return enuSortOrder
        End Get
        Set(ByVal Value As SortOrderValue)
            If Value <> enuSortOrder Then
                enuSortOrder = Value
                bolLoad = True
            End If
        End Set
    End Property

    Public Property SortDirection() As SortDirectionValue
        Get
            Return enuSortDirection
        End Get
        Set(ByVal Value As SortDirectionValue)
            If Value <> enuSortDirection Then
                enuSortDirection = Value
                bolLoad = True
            End If
        End Set
    End Property

    Private bolShowSort As Boolean = False

    Public Property ShowSort() As Boolean
        Get
            Return bolShowSort
        End Get
        Set(ByVal Value As Boolean)
            ' Notifies only on change; SortCancel and SortInvoked set it to False to close the
            ' sort menu.
            If Value <> bolShowSort Then
                bolShowSort = Value
                FirePropertyChanged("ShowSort")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs both as the menu's CancelCommand and from the shared Cancel item.
    ''' </summary>
    Public Sub SortCancel()
        ShowSort = False
    End Sub

    Private bolShowView As Boolean = False

    Public Property ShowView() As Boolean
        Get
            Return bolShowView
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the other Show setters, this logs every assignment, including ones that
            ' change nothing.
            WriteLog("MCML.MovieCollection.ShowView.Set - '" & Value & "'", DebugLevel.full)
            If Value <> bolShowView Then
                bolShowView = Value
                FirePropertyChanged("ShowView")
            End If
        End Set
    End Property

    Public Sub ViewCancel()
        ShowView = False
    End Sub

    Private bolShowOptions As Boolean = False
    Public Property ShowOptions() As Boolean
        Get
            Return bolShowOptions
        End Get
        Set(ByVal Value As Boolean)
            If Value <> bolShowOptions Then
                bolShowOptions = Value
                FirePropertyChanged("ShowOptions")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Run by the options menu's cancel command and by its shared Cancel item; it only hides the
    ''' menu and leaves sort and filter untouched.
    ''' </summary>
    Public Sub OptionsCancel()
        ShowOptions = False
    End Sub
End Class
