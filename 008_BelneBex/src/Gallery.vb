' Represents a movie as a gallery item that holds its title, sort title and image path, plus media
' details built only when first read. AudioTracks and Subtitles copy entries from the Friend field
' itmMediaInfo into extended lists and cache the result. Actors and Crew create empty collections
' on demand. Code must set itmMediaInfo before the first read of either track list.
' MovieDatabaseItem extends MovieItem as a partial class and declares no members here.
Imports Microsoft.MediaCenter.UI
Imports MyMoviesCommon
Imports System.Collections.Generic
Imports Microsoft.MediaCenter

' Define gallery items
Public Class MovieItem
    Inherits GalleryItem

#Region "Enums"

#End Region

#Region "Fields"

    Friend colActors As PersonCollection = Nothing
    Friend colCrew As PersonCollection = Nothing

    ''' <summary>
    ''' This is the source for AudioTracks and Subtitles; a list built while it is Nothing stays
    ''' empty and is kept in the cache.
    ''' </summary>
    Friend itmMediaInfo As TitleMediaInfo = Nothing

    Friend lstAudioTracks As List(Of ExtendedTitleMediaInfoAudioTrack) = Nothing

    Friend lstSubtitles As List(Of ExtendedTitleMediaInfoSubtitle) = Nothing

#End Region

#Region "Methods"

    Public Sub New(ByVal owner As IModelItemOwner, ByVal Title As String, ByVal SortTitle As String, ByVal ImageFile As String)
        MyBase.New(owner)
        strTitle = Title
        strSortTitle = SortTitle
        strImageFile = ImageFile
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property AudioTracks() As List(Of ExtendedTitleMediaInfoAudioTrack)
        Get

            ' The list is built only once, so later changes to itmMediaInfo are not seen unless
            ' lstAudioTracks is set back to Nothing.
            If lstAudioTracks Is Nothing Then
                lstAudioTracks = New List(Of ExtendedTitleMediaInfoAudioTrack)()

                If Not itmMediaInfo Is Nothing Then
                    For Each t As TitleMediaInfoAudioTrack In itmMediaInfo.AudioTracks
                        lstAudioTracks.Add(New ExtendedTitleMediaInfoAudioTrack(t.Type, t.Codec, t.Format, t.Language, t.DisplayLanguage, t.Channels))
                    Next t
                End If
            End If

            Return lstAudioTracks

        End Get
    End Property

    Public ReadOnly Property Subtitles() As List(Of ExtendedTitleMediaInfoSubtitle)
        Get

            If lstSubtitles Is Nothing Then
                lstSubtitles = New List(Of ExtendedTitleMediaInfoSubtitle)()

                If Not itmMediaInfo Is Nothing Then
                    ' Only the language and display language are copied from each subtitle entry.
                    For Each t As TitleMediaInfoSubtitle In itmMediaInfo.Subtitles
                        lstSubtitles.Add(New ExtendedTitleMediaInfoSubtitle(t.Language, t.DisplayLanguage))
                    Next t
                End If
            End If

            Return lstSubtitles

        End Get
    End Property

    Public ReadOnly Property Actors() As PersonCollection
        Get

            ' The collection is created on first read, so callers always get a collection and
            ' never Nothing.
            If colActors Is Nothing Then colActors = New PersonCollection()
            Return colActors

        End Get
    End Property

    Public ReadOnly Property Crew() As PersonCollection
        Get

            If colCrew Is Nothing Then colCrew = New PersonCollection()
            Return colCrew

        End Get
    End Property


    Public ReadOnly Property DetailText() As String
        Get
            ' This always returns an empty string.
            Return ""
        End Get
    End Property
#End Region

End Class

#Region "MovieDatabaseItem Class"

Partial Public Class MovieDatabaseItem
    Inherits MovieItem

#Region "Fields"

#End Region

#Region "Methods"

#End Region

#Region "Properties"

#End Region

End Class

#End Region
