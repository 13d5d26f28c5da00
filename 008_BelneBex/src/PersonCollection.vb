Imports Microsoft.MediaCenter.UI
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Threading

''' <summary>
''' Lists people from the movie database, or from a disc's cached XML, as a virtual list, and owns
''' the options, sort and view menus.
''' </summary>
Public Class PersonCollection
    Inherits Collection

#Region "Properties"
    ''' <summary>
    ''' Backing field for HasFocus. Unlike the load parameters below, changing it never marks the
    ''' list as stale. It only raises a property change for the UI.
    ''' </summary>
    Private bolHasFocus As Boolean = False
    ''' <summary>
    ''' Starts True so the first Load always queries. Each load-parameter setter sets it back to
    ''' True when its value really changes. Only the last step of a LoadPersons that raised no
    ''' exception clears it. IsLoading exposes it.
    ''' </summary>
    Private bolLoadRequired As Boolean = True

    ''' <summary>
    ''' Level 8 and category values of 0 are the same values applied when parental controls are
    ''' unlocked.
    ''' </summary>
    Private intParentalLevel As Integer = 8
    ''' <summary>
    ''' Passed to fnGetTitles as the second level, after intParentalLevel. LoadPersons forces it
    ''' back to 8 whenever parental controls are unlocked.
    ''' </summary>
    Private intParentalTVLevel As Integer = 8
    ''' <summary>
    ''' Turned into the 0 or 1 include-unrated argument of fnGetTitles just before the query is
    ''' built. True becomes 0.
    ''' </summary>
    Private bolBlockUnrated As Boolean = False
    ''' <summary>
    ''' The three category values go to fnGetTitles as its fifth, sixth and seventh arguments, in
    ''' the order restrict, exclude, include. With controls unlocked, all three are reset to 0.
    ''' </summary>
    Private intParentalCategoryRestrict As Integer = 0
    Private intParentalCategoryExclude As Integer = 0
    Private intParentalCategoryInclude As Integer = 0
    ''' <summary>
    ''' Zero means no limit. Any other value becomes a TOP clause on the database queries only. The
    ''' Disc list adds every matching Person node from the XML, whatever this is set to.
    ''' </summary>
    Private intMaximumPersons As Integer = 0

    ''' <summary>
    ''' Name sorts by person name, or by character name in the Roles list. Sort uses
    ''' tblTitlePerson.intSort, which only the Title and Roles queries can resolve. The constructor
    ''' offers only Name in the sort menu.
    ''' </summary>
    Enum SortOrderValue
        Name
        Sort
    End Enum

    ''' <summary>
    ''' Maps one to one onto the ASC or DESC keyword appended after the ORDER BY column.
    ''' </summary>
    Enum SortDirectionValue
        ASC
        DESC
    End Enum

    ''' <summary>
    ''' Disc lists people from a disc's cached XML. Title lists the people linked to the title id
    ''' held in FilterValue. Roles lists actor characters. Popular keeps people with more than one
    ''' link row. None applies only the role and parental conditions.
    ''' </summary>
    Enum FilterType
        Disc
        Title
        Popular
        Roles
        None
    End Enum

    ''' <summary>
    ''' Actor to Art match person type codes 1 to 9 in this order. Any applies no type restriction
    ''' to the database queries.
    ''' </summary>
    Enum PersonRole
        Actor
        Crew
        Director
        Writer
        Producer
        Cinematograpy
        Editor
        Music
        Sound
        Art
        Any
    End Enum

    ''' <summary>
    ''' The constructor turns each member into one options menu item, in declaration order.
    ''' OptionInvoked casts the item value back to this enum to pick a filter and a role.
    ''' </summary>
    Enum OptionsValue
        All
        Roles
        Popular
        Actors
        Directors
        Writers
        Producers
        Cinematograpers
        Editors
        MusicCrew
        SoundCrew
        ArtCrew
    End Enum

    ''' <summary>
    ''' The view menu has a single entry built from this member. Choosing it changes no state here.
    ''' </summary>
    Enum ViewValue
        PhotosFullScreen
    End Enum

    ''' <summary>
    ''' Together with the direction below, a new collection sorts by name in ascending order, which
    ''' is the same sort every options choice resets to.
    ''' </summary>
    Private enuSortOrder As SortOrderValue = SortOrderValue.Name
    Private enuSortDirection As SortDirectionValue = SortDirectionValue.ASC
    ''' <summary>
    ''' The collection starts in the Popular list.
    ''' </summary>
    Private enuFilter As PersonCollection.FilterType = FilterType.Popular
    ''' <summary>
    ''' For Disc, its text form names the cache folder. For Title, CInt turns it into the title id
    ''' put into the query. The Popular, Roles and None queries do not read it.
    ''' </summary>
    Private objFilterValue As Object = Nothing
    ''' <summary>
    ''' Any adds no type condition to the Disc, Title, Popular or None queries. The Roles query
    ''' reads only actor rows whatever this holds.
    ''' </summary>
    Private enuPersonRole As PersonCollection.PersonRole = PersonCollection.PersonRole.Any
    Private objPersonRoleValue As Object = Nothing

    ''' <summary>
    ''' True from construction, or from any changing setter, until a load finishes without an
    ''' exception. It does not mean a query is running at that moment.
    ''' </summary>
    Public ReadOnly Property IsLoading() As Boolean
        Get
            Return bolLoadRequired
        End Get
    End Property

    ''' <summary>
    ''' FullScreenPhotoSize reads this on every access, so a changed configuration value takes
    ''' effect on the next read without any cached copy.
    ''' </summary>
    Public ReadOnly Property FullScreenRows() As Integer
        Get
            ' Reads the row count from user configuration, with a default of "4". A non-numeric
            ' value throws FormatException.
            Return Integer.Parse(Common.GetUserConfiguration("View-PersonCoverRows", "MCML Interface", "4", Nothing).ToString)
        End Get
    End Property

    Public ReadOnly Property FullScreenPhotoSize() As Size
        Get
            Dim retValue As Size
            ' Only 2 to 6 rows have a size; any other count returns an empty Size. Each height is
            ' about 1.5 times the width, for example 113 x 170 at 4 rows.
            Select Case FullScreenRows
                Case 2
                    retValue = New Size(229, 343)
                Case 3
                    retValue = New Size(152, 228)
                Case 4
                    retValue = New Size(113, 170)
                Case 5
                    retValue = New Size(91, 136)
                Case 6
                    retValue = New Size(75, 113)
            End Select
            Return retValue
        End Get
    End Property

    ''' <summary>
    ''' The setter raises the change even when the value is unchanged, and it does not touch
    ''' bolLoadRequired.
    ''' </summary>
    Public Property HasFocus() As Boolean
        Get
            Return Me.bolHasFocus
        End Get
        Set(ByVal value As Boolean)
            Me.bolHasFocus = value
            FireHasFocusChanged()
        End Set
    End Property

    ''' <summary>
    ''' Property change events must be raised on the application thread. From any other thread the
    ''' call queues itself through DeferredInvoke and runs again there.
    ''' </summary>
    Private Sub FireHasFocusChanged()
        If (Microsoft.MediaCenter.UI.Application.IsApplicationThread) Then
            FirePropertyChanged("HasFocus")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireHasFocusChanged)
        End If
    End Sub

    ''' <summary>
    ''' Holds the TOP limit for the database queries. Like the other load parameters, a changed
    ''' value only marks the list as stale.
    ''' </summary>
    Public Property MaximumPersons() As Integer
        Get
            Return Me.intMaximumPersons
        End Get
        Set(ByVal value As Integer)
            ' Setters only mark the list as stale. Nothing reloads until Load is called.
            If value.Equals(Me.intMaximumPersons) Then Return
            Me.intMaximumPersons = value

            Me.bolLoadRequired = True
        End Set
    End Property


    ''' <summary>
    ''' SortInvoked sets this and then calls LoadPersons at once, so menu sorting does not wait for
    ''' Load. Other callers must call Load themselves.
    ''' </summary>
    Public Property SortOrder() As PersonCollection.SortOrderValue
        Get
            Return Me.enuSortOrder
        End Get
        Set(ByVal value As PersonCollection.SortOrderValue)
            If value = Me.enuSortOrder Then Return
            Me.enuSortOrder = value

            Me.bolLoadRequired = True
        End Set
    End Property

    Public Property SortDirection() As PersonCollection.SortDirectionValue
        Get
            Return Me.enuSortDirection
        End Get
        Set(ByVal value As PersonCollection.SortDirectionValue)
            If value = Me.enuSortDirection Then Return
            Me.enuSortDirection = value

            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' Changing the filter does not clear FilterValue or PersonTypes. The next load combines the
    ''' new filter with whatever those hold.
    ''' </summary>
    Public Property Filter() As PersonCollection.FilterType
        Get
            Return Me.enuFilter
        End Get
        Set(ByVal value As PersonCollection.FilterType)
            If value = Me.enuFilter Then Return
            Me.enuFilter = value

            Me.bolLoadRequired = True
        End Set
    End Property

    Public Property FilterValue() As Object
        Get
            Return Me.objFilterValue
        End Get
        Set(ByVal value As Object)
            ' Equals compares boxed values by value, so setting the same id again does not mark a
            ' reload.
            If value.Equals(Me.objFilterValue) Then Return
            Me.objFilterValue = value

            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' Maps to the type condition in every query and to the Type predicate on the disc XML. Only a
    ''' changed value marks the list as stale.
    ''' </summary>
    Public Property PersonTypes() As PersonCollection.PersonRole
        Get
            Return Me.enuPersonRole
        End Get
        Set(ByVal value As PersonCollection.PersonRole)
            If value = Me.enuPersonRole Then Return
            Me.enuPersonRole = value

            Me.bolLoadRequired = True
        End Set
    End Property

    Public Property PersonTypesValue() As Object
        Get
            Return Me.objPersonRoleValue
        End Get
        Set(ByVal value As Object)
            If value.Equals(Me.objPersonRoleValue) Then Return
            Me.objPersonRoleValue = value

            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' The parental values only shape the queries while parental controls are locked. When they are
    ''' unlocked, LoadPersons overwrites them with the least restrictive values before querying.
    ''' </summary>
    Public Property ParentalLevel() As Integer
        Get
            Return Me.intParentalLevel
        End Get
        Set(ByVal value As Integer)
            If value = Me.intParentalLevel Then Return

            Me.intParentalLevel = value
            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' Same rule as ParentalLevel. It is overwritten with 8 on any load made while controls are
    ''' unlocked.
    ''' </summary>
    Public Property ParentalTVLevel() As Integer
        Get
            Return Me.intParentalTVLevel
        End Get
        Set(ByVal value As Integer)
            If value = Me.intParentalTVLevel Then Return

            Me.intParentalTVLevel = value
            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' True makes the query pass 0 for include-unrated, so titles without a rating stop making
    ''' their people eligible.
    ''' </summary>
    Public Property BlockUnrated() As Boolean
        Get
            Return Me.bolBlockUnrated
        End Get
        Set(ByVal value As Boolean)
            If value = Me.bolBlockUnrated Then Return

            Me.bolBlockUnrated = value
            Me.bolLoadRequired = True
        End Set
    End Property

    ''' <summary>
    ''' Restrict, exclude and include reach fnGetTitles only through the Roles, Popular and None
    ''' queries. The Title and Disc lists ignore them.
    ''' </summary>
    Public Property ParentalCategoryRestrict() As Integer
        Get
            Return Me.intParentalCategoryRestrict
        End Get
        Set(ByVal value As Integer)
            If value = Me.intParentalCategoryRestrict Then Return

            Me.intParentalCategoryRestrict = value
            Me.bolLoadRequired = True
        End Set
    End Property

    Public Property ParentalCategoryExclude() As Integer
        Get
            Return Me.intParentalCategoryExclude
        End Get
        Set(ByVal value As Integer)
            If value = Me.intParentalCategoryExclude Then Return

            Me.intParentalCategoryExclude = value
            Me.bolLoadRequired = True
        End Set
    End Property

    Public Property ParentalCategoryInclude() As Integer
        Get
            Return Me.intParentalCategoryInclude
        End Get
        Set(ByVal value As Integer)
            If value = Me.intParentalCategoryInclude Then Return

            Me.intParentalCategoryInclude = value
            Me.bolLoadRequired = True
        End Set
    End Property
