' A command item that carries a title, an optional sort title, an image file path and a loaded
' image for display in a Media Center list. Setting Title, SortTitle or Image raises a
' property-change notice, which is moved onto the UI application thread when the value is set from
' another thread. Changes to ImageFile raise no notice. SortTitle falls back to Title while its
' own value is empty.
Imports System
Imports Microsoft.MediaCenter.UI

Public Class GalleryItem
    Inherits Command

    Friend strTitle As String
    Friend strSortTitle As String
    Friend strImageFile As String
    ''' <summary>
    ''' Starts as Nothing, and nothing here loads it from strImageFile, so it stays empty until the
    ''' Image property is set.
    ''' </summary>
    Dim imgImage As Image = Nothing

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal owner As IModelItemOwner)
        MyBase.New(owner)
    End Sub

    Public Sub New(ByVal owner As IModelItemOwner, ByVal Title As String, ByVal SortTitle As String, ByVal ImageFile As String)
        MyBase.New(owner)
        strTitle = Title
        strSortTitle = SortTitle
        strImageFile = ImageFile
    End Sub

    Public Property Title() As String
        Get
            Return strTitle
        End Get
        Set(ByVal value As String)
            strTitle = value
            Me.FireTitleChanged()
        End Set
    End Property
    ''' <summary>
    ''' When called off the application thread, it queues itself through DeferredInvoke so
    ''' FirePropertyChanged only ever runs on the UI thread. The sort-title and image notifiers
    ''' follow the same pattern.
    ''' </summary>
    Private Sub FireTitleChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Title")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireTitleChanged)
        End If
    End Sub

    Public Property SortTitle() As String
        Get
            ' VB treats Nothing = "" as true, so a missing or empty sort title returns Title
            ' instead. For example, Title "Alpha" with no sort title sorts as "Alpha".
            If strSortTitle = "" Then
                Return strTitle
            Else
                Return strSortTitle
            End If
        End Get
        Set(ByVal value As String)
            strSortTitle = value
            Me.FireSortTitleChanged()
        End Set
    End Property
    Private Sub FireSortTitleChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("SortTitle")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireSortTitleChanged)
        End If
    End Sub

    Public Property Image() As Image
        Get
            Return imgImage
        End Get
        Set(ByVal value As Image)
            imgImage = value
            Me.FireImageChanged()
        End Set
    End Property
    Private Sub FireImageChanged()
        If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
            Me.FirePropertyChanged("Image")
        Else
            Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireImageChanged)
        End If
    End Sub

    Public Property ImageFile() As String
        Get
            Return strImageFile
        End Get
        Set(ByVal value As String)
            ' Raises no change notice, so bound UI is not told about a new path.
            strImageFile = value
        End Set
    End Property

End Class
