''' <summary>An option of a choice: the text shown and the value it stands for.</summary>
Public Class ListItem

    Private ReadOnly strText As String
    Private ReadOnly objItem As Object

    Public Sub New(ByVal Text As String, ByVal Item As Object)
        strText = Text
        objItem = Item
    End Sub

    Public ReadOnly Property Text() As String
        Get
            Return strText
        End Get
    End Property

    Public ReadOnly Property Item() As Object
        Get
            Return objItem
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return strText
    End Function

End Class
