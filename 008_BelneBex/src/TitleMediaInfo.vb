Imports System.Data.Common
Imports System.Globalization

''' <summary>
''' A title's media information (of its video file or disc): file type, video format, aspect ratio,
''' frame rate, resolution, audio tracks and subtitles, from the database. A title without it (or an
''' item that is not a title of the database, such as a disc in a drive) has empty values.
''' </summary>
Public Class TitleMediaInfo

    ''' <summary>
    ''' Holds the audio tracks in intSort order. The constructor fills it once, and AudioTracks
    ''' hands out this same list.
    ''' </summary>
    Private ReadOnly lstAudioTracks As New List(Of TitleMediaInfoAudioTrack)
    Private ReadOnly lstSubtitles As New List(Of TitleMediaInfoSubtitle)

    ''' <summary>
    ''' Each text property stays "" when Id is not numeric, when the title has no tblTitleMediaInfo
    ''' row, or when its column is NULL.
    ''' </summary>
    Public ReadOnly Property FileType As String = ""
    Public ReadOnly Property VideoFormat As String = ""
    Public ReadOnly Property SimpleFormat As String = ""
    ''' <summary>The aspect ratio, such as "2.35:1".</summary>
    Public ReadOnly Property SimpleAspectRatio As String = ""
    Public ReadOnly Property FPS As String = ""
    ''' <summary>The vertical resolution of HD video (720, 1080), else empty.</summary>
    Public ReadOnly Property DimentionNumber As String = ""

    ''' <summary>
    ''' A non-numeric Id returns before any database work, so every value stays empty. Otherwise one
    ''' connection runs three queries in turn: info, then audio tracks, then subtitles. Each reader
    ''' is disposed before the next query runs on that connection.
    ''' </summary>
    Public Sub New(ByVal Id As Object)
        ' IsNumeric accepts strings such as "42", which CInt turns into 42 in each query. A
        ' fractional value such as 7.6 is rounded by CInt, to 8.
        If Not IsNumeric(Id) Then Return
        Dim conn As DbConnection = DbProviderFactories.GetFactory(Common.GetDatabaseProviderName()).CreateConnection()
        conn.ConnectionString = Common.GetConnectionString(5, Nothing)
        Database.OpenConn(conn)
        Try
            Using rdrInfo As DbDataReader = Database.ExecuteReader(NewCommand(conn, "SELECT nvcFileType, nvcVideoFormat, nvcFormat, nvcAspectRatio, nvcFPS, intDimention FROM tblTitleMediaInfo WHERE intTitle = @intTitle", CInt(Id)))
                ' Only the first row is read. With no row, the six properties keep their ""
                ' defaults.
                If rdrInfo.Read() Then
                    FileType = ReadText(rdrInfo, 0)
                    VideoFormat = ReadText(rdrInfo, 1)
                    SimpleFormat = ReadText(rdrInfo, 2)
                    SimpleAspectRatio = ReadText(rdrInfo, 3)
                    FPS = ReadText(rdrInfo, 4)
                    ' intDimention is read as an Int32 and stored as text, so 1080 becomes "1080".
                    ' NULL leaves "".
                    If Not rdrInfo.IsDBNull(5) Then DimentionNumber = rdrInfo.GetInt32(5).ToString()
                End If
            End Using
            Using rdrTracks As DbDataReader = Database.ExecuteReader(NewCommand(conn, "SELECT nvcType, nvcCodec, nvcFormat, nvcLanguage, nvcChannels FROM tblTitleAudioTracks WHERE intTitle = @intTitle ORDER BY intSort", CInt(Id)))
                Do While rdrTracks.Read()
                    ' The language code goes in twice: as stored, and as DisplayLanguage turns it
                    ' into a name. An unknown code appears unchanged in both.
                    lstAudioTracks.Add(New TitleMediaInfoAudioTrack(ReadText(rdrTracks, 0), ReadText(rdrTracks, 1), ReadText(rdrTracks, 2), ReadText(rdrTracks, 3), DisplayLanguage(ReadText(rdrTracks, 3)), ReadText(rdrTracks, 4)))
                Loop
            End Using
            Using rdrSubtitles As DbDataReader = Database.ExecuteReader(NewCommand(conn, "SELECT nvcLanguage FROM tblTitleSubtitles WHERE intTitle = @intTitle ORDER BY intSort", CInt(Id)))
                Do While rdrSubtitles.Read()
                    lstSubtitles.Add(New TitleMediaInfoSubtitle(ReadText(rdrSubtitles, 0), DisplayLanguage(ReadText(rdrSubtitles, 0))))
                Loop
            End Using
        Finally
            ' The connection is closed even when a query throws. The exception still reaches the
            ' caller, and a half-built object is never returned.
            Database.CloseConn(conn)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so a caller's changes alter this object's tracks.
    ''' </summary>
    Public ReadOnly Property AudioTracks As List(Of TitleMediaInfoAudioTrack)
        Get
            Return lstAudioTracks
        End Get
    End Property

    Public ReadOnly Property Subtitles As List(Of TitleMediaInfoSubtitle)
        Get
            Return lstSubtitles
        End Get
    End Property

    Private Shared Function NewCommand(ByVal conn As DbConnection, ByVal strSql As String, ByVal intTitle As Integer) As DbCommand
        Dim cmd As DbCommand = conn.CreateCommand()
        cmd.CommandText = strSql
        Dim prmTitle As DbParameter = cmd.CreateParameter()
        prmTitle.ParameterName = "@intTitle"
        prmTitle.Value = intTitle
        cmd.Parameters.Add(prmTitle)
        Return cmd
    End Function

    Private Shared Function ReadText(ByVal rdrInfo As DbDataReader, ByVal intColumn As Integer) As String
        ' Maps NULL to "", because GetString throws on a NULL column. The column must hold text.
        Return If(rdrInfo.IsDBNull(intColumn), "", rdrInfo.GetString(intColumn))
    End Function

    ''' <summary>A language code's name in the user's language ("de" gives "German" in English).</summary>
    Private Shared Function DisplayLanguage(ByVal strLanguage As String) As String
        Try
            ' For a specific code such as "en-US", Parent is the neutral culture "en", so the name
            ' leaves out the region.
            Return New CultureInfo(strLanguage).Parent.DisplayName
        Catch ex As CultureNotFoundException
            ' A code that .NET does not know is returned as given. Only CultureNotFoundException
            ' is caught; other exceptions propagate.
            Return strLanguage
        End Try
    End Function

