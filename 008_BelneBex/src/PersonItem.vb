' Models one person in the gallery, built from database values passed to the constructor. Invoking
' the item runs three steps in order. Complete may refresh the profile from the web service and
' sets the photo image. LoadDetails reads the biography, loads the acting and directing movie
' collections and builds the tab choice. The item then navigates to the person details view. Both
' Complete and LoadDetails absorb their own exceptions. RadioButtonImageItem, also declared here,
' is a plain holder of an id, a name and an image whose ToString gives the name.
Option Strict On
Option Explicit On

Imports System
Imports System.Data.Common
Imports System.Collections.Generic
Imports Microsoft.MediaCenter.UI
Imports MyMoviesCommon
Imports System.Xml
Imports System.Globalization
''' <summary>
''' PersonItem contains information on a person (actor, director etc)
''' </summary>
Public Class PersonItem
	Inherits GalleryItem

	Private intId As Integer 'Local copy of the person id
	Private strType As String 'Local copy of type of person (1 = actor, 2 = director)
	Private strInformation As String = "" 'Local copy of personal information
	Private strCharacter As String = "" 'Local copy of character played by
	Private strBiography As String = "" 'Local copy of biography
	''' <summary>
	''' Date defaults use the smallest SQL datetime value rather than Date.MinValue, which lies
	''' outside that type's range. A person that was never checked is therefore far more than seven
	''' days old when Complete compares dates.
	''' </summary>
	Private datUpdateCheck As Date = SqlTypes.SqlDateTime.MinValue.Value 'Local copy of date and time person profile last updated from web service
	Private datDataChanged As Date = SqlTypes.SqlDateTime.MinValue.Value 'Local copy of date and time person profile last changed
	Private datPhotoChanged As Date = SqlTypes.SqlDateTime.MinValue.Value 'Local copy of date and time person photo last changed
	Private bolDataLocked As Boolean = False 'Local copy of if person data has been locked on the web service
	Private bolPhotoLocked As Boolean = False 'Local copy of if person photo has been locked on the web service
	Private bolDetailsLoaded As Boolean = False 'Local copy of if person details such as movie list has been loaded

	Private colStarringIn As MovieCollection 'Collection of movies the person has been in (Acting)
	Private colDirecting As MovieCollection 'Collection of movies the person has been in (Directing)
	Private colAlsoStarringIn As MovieCollection 'Collection of movies the character has been in (Acting)
	Private colAlsoDirecting As MovieCollection 'Collection of movies the character has been in (Directing)

	Private choVisiblePages As Choice 'Choice object used to control which page is displayed as the default on the person details view, Biography, StarringIn or Directing

       ''' <summary>
       ''' The name is passed to the base twice. strTitle and strImageFile are then assigned
       ''' directly, and Name reads strTitle back.
       ''' </summary>
       Public Sub New(ByVal owner As IModelItemOwner, ByVal Id As Integer, ByVal Name As String, ByVal Type As String, ByVal Character As String, ByVal Information As String, ByVal ImageFile As String, ByVal DataChanged As DateTime, ByVal PhotoChanged As DateTime, ByVal DataLocked As Boolean, ByVal PhotoLocked As Boolean, ByVal UpdateCheck As DateTime)
           MyBase.New(owner, Name, Name, ImageFile)

           Me.intId = Id
           Me.strTitle = Name
           Me.strType = Type
           Me.strCharacter = Character
           Me.strInformation = Information
           Me.strImageFile = ImageFile

           Me.datDataChanged = DataChanged
           Me.datPhotoChanged = PhotoChanged
           Me.bolDataLocked = DataLocked
           Me.bolPhotoLocked = PhotoLocked
           Me.datUpdateCheck = UpdateCheck
       End Sub

	Public ReadOnly Property Id() As Integer
		Get
			Return Me.intId
		End Get
	End Property

       Public ReadOnly Property Name() As String
           Get
               Return Me.strTitle
           End Get
       End Property

	Public ReadOnly Property Type() As String
		Get
			Return Me.strType
		End Get
	End Property

	Public ReadOnly Property Character() As String
		Get
			Return Me.strCharacter
		End Get
	End Property

	Public ReadOnly Property Information() As String
		Get
			Return Me.strInformation
		End Get
	End Property

	Public ReadOnly Property Biography() As String
		Get
			' Stored text uses CR LF line breaks, and each pair is turned into a single CR for
			' display.
			If Me.strBiography <> "" Then
				Return Me.strBiography.Replace(ControlChars.NewLine, ControlChars.Cr)
               Else
                   ' Returned while no biography has been read, including before LoadDetails runs
                   ' or when the database column is NULL.
                   Return LocalizationString(50115, "", False)
               End If
           End Get
	End Property

	''' <summary>
	''' This and the other collection properties return Nothing until LoadDetails has read this
	''' person's row.
	''' </summary>
	Public ReadOnly Property StarringIn() As MovieCollection
		Get
               Return Me.colStarringIn
           End Get
	End Property

	Public ReadOnly Property AlsoStarringIn() As MovieCollection
		Get
               Return Me.colAlsoStarringIn
           End Get
	End Property

	Public ReadOnly Property Directing() As MovieCollection
		Get
               Return Me.colDirecting
           End Get
	End Property

	Public ReadOnly Property AlsoDirecting() As MovieCollection
		Get
			Return Me.colAlsoDirecting
		End Get
	End Property

	Public ReadOnly Property VisiblePages() As Choice
		Get
               Return Me.choVisiblePages
           End Get
	End Property

	Public ReadOnly Property DataChanged() As Date
		Get
               Return Me.datDataChanged
           End Get
	End Property

	Public ReadOnly Property PhotoChanged() As Date
		Get
               Return Me.datPhotoChanged
           End Get
	End Property

	Public ReadOnly Property DataLocked() As Boolean
		Get
               Return Me.bolDataLocked
           End Get
	End Property

	Public ReadOnly Property PhotoLocked() As Boolean
		Get
               Return Me.bolPhotoLocked
           End Get
	End Property

	Public ReadOnly Property UpdateCheck() As DateTime
		Get
               Return Me.datUpdateCheck
           End Get
	End Property

	''' <summary>
	''' Reads the biography for intId and builds the movie collections and tab options. A failure to
	''' open the connection is reported and leaves the connection closed, which skips all queries.
	''' Any other exception is reported through CaughtException and goes no further.
	''' </summary>
	Friend Sub LoadDetails()
		Try
               If Me.bolDetailsLoaded = False Then
                   Dim connConnection As DbConnection
                   connConnection = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
                   connConnection.ConnectionString = GetConnectionString(10, Nothing)
                   Try
                       OpenConn(connConnection)
                   Catch excErr As Exception
                       Application.Current.CaughtException(excErr)
                   End Try
                   If connConnection.State = ConnectionState.Open Then
                       Dim cmdSQL As DbCommand = connConnection.CreateCommand()
                       cmdSQL.CommandText = "SELECT ntxBiography FROM tblPersons WHERE intId = @intId"
                       Dim prmId As DbParameter = cmdSQL.CreateParameter()
                       prmId.ParameterName = "@intId"
                       prmId.DbType = DbType.Int32
                       prmId.Value = Me.intId
                       cmdSQL.Parameters.Add(prmId)
                       Dim drRecordset As DbDataReader = ExecuteReader(cmdSQL)
                       Try
                           ' When no row matches the id, nothing is assigned: the biography, the
                           ' collections and VisiblePages keep their earlier values.
                           If drRecordset.Read Then
                               If Not drRecordset.IsDBNull(0) Then Me.strBiography = drRecordset.GetValue(0).ToString

                               Dim arrTabs As New ArrayList
                               ' The biography tab is always first. The other tabs appear only
                               ' when their collection has items, so a person with no titles in
                               ' either role gets a single tab.
                               arrTabs.Add(New ListItem(LocalizationString(50334, "", False), "biography"))

                               ' Both collections take the same parental settings from
                               ' Application.Current and filter on this person's id. They differ
                               ' only in Filter2Value: 1 here and 2 for directing.
                               colStarringIn = New MovieCollection
                               colStarringIn.ParentalLevel = Application.Current.ParentalLevel
                               colStarringIn.ParentalTVLevel = Application.Current.ParentalTVLevel
                               colStarringIn.BlockUnrated = Application.Current.ParentalBlockUnrated
                               colStarringIn.ParentalCategoryRestrict = Application.Current.ParentalCategoryRestriction
                               colStarringIn.ParentalCategoryExclude = Application.Current.ParentalCategoryExclude
                               colStarringIn.ParentalCategoryInclude = Application.Current.ParentalCategoryInclude
                               colStarringIn.Filter = MovieCollection.FilterType.Person
                               colStarringIn.FilterValue = Me.intId
                               colStarringIn.Filter2 = MovieCollection.Filter2Type.PersonType
                               colStarringIn.Filter2Value = 1
                               colStarringIn.DisplayDiscsInDrives = False
                               colStarringIn.IncludeSeriesBoxSetItems = True
                               colStarringIn.Load()

                               colDirecting = New MovieCollection
                               colDirecting.ParentalLevel = Application.Current.ParentalLevel
                               colDirecting.ParentalTVLevel = Application.Current.ParentalTVLevel
                               colDirecting.BlockUnrated = Application.Current.ParentalBlockUnrated
                               colDirecting.ParentalCategoryRestrict = Application.Current.ParentalCategoryRestriction
                               colDirecting.ParentalCategoryExclude = Application.Current.ParentalCategoryExclude
                               colDirecting.ParentalCategoryInclude = Application.Current.ParentalCategoryInclude
                               colDirecting.Filter = MovieCollection.FilterType.Person
                               colDirecting.FilterValue = Me.intId
                               colDirecting.Filter2 = MovieCollection.Filter2Type.PersonType
                               colDirecting.Filter2Value = 2
                               colDirecting.DisplayDiscsInDrives = False
                               colDirecting.IncludeSeriesBoxSetItems = True
                               colDirecting.Load()

                               ' Items are counted only after Load has run, so a tab reflects the
                               ' titles that passed the parental filters.
                               If Me.colStarringIn.Items.Count > 0 Then
                                   arrTabs.Add(New ListItem(LocalizationString(50116, "", False), "starringin"))
                               End If
                               If Me.colDirecting.Items.Count > 0 Then
                                   arrTabs.Add(New ListItem(LocalizationString(50117, "", False), "directing"))
                               End If

                               ' A new Choice replaces any earlier one. Its options carry the keys
                               ' biography, starringin and directing, which the details view can
                               ' match on.
                               Me.choVisiblePages = New Choice
                               Me.choVisiblePages.Options = arrTabs
                           End If
                       Finally
                           ' Runs even if loading a collection throws: the reader is closed before
                           ' its connection, and the exception then reaches the outer catch.
                           drRecordset.Close()

                           CloseConn(connConnection)
                       End Try
                   End If
               End If
		Catch excErr As Exception
			Application.Current.CaughtException(excErr)
		End Try
	End Sub

	''' <summary>
	''' The sender is cast to PersonItem, and the cast throws if the event comes from another type.
	''' </summary>
	Private Sub ItemInvoked(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Invoked
		Dim itmPerson As PersonItem = CType(sender, PersonItem)

		' Complete runs first so that a refreshed image and profile are in place before the
		' details are queried. Navigation still happens if either step fails, because both absorb
		' their errors.
		Me.Complete()
		Me.LoadDetails()
		Application.Current.GoToPersonDetails(itmPerson)
	End Sub

	''' <summary>
	''' Optionally refreshes the profile from the web service and stamps the check time. It then
	''' points Image at the photo file, copying the photo locally first when the file path is a
	''' network share. Every exception ends up in the outer catch, which also skips the photo step.
	''' </summary>
	Sub Complete()
		Try
			Dim strImageFile As String = Me.ImageFile
			' The setting defaults to 0, so updates are off unless it is set. A non-numeric value
			' makes CInt throw, which skips the photo step as well.
			If CInt(GetUserConfiguration("UpdatePersonProfiles", "MCML Interface", 0, Nothing)) = 1 Then 'Should we try and update the person profile if the local copy is older than 7 days
				' DateDiff by day counts calendar-day boundaries crossed, not 24-hour periods.
				' Example: a check made on day 1 qualifies on day 9 (8 > 7) but not on day 8 (7).
				' The week arguments do not affect a day interval.
				If DateDiff(DateInterval.Day, Me.UpdateCheck, Now(), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 7 Then 'Only perform update check once a week
					' The check is skipped only when both the data and the photo are locked.
					If Me.DataLocked = False Or Me.PhotoLocked = False Then

						Dim intTimeout As Integer = CInt(GetMachineConfiguration("MinimumTimeOut", "WebService", 3)) 'Get the time out period to force timeout faster than usual as profiles update checks are not a high priority
						Dim objWebService As New WebService.WebServiceV3
						Application.Current.EnsureWebServiceHandShake(objWebService, 0)
						' The setting is in seconds, so the default of 3 becomes 3000 ms.
						objWebService.Timeout = intTimeout * 1000
						Dim xmlPerson As XmlNode = Nothing
						Try
							' The request is made only when the network is up and
							' Application.Current holds a handshake string. Otherwise xmlPerson
							' stays Nothing, so no update happens and datUpdateCheck is not
							' stamped, and the next invocation tries again.
							If My.Computer.Network.IsAvailable = True Then
                                   If Application.Current.strWebServiceHandShake IsNot Nothing Then
                                       xmlPerson = objWebService.CheckPersonDates(Application.Current.strWebServiceHandShake, Me.Name, CInt(GetUserConfiguration("Language", "", "1033", Nothing)))
                                   End If
                               End If
                           Catch excErr As Exception 'Don't throw an exception as this is a background task and we don't want end user interruptions
						End Try

						If Not xmlPerson Is Nothing Then 'Check we have a valid response
							Dim connConnection As DbConnection
							connConnection = System.Data.Common.DbProviderFactories.GetFactory(GetDatabaseProviderName()).CreateConnection()
							connConnection.ConnectionString = GetConnectionString(3, Nothing)
							Try
								OpenConn(connConnection)
							Catch excErr As Exception
								Application.Current.CaughtException(excErr)
							End Try
							If connConnection.State = ConnectionState.Open Then
								Try
									' A response whose status is not ok still falls through to the
									' stamp below, which postpones the next check by another week.
									If GetNodeAttribute(xmlPerson, "status", "") = "ok" Then 'Check the webservice returned a success response
										Dim xmlPersonNode As XmlNode = xmlPerson.SelectSingleNode("Person")
										If Not xmlPersonNode Is Nothing Then
											' Create a culture info so we can parse the US dates from the web service
											Dim usCulture As New CultureInfo("en-US")

											' If the response has no DataChanged or PhotoChanged
											' node, InnerText throws. The Finally closes the
											' connection, the stamp is not written and the photo
											' step is skipped.
											Dim datDataChanged As DateTime = DateTime.Parse(xmlPerson.SelectSingleNode("Person/DataChanged").InnerText, usCulture.DateTimeFormat)
											Dim datPhotoChanged As DateTime = DateTime.Parse(xmlPerson.SelectSingleNode("Person/PhotoChanged").InnerText, usCulture.DateTimeFormat)
											' Each side needs both a newer date and no lock.
											' Example: newer data that is locked, together with a
											' newer unlocked photo, still triggers the update.
											If (datDataChanged > Me.DataChanged And Me.DataLocked = False) Or (datPhotoChanged > Me.PhotoChanged And Me.PhotoLocked = False) Then
												UpdatePersonProfileFromWebService(Me.Name, Application.Current.strWebServiceHandShake) 'If the web service has an updated profile then update the local profile

												' The update may have changed the stored image name,
												' so it is read again. A non-NULL value replaces
												' both ImageFile and the local name used by the
												' photo step.
												Dim cmdSelect As DbCommand = connConnection.CreateCommand()
												cmdSelect.CommandText = "SELECT tblPersons.nvcImage FROM tblPersons WHERE tblPersons.nvcName = @nvcName"
												Dim prmName As DbParameter = cmdSelect.CreateParameter()
												prmName.ParameterName = "@nvcName"
												prmName.DbType = DbType.String
												' Sends an empty string rather than Nothing when the
												' item has no name.
												prmName.Value = If(Me.Name, "")
												cmdSelect.Parameters.Add(prmName)
												Dim drRecordset As DbDataReader = ExecuteReader(cmdSelect)
												If drRecordset.Read Then
													If Not drRecordset.IsDBNull(0) Then
														strImageFile = drRecordset.GetString(0)
	                                                       Me.ImageFile = strImageFile
	                                                   End If
	                                               End If
												drRecordset.Close()
											End If
										End If
									End If

									' Written for every row with this name whenever a response
									' arrived and the connection opened, whether or not anything
									' was updated.
									Dim cmdUpdate As DbCommand = connConnection.CreateCommand()
									cmdUpdate.CommandText = "UPDATE tblPersons SET datUpdateCheck = @datUpdateCheck WHERE nvcName = @nvcName"
									Dim prmParameter As DbParameter
	                                   prmParameter = cmdUpdate.CreateParameter()
									prmParameter.ParameterName = "@datUpdateCheck"
	                                   prmParameter.DbType = DbType.DateTime
	                                   prmParameter.Value = Now
	                                   cmdUpdate.Parameters.Add(prmParameter)
									Dim prmNameUpdate As DbParameter = cmdUpdate.CreateParameter()
									prmNameUpdate.ParameterName = "@nvcName"
									prmNameUpdate.DbType = DbType.String
									prmNameUpdate.Value = If(Me.Name, "")
									cmdUpdate.Parameters.Add(prmNameUpdate)
									ExecuteNonQuery(cmdUpdate)

								Finally
									' Closes the connection on both success and failure.
									' Exceptions then continue to the outer catch.
									CloseConn(connConnection)
								End Try
							End If
						End If
					End If
				End If
			End If

			' Update image icon if found (this checks for NAS based My Pictures path)
			If strImageFile IsNot Nothing AndAlso strImageFile <> "" Then
				Try
                       ' A path starting with two backslashes is a network share. The photo is
                       ' then copied into the Temp folder under common application data and loaded
                       ' from there, and the copy is made only when no temp copy exists yet.
                       If GetFilePath.StartsWith("\\") Then
						If System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strImageFile & ".jpg") = False Then
							If System.IO.File.Exists(GetFilePath() & "Photos\" & strImageFile & ".jpg") Then System.IO.File.Copy(GetFilePath() & "Photos\" & strImageFile & ".jpg", System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strImageFile & ".jpg")
						End If
						If System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Temp\" & strImageFile & ".jpg") Then
							' Builds a file URI by turning every backslash into a forward slash,
							' both in the folder path and in the image name. The image name is
							' stored without an extension, so .jpg is appended. If no file exists,
							' Image keeps its current value.
							Me.Image = New Microsoft.MediaCenter.UI.Image("file://" & System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData).Replace("\", "/") & "/My Movies/Temp/" & strImageFile.Replace("\", "/") & ".jpg")
						End If
					Else
						If System.IO.File.Exists(GetFilePath() & "Photos\" & strImageFile & ".jpg") Then
							' GetFilePath is concatenated directly with the Photos folder, so its
							' value must end with a backslash.
							Me.Image = New Microsoft.MediaCenter.UI.Image("file://" & GetFilePath.Replace("\", "/") & "Photos/" & strImageFile.Replace("\", "/") & ".jpg")
						End If
					End If
				Catch excErr As Exception
                       WriteLog("MCML.PersonCollection.CompletePerson - Loading photo from file '" & Me.ImageFile & "' failed", 255, "log.txt")
                   End Try
               End If

           Catch excErr As Exception
               Application.Current.CaughtException(excErr)
		End Try
	End Sub
   End Class

   ''' <summary>
   ''' A simple holder of an id, a name and an image, all of which can be replaced after
   ''' construction.
   ''' </summary>
   Public Class RadioButtonImageItem
       Private strId As String
       Private strName As String
       Private imgImage As Microsoft.MediaCenter.UI.Image

       Public Sub New(ByVal Id As String, ByVal Name As String, ByVal Image As Microsoft.MediaCenter.UI.Image)
           strName = Name
           strId = Id
           imgImage = Image
       End Sub

       Public Property Name() As String
           Get
               Return strName
           End Get
           Set(ByVal Value As String)
               strName = Value
           End Set
       End Property

       Public Property Id() As String
           Get
               Return strId
           End Get
           Set(ByVal Value As String)
               strId = Value
           End Set
       End Property

       Public Property Image() As Microsoft.MediaCenter.UI.Image
           Get
               Return imgImage
           End Get
           Set(ByVal Value As Microsoft.MediaCenter.UI.Image)
               imgImage = Value
           End Set
       End Property

       ''' <summary>
       ''' Returns the name, so any list that displays the item shows its name.
       ''' </summary>
       Public Overrides Function ToString() As String
           Return strName
       End Function
   End Class