#End Region

#Region "Page Load Methods"
    ''' <summary>
    ''' Holds whatever the UI last selected. No load step reads or clears it, so after a reload it
    ''' can still point at an item from the old list.
    ''' </summary>
    Private itmSelectedItem As GalleryItem

    ''' <summary>
    ''' Shadows the inherited Items so bindings get the VirtualList that LoadPersons replaces on
    ''' each load. The Items property change raised at the end of a load makes bindings read it
    ''' again.
    ''' </summary>
    Public Shadows ReadOnly Property Items() As Microsoft.MediaCenter.UI.VirtualList
        Get
            Return lstVirtualItems
        End Get
    End Property

    ''' <summary>
    ''' Like HasFocus, the setter always raises the change, even for the same item.
    ''' </summary>
    Public Property SelectedItem() As GalleryItem
        Get
            Return Me.itmSelectedItem
        End Get
        Set(ByVal value As GalleryItem)
            Me.itmSelectedItem = value
            FireSelectedItemChanged()
        End Set
    End Property

    ''' <summary>
    ''' Uses the same thread check as FireHasFocusChanged. A call from a worker thread is queued
    ''' with DeferredInvoke and raises the change on the application thread.
    ''' </summary>
    Private Sub FireSelectedItemChanged()
        If (Microsoft.MediaCenter.UI.Application.IsApplicationThread) Then
            FirePropertyChanged("SelectedItem")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireSelectedItemChanged)
        End If
    End Sub

    ''' <summary>
    ''' Reloads only when a load parameter changed since the last successful load, or when no load
    ''' has completed yet.
    ''' </summary>
    Public Sub Load()
        ' Load is the guarded entry point. The menu handlers call LoadPersons directly and skip
        ' this check.
        Common.WriteLog("PersonCollection.Load", 255, "log.txt")
        If Me.bolLoadRequired Then
            LoadPersons()
        End If
    End Sub


    ''' <summary>
    ''' Builds a new list from one of two sources. Disc reads Person nodes from a cached XML file
    ''' and looks up each one in tblPersons. Every other filter runs a single SQL query. Either way,
    ''' it ends by raising the Items change.
    ''' </summary>
    Private Sub LoadPersons()
        Common.WriteLog("MCML.MovieCollection.LoadPersons", 255, "log.txt")
        Try
            Common.WriteLog("MCML.MovieCollection.LoadPersons - Creating VirtualList", 255, "log.txt")
            ' Each load builds a new VirtualList. The UI is told to rebind only after all items
            ' are added, through the Items change at the end.
            lstVirtualItems = New Microsoft.MediaCenter.UI.VirtualList(Me, Nothing)
            Common.WriteLog("MCML.MovieCollection.LoadPersons - Enabling SlowDataRequests", 255, "log.txt")
            ' Without this flag the list would not call RequestSlowDataHandler, and items would
            ' never be completed.
            lstVirtualItems.EnableSlowDataRequests = True
            ' Details such as photos are filled in later through CompletePerson, only for items
            ' the list asks for.
            lstVirtualItems.RequestSlowDataHandler = New Microsoft.MediaCenter.UI.RequestSlowDataHandler(AddressOf CompletePerson)

            ' Localized texts are fetched once per load rather than once per row.
            Dim strActor As String = Common.LocalizationString(50080, "", False)
            Dim strDirector As String = Common.LocalizationString(50081, "", False)
            Dim strWriter As String = Common.LocalizationString(50082, "", False)
            Dim strProducer As String = Common.LocalizationString(50083, "", False)
            Dim strCinematography As String = Common.LocalizationString(50084, "", False)
            Dim strEditor As String = Common.LocalizationString(50085, "", False)
            Dim strMusic As String = Common.LocalizationString(50086, "", False)
            Dim strSound As String = Common.LocalizationString(50087, "", False)
            Dim strArt As String = Common.LocalizationString(50088, "", False)
            ' Joins the two halves of the Roles subtitle.
            Dim strAs As String = Common.LocalizationString(50339, "", False)
            ' These four texts are used as String.Format patterns that take the count as argument
            ' {0}, in the popular and unfiltered subtitles.
            Dim strStarringInMultiple As String = Common.LocalizationString(50110, "", False)
            Dim strStarringInOneTitle As String = Common.LocalizationString(50111, "", False)
            Dim strDirectedMultiple As String = Common.LocalizationString(50112, "", False)
            Dim strDirectedOne As String = Common.LocalizationString(50113, "", False)
            ' Used when both acting and directing counts are present. The directing count is then
            ' appended as a bare number instead of through a format pattern.
            Dim strAnd As String = Common.LocalizationString(50114, "", False)
            ' Disc is the only branch that reads XML. Every other filter shares the Case Else
            ' path, where the SQL text is chosen by a second Select on the same filter.
            Select Case Me.enuFilter
                Case FilterType.Disc
                    Common.WriteLog("MCML.MovieCollection.LoadPersons - Disc Filter", 255, "log.txt")
                    ' The disc id in FilterValue names a folder in the shared DvdInfoCache. When
                    ' the file is missing, the list stays empty.
                    If File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & Me.objFilterValue.ToString() & "\mymovies.xml") = True Then
                        ' A malformed file throws from Load. The outer Catch reports it, and
                        ' bolLoadRequired stays True.
                        Dim docXmlNew As New XmlDocument
                        docXmlNew.Load(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & Me.objFilterValue.ToString() & "\mymovies.xml")
                        ' When the cached file holds an EncryptedData element, it is decrypted in
                        ' place so that the XPath queries below see plain Title/Persons/Person
                        ' nodes. Only the first such element is handled.
                        If Not (docXmlNew.GetElementsByTagName("EncryptedData")(0) Is Nothing) Then
                            Dim objMd5 As New MD5CryptoServiceProvider
                            Dim des3 As New TripleDESCryptoServiceProvider()

                            ' MD5 gives a 16-byte hash, which is a valid two-key TripleDES key
                            ' length, so the hash can serve directly as the key.
                            des3.Key = objMd5.ComputeHash(System.Text.Encoding.ASCII.GetBytes("ENCRYPTION_KEY_PLACEHOLDER"))
                            ' EncryptedData reads the EncryptionMethod and CipherData of the
                            ' element. EncryptedXml then decrypts the cipher value with the
                            ' supplied TripleDES instance.
                            Dim eData As EncryptedData = New EncryptedData
                            Dim eXml As EncryptedXml = New EncryptedXml
                            Dim elem As XmlElement = CType(docXmlNew.GetElementsByTagName("EncryptedData")(0), XmlElement)
                            eData.LoadXml(elem)
                            ' With a wrong key or damaged cipher data, DecryptData throws a
                            ' CryptographicException. It reaches the outer Catch, and no items are
                            ' added.
                            Dim b() As Byte = eXml.DecryptData(eData, des3)
                            ' ReplaceData swaps the EncryptedData element for the decrypted XML,
                            ' changing docXmlNew itself.
                            eXml.ReplaceData(elem, b)
                        End If

                        ' The XPath queries below need a root element. A document without one adds
                        ' nothing but still counts as a finished load.
                        If Not (docXmlNew.DocumentElement Is Nothing) Then

                            ' The provider is chosen by name from configuration, so the same code
                            ' runs against whichever DbProviderFactory is registered. Connection
                            ' string 10 is also read through Common.
                            Dim dbConn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                            dbConn.ConnectionString = Common.GetConnectionString(10, Nothing)

                            Try
                                Database.OpenConn(dbConn)
                            Catch exc As Exception
                                Application.Current.CaughtException(exc)
                            End Try

                            ' OpenConn failures are reported and swallowed; when the state is not
                            ' Open, no rows are added.
                            If dbConn.State = ConnectionState.Open Then
                                ' The predicate compares the Type attribute as a string. A node
                                ' whose Type is written as "01" therefore does not match "1".
                                Dim strPersonType As String = ""
                                ' Codes 1 to 9 follow the PersonRole order from Actor to Art. Crew
                                ' means any code other than 1.
                                Select Case enuPersonRole
                                    Case PersonRole.Actor
                                        strPersonType = "@Type = '1'"
                                    Case PersonRole.Crew
                                        strPersonType = "@Type != '1'"
                                    Case PersonRole.Director
                                        strPersonType = "@Type = '2'"
                                    Case PersonRole.Writer
                                        strPersonType = "@Type = '3'"
                                    Case PersonRole.Producer
                                        strPersonType = "@Type = '4'"
                                    Case PersonRole.Cinematograpy
                                        strPersonType = "@Type = '5'"
                                    Case PersonRole.Editor
                                        strPersonType = "@Type = '6'"
                                    Case PersonRole.Music
                                        strPersonType = "@Type = '7'"
                                    Case PersonRole.Sound
                                        strPersonType = "@Type = '8'"
                                    Case PersonRole.Art
                                        strPersonType = "@Type = '9'"
                                End Select

                                ' SelectNodes on the document starts at the document node, so the
                                ' root element itself must be named Title for any Person to be
                                ' found.
                                Dim xndPersons As XmlNodeList = docXmlNew.SelectNodes("Title/Persons/Person[" & strPersonType & "]")

                                For Each xndPerson As XmlNode In xndPersons

                                    ' The Name text is used twice: here as the tblPersons lookup
                                    ' key, and again as the shown name when the item is built.
                                    Dim strPersonName As String = xndPerson.SelectSingleNode("Name").InnerText
                                    Dim strTypeName As String = ""
                                    Dim strCharacterName As String = ""
                                    ' A Person without a Type attribute is treated as an actor
                                    ' (1). Codes outside 1 to 9 leave the role text empty.
                                    Select Case Integer.Parse(Common.GetNodeAttribute(xndPerson, "Type", "1"))
                                        Case 1
                                            strTypeName = strActor
                                            Exit Select
                                        Case 2
                                            strTypeName = strDirector
                                            Exit Select
                                        Case 3
                                            strTypeName = strWriter
                                            Exit Select
                                        Case 4
                                            strTypeName = strProducer
                                            Exit Select
                                        Case 5
                                            strTypeName = strCinematography
                                            Exit Select
                                        Case 6
                                            strTypeName = strEditor
                                            Exit Select
                                        Case 7
                                            strTypeName = strMusic
                                            Exit Select
                                        Case 8
                                            strTypeName = strSound
                                            Exit Select
                                        Case 9
                                            strTypeName = strArt
                                            Exit Select
                                    End Select
                                    ' The Role element text becomes the character shown for this
                                    ' person, whatever the person's type is.
                                    strCharacterName = xndPerson.SelectSingleNode("Role").InnerText

                                    Dim intId As Integer = 0
                                    Dim strPhoto As String = Nothing
                                    ' A person not found in tblPersons keeps id 0 and
                                    ' SqlDateTime.MaxValue dates. A found row with a null date
                                    ' gets SqlDateTime.MinValue instead. The database path below
                                    ' uses MinValue in both cases.
                                    Dim datDataChanged As Date = SqlDateTime.MaxValue.Value
                                    Dim datPhotoChanged As Date = SqlDateTime.MaxValue.Value
                                    Dim bolDataLocked As Boolean = False
                                    Dim bolPhotoLocked As Boolean = False
                                    Dim datUpdateCheck As Date = SqlDateTime.MaxValue.Value

                                    ' A new command runs for each Person node, so a disc with 40
                                    ' people makes 40 separate queries on the one open connection.
                                    Dim dbComm As DbCommand = dbConn.CreateCommand
                                    ' The lookup matches the exact name text from the XML after
                                    ' Common.SecureSQL. When several rows share a name, only the
                                    ' first row read is used.
                                    dbComm.CommandText = "SELECT tblPersons.intId, tblPersons.nvcImage, tblPersons.datDataChanged, tblPersons.datPhotoChanged, tblPersons.bitLockData, tblPersons.bitLockPhoto, tblPersons.datUpdateCheck FROM tblPersons WHERE tblPersons.nvcName = '" & Common.SecureSQL(strPersonName) & "'"
                                    Dim dtrPerson As DbDataReader = Database.ExecuteReader(dbComm)
                                    ' If no row matches, the defaults above stay in place: id 0,
                                    ' no photo, MaxValue dates and both locks False.
                                    If dtrPerson.Read Then
                                        intId = dtrPerson.GetInt32(0)
                                        If Not dtrPerson.IsDBNull(1) Then strPhoto = dtrPerson.GetString(1)
                                        If Not dtrPerson.IsDBNull(2) Then datDataChanged = dtrPerson.GetDateTime(2) Else datDataChanged = SqlDateTime.MinValue.Value
                                        If Not dtrPerson.IsDBNull(3) Then datPhotoChanged = dtrPerson.GetDateTime(3) Else datPhotoChanged = SqlDateTime.MinValue.Value
                                        If Not dtrPerson.IsDBNull(4) Then bolDataLocked = dtrPerson.GetBoolean(4)
                                        If Not dtrPerson.IsDBNull(5) Then bolPhotoLocked = dtrPerson.GetBoolean(5)
                                        If Not dtrPerson.IsDBNull(6) Then datUpdateCheck = dtrPerson.GetDateTime(6) Else datUpdateCheck = SqlDateTime.MinValue.Value
                                    End If
                                    ' The reader is closed before the next person's command runs,
                                    ' since a connection generally allows only one open reader at
                                    ' a time.
                                    dtrPerson.Close()

                                    ' Disc items always get an empty subtitle. The name passed
                                    ' here is read from the XML again, not taken from the database
                                    ' row.
                                    lstVirtualItems.Add(New PersonItem(Me, intId, xndPerson.SelectSingleNode("Name").InnerText, strTypeName, strCharacterName, "", strPhoto, datDataChanged, datPhotoChanged, bolDataLocked, bolPhotoLocked, datUpdateCheck))
                                Next

                                ' The connection closes only after every Person node has been
                                ' handled.
                                Database.CloseConn(dbConn)
                            End If
                        End If
                    End If
                Case Else
                    ' With parental controls unlocked, the least restrictive values are written
                    ' straight into the fields. They replace whatever was set before for all later
                    ' loads of this instance, and they do not set bolLoadRequired.
                    If Not Application.Current Is Nothing AndAlso Application.Current.ParentalControlsUnlocked Then
                        intParentalLevel = 8
                        intParentalTVLevel = 8
                        bolBlockUnrated = False
                        intParentalCategoryRestrict = 0
                        intParentalCategoryExclude = 0
                        intParentalCategoryInclude = 0
                    End If

                    ' Kept at 1 unless BlockUnrated is True, possibly after the reset above.
                    Dim intIncludeUnrated As Integer = 1
                    ' fnGetTitles takes 1 to include unrated titles and 0 to leave them out.
                    If bolBlockUnrated = True Then intIncludeUnrated = 0

                    ' The connection is set up the same way as in the Disc branch: a factory-made
                    ' connection, connection string 10, and an OpenConn failure reported and
                    ' swallowed.
                    Dim dbConn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                    dbConn.ConnectionString = Common.GetConnectionString(10, Nothing)

                    Try
                        Database.OpenConn(dbConn)
                    Catch exc As Exception
                        Application.Current.CaughtException(exc)
                    End Try

                    ' If the connection is not open, no query runs. The list stays empty, but the
                    ' load is still marked done below.
                    If dbConn.State = ConnectionState.Open Then
                        Common.WriteLog("MCML.MovieCollection.LoadPersons - Sort By '" & enuSortOrder.ToString & "', '" & enuSortDirection.ToString & "'", 255, "log.txt")
                        ' These defaults apply unless a sort case below replaces them.
                        Dim strOrderBy As String = "tblPersons.nvcName"
                        Dim strSortDirection As String = "ASC"

                        ' SortOrderValue.Sort orders by tblTitlePerson.intSort, and only the Title
                        ' and Roles queries join tblTitlePerson.
                        Select Case enuSortOrder
                            Case SortOrderValue.Sort
                                strOrderBy = "tblTitlePerson.intSort"
                                Exit Select
                            Case SortOrderValue.Name
                                ' In the Roles list the shown name is the character, so name order
                                ' sorts on nvcCharacter.
                                If Me.enuFilter <> FilterType.Roles Then strOrderBy = "tblPersons.nvcName" Else strOrderBy = "tblTitlePerson.nvcCharacter"
                        End Select

                        ' Only the two enum members exist, so one of these cases always sets the
                        ' keyword.
                        Select Case enuSortDirection
                            Case SortDirectionValue.ASC
                                strSortDirection = "ASC"
                                Exit Select
                            Case SortDirectionValue.DESC
                                strSortDirection = "DESC"
                                Exit Select
                        End Select

                        Common.WriteLog("MCML.MovieCollection.LoadPersons - Order By '" & strOrderBy & "'", 255, "log.txt")
                        Dim strTopPersons As String = ""
                        ' MaximumPersons 0 means no limit. For example, 20 gives "TOP 20 " after
                        ' SELECT.
                        If Not Me.intMaximumPersons.Equals(0) Then strTopPersons = "TOP " & Me.intMaximumPersons & " "
                        ' One command is built here and given its text by the filter switch that
                        ' follows.
                        Dim dbComm As DbCommand = dbConn.CreateCommand
                        Select Case Me.enuFilter
                            ' This branch returns one row per tblTitlePerson link. Someone who
                            ' both directed and wrote the title appears twice, each time with that
                            ' row's type and character.
                            Case FilterType.Title
                                Dim strWhereCriteria As String = ""
                                Select Case enuPersonRole
                                    Case PersonRole.Actor
                                        strWhereCriteria = " AND tblTitlePerson.intType = 1"
                                    Case PersonRole.Crew
                                        strWhereCriteria = " AND tblTitlePerson.intType <> 1"
                                    Case PersonRole.Director
                                        strWhereCriteria = " AND tblTitlePerson.intType = 2"
                                    Case PersonRole.Writer
                                        strWhereCriteria = " AND tblTitlePerson.intType = 3"
                                    Case PersonRole.Producer
                                        strWhereCriteria = " AND tblTitlePerson.intType = 4"
                                    Case PersonRole.Cinematograpy
                                        strWhereCriteria = " AND tblTitlePerson.intType = 5"
                                    Case PersonRole.Editor
                                        strWhereCriteria = " AND tblTitlePerson.intType = 6"
                                    Case PersonRole.Music
                                        strWhereCriteria = " AND tblTitlePerson.intType = 7"
                                    Case PersonRole.Sound
                                        strWhereCriteria = " AND tblTitlePerson.intType = 8"
                                    Case PersonRole.Art
                                        strWhereCriteria = " AND tblTitlePerson.intType = 9"
                                End Select

                                ' The Title query applies no parental condition and no fnGetTitles
                                ' filter. It also fills the real type and character columns,
                                ' unlike the other two queries.
                                dbComm.CommandText = "SELECT " & strTopPersons & "tblPersons.intId, tblPersons.nvcName, tblTitlePerson.intType, tblTitlePerson.nvcCharacter, tblPersons.nvcImage, tblPersons.datDataChanged, tblPersons.datPhotoChanged, tblPersons.bitLockData, tblPersons.bitLockPhoto, tblPersons.datUpdateCheck" & _
                                    " FROM tblPersons, tblTitlePerson" & _
                                    " WHERE tblPersons.intId = tblTitlePerson.intPerson" & strWhereCriteria & _
                                    " AND tblTitlePerson.intTitle = " & CInt(Me.objFilterValue).ToString & _
                                    " ORDER BY " & strOrderBy & " " & strSortDirection
                                Exit Select
                            ' fnGetTitles gets 1, then the two levels, the unrated flag and the
                            ' three category values, then 0. Only titles it returns make an actor
                            ' row eligible.
                            Case FilterType.Roles
                                Dim strTitleWhereCriteria As String = " AND tblPersons.intId IN (SELECT tblTitlePerson.intPerson FROM tblTitlePerson, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", 0) tblGetTitles WHERE tblTitlePerson.intTitle = tblGetTitles.intTitle)"

                                ' The character name is returned in the nvcName position so the
                                ' loop below shows it as the item's name. Only actor rows (intType
                                ' 1) are read, so a person appears once per title they act in.
                                dbComm.CommandText = "SELECT " & strTopPersons & "tblPersons.intId, tblTitlePerson.nvcCharacter As nvcName, 0 As intType, '' As nvcCharacter, tblPersons.nvcImage, tblPersons.datDataChanged, tblPersons.datPhotoChanged, tblPersons.bitLockData, tblPersons.bitLockPhoto, tblPersons.datUpdateCheck, tblPersons.nvcName, (SELECT ISNULL(tblTitlePersonal.nvcTitle, tblTitles.nvcLocalTitle) FROM tblTitles, tblTitlePersonal WHERE tblTitles.intId = tblTitlePersonal.intTitle AND tblTitles.intId = tblTitlePerson.intTitle) As nvcTitle" & _
                                    " FROM tblPersons, tblTitlePerson" & _
                                    " WHERE tblPersons.intId = tblTitlePerson.intPerson" & _
                                    " AND tblTitlePerson.intType = 1" & _
                                    strTitleWhereCriteria & _
                                    " ORDER BY " & strOrderBy & " " & strSortDirection
                            ' Handles Popular and None. Both add the role predicate and the
                            ' parental title predicate, and only Popular adds the link-count
                            ' condition.
                            Case Else
                                ' Any leaves this empty, so people of every type pass. Crew
                                ' matches anyone with at least one non-actor link row.
                                Dim strPersonWhereCriteria As String = ""
                                Select Case enuPersonRole
                                    Case PersonRole.Actor
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 1)"
                                    Case PersonRole.Crew
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType <> 1)"
                                    Case PersonRole.Director
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 2)"
                                    Case PersonRole.Writer
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 3)"
                                    Case PersonRole.Producer
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 4)"
                                    Case PersonRole.Cinematograpy
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 5)"
                                    Case PersonRole.Editor
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 6)"
                                    Case PersonRole.Music
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 7)"
                                    Case PersonRole.Sound
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 8)"
                                    Case PersonRole.Art
                                        strPersonWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson WHERE intType = 9)"
                                End Select

                                Dim strPopularWhereCriteria As String = ""
                                ' Popular means more than one tblTitlePerson row, of any type. A
                                ' person who directed and acted in the same title therefore counts
                                ' twice.
                                If enuFilter = FilterType.Popular Then strPopularWhereCriteria = " AND tblPersons.intId IN (SELECT intPerson FROM tblTitlePerson GROUP BY intPerson HAVING COUNT(intPerson) > 1)"

                                ' A person is listed only if they belong to at least one title
                                ' that fnGetTitles returns for the current parental levels and
                                ' categories.
                                Dim strTitleWhereCriteria As String = " AND tblPersons.intId IN (SELECT tblTitlePerson.intPerson FROM tblTitlePerson, fnGetTitles(1, " & intParentalLevel & ", " & intParentalTVLevel & ", " & intIncludeUnrated & ", " & intParentalCategoryRestrict & ", " & intParentalCategoryExclude & ", " & intParentalCategoryInclude & ", 0) tblGetTitles WHERE tblTitlePerson.intTitle = tblGetTitles.intTitle)"

                                ' Columns 10 and 11 count a person's actor rows and director rows
                                ' over all of tblTitlePerson. These counts are not limited by the
                                ' parental filter, which only decides whether the person is listed
                                ' at all.
                                dbComm.CommandText = "SELECT " & strTopPersons & "tblPersons.intId, tblPersons.nvcName, 0 As intType, '' As strCharacter, tblPersons.nvcImage, tblPersons.datDataChanged, tblPersons.datPhotoChanged, tblPersons.bitLockData, tblPersons.bitLockPhoto, tblPersons.datUpdateCheck, (SELECT COUNT(tblTitlePerson.intPerson) FROM tblTitlePerson WHERE tblTitlePerson.intPerson = tblPersons.intId AND intType = 1) As intStarringIn, (SELECT COUNT(tblTitlePerson.intPerson) FROM tblTitlePerson WHERE tblTitlePerson.intPerson = tblPersons.intId AND intType = 2) As intDirecting" & _
                                    " FROM tblPersons" & _
                                    " WHERE intId > 0" & _
                                    strPersonWhereCriteria & strPopularWhereCriteria & strTitleWhereCriteria & _
                                    " ORDER BY " & strOrderBy & " " & strSortDirection
                        End Select

                        ' The full SQL text goes into the log before it runs, which shows exactly
                        ' which conditions were combined.
                        Common.WriteLog(dbComm.CommandText, 255, "log.txt")
                        Dim dtrPersons As DbDataReader = Database.ExecuteReader(dbComm)
                        While dtrPersons.Read
                            ' The reader reads by position, so all three queries must keep columns
                            ' 0 to 9 in this order: id, name, type, character, image, data date,
                            ' photo date, data lock, photo lock, update check.
                            Dim intId As Integer = dtrPersons.GetInt32(0)
                            ' This text is used when the name column is null.
                            Dim strPerson As String = "Unnamed person"
                            If Not dtrPersons.IsDBNull(1) Then strPerson = dtrPersons.GetString(1)

                            ' Only the Title query returns a real type. The others select 0, which
                            ' leaves the type name empty.
                            Dim intType As Integer = 0
                            If Not dtrPersons.IsDBNull(2) Then intType = dtrPersons.GetInt32(2)

                            ' Uses the same code-to-text mapping as the Disc branch. Codes outside
                            ' 1 to 9 give an empty type name.
                            Dim strTypeName As String = ""
                            Select Case intType
                                Case 1
                                    strTypeName = strActor
                                    Exit Select
                                Case 2
                                    strTypeName = strDirector
                                    Exit Select
                                Case 3
                                    strTypeName = strWriter
                                    Exit Select
                                Case 4
                                    strTypeName = strProducer
                                    Exit Select
                                Case 5
                                    strTypeName = strCinematography
                                    Exit Select
                                Case 6
                                    strTypeName = strEditor
                                    Exit Select
                                Case 7
                                    strTypeName = strMusic
                                    Exit Select
                                Case 8
                                    strTypeName = strSound
                                    Exit Select
                                Case 9
                                    strTypeName = strArt
                                    Exit Select
                            End Select

                            ' Only the Title query fills this column. The Roles and popular
                            ' queries select an empty string here.
                            Dim strCharacter As String = ""
                            If Not dtrPersons.IsDBNull(3) Then strCharacter = dtrPersons.GetString(3)

                            ' The Title list has no subtitle. Roles builds a name-and-title line,
                            ' and every other filter describes the acting and directing counts.
                            Dim strSubtitle As String = ""
                            Select Case Me.enuFilter
                                Case FilterType.Title
                                    strSubtitle = ""
                                    Exit Select
                                Case FilterType.Roles
                                    ' In the Roles query, column 10 holds tblPersons.nvcName and
                                    ' column 11 the title name. An actor A playing a character in
                                    ' title T therefore gets the subtitle "A", strAs, "T", with
                                    ' single spaces between.
                                    Dim strTitle As String = ""
                                    If Not dtrPersons.IsDBNull(10) Then strTitle = dtrPersons.GetString(10)
                                    Dim strPersonName As String = ""
                                    If Not dtrPersons.IsDBNull(11) Then strPersonName = dtrPersons.GetString(11)
                                    strSubtitle = strTitle & " " & strAs & " " & strPersonName
                                    Exit Select
                                Case Else
                                    ' Columns 10 and 11 come from the two COUNT subqueries of the
                                    ' popular query, in the order acting, then directing.
                                    Dim intStarringIn As Integer = 0
                                    If Not dtrPersons.IsDBNull(10) Then intStarringIn = dtrPersons.GetInt32(10)
                                    Dim intDirecting As Integer = 0
                                    If Not dtrPersons.IsDBNull(11) Then intDirecting = dtrPersons.GetInt32(11)
                                    ' Example: 3 acting rows and 1 directing row give
                                    ' Format(strStarringInMultiple, 3) followed by ", " & strAnd &
                                    ' " 1". With no acting rows, the directing text is used alone.
                                    If (intStarringIn + intDirecting) > 0 Then
                                        If intStarringIn > 1 Then
                                            strSubtitle = String.Format(strStarringInMultiple, intStarringIn)
                                        ElseIf intStarringIn > 0 Then
                                            strSubtitle = String.Format(strStarringInOneTitle, intStarringIn)
                                        End If
                                        If intDirecting > 1 Then
                                            If strSubtitle = "" Then
                                                strSubtitle = String.Format(strDirectedMultiple, intDirecting)
                                            Else
                                                strSubtitle = strSubtitle & ", " & strAnd & " " & intDirecting
                                            End If
                                        ElseIf intDirecting > 0 Then
                                            If strSubtitle = "" Then
                                                strSubtitle = String.Format(strDirectedOne, intDirecting)
                                            Else
                                                strSubtitle = strSubtitle & ", " & strAnd & " " & intDirecting
                                            End If
                                        End If
                                    End If
                            End Select

                            ' A null image column leaves the photo as Nothing, not an empty
                            ' string.
                            Dim strPhoto As String = Nothing
                            If Not dtrPersons.IsDBNull(4) Then strPhoto = dtrPersons.GetString(4)

                            ' In this path a missing date becomes SqlDateTime.MinValue. A person
                            ' who is missing from tblPersons never reaches this loop, because
                            ' every row here comes from that table.
                            Dim datDataChanged As Date = SqlDateTime.MinValue.Value
                            If Not dtrPersons.IsDBNull(5) Then datDataChanged = dtrPersons.GetDateTime(5) Else datDataChanged = SqlDateTime.MinValue.Value

                            Dim datPhotoChanged As Date = SqlDateTime.MinValue.Value
                            If Not dtrPersons.IsDBNull(6) Then datPhotoChanged = dtrPersons.GetDateTime(6) Else datPhotoChanged = SqlDateTime.MinValue.Value

                            Dim bolDataLocked As Boolean = False
                            If Not dtrPersons.IsDBNull(7) Then bolDataLocked = dtrPersons.GetBoolean(7)

                            Dim bolPhotoLocked As Boolean = False
                            If Not dtrPersons.IsDBNull(8) Then bolPhotoLocked = dtrPersons.GetBoolean(8)

                            Dim datUpdateCheck As Date = SqlDateTime.MinValue.Value
                            If Not dtrPersons.IsDBNull(9) Then datUpdateCheck = dtrPersons.GetDateTime(9) Else datUpdateCheck = SqlDateTime.MinValue.Value

                            ' Items are added in reader order, so the ORDER BY clause alone
                            ' decides the list order.
                            lstVirtualItems.Add(New PersonItem(Me, intId, strPerson, strTypeName, strCharacter, strSubtitle, strPhoto, datDataChanged, datPhotoChanged, bolDataLocked, bolPhotoLocked, datUpdateCheck))
                        End While
                        ' The reader is closed before the connection, as in the Disc branch.
                        dtrPersons.Close()
                        Database.CloseConn(dbConn)
                    End If
            End Select

            ' Raised on every completed load, even an empty one, so the UI always binds to the
            ' newly created list.
            FirePropertyChanged("Items")
            Common.WriteLog("MCML.PersonCollection.LoadPersons - Done", 255, "log.txt")
            ' The flag is cleared only when loading ends without an exception, so a failed load is
            ' retried on the next Load call. A connection that failed to open still counts as
            ' loaded, with an empty list.
            Me.bolLoadRequired = False
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new thread for each requested item, so PersonItem.Complete runs off the UI thread.
    ''' Several requests mean several threads at once.
    ''' </summary>
    Private Sub CompletePerson(ByVal list As VirtualList, ByVal index As Integer)
        ' Every item added in LoadPersons is a PersonItem, so this cast holds for any index the
        ' list asks for.
        Dim item As PersonItem = CType(list(index), PersonItem)
        ' A new thread is created per request. Its default IsBackground value of False keeps the
        ' process running until Complete returns.
        Dim thrComplete As New System.Threading.Thread(AddressOf item.Complete)
        thrComplete.Start()
    End Sub
#End Region

#Region "Options List"
    ''' <summary>
    ''' The three menus are built once in the constructor and exposed read-only. The Show flags
    ''' below decide which one is visible.
    ''' </summary>
    Private mndOptions As MenuData
    Private mndSortOptions As MenuData
    Private mndViewOptions As MenuData
    ''' <summary>
    ''' The Show flags start hidden. Each setter raises a change only when the value really changes.
    ''' </summary>
    Private bolShowSort As Boolean = False
    Private bolShowView As Boolean = False
    Private bolShowOptions As Boolean = False

    Public Property ShowSort() As Boolean
        Get
            Return bolShowSort
        End Get
        Set(ByVal Value As Boolean)
            If Value = Me.bolShowSort Then Return
            Me.bolShowSort = Value
            FirePropertyChanged("ShowSort")
        End Set
    End Property

    ''' <summary>
    ''' Used both as the sort menu's CancelCommand and by its shared cancel item, so both ways of
    ''' closing hide the menu the same way.
    ''' </summary>
    Public Sub SortCancel()
        Me.ShowSort = False
    End Sub

    Public Property ShowView() As Boolean
        Get
            Return bolShowView
        End Get
        Set(ByVal Value As Boolean)
            If Value = Me.bolShowView Then Return
            Me.bolShowView = Value
            FirePropertyChanged("ShowView")
        End Set
    End Property

    Public Sub ViewCancel()
        Me.ShowView = False
    End Sub

    Public Property ShowOptions() As Boolean
        Get
            Return bolShowOptions
        End Get
        Set(ByVal Value As Boolean)
            If Value = Me.bolShowOptions Then Return
            Me.bolShowOptions = Value
            FirePropertyChanged("ShowOptions")
        End Set
    End Property

    Public Sub OptionsCancel()
        Me.ShowOptions = False
    End Sub

    ''' <summary>
    ''' The constructor fills this menu once. A failure in the constructor can leave it Nothing or
    ''' only partly built.
    ''' </summary>
    Public ReadOnly Property Options() As MenuData
        Get
            Return Me.mndOptions
        End Get
    End Property

    Public ReadOnly Property SortOptions() As MenuData
        Get
            Return Me.mndSortOptions
        End Get
    End Property

    Public ReadOnly Property ViewOptions() As MenuData
        Get
            Return Me.mndViewOptions
        End Get
    End Property

    ''' <summary>
    ''' Each menu item carries its enum member as its value, and the handlers cast it back. The
    ''' cancel entry is shared by label 50024.
    ''' </summary>
    Public Sub New()
        ' The base Collection constructor runs before any menu is built.
        MyBase.New()

        Try
            mndOptions = New MenuData()
            mndOptions.CancelCommand = New Command(Me, AddressOf OptionsCancel)
            ' Enum.GetValues returns values in ascending numeric order, which here matches
            ' declaration order. The options menu therefore runs from All to ArtCrew.
            For Each eOption As OptionsValue In System.Enum.GetValues(GetType(OptionsValue))
                Dim strName As String = ""
                Select Case eOption
                    Case OptionsValue.All
                        strName = Common.LocalizationString(50089, "", False)
                        Exit Select
                    Case OptionsValue.Roles
                        strName = Common.LocalizationString(50090, "", False)
                        Exit Select
                    Case OptionsValue.Popular
                        strName = Common.LocalizationString(50091, "", False)
                        Exit Select
                    Case OptionsValue.Actors
                        strName = Common.LocalizationString(50092, "", False)
                        Exit Select
                    Case OptionsValue.Directors
                        strName = Common.LocalizationString(50093, "", False)
                        Exit Select
                    Case OptionsValue.Writers
                        strName = Common.LocalizationString(50094, "", False)
                        Exit Select
                    Case OptionsValue.Producers
                        strName = Common.LocalizationString(50095, "", False)
                        Exit Select
                    Case OptionsValue.Cinematograpers
                        strName = Common.LocalizationString(50096, "", False)
                        Exit Select
                    Case OptionsValue.Editors
                        strName = Common.LocalizationString(50097, "", False)
                        Exit Select
                    Case OptionsValue.MusicCrew
                        strName = Common.LocalizationString(50098, "", False)
                        Exit Select
                    Case OptionsValue.SoundCrew
                        strName = Common.LocalizationString(50099, "", False)
                        Exit Select
                    Case OptionsValue.ArtCrew
                        strName = Common.LocalizationString(50100, "", False)
                        Exit Select
                End Select

                ' The boxed OptionsValue stored as the item value is what OptionInvoked later
                ' casts back.
                Dim miOption As New MenuItem(eOption, strName)
                ' The command's owner is the menu item itself, so the handler can reach the chosen
                ' value through Owner.
                miOption.Command = New Command(miOption, AddressOf OptionInvoked)
                mndOptions.UniqueItems.Add(miOption)
            Next

            ' The cancel entry has no value. It runs OptionsCancel instead of OptionInvoked, so
            ' OptionInvoked never has to cast Nothing.
            mndOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024, "", False), New Command(Me, AddressOf OptionsCancel)))

            mndSortOptions = New MenuData()
            mndSortOptions.CancelCommand = New Command(Me, AddressOf SortCancel)
            ' Only Name has a label in the Select below, so this loop adds a single sort item.
            For Each eOption As SortOrderValue In System.Enum.GetValues(GetType(SortOrderValue))
                Dim strName As String = ""
                Select Case eOption
                    Case SortOrderValue.Name
                        strName = Common.LocalizationString(50335, "", False)
                        Exit Select
                End Select
                ' Only sort orders with a label get a menu item, so Sort is never offered here.
                If strName <> "" Then
                    Dim miOption As New MenuItem(eOption, strName)
                    miOption.Command = New Command(miOption, AddressOf SortInvoked)
                    mndSortOptions.UniqueItems.Add(miOption)
                End If
            Next

            ' Each menu gets its own shared cancel entry, with the same label text.
            mndSortOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024, "", False), New Command(Me, AddressOf SortCancel)))

            ' The view menu follows the same pattern: a CancelCommand, then one unique item whose
            ' command is owned by the item, then a shared cancel entry.
            mndViewOptions = New MenuData()
            mndViewOptions.CancelCommand = New Command(Me, AddressOf ViewCancel)

            Dim livPhotosFullScreen As MenuItem = New MenuItem(ViewValue.PhotosFullScreen, Common.LocalizationString(50414, "", False))
            livPhotosFullScreen.Command = New Command(livPhotosFullScreen, AddressOf ViewInvoked)
            mndViewOptions.UniqueItems.Add(livPhotosFullScreen)

            mndViewOptions.SharedItems.Add(New MenuItem(Nothing, Common.LocalizationString(50024, "", False), New Command(Me, AddressOf ViewCancel)))
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Private Sub ViewInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The sender is the Command created in the constructor, and its Owner is the MenuItem
            ' that carries the ViewValue.
            Dim cmdInvoked As Command = CType(sender, Command)
            Dim itmInvoked As MenuItem = CType(cmdInvoked.Owner, MenuItem)
            Dim eView As ViewValue = CType(itmInvoked.Value, ViewValue)

            ' Choosing PhotosFullScreen changes nothing in this class.
            Select Case eView
                Case ViewValue.PhotosFullScreen
                    Exit Select
            End Select
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the chosen SortOrderValue back from the menu item through the command's owner.
    ''' </summary>
    Private Sub SortInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim cmdInvoked As Command = CType(sender, Command)
            Dim itmInvoked As MenuItem = CType(cmdInvoked.Owner, MenuItem)
            Dim eSort As SortOrderValue = CType(itmInvoked.Value, SortOrderValue)
            ' Reloads right away, even when the chosen order is already current.
            SortOrder = eSort
            ShowSort = False
            ' Calls LoadPersons directly, so the list reloads here without going through Load's
            ' stale check.
            LoadPersons()
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    Private Sub OptionInvoked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim cmdInvoked As Command = CType(sender, Command)
            Dim itmInvoked As MenuItem = CType(cmdInvoked.Owner, MenuItem)
            Dim eOption As OptionsValue = CType(itmInvoked.Value, OptionsValue)
            ' The options menu is hidden before the reload, so it closes even if loading fails.
            ShowOptions = False

            ' Each option writes the backing fields directly and then reloads, resetting the sort
            ' to name ascending. The role options use FilterType.None, so no popularity limit
            ' applies to them.
            Select Case eOption
                ' All uses FilterType.None with PersonRole.Any, so the query keeps only the
                ' parental title condition.
                Case OptionsValue.All
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Any
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                ' Roles keeps the parental title condition and shows one row per acting link,
                ' named by character.
                Case OptionsValue.Roles
                    Me.enuFilter = FilterType.Roles
                    Me.objFilterValue = Nothing
                    ' The Roles query reads only actor rows whatever PersonRole is, so Actor
                    ' matches what is shown.
                    Me.enuPersonRole = PersonRole.Actor
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                ' Popular adds the more-than-one-link condition on top of the parental title
                ' condition, with no role restriction.
                Case OptionsValue.Popular
                    Me.enuFilter = FilterType.Popular
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Any
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                ' The single-role options all follow this pattern: FilterType.None plus one
                ' PersonRole, which becomes an IN subquery on that tblTitlePerson type.
                Case OptionsValue.Actors
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Actor
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.Directors
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Director
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.Writers
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Writer
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.Producers
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Producer
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.Cinematograpers
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Cinematograpy
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.Editors
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Editor
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.MusicCrew
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Music
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.SoundCrew
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Sound
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
                Case OptionsValue.ArtCrew
                    Me.enuFilter = FilterType.None
                    Me.objFilterValue = Nothing
                    Me.enuPersonRole = PersonRole.Art
                    Me.objPersonRoleValue = Nothing
                    Me.enuSortOrder = SortOrderValue.Name
                    Me.enuSortDirection = SortDirectionValue.ASC
                    LoadPersons()
                    Exit Select
            End Select
        Catch ex As Exception
            ' Exceptions from the cast or from LoadPersons setup are reported here. LoadPersons
            ' also reports its own failures inside its own Catch.
            Application.Current.CaughtException(ex)
        End Try
    End Sub
#End Region

End Class