End Class

''' <summary>
''' An audio track's stored text values. They are set once by the constructor and read-only
''' afterwards.
''' </summary>
Public Class TitleMediaInfoAudioTrack
    Public ReadOnly Property Type As String
    Public ReadOnly Property Codec As String
    Public ReadOnly Property Format As String
    Public ReadOnly Property Language As String
    Public ReadOnly Property DisplayLanguage As String
    Public ReadOnly Property Channels As String

    Public Sub New(ByVal Type As String, ByVal Codec As String, ByVal Format As String, ByVal Language As String, ByVal DisplayLanguage As String, ByVal Channels As String)
        Me.Type = Type
        Me.Codec = Codec
        Me.Format = Format
        Me.Language = Language
        Me.DisplayLanguage = DisplayLanguage
        Me.Channels = Channels
    End Sub
End Class

''' <summary>
''' A subtitle's language code and the name it displays as. Both are set once.
''' </summary>
Public Class TitleMediaInfoSubtitle
    Public ReadOnly Property Language As String
    Public ReadOnly Property DisplayLanguage As String

    Public Sub New(ByVal Language As String, ByVal DisplayLanguage As String)
        Me.Language = Language
        Me.DisplayLanguage = DisplayLanguage
    End Sub
End Class

''' <summary>An audio track as the details page lists it (a copy, so the page may change it).</summary>
Public Class ExtendedTitleMediaInfoAudioTrack
    Inherits TitleMediaInfoAudioTrack

    ''' <summary>
    ''' Passes every value to the base constructor unchanged.
    ''' </summary>
    Public Sub New(ByVal Type As String, ByVal Codec As String, ByVal Format As String, ByVal Language As String, ByVal DisplayLanguage As String, ByVal Channels As String)
        MyBase.New(Type, Codec, Format, Language, DisplayLanguage, Channels)
    End Sub
End Class

''' <summary>A subtitle as the details page lists it.</summary>
Public Class ExtendedTitleMediaInfoSubtitle
    Inherits TitleMediaInfoSubtitle

    ''' <summary>
    ''' Passes both values to the base constructor unchanged.
    ''' </summary>
    Public Sub New(ByVal Language As String, ByVal DisplayLanguage As String)
        MyBase.New(Language, DisplayLanguage)
    End Sub
End Class
