' Refreshes three pieces of display data for a movie item: its backdrop image, a trailer location
' and a list of similar titles. The data comes from the database, a local Backdrops folder or a
' web service. Each loader writes its results into instance fields (MovieId, imgBackdrop,
' strTrailer, strIMDB, arySimilarTitles) and then calls a matching Fire method. That method
' re-posts itself through DeferredInvoke until it runs on the Media Center application thread,
' where it raises the property-changed notification. Each loader catches its own exceptions and
' passes them to Application.Current.CaughtException instead of letting them propagate.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.IO
Imports System.Xml
Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.UI
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region "Variables"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Update the backdrop
    ''' </summary>
    Private Sub UpdateBackdrop()
        ' Takes one of two paths depending on IsDiscInDrive. When it is False, the cache is
        ' refreshed by the numeric objId, and the GUID is looked up only if the cache reports a
        ' change and MovieId is still empty. When it is True, the cache is refreshed by MovieId,
        ' and nothing happens if MovieId is unknown.
        Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop", 255, "log.txt")
        Try
            ' Starts False, so in offline mode, where no cache call is made, the backdrop is never
            ' reported as changed and imgBackdrop keeps its current value.
            Dim bolBackdropChanged As Boolean = False
            If Not IsDiscInDrive Then
                ' OfflineMode defaults to 0, and only the value 1 skips the cache refresh; the
                ' local file check below still runs either way.
                If CInt(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing)) <> 1 Then
                    Common.CacheBackdrop(CInt(objId), True, bolBackdropChanged)
                    Common.WriteLog("Common.CacheBackdrop - Backdrop Updated '" & bolBackdropChanged.ToString() & "'", 255, "log.txt")
                    ' The backdrop file is named after MovieId, so it has to be resolved from
                    ' tblTitles.guidMovie before the file check below can find the refreshed
                    ' image.
                    If bolBackdropChanged And MovieId = "" Then
                        Dim objConn As System.Data.Common.DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                        objConn.ConnectionString = Common.GetConnectionString(ClsConnectionString.ConnectionType.Frontend, Nothing)
                        Try
                            ' An open failure is reported but not rethrown; the State check below
                            ' then skips the lookup and MovieId stays empty.
                            Database.OpenConn(objConn)
                        Catch ex As Exception
                            Application.Current.CaughtException(ex)
                        End Try
                        If objConn.State = System.Data.ConnectionState.Open Then
                            Dim objCommand As System.Data.Common.DbCommand = objConn.CreateCommand()
                            objCommand.CommandText = "SELECT guidMovie FROM tblTitles WHERE intId = " & CInt(objId).ToString
                            Dim objDataReader As System.Data.Common.DbDataReader = Database.ExecuteReader(objCommand)
                            If objDataReader.Read Then
                                ' A NULL guidMovie leaves MovieId empty, so the file check below
                                ' is made with an empty id.
                                If Not objDataReader.IsDBNull(0) Then
                                    MovieId = objDataReader.GetValue(0).ToString
                                End If
                            End If
                            objDataReader.Close()
                            Database.CloseConn(objConn)
                        End If
                    End If
                End If
                If System.IO.File.Exists(Common.GetFilePath() & "Backdrops\" & MovieId & ".jpg") Then
                    Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop '" & MovieId & "' exists", 255, "log.txt")
                    ' The Image is built whenever the file exists, but it is only assigned and
                    ' announced when the cache call reported a change.
                    Dim newBackdrop As New Image("file://" & Common.GetFilePath.Replace("\", "/") & "Backdrops/" & MovieId & ".jpg")
                    If bolBackdropChanged Then
                        Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop '" & MovieId & "' is changed", 255, "log.txt")
                        imgBackdrop = newBackdrop
                        FireBackdropChanged()
                    Else
                        Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop '" & MovieId & "' is unchanged", 255, "log.txt")
                    End If
                Else
                    Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop for movie id '" & MovieId & "' does not exist", 255, "log.txt")
                End If
            Else
                Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Disc In Drive", 255, "log.txt")
                ' The disc path makes no database lookup, so the backdrop can only be found if
                ' MovieId was already set.
                If Not MovieId = "" Then
                    Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Movie Id is known", 255, "log.txt")
                    If CInt(Common.GetUserConfiguration("OfflineMode", "MCML Interface", 0, Nothing)) <> 1 Then
                        ' Keyed by MovieId instead of objId; bolBackdropChanged is read afterwards
                        ' exactly as on the other path.
                        Common.CacheBackdropByMovieId(MovieId, True, bolBackdropChanged)
                        Common.WriteLog("Common.CacheBackdrop - Backdrop Updated '" & bolBackdropChanged.ToString() & "'", 255, "log.txt")
                    End If
                    If System.IO.File.Exists(Common.GetFilePath() & "Backdrops\" & MovieId & ".jpg") Then
                        Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop exists", 255, "log.txt")
                        Dim newBackdrop As New Image("file://" & Common.GetFilePath.Replace("\", "/") & "Backdrops/" & MovieId & ".jpg")
                        If bolBackdropChanged Then
                            Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop is changed", 255, "log.txt")
                            imgBackdrop = newBackdrop
                            FireBackdropChanged()
                        Else
                            Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop is unchanged", 255, "log.txt")
                        End If
                    Else
                        Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Backdrop does not exist", 255, "log.txt")
                    End If
                Else
                    Common.WriteLog("MCML.MovieDatabaseItem.UpdateBackdrop - Movie Id is not known", 255, "log.txt")
                End If
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fires that the backdrop is Changed
    ''' </summary>
    Private Sub FireBackdropChanged()
        ' Notifications are raised only on the application thread; from any other thread the
        ' method queues itself and returns at once, so the notification happens later.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Backdrop")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireBackdropChanged)
        End If
    End Sub

    ''' <summary>
    ''' Load the Trailer
    ''' </summary>
    Private Sub LoadTrailer()
        ' Resolves the trailer in order: first a local file or directory recorded in
        ' tblTitlePersonal, then a web service feed looked up by the IMDB id. A strTrailer that is
        ' already non-Nothing skips both lookups, and the notification fires only if some path
        ' produced a value.
        Common.WriteLog("MCML.MovieDatabaseItem.LoadTrailer", 255, "log.txt")
        Try
            If Not IsDiscInDrive Then
                Dim objConn As System.Data.Common.DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                ' Uses the Playback connection type, which is a different connection string from
                ' the Frontend one used for the backdrop lookup.
                objConn.ConnectionString = Common.GetConnectionString(ClsConnectionString.ConnectionType.Playback, Nothing)
                Try
                    Database.OpenConn(objConn)
                Catch ex As Exception
                    Application.Current.CaughtException(ex)
                End Try

                If objConn.State = System.Data.ConnectionState.Open Then
                    Try

                        ' Nothing means the trailer is still unresolved; any earlier value,
                        ' including one from a previous call, is kept.
                        If strTrailer Is Nothing Then
                            Dim objCommand As System.Data.Common.DbCommand = objConn.CreateCommand()
                            objCommand.CommandText = "SELECT nvcLocalTrailer FROM tblTitlePersonal WHERE intTitle = " & CInt(objId).ToString
                            Dim objDataReader As System.Data.Common.DbDataReader = Database.ExecuteReader(objCommand)
                            If objDataReader.Read Then
                                Dim nvcTrailer As String = ""

                                If Not objDataReader.IsDBNull(0) Then
                                    nvcTrailer = objDataReader.GetString(0)
                                End If
                                ' A NULL column leaves nvcTrailer as "", which is neither an
                                ' existing file nor an existing directory, so strTrailer stays
                                ' Nothing and the web lookup is tried.
                                If File.Exists(nvcTrailer) Then
                                    strTrailer = nvcTrailer
                                Else
                                    ' A directory path is accepted as a trailer as well as a
                                    ' single file.
                                    If Directory.Exists(nvcTrailer) Then
                                        strTrailer = nvcTrailer
                                    End If
                                End If
                            End If
                            objDataReader.Close()
                        End If

                        If strTrailer Is Nothing Then
                            ' The VB string comparison treats Nothing and "" as equal, so an unset
                            ' strIMDB also triggers the query.
                            If strIMDB = "" Then
                                Dim objCommand As System.Data.Common.DbCommand = objConn.CreateCommand()
                                objCommand.CommandText = "SELECT nvcIMDB FROM tblTitles WHERE intId = " & CInt(objId).ToString
                                Dim objDataReader As System.Data.Common.DbDataReader = Database.ExecuteReader(objCommand)
                                If objDataReader.Read Then
                                    If Not objDataReader.IsDBNull(0) Then
                                        strIMDB = objDataReader.GetString(0)
                                    End If
                                End If
                                objDataReader.Close()
                            End If
                        End If

                    Finally
                        ' The Finally closes the connection even if a query throws; the exception
                        ' then reaches the outer Catch and no notification is fired.
                        Database.CloseConn(objConn)
                    End Try
                End If
            End If

            ' Also reached when a disc is in the drive, in which case only an strIMDB value set
            ' earlier can drive the web lookup.
            If strTrailer Is Nothing Then
                If Not strIMDB = "" Then
                    Common.WriteLog("MCML.MovieDatabaseItem.LoadTrailer - IMDB Id is known", 255, "log.txt")
                    ' MinimumTimeOut is in seconds (default 5) and is multiplied to milliseconds
                    ' below, so 5 becomes a 5000 ms request timeout.
                    Dim intMinTimeOut As Integer = CInt(Common.GetMachineConfiguration("MinimumTimeOut", "WebService", 5))

                    Dim objWebService As New WebService.WebServiceV3()
                    Application.Current.EnsureWebServiceHandShake(objWebService, 0)

                    objWebService.Timeout = intMinTimeOut * 1000

                    Dim objXmlMovie As XmlNode = Nothing
                    ' Any web service or network error is swallowed here, leaving objXmlMovie as
                    ' Nothing so the trailer simply stays unresolved.
                    Try
                        If My.Computer.Network.IsAvailable Then
                            ' Without a handshake string no request is sent at all.
                            If Not Application.Current.strWebServiceHandShake Is Nothing Then
                                ' Sends the country, a maximum bitrate (default 2048) and a
                                ' language code (default 1033) from the user configuration.
                                objXmlMovie = objWebService.LoadTrailerFeeds(Application.Current.strWebServiceHandShake, strIMDB, Common.GetUserConfiguration("Country", "", "", Nothing).ToString(), True, _
                                                                             CInt(Common.GetUserConfiguration("Trailers-MaxBitrate", "MCML Interface", 2048, Nothing)), CInt(Common.GetUserConfiguration("Language", "", "1033", Nothing)))
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    If Not objXmlMovie Is Nothing Then
                        If Common.GetNodeAttribute(objXmlMovie, "status", "") = "ok" Then
                            ' Only the first Feeds/Feed node is used. A response with status "ok"
                            ' but no such node makes InnerText throw, which is handled by the
                            ' outer Catch.
                            strTrailer = objXmlMovie.SelectSingleNode("Feeds/Feed").InnerText
                        End If
                    End If
                Else
                    Common.WriteLog("MCML.MovieDatabaseItem.LoadTrailer - IMDB Id is not known", 255, "log.txt")
                End If
            End If

            ' No notification is raised when every path failed, so listeners only hear about a
            ' found trailer.
            If Not strTrailer Is Nothing Then
                FireTrailerChanged()
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fires that the trailer is Changed
    ''' </summary>
    Private Sub FireTrailerChanged()
        ' Same thread hand-off as FireBackdropChanged, raising the "Trailer" notification instead.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Trailer")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireTrailerChanged)
        End If
    End Sub

    ''' <summary>
    ''' Load Similar Titles
    ''' </summary>
    Private Sub LoadSimilarTitles()
        ' Builds the parental filter values, runs the similar-titles query and appends up to 15
        ' ids to arySimilarTitles. It then hands the ids to the collection on the application
        ' thread and sets bolSimilarTitlesLoadDone.
        Common.WriteLog("MCML.MovieDatabaseItem.LoadSimilarTitles", 255, "log.txt")
        Try
            If Not IsDiscInDrive Then
                ' The current parental settings are captured into locals so that an unlock can
                ' override them below without touching the application's values.
                Dim intParentalLevel As Integer = Application.Current.ParentalLevel
                Dim intParentalTVLevel As Integer = Application.Current.ParentalTVLevel
                Dim bolParentalBlockUnrated As Boolean = Application.Current.ParentalBlockUnrated
                Dim intParentalCategoryRestriction As Integer = Application.Current.ParentalCategoryRestriction
                Dim intParentalCategoryExclude As Integer = Application.Current.ParentalCategoryExclude
                Dim intParentalCategoryInclude As Integer = Application.Current.ParentalCategoryInclude

                If Not Application.Current Is Nothing Then
                    If Application.Current.ParentalControlsUnlocked Then
                        ' When parental controls are unlocked, both levels are raised to 8 and
                        ' every category filter and the unrated block are cleared before being
                        ' passed to the query.
                        intParentalLevel = 8
                        intParentalTVLevel = 8
                        bolParentalBlockUnrated = False
                        intParentalCategoryRestriction = 0
                        intParentalCategoryExclude = 0
                        intParentalCategoryInclude = 0
                    End If
                End If

                ' Passed to the query as the unrated flag: 1 when unrated titles are not blocked,
                ' 0 when they are.
                Dim intUnrated As Integer = 1
                If bolParentalBlockUnrated Then
                    intUnrated = 0
                End If

                Dim objConn As System.Data.Common.DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
                objConn.ConnectionString = Common.GetConnectionString(ClsConnectionString.ConnectionType.PI, Nothing)
                Try
                    Database.OpenConn(objConn)
                Catch ex As Exception
                    Application.Current.CaughtException(ex)
                End Try

                ' If the connection failed to open, nothing is loaded and bolSimilarTitlesLoadDone
                ' stays unchanged.
                If objConn.State = System.Data.ConnectionState.Open Then
                    Dim objCommand As System.Data.Common.DbCommand = objConn.CreateCommand()
                    ' Keeps only titles with a positive intPoints score from fnGetSimilarTitles,
                    ' highest score first, capped at 15 rows.
                    objCommand.CommandText = "SELECT TOP (15) tblTitles.intId " & _
                                             "FROM tblTitles, fnGetSimilarTitles(" & Id.ToString() & ", 1, " & intParentalLevel.ToString() & ", " & intParentalTVLevel.ToString() & ", " & intUnrated & ", " & intParentalCategoryRestriction.ToString() & ", " & intParentalCategoryExclude.ToString() & ", " & intParentalCategoryInclude.ToString() & ", 1) tblGetTitles " & _
                                             "WHERE tblTitles.intId = tblGetTitles.intTitle AND tblGetTitles.intPoints > 0 " & _
                                             "ORDER BY intPoints DESC"
                    ' CommandTimeout is in seconds, so the query may run for up to 150 seconds
                    ' before failing into the outer Catch.
                    objCommand.CommandTimeout = 150
                    Common.WriteLog(objCommand.CommandText, 255, "log.txt")

                    Dim objDataReader As System.Data.Common.DbDataReader = Database.ExecuteReader(objCommand)

                    Dim intId As Integer
                    Common.WriteLog("MCML.MovieCollection.LoadSimilarTitles - Adding Ids", 255, "log.txt")
                    ' Ids are appended without clearing arySimilarTitles first, so each completed
                    ' call adds its rows to whatever is already there.
                    Do While objDataReader.Read
                        intId = objDataReader.GetInt32(0)
                        arySimilarTitles.Add(intId)
                    Loop

                    Database.CloseConn(objConn)

                    ' The notification is requested before the done flag is set. Because
                    ' FireSimilarTitlesChanged may defer itself, the flag can become True before
                    ' the collection is filled.
                    FireSimilarTitlesChanged()
                    bolSimilarTitlesLoadDone = True

                End If
            End If
        Catch ex As Exception
            Application.Current.CaughtException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fires the similar titles changed event
    ''' </summary>
    Private Sub FireSimilarTitlesChanged()
        ' The collection is filled from arySimilarTitles only on the application thread,
        ' immediately before the "SimilarTitles" notification, so listeners see the loaded titles
        ' when they respond.
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            colSimilarTitles.LoadByTitleIds(arySimilarTitles)
            Me.FirePropertyChanged("SimilarTitles")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireSimilarTitlesChanged)
        End If
    End Sub

#End Region

End Class
