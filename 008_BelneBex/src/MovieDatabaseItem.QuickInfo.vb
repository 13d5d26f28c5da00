' Loads a movie's quick-info details once per item, either from the database or from a disc that
' is in a drive. For a database title, three queries run on one connection: the title's text,
' dates and flags; up to five actors and five directors; and its genres. For a disc, the format is
' detected and the disc's info is saved to the per-disc cache folder if that folder is missing.
' The cached XML is then read, after decryption if needed, to fill the same properties. Both paths
' pick a parental-rating image resource by country and rating, falling back to a default image.
#If Not SILVERLIGHT Then
Imports System.Xml
Imports System.Data.Common
Imports System.Math
Imports Microsoft.MediaCenter.UI
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml

Partial Public Class MovieDatabaseItem
  Inherits MovieItem


  Public Sub PerformLoadQuickInfo()
    Try
      ' The flag is set before any work is done, so a failed or partial load is not retried on
      ' later calls.
      If (Not bolQuickInfoLoaded) Then
        Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo", Common.LogLevel.Normal, "log.txt")
        bolQuickInfoLoaded = True
        If (Not IsDiscInDrive) Then
          Dim connMyMovies As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName).CreateConnection()
          connMyMovies.ConnectionString = Common.GetConnectionString(Common.DatabaseMode.ReadWrite, Nothing)

          ' A failed open is swallowed here; the state check below then skips all database reads.
          Try
            Database.OpenConn(connMyMovies)
          Catch ex As Exception

          End Try

          If connMyMovies.State = ConnectionState.Open Then
            Dim drMyMovies As DbDataReader = Nothing
            Try
              Dim objSqlCommand As DbCommand = connMyMovies.CreateCommand
              ' Columns are read by position below (0 to 8). The title and personal rows are
              ' joined on the title id, so a title with no personal row returns nothing and leaves
              ' the properties unchanged.
              objSqlCommand.CommandText = "SELECT nvcOriginalTitle, nvcEdition, ntxDescription, datDVDRelease, intRuntime, tblTitlePersonal.bitWatched, bitAdult, (SELECT nvcName FROM tblCountries WHERE intId = tblTitles.intCountry), nvcIMDB FROM tblTitles, tblTitlePersonal WHERE tblTitlePersonal.intTitle = tblTitles.intId AND intId = " & CInt(objId)

              drMyMovies = Database.ExecuteReader(objSqlCommand)

              ' Read movie external data
              If drMyMovies.Read Then
                If Not drMyMovies.IsDBNull(0) Then OriginalTitle = drMyMovies.GetString(0)
                If Not drMyMovies.IsDBNull(1) Then Edition = drMyMovies.GetString(1)
                If Not drMyMovies.IsDBNull(2) Then Description = drMyMovies.GetString(2)
                If Not drMyMovies.IsDBNull(3) Then ReleaseDate = drMyMovies.GetDateTime(3)
                If Not drMyMovies.IsDBNull(4) Then Runtime = drMyMovies.GetInt32(4)

                ' Read movie personal data
                If Not drMyMovies.IsDBNull(5) Then Watched = drMyMovies.GetBoolean(5)
                If Not drMyMovies.IsDBNull(6) Then Adult = drMyMovies.GetBoolean(6)

                If Not drMyMovies.IsDBNull(7) Then Country = drMyMovies.GetString(7)

                ' The resource name joins the country with spaces made underscores and the rating
                ' with "-1" made "_1". For example, country "United States" with rating -1 gives
                ' "ParentalControls_United_States__1". If no such resource exists, or there is no
                ' country, the Default image for that rating is used.
                If strCountry <> "" Then
                  If Global.BelneBex.My.Resources.Resources.ResourceManager.GetObject("ParentalControls_" & strCountry.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1")) IsNot Nothing Then
                    ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_" & strCountry.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1"))
                  Else
                    ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" & intParentalRating.ToString.Replace("-1", "_1"))
                  End If
                Else
                  ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" & intParentalRating.ToString.Replace("-1", "_1"))
                End If

                Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Done", Common.LogLevel.Normal, "log.txt")
              End If
              ' The reader must be closed before the same command runs the next query on this
              ' connection.
              drMyMovies.Close()

              ' Read Actors and Directors
              aryTopActors = New ArrayList
              aryDirectors = New ArrayList
              ' Only person types 1 (actor) and 2 (director) are fetched, in their stored sort
              ' order.
              objSqlCommand.CommandText = "SELECT tblPersons.nvcName, tblTitlePerson.intType FROM tblPersons, tblTitlePerson WHERE tblPersons.intId = tblTitlePerson.intPerson AND tblTitlePerson.intTitle = " & CInt(Id) & " AND (tblTitlePerson.intType = 1 OR tblTitlePerson.intType = 2) ORDER BY tblTitlePerson.intSort"

              drMyMovies = Database.ExecuteReader(objSqlCommand)

              ' Read cast/director
              While drMyMovies.Read
                Dim strName As String = drMyMovies.GetString(0)
                Dim intType As Int32 = drMyMovies.GetInt32(1)

                ' Each list stops at five names. Later rows of a full type are read but dropped,
                ' so the first five by sort order are kept.
                If intType = 1 And aryTopActors.Count < 5 Then
                  aryTopActors.Add(strName)
                ElseIf intType = 2 And aryDirectors.Count < 5 Then
                  aryDirectors.Add(strName)
                End If
              End While
              drMyMovies.Close()

              ' These are raised only after both lists are fully rebuilt, so anything reacting
              ' sees complete lists.
              FireTopActorsChanged()
              FireDirectorsChanged()

              ' Read Genres
              aryGenres = New ArrayList
              objSqlCommand.CommandText = "SELECT nvcName FROM tblGenres, tblTitleGenre WHERE tblGenres.intId = tblTitleGenre.intGenre AND tblTitleGenre.intTitle = " & CInt(objId)
              drMyMovies = Database.ExecuteReader(objSqlCommand)

              While drMyMovies.Read
                Dim strGenre As String = drMyMovies.GetString(0)

                aryGenres.Add(strGenre)
              End While
              drMyMovies.Close()

              FireGenresTextChanged()
            Finally
              ' This runs even when a query throws, so a reader left open and the connection are
              ' both released.
              If drMyMovies IsNot Nothing AndAlso Not drMyMovies.IsClosed Then drMyMovies.Close()
              ' Close the database connection
              Database.CloseConn(connMyMovies)
            End Try
          End If
        Else
          Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Movie Item is a disc in drive.", Common.LogLevel.Normal, "log.txt")
          ' For a disc item, the Id holds the drive, and that text is used as the base of every
          ' disc path.
          Dim strDrive As String = Id.ToString
          Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Drive '" & strDrive & "'.", Common.LogLevel.Normal, "log.txt")
          Dim strDiscType As String = ""
          Dim strDiscPath As String = ""

          ' The checks run in order HD DVD, Blu-ray, DVD, and the first one returning 0 decides
          ' the type. If none matches, the type stays empty and nothing more is read.
          If Common.IsValidHDDVD(strDrive) = 0 Then
            strDiscType = "HD DVD"
            strDiscPath = strDrive & "HVDVD_TS"
          ElseIf Common.IsValidBluRay(strDrive) = 0 Then
            strDiscType = "Blu-ray"
            strDiscPath = strDrive & "BDMV"
          ElseIf Common.IsValidDVD(strDrive) = 0 Then
            strDiscType = "DVD"
            strDiscPath = strDrive & "VIDEO_TS"
          Else
            Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Disc is neither a valid DVD, HD-DVD or Blu-ray, ignoring disc.", Common.LogLevel.Normal, "log.txt")
          End If

          Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Drive type '" & strDiscType & "'.", Common.LogLevel.Normal, "log.txt")
          If strDiscType <> "" Then
            Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Reading disc id.", Common.LogLevel.Normal, "log.txt")
            ' The disc id names the cache subfolder used by both the save step and the read step
            ' below.
            Dim strDiscId As String = Common.GetDiscId(strDrive, strDiscType)

            Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Reading online id.", Common.LogLevel.Normal, "log.txt")
            Dim strNewOnlineId As String = ""
            If strDiscType = "DVD" Then
              ' If the online id lookup fails, the online id stays empty and the cache save still
              ' goes ahead with it.
              Try
                strNewOnlineId = DVD.OnlineId(strDrive & "\VIDEO_TS")
              Catch ex As Exception

              End Try
            ElseIf strDiscType = "Blu-ray" Then
              Try
                strNewOnlineId = BluRay.OnlineId(strDrive)
              Catch ex As Exception

              End Try
            End If

            Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Checking if disc info is in cache.", Common.LogLevel.Normal, "log.txt")
            ' The disc is saved only when its cache folder does not yet exist, so an existing
            ' folder is never refreshed here. A failed save is only logged, and the file check
            ' below decides whether anything is read.
            If Not System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId) Then
              Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Saving disc to cache.", Common.LogLevel.Normal, "log.txt")
              Try
                Common.SaveDiscToCache(strDiscId, strDrive, strNewOnlineId, strDiscType, Nothing)
                Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Disc saved to cache", Common.LogLevel.Normal, "log.txt")
              Catch ex As Exception
                Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Disc save to cache failed '" & ex.Message & "'", Common.LogLevel.Normal, "log.txt")
              End Try
            End If

            If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml") Then
              Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Data XML exists", Common.LogLevel.Normal, "log.txt")
              Dim doc As XmlDocument = New XmlDocument
              ' With no resolver, loading does not fetch external resources such as DTDs
              ' referenced by the cached file.
              doc.XmlResolver = Nothing
              doc.Load(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\DvdInfoCache\" & strDiscId & "\mymovies.xml")

              ' Verify that this is not an encypted file in which case decrypt the XML and reload it into the DOM
              If doc.GetElementsByTagName("EncryptedData")(0) IsNot Nothing Then
                '' Create a new MD5 provider to derive the key.
                Dim provider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider()

                '' Create a new TripleDES key.
                Dim tDESalg As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
                ' The MD5 hash gives a 16-byte value, which TripleDES accepts as a two-part key.
                ' Only the first EncryptedData element is decrypted.
                tDESalg.Key = provider.ComputeHash(System.Text.Encoding.ASCII.GetBytes("<cache-decryption-key>"))

                ' Load the encrypted element.
                Dim elemEncryptedData As XmlElement = CType(doc.GetElementsByTagName("EncryptedData")(0), XmlElement)
                Dim edElement As EncryptedData = New EncryptedData()
                ' ReplaceData swaps the encrypted element for its decrypted XML. After that, the
                ' Title paths below see the ordinary structure.
                edElement.LoadXml(elemEncryptedData)

                ' Create a new EncryptedXml object.
                Dim exml As EncryptedXml = New EncryptedXml()

                ' Decrypt the element using the symmetric key.
                Dim rgbOutput As Byte() = exml.DecryptData(edElement, tDESalg)

                ' Replace the encryptedData element with the plaintext XML element.
                exml.ReplaceData(elemEncryptedData, rgbOutput)
              End If

              ' The paths are relative to the document, so they only match when the root element
              ' is Title.
              If doc.DocumentElement IsNot Nothing Then
                If doc.SelectSingleNode("Title/OriginalTitle") IsNot Nothing Then OriginalTitle = doc.SelectSingleNode("Title/OriginalTitle").InnerText
                If doc.SelectSingleNode("Title/Edition") IsNot Nothing Then Edition = doc.SelectSingleNode("Title/Edition").InnerText
                If doc.SelectSingleNode("Title/Description") IsNot Nothing Then Description = doc.SelectSingleNode("Title/Description").InnerText
                If doc.SelectSingleNode("Title/Country") IsNot Nothing Then Country = doc.SelectSingleNode("Title/Country").InnerText
                Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Country read as '" & Country & "'", Common.LogLevel.Normal, "log.txt")
                ' The Adult attribute defaults to "False", so a ParentalRating element without it
                ' sets Adult to False, not left unchanged.
                If doc.SelectSingleNode("Title/ParentalRating") IsNot Nothing Then Adult = CBool(Common.GetNodeAttribute(doc.SelectSingleNode("Title/ParentalRating"), "Adult", Boolean.FalseString))
                If doc.SelectSingleNode("Title/ReleaseDate") IsNot Nothing Then
                  If doc.SelectSingleNode("Title/ReleaseDate").InnerText <> "" Then
                    Try
                      ' Force US culture for release date
                      Dim usCulture As New System.Globalization.CultureInfo("en-US")
                      ' US format fixes day and month order, so "03/04/2005" is read as March 4.
                      ' Text that fails to parse leaves ReleaseDate unchanged.
                      ReleaseDate = DateTime.Parse(doc.SelectSingleNode("Title/ReleaseDate").InnerText, usCulture.DateTimeFormat)
                    Catch ex As Exception

                    End Try
                  End If
                End If
                Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Setting ParentalImage", Common.LogLevel.Normal, "log.txt")
                ' This uses the same naming rule as the database path, but based on the Country
                ' property just read from the XML.
                If Country <> "" Then
                  If Global.BelneBex.My.Resources.Resources.ResourceManager.GetObject("ParentalControls_" & Country.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1")) IsNot Nothing Then
                    ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_" & Country.Replace(" ", "_") & "_" & intParentalRating.ToString.Replace("-1", "_1"))
                  Else
                    ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" & intParentalRating.ToString.Replace("-1", "_1"))
                  End If
                Else
                  ParentalImage = New Image("resx://MyMovies/MyMovies.Resources/ParentalControls_Default_" & intParentalRating.ToString.Replace("-1", "_1"))
                End If

                ' Remove existing persons information
                aryTopActors = New ArrayList
                aryDirectors = New ArrayList

                Dim nodePersons As XmlNodeList = doc.SelectNodes("Title/Persons/Person")
                For Each nodePerson As XmlNode In nodePersons
                  ' A missing Type attribute counts as "0", so that person is skipped. Each kept
                  ' Person is expected to have a Name child, and the same five-per-type limit
                  ' applies in document order.
                  If Common.GetNodeAttribute(nodePerson, "Type", "0") = "1" And aryTopActors.Count < 5 Then aryTopActors.Add(nodePerson.SelectSingleNode("Name").InnerText)
                  If Common.GetNodeAttribute(nodePerson, "Type", "0") = "2" And aryDirectors.Count < 5 Then aryDirectors.Add(nodePerson.SelectSingleNode("Name").InnerText)
                Next

                FireTopActorsChanged()
                FireDirectorsChanged()

                ' Remove existing genre information
                aryGenres = New ArrayList

                ' Genres have no limit. Every Genre element's text is added in document order.
                Dim nodeGenres As XmlNodeList = doc.SelectNodes("Title/Genres/Genre")
                For Each nodeGenre As XmlNode In nodeGenres
                  aryGenres.Add(nodeGenre.InnerText)
                Next

                FireGenresTextChanged()
              End If
            Else
              Common.WriteLog("MCML.MovieDatabaseItem.LoadQuickInfo - Data XML is not in cache", Common.LogLevel.Normal, "log.txt")
            End If
          End If
        End If
      End If
    Catch ex As Exception
      ' Any exception from either path ends the load here, and the loaded flag stays set.
      Application.Current.CaughtException(ex)
    End Try
  End Sub

End Class
#End If
