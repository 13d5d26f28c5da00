Imports Microsoft.MediaCenter.UI

''' <summary>
''' A menu the pages show: the entries that differ per menu, the entries every menu ends with (such
''' as Cancel), and the command run when the menu is left without a choice.
''' </summary>
Public Class MenuData
    Inherits ModelItem

    Private ReadOnly lstUniqueItems As New List(Of MenuItem)
    Private ReadOnly lstSharedItems As New List(Of MenuItem)

    Public Property CancelCommand As Command

    Public ReadOnly Property UniqueItems() As List(Of MenuItem)
        Get
            Return lstUniqueItems
        End Get
    End Property

    Public ReadOnly Property SharedItems() As List(Of MenuItem)
        Get
            Return lstSharedItems
        End Get
    End Property

End Class
