Imports Microsoft.MediaCenter.UI

''' <summary>
''' A tree the pages show (a folder picker): nodes expand into their child nodes on demand, and the
''' tree tells its nodes when one is checked.
''' </summary>
Public Class TreeView
    Inherits ModelItem

    Public Event CheckedNodeChanged(ByVal sender As Object, ByVal e As TreeNodeEventArgs)

    Friend Sub OnCheckedNodeChanged(ByVal objNode As TreeNode)
        RaiseEvent CheckedNodeChanged(Me, New TreeNodeEventArgs(objNode))
    End Sub

End Class

Public Class TreeNodeEventArgs
    Inherits EventArgs

    Public ReadOnly Property Node As TreeNode

    Public Sub New(ByVal objNode As TreeNode)
        Node = objNode
    End Sub

End Class

''' <summary>A node of a tree; checking it tells its tree.</summary>
Public Class TreeNode
    Inherits ModelItem

    Private ReadOnly lstChildNodes As New List(Of TreeNode)
    Private ReadOnly objChecked As New CheckedState(Me)

    Public Sub New(ByVal title As String)
        Me.Title = title
    End Sub

    Public ReadOnly Property Title As String
    Public Property HasChildNodes As Boolean
    Public Property TreeView As TreeView
    Public Property Level As Integer

    Public ReadOnly Property ChildNodes As List(Of TreeNode)
        Get
            Return lstChildNodes
        End Get
    End Property

    Public ReadOnly Property Checked As CheckedState
        Get
            Return objChecked
        End Get
    End Property

    ''' <summary>Fills ChildNodes as the node expands; a subclass lists them, and calls this to tell the page.</summary>
    Public Overridable Sub GetChildNodes()
        FirePropertyChanged("ChildNodes")
    End Sub

    ''' <summary>Whether a node is checked; checking it tells the tree.</summary>
    Public Class CheckedState
        Private ReadOnly objNode As TreeNode
        Private bolValue As Boolean

        Friend Sub New(ByVal objOwner As TreeNode)
            objNode = objOwner
        End Sub

        Public Property Value As Boolean
            Get
                Return bolValue
            End Get
            Set(ByVal value As Boolean)
                If value = bolValue Then Return
                bolValue = value
                If value AndAlso objNode.TreeView IsNot Nothing Then objNode.TreeView.OnCheckedNodeChanged(objNode)
            End Set
        End Property
    End Class

End Class
