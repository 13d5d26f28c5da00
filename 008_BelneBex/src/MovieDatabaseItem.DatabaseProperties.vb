' Presents the stored details of a movie item (titles, year, ratings, description, dates, runtime,
' watched state and the badge images) as bindable properties for the Media Center UI. Each
' writable property stores into a backing field and then raises change notifications for itself
' and for any derived text that depends on it. When a setter runs off the application thread, the
' notification is queued to that thread instead. Derived read-only properties such as TitleFull,
' DetailsText and ReleaseDateAndRuntime compose those fields on every read. Location builds a
' localized summary of where the item's copies are from the play options, while MarkWatched and
' SwitchWatched write the watched flag to the database, queue a collection change row and then
' update Watched.
Imports MyMoviesCommon
Imports Microsoft.VisualBasic
Imports Microsoft.MediaCenter.UI
Imports BelneBex.MediaCenterShared.PlayBack

Partial Public Class MovieDatabaseItem     'those items which are generally read from the database
    Inherits MovieItem

#Region " Properties "
    ''' <summary>
    ''' Computed fresh on every read, with no caching: it goes to the database-item play options
    ''' each time and returns localized text that describes where the item's copies are.
    ''' </summary>
    ReadOnly Property Location As String
        Get
            ' The whole location summary is produced only when the LocationDetails user setting
            ' converts to 1; any other value yields an empty string and skips LoadDiscs entirely.
            If CInt(Common.GetUserConfiguration("LocationDetails", "MCML Interface", 1, Nothing)) = 1 Then
                ' LoadDiscs is called on every read before IsDiscInDrive and mndPlayOptions are
                ' examined, so both are inspected only after it has run.
                LoadDiscs()
                ' A non-numeric Id marks a disc-in-drive item, and the Id itself is formatted into
                ' the localized text instead of any play-option location.
                If IsDiscInDrive Then
                    Return String.Format(Common.LocalizationString(50375, "", False), Id.ToString)
                Else
                    ' With no play options at all, control drops out of the Select and returns the
                    ' fallback text 50373 at the end.
                    If mndPlayOptions IsNot Nothing Then
                        ' The number of distinct play items picks the wording: none gives 50373,
                        ' exactly one describes that copy alone, and two or more are summarized
                        ' together.
                        Select Case mndPlayOptions.UniqueItems.Count
                            Case 0
                                Return Common.LocalizationString(50373, "", False)
                            Case 1
                                Dim itmClickCommand As Command
                                Dim itmMenuItem As MenuItem
                                Dim itmPlayItem As PlayItem

                                ' The single menu entry is reached through its command: the
                                ' command's Owner is cast to MenuItem and that item's Value to
                                ' PlayItem, and DirectCast throws if either object has another
                                ' type.
                                itmClickCommand = mndPlayOptions.UniqueItems.Item(0).Command
                                itmMenuItem = DirectCast(itmClickCommand.Owner, MenuItem)
                                itmPlayItem = DirectCast(itmMenuItem.Value, PlayItem)

                                ' A double-sided play item gets the same generic text as having no
                                ' play items, without looking at its location type.
                                If Not itmPlayItem.DoubleSided Then
                                    ' Location types 1, 2 and 6 share one format, while 3, 4 and 5
                                    ' each get their own; any other type matches no Case and falls
                                    ' through to the 50373 text at the end.
                                    Select Case itmPlayItem.LocationType
                                        Case 1, 2, 6
                                            Return String.Format(Common.LocalizationString(50376, "", False), itmPlayItem.Location)
                                        Case 3
                                            ' For type 3, an empty location string switches to a
                                            ' text with no placeholder rather than formatting an
                                            ' empty value into 50377.
                                            If itmPlayItem.Location <> "" Then
                                                Return String.Format(Common.LocalizationString(50377, "", False), itmPlayItem.Location)
                                            Else
                                                Return Common.LocalizationString(50378, "", False)
                                            End If
                                        Case 4
                                            ' Type 4 formats two values, the location as {0} and
                                            ' the slot as {1}.
                                            Return String.Format(Common.LocalizationString(50379, "", False), itmPlayItem.Location, itmPlayItem.Slot)
                                        Case 5
                                            Return Common.LocalizationString(50380, "", False)
                                    End Select
                                Else
                                    Return Common.LocalizationString(50373, "", False)
                                End If
                            ' With several play items, each copy's type clears the "all will be"
                            ' flags of the other groups, and online, offline and changer locations
                            ' are gathered into comma-separated lists.
                            Case Else
                                Dim boolOnline As Boolean = False

                                Dim strOnline As String = ""
                                Dim strOffline As String = ""
                                Dim strInChanger As String = ""
                                Dim boolAllWillBeOnline As Boolean = True
                                Dim boolAllWillBeOffline As Boolean = True
                                Dim boolAllWillBeInChanger As Boolean = True
                                Dim boolAllWillBeMissing As Boolean = True

                                ' Each entry is resolved to its PlayItem through the same
                                ' Command.Owner and Value chain used for the single-item case.
                                For Each li As MenuItem In mndPlayOptions.UniqueItems
                                    Dim itmClickCommand As Command
                                    Dim itmMenuItem As MenuItem
                                    Dim itmPlayItem As PlayItem

                                    itmClickCommand = li.Command
                                    itmMenuItem = DirectCast(itmClickCommand.Owner, MenuItem)
                                    itmPlayItem = DirectCast(itmMenuItem.Value, PlayItem)

                                    Select Case itmPlayItem.LocationType
                                        ' Online copies (types 1, 2 and 6) append their location
                                        ' to strOnline and set boolOnline; for example, locations
                                        ' A then B give "A, B".
                                        Case 1, 2, 6
                                            boolOnline = True
                                            If strOnline = "" Then
                                                strOnline = itmPlayItem.Location
                                            Else
                                                strOnline = strOnline & ", " & itmPlayItem.Location
                                            End If
                                            boolAllWillBeOffline = False
                                            boolAllWillBeInChanger = False
                                            boolAllWillBeMissing = False
                                        ' Offline copies (type 3) collect their location in
                                        ' strOffline; an empty location still adds a separator, so
                                        ' locations "" and B give ", B".
                                        Case 3
                                            If strOffline = "" Then
                                                strOffline = itmPlayItem.Location
                                            Else
                                                strOffline = strOffline & ", " & itmPlayItem.Location
                                            End If
                                            boolAllWillBeOnline = False
                                            boolAllWillBeInChanger = False
                                            boolAllWillBeMissing = False
                                        ' A changer entry adds the location, the localized slot
                                        ' label 50381 and the slot number, e.g. "C, <50381> 3",
                                        ' and further entries are joined with ", ".
                                        Case 4
                                            If strInChanger = "" Then
                                                strInChanger = itmPlayItem.Location & ", " & Common.LocalizationString(50381, "", False) & " " & itmPlayItem.Slot
                                            Else
                                                strInChanger = strInChanger & ", " & itmPlayItem.Location & ", " & Common.LocalizationString(50381, "", False) & " " & itmPlayItem.Slot
                                            End If
                                            boolAllWillBeOnline = False
                                            boolAllWillBeOffline = False
                                            boolAllWillBeMissing = False
                                        ' Type 5 clears the online, offline and changer flags but
                                        ' adds no text and leaves boolAllWillBeMissing set, so a
                                        ' list made only of type 5 copies ends at 50382.
                                        Case 5
                                            boolAllWillBeOnline = False
                                            boolAllWillBeOffline = False
                                            boolAllWillBeInChanger = False
                                    End Select
                                Next

                                ' The checks run in a fixed order: all offline, all online, all in
                                ' changer, all missing, then any online. Items whose type matches
                                ' no Case clear no flag, so a list of only such items reaches the
                                ' first branch with an empty strOffline.
                                If boolAllWillBeOffline Then
                                    Return String.Format(Common.LocalizationString(50386, "", False), strOffline)
                                ElseIf boolAllWillBeOnline Then
                                    Return String.Format(Common.LocalizationString(50385, "", False), strOnline)
                                ElseIf boolAllWillBeInChanger Then
                                    Return String.Format(Common.LocalizationString(50384, "", False), strInChanger)
                                ElseIf boolAllWillBeMissing Then
                                    Return Common.LocalizationString(50382, "", False)
                                ElseIf boolOnline Then
                                    Return String.Format(Common.LocalizationString(50383, "", False), strOnline)
                                Else
                                    ' This is reached by mixed lists with no online copy, such as
                                    ' one type 3 and one type 5.
                                    Return Common.LocalizationString(50374, "", False)
                                End If
                        End Select
                    End If
                    ' Shared fallback reached when mndPlayOptions is Nothing, or when a single
                    ' non-double-sided item has an unrecognized location type.
                    Return Common.LocalizationString(50373, "", False)
                End If
            Else
                ' With the setting off, the returned empty string is reached without LoadDiscs or
                ' the play options ever being touched.
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the item's own intLocation field rather than the play options, and groups codes 1, 2
    ''' and 6 exactly as Location does.
    ''' </summary>
    ReadOnly Property IsOnline As Boolean
        Get
            Return intLocation = 1 Or intLocation = 2 Or intLocation = 6
        End Get
    End Property
    ReadOnly Property IsOffline As Boolean
        Get
            Return intLocation = 3
        End Get
    End Property
    ''' <summary>
    ''' Unlike Location, which gives code 5 its own wording, this groups codes 4 and 5 together.
    ''' </summary>
    ReadOnly Property IsInChanger As Boolean
        Get
            Return intLocation = 4 Or intLocation = 5
        End Get
    End Property
    ReadOnly Property IsSeriesBoxSet As Boolean
        Get
            ' Both operands are evaluated because And does not short-circuit; the result is true
            ' only for an item not already opened as a series box set that has at least one series
            ' box-set item.
            Return Not OpenedAsSeriesBoxSet And intSeriesBoxSetItems > 0
        End Get
    End Property
    ReadOnly Property Id() As Object
        Get
            Return objId
        End Get
    End Property
    ReadOnly Property IsDiscInDrive() As Boolean
        Get
            ' Database titles carry numeric ids; any id IsNumeric rejects is treated as a disc in
            ' the drive, which also makes MarkWatched and SwitchWatched skip the database.
            Return Not IsNumeric(objId)
        End Get
    End Property

    ReadOnly Property TitleFull As String
        Get
            ' The comparison here is case-sensitive: title "Downfall" with original "Der
            ' Untergang" gives "Downfall (Der Untergang)", and "Heat" with "HEAT" gives "Heat
            ' (HEAT)", even though OriginalTitle returns "" for that pair.
            If strTitle <> strOriginalTitle And strOriginalTitle <> "" Then
                Return strTitle & " (" & strOriginalTitle & ")"
            Else
                Return strTitle
            End If
        End Get
    End Property
    Property Year() As Integer
        Get
            Return intYear
        End Get
        Set(ByVal Value As Integer)
            intYear = Value
            ' YearText is derived from intYear, so one notifier raises both names.
            FireYearChanged()
        End Set
    End Property
    Private Sub FireYearChanged()
        ' The same pattern is used by every Fire…Changed method here. On the application thread
        ' the notification is raised at once; from any other thread, DeferredInvoke queues this
        ' same method, which then runs on the application thread and takes the first branch.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("YearText")
            FirePropertyChanged("Year")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireYearChanged))
        End If
    End Sub
    ReadOnly Property YearText() As String
        Get
            ' Years of 1900 or less, including an unset 0, are shown as an empty string; 1901 is
            ' the first year displayed.
            If intYear > 1900 Then
                Return intYear.ToString
            Else
                Return ""
            End If
        End Get
    End Property
    Property Rating() As Integer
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
            FirePropertyChanged("Rating")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireRatingChanged))
        End If
    End Sub
    Property ParentalRating() As Integer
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
            FirePropertyChanged("ParentalRating")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireParentalRatingChanged))
        End If
    End Sub
    Property ParentalDescription() As String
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
            FirePropertyChanged("ParentalDescription")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireParentalDescriptionChanged))
        End If
    End Sub
    Property Country() As String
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
            FirePropertyChanged("Country")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireCountryChanged))
        End If
    End Sub
    Property CollectionNumber() As Integer
        Get
            Return intCollectionNumber
        End Get
        Set(ByVal Value As Integer)
            intCollectionNumber = Value
            FireCollectionNumberChanged()
        End Set
    End Property
    Private Sub FireCollectionNumberChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("CollectionNumber")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireCollectionNumberChanged))
        End If
    End Sub
    ''' <summary>
    ''' The image is loaded lazily from the embedded resources on first read and then reused until
    ''' the setter replaces it; changing Country or ParentalRating afterwards does not clear the
    ''' cached image.
    ''' </summary>
    Property ParentalImage() As Image
        Get
            Try
                If imgParentalImage Is Nothing Then
                    ' This image must be renamed to comply using this scheme: "ParentalControls_" & Country & "_" & ParentalRating
                    If strCountry <> "" Then
                        ' The resource key replaces spaces in the country with underscores and
                        ' turns a "-1" inside the rating into "_1"; for example, country "United
                        ' States" with rating 3 gives "ParentalControls_United_States_3", and
                        ' rating -1 gives "ParentalControls_United_States__1".
                        If My.Resources.ResourceManager.GetObject("ParentalControls_" & strCountry.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1")) IsNot Nothing Then
                            imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/" & "ParentalControls_" & strCountry.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1"))
                        Else
                            ' Only the country-specific resource is checked for existence; when it
                            ' is absent, or when no country is set, the Default image for the same
                            ' rating is used without a check.
                            imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/" & "ParentalControls_Default" & "_" & intParentalRating.ToString.Replace("-1", "_1"))
                        End If
                    Else
                        imgParentalImage = New Image("resx://MyMovies/MyMovies.Resources/" & "ParentalControls_Default" & "_" & intParentalRating.ToString.Replace("-1", "_1"))
                    End If
                End If
            Catch ex As Exception
                ' Any failure while building the image is handed to
                ' Application.Current.CaughtException, and the getter then returns whatever
                ' imgParentalImage already holds, which can be Nothing.
                Application.Current.CaughtException(ex)
            End Try
            Return imgParentalImage
        End Get
        Set(ByVal value As Image)
            Common.WriteLog("MCML.MovieDatabaseItem.ParentalImage.Set", 255, "log.txt")
            ' Assigning an image here replaces the cached one, so the getter's lazy load is
            ' skipped from then on.
            imgParentalImage = value
            FireParentalImageChanged()
        End Set
    End Property
    Private Sub FireParentalImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("ParentalImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireParentalImageChanged))
        End If
    End Sub
    Property Type() As String 'Movie/Show
        Get
            Return strType
        End Get
        Set(ByVal Value As String)
            strType = Value
            FireTypeChanged()
        End Set
    End Property
    Private Sub FireTypeChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Type")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireTypeChanged))
        End If
    End Sub

    Property OriginalTitle As String
        Get
            ' Case-insensitive, so an original title that differs from the title only in letter
            ' case is reported as empty; note that TitleFull compares with case.
            If strOriginalTitle.ToLower <> strTitle.ToLower Then
                Return strOriginalTitle
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            strOriginalTitle = value
            FireOriginalTitleChanged()
        End Set
    End Property
    Private Sub FireOriginalTitleChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("OriginalTitle")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireOriginalTitleChanged))
        End If
    End Sub
    ''' <summary>
    ''' Joins ReleaseDateText, RuntimeText and GenresText with ", ", adding a separator only when
    ''' the text so far is non-empty and doesn't already end with one, so empty parts leave no extra
    ''' commas.
    ''' </summary>
    ReadOnly Property DetailsText As String
        Get
            Dim strText As String = ""
            strText &= ReleaseDateText
            If Not strText.EndsWith(", ") And Not strText = "" Then
                strText &= ", "
            End If
            strText &= RuntimeText
            If Not strText.EndsWith(", ") And Not strText = "" Then
                strText &= ", "
            End If
            strText &= GenresText
            If Not strText.EndsWith(", ") And Not strText = "" Then
                strText &= ", "
            End If
            ' Strips the trailing separator left after the last part; for example, empty date,
            ' runtime "120 <50023>" and empty genres build "120 <50023>, ", which is returned as
            ' "120 <50023>".
            Return strText.TrimEnd(" ").TrimEnd(",")
        End Get
    End Property

    Property Edition As String
        Get
            Return strEdition
        End Get
        Set(ByVal value As String)
            strEdition = value
            FireEditionChanged()
        End Set
    End Property
    Private Sub FireEditionChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Edition")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireEditionChanged))
        End If
    End Sub
    Property Description() As String
        Get
            Return strDescription
        End Get
        Set(ByVal Value As String)
            ' Description, DescriptionText and DescriptionSingleLine all share strDescription;
            ' only this setter raises all three notifications, while the other two setters raise
            ' only their own.
            strDescription = Value
            FireDescriptionChanged()
            FireDescriptionTextChanged()
            FireDescriptionSingleLineChanged()
        End Set
    End Property
    Private Sub FireDescriptionChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Description")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireDescriptionChanged))
        End If
    End Sub
    Property DescriptionSingleLine As String
        Get
            ' CRLF pairs are first collapsed to CR, and then every CR becomes a space: "a\r\nb"
            ' gives "a b", and a lone LF is left unchanged.
            Return strDescription.Replace(ChrW(13) & ChrW(10), Chr(13)).Replace(ChrW(13), " ")
        End Get
        Set(ByVal value As String)
            strDescription = value
            FireDescriptionSingleLineChanged()
        End Set
    End Property
    Private Sub FireDescriptionSingleLineChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("DescriptionSingleLine")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireDescriptionSingleLineChanged))
        End If
    End Sub


    Property DescriptionText As String
        Get
            ' Only CRLF pairs are collapsed to a single CR, so "a\r\nb" becomes "a\rb" while lone
            ' CR or LF characters stay as they are.
            Return strDescription.Replace(ChrW(13) & ChrW(10), Chr(13))
        End Get
        Set(ByVal value As String)
            strDescription = value
            FireDescriptionTextChanged()
        End Set
    End Property
    Private Sub FireDescriptionTextChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("DescriptionText")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireDescriptionTextChanged))
        End If
    End Sub
    Property ReleaseDate() As DateTime
        Get
            Return datReleaseDate
        End Get
        Set(ByVal value As DateTime)
            datReleaseDate = value
            ' ReleaseDateText and ReleaseDateAndRuntime both derive from this date, so their
            ' notifications are raised along with ReleaseDate's own.
            FireReleaseDateChanged()
            FireReleaseDateTextChanged()
            FireReleaseDateAndRuntimeChanged()
        End Set
    End Property
    Private Sub FireReleaseDateChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("ReleaseDate")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireReleaseDateChanged))
        End If
    End Sub
    Private Sub FireReleaseDateTextChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("ReleaseDateText")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireReleaseDateTextChanged))
        End If
    End Sub
    Private Sub FireReleaseDateAndRuntimeChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("ReleaseDateAndRuntime")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireReleaseDateAndRuntimeChanged))
        End If
    End Sub
    ReadOnly Property ReleaseDateText() As String
        Get
            ' Date.MinValue serves as "no date" and shows as empty; any other date is formatted
            ' with the current culture's short date pattern.
            If Not datReleaseDate.Equals(Date.MinValue) Then
                Return datReleaseDate.ToShortDateString
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Built the same way as DetailsText, but with an optional collection-number part instead of
    ''' the genres.
    ''' </summary>
    ReadOnly Property ReleaseDateAndRuntime As String
        Get
            Dim strText As String = ""
            strText &= ReleaseDateText
            If Not strText.EndsWith(", ") And Not strText = "" Then
                strText &= ", "
            End If
            strText &= RuntimeText
            If Not strText.EndsWith(", ") And Not strText = "" Then
                strText &= ", "
            End If
            ' The collection number is added only when it is above zero, as the localized prefix
            ' 50463 followed directly by the number with no space; for example, 7 gives
            ' "<50463>7".
            If CollectionNumber > 0 Then
                strText &= Common.LocalizationString(50463, "", False) & CollectionNumber
                If Not strText.EndsWith(", ") And Not strText = "" Then
                    strText &= ", "
                End If
            End If
            Return strText.TrimEnd(" ").TrimEnd(",")
        End Get
    End Property
    Property Runtime() As Integer
        Get
            Return intRuntime
        End Get
        Set(ByVal value As Integer)
            ' RuntimeText and ReleaseDateAndRuntime are derived from the runtime, so they are
            ' notified along with Runtime.
            intRuntime = value
            FireRuntimeChanged()
            FireRuntimeTextChanged()
            FireReleaseDateAndRuntimeChanged()
        End Set
    End Property
    Private Sub FireRuntimeChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Runtime")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireRuntimeChanged))
        End If
    End Sub
    Private Sub FireRuntimeTextChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("RuntimeText")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireRuntimeTextChanged))
        End If
    End Sub
    ReadOnly Property RuntimeText() As String
        Get
            ' A runtime of zero or less yields empty text; otherwise the minutes are followed by a
            ' space and the localized unit 50023, e.g. "95 <50023>".
            If intRuntime > 0 Then
                Return intRuntime.ToString & " " & Common.LocalizationString(50023, "", False)
            Else
                Return ""
            End If
        End Get
    End Property
    Property LentTo() As String
        Get
            Return strLentTo
        End Get
        Set(ByVal Value As String)
            strLentTo = Value
            FireLentToChanged()
        End Set
    End Property
    Private Sub FireLentToChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("LentTo")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireLentToChanged))
        End If
    End Sub
    Property BluRay3D() As Boolean
        Get
            Return bolBluRay3D
        End Get
        Set(ByVal Value As Boolean)
            bolBluRay3D = Value
            FireBluRay3DChanged()
        End Set
    End Property
    Private Sub FireBluRay3DChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("BluRay3D")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireBluRay3DChanged))
        End If
    End Sub
    Property Watched() As Boolean
        Get
            Return bolWatched
        End Get
        Set(ByVal Value As Boolean)
            bolWatched = Value
            FireWatchedChanged()
        End Set
    End Property
    ''' <summary>
    ''' Writes the watched flag for this title to tblTitlePersonal, queues a collection-change row
    ''' when the title has a web-service id, and then sets Watched to True.
    ''' </summary>
    Public Sub MarkWatched()
        Common.WriteLog("MCML.MovieDatabaseItem.MarkWatched", 255, "log.txt")
        ' Disc-in-drive items have no numeric id in the database, so nothing is written and
        ' Watched is left unchanged.
        If Not IsDiscInDrive Then
            Dim cmd As System.Data.Common.DbCommand
            ' The connection comes from the provider factory that Common names, so the same code
            ' runs against whichever database provider is configured.
            Dim objConn As System.Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory(Common.GetDatabaseProviderName).CreateConnection
            objConn.ConnectionString = Common.GetConnectionString(3, Nothing)
            Try
                ' A failed open is only reported; the State check below then skips all database
                ' work, and Watched is not set.
                Database.OpenConn(objConn)
            Catch ex As Exception
                Application.Current.CaughtException(ex)
            End Try
            If objConn.State = ConnectionState.Open Then
                cmd = objConn.CreateCommand
                ' objId is known to be numeric here, because IsDiscInDrive is false, so CInt can
                ' convert it.
                cmd.CommandText = "UPDATE tblTitlePersonal SET bitWatched = 1 WHERE intTitle = " & CInt(objId)
                Database.ExecuteNonQuery(cmd)

                cmd = objConn.CreateCommand
                ' The web-service id is looked up separately; a missing title row or a NULL id
                ' only gets logged and does not stop Watched from being set.
                cmd.CommandText = "SELECT nvcWebServiceId FROM tblTitles WHERE intId = " & CInt(objId)
                Common.WriteLog(cmd.CommandText, 255, "log.txt")
                Dim objReader As System.Data.Common.DbDataReader
                objReader = Database.ExecuteReader(cmd)
                If objReader.Read Then
                    Common.WriteLog("MCML.MovieDatabaseItem.MarkWatched - Title found in database.", 255, "log.txt")
                    Dim strWebServiceId As String = ""
                    If Not objReader.IsDBNull(0) Then
                        strWebServiceId = objReader.GetValue(0).ToString
                    End If
                    ' The reader is closed before another command runs on the same connection,
                    ' since many ADO.NET providers allow only one open reader per connection.
                    objReader.Close()
                    If strWebServiceId <> "" Then
                        Common.WriteLog("MCML.MovieDatabaseItem.MarkWatched - Title webservice id found.", 255, "log.txt")
                        cmd = objConn.CreateCommand
                        ' Each change row gets a fresh GUID; single quotes in the web-service id
                        ' are doubled so the id can sit inside the SQL string literal.
                        cmd.CommandText = "INSERT INTO tblCollectionChanges (guid, guidTitle, intType) VALUES ('" & Guid.NewGuid.ToString & "', '" & strWebServiceId.Replace("'", "''") & "', 2)"
                        Try
                            ' An insert failure is written to the log and swallowed, so the
                            ' watched update above still stands and Watched is still set.
                            Database.ExecuteNonQuery(cmd)
                            cmd.Dispose()
                        Catch ex As Exception
                            Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                        End Try
                    Else
                        Common.WriteLog("MCML.MovieDatabaseItem.MarkWatched - Title webservice id not found.", 255, "log.txt")
                    End If
                Else
                    Common.WriteLog("MCML.MovieDatabaseItem.MarkWatched - Title not found in database.", 255, "log.txt")
                    objReader.Close()
                End If
                Database.CloseConn(objConn)
                ' This is set only after a successful open and after the connection is closed, and
                ' it raises the Watched notification through FireWatchedChanged.
                Watched = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Flips the stored watched flag for this title, queues the same collection-change row as
    ''' MarkWatched, and copies the new value into Watched.
    ''' </summary>
    Public Sub SwitchWatched()
        Common.WriteLog("MCML.MovieDatabaseItem.SwitchWatched", 255, "log.txt")
        If Not IsDiscInDrive Then
            Dim cmd As System.Data.Common.DbCommand
            Dim objConn As System.Data.Common.DbConnection = Data.Common.DbProviderFactories.GetFactory(Common.GetDatabaseProviderName).CreateConnection
            objConn.ConnectionString = Common.GetConnectionString(3, Nothing)
            Try
                Database.OpenConn(objConn)
            Catch ex As Exception
                Application.Current.CaughtException(ex)
            End Try
            If objConn.State = ConnectionState.Open Then
                cmd = objConn.CreateCommand
                ' The toggle starts from the value stored in the database, not from the in-memory
                ' Watched value, so the two can't drift apart through a double toggle.
                cmd.CommandText = "SELECT bitWatched FROM tblTitlePersonal WHERE intTitle = " & CInt(objId)
                Dim objReader As System.Data.Common.DbDataReader
                objReader = Database.ExecuteReader(cmd)
                If objReader.Read Then
                    ' This local variable shadows the bolWatched field, so only the database value
                    ' is read here, and the field changes later only through the Watched setter.
                    Dim bolWatched As Boolean = objReader.GetBoolean(0)
                    objReader.Close()
                    Dim bolNewWatched As Boolean = Not bolWatched
                    Dim intNewWatched As Integer = 0
                    If bolNewWatched Then intNewWatched = 1

                    cmd = objConn.CreateCommand
                    ' The new value is written as 1 or 0; for example, a stored true becomes "SET
                    ' bitWatched = 0".
                    cmd.CommandText = "UPDATE tblTitlePersonal SET bitWatched = " & intNewWatched & " WHERE intTitle = " & CInt(objId)
                    Common.WriteLog(cmd.CommandText, 255, "log.txt")
                    Database.ExecuteNonQuery(cmd)

                    cmd = objConn.CreateCommand
                    cmd.CommandText = "SELECT nvcWebServiceId FROM tblTitles WHERE intId = " & CInt(objId)
                    Common.WriteLog(cmd.CommandText, 255, "log.txt")
                    objReader = Database.ExecuteReader(cmd)
                    If objReader.Read Then
                        Common.WriteLog("MCML.MovieDatabaseItem.SwitchWatched - Title found in database.", 255, "log.txt")
                        Dim strWebServiceId As String = ""
                        If Not objReader.IsDBNull(0) Then
                            strWebServiceId = objReader.GetValue(0).ToString
                        End If
                        objReader.Close()
                        If strWebServiceId <> "" Then
                            Common.WriteLog("MCML.MovieDatabaseItem.SwitchWatched - Title webservice id found.", 255, "log.txt")
                            cmd = objConn.CreateCommand
                            cmd.CommandText = "INSERT INTO tblCollectionChanges (guid, guidTitle, intType) VALUES ('" & Guid.NewGuid.ToString & "', '" & strWebServiceId.Replace("'", "''") & "', 2)"
                            Try
                                Database.ExecuteNonQuery(cmd)
                                cmd.Dispose()
                            Catch ex As Exception
                                Common.WriteLog(ex.Message & ex.StackTrace, 255, "log.txt")
                            End Try
                        Else
                            Common.WriteLog("MCML.MovieDatabaseItem.SwitchWatched - Title webservice id not found.", 255, "log.txt")
                        End If
                    Else
                        Common.WriteLog("MCML.MovieDatabaseItem.SwitchWatched - Title not found in database.", 255, "log.txt")
                        objReader.Close()
                    End If
                    ' Watched follows the database even when the web-service lookup fails or finds
                    ' no id.
                    Watched = bolNewWatched
                Else
                    ' With no tblTitlePersonal row for the title, nothing is updated and Watched
                    ' keeps its current value.
                    objReader.Close()
                End If
                Database.CloseConn(objConn)
            End If
        End If
    End Sub
    Private Sub FireWatchedChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("Watched")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireWatchedChanged))
        End If
    End Sub
    ''' <summary>
    ''' Loaded lazily from the embedded resources, choosing the WideScreen or FullScreen image set
    ''' by what ScreenHelper reports for the current display.
    ''' </summary>
    Property AspectRatioImage() As Image
        Get
            Try
                ' With no media info yet, Nothing is returned and nothing is cached, so a later
                ' read tries again.
                If imgAspectRatio Is Nothing Then
                    If itmMediaInfo IsNot Nothing Then
                        Dim ScreenHelper As New ScreenHelper
                        If ScreenHelper.IsWideScreen Then
                            ' The resource name turns every "." and ":" in the simple aspect ratio
                            ' into "_"; for example, "16:9" gives "AspectRatio_WideScreen_16_9"
                            ' and "2.35:1" gives "AspectRatio_WideScreen_2_35_1".
                            imgAspectRatio = New Image("resx://MyMovies/MyMovies.Resources/AspectRatio_WideScreen_" & itmMediaInfo.SimpleAspectRatio.Replace(".", "_").Replace(":", "_"))
                        Else
                            imgAspectRatio = New Image("resx://MyMovies/MyMovies.Resources/AspectRatio_FullScreen_" & itmMediaInfo.SimpleAspectRatio.Replace(".", "_").Replace(":", "_"))
                        End If
                    End If
                End If
            Catch ex As Exception
                ' As with ParentalImage, errors are passed to Application.Current.CaughtException
                ' and the current cached value, possibly Nothing, is returned.
                Application.Current.CaughtException(ex)
            End Try
            Return imgAspectRatio
        End Get
        Set(ByVal value As Image)
            Common.WriteLog("MCML.MovieDatabaseItem.AspectRatioImage.Set", 255, "log.txt")
            imgAspectRatio = value
            FireAspectRatioImageChanged()
        End Set
    End Property
    Private Sub FireAspectRatioImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            FirePropertyChanged("AspectRatioImage")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(New DeferredHandler(AddressOf FireAspectRatioImageChanged))
        End If
    End Sub

#End Region

End Class
