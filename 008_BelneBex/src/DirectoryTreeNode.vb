' Represents a file-system folder in a tree, reading its subfolders from disk only when
' GetChildNodes is called. On construction each node subscribes to its tree's CheckedNodeChanged
' event, so checking one node unchecks every other node that is still listening. Rebuilding the
' children first unsubscribes the old subtree, so discarded nodes stop reacting to later events.
Option Strict On
Option Explicit On

Imports System.IO
Public Class DirectoryTreeNode
	Inherits TreeNode

	Public Property FullPath() As String
		Get
			Return _fullPath
		End Get
		Set(ByVal value As String)
			_fullPath = value
			' A folder that does not exist gives False without being listed. A folder that cannot
			' be listed throws here, and therefore from the constructor as well.
			HasChildNodes = Directory.Exists(_fullPath) AndAlso Directory.GetDirectories(_fullPath).Length > 0
		End Set
	End Property
	Private _fullPath As String = String.Empty

	Public Sub New(ByVal title As String, ByVal fullPath1 As String, ByVal treeView1 As TreeView)
		MyBase.New(title)

		FullPath = fullPath1

		Me.TreeView = treeView1

		AddHandler treeView1.CheckedNodeChanged, AddressOf TreeView_OnCheckedNodeChanged
	End Sub

	Public Overrides Sub GetChildNodes()
		If Not String.IsNullOrEmpty(FullPath) Then
			' Cleared first so that expanding the same node again does not duplicate children. The
			' cleared nodes stop listening to the tree.
			For Each node As DirectoryTreeNode In ChildNodes
				node.StopListening()
			Next
			ChildNodes.Clear()

			For Each dir As String In Directory.GetDirectories(FullPath)
				Try
					' Constructing the child lists its own subfolders, so access and I/O failures
					' are caught one folder at a time. A failing folder is left out, and the
					' remaining siblings are still added.
					Dim node As New DirectoryTreeNode(Path.GetFileName(dir), dir, TreeView)
					node.Level = Level + 1
					node.TreeView = TreeView
					node.HasChildNodes = (Directory.GetDirectories(node.FullPath).Length > 0)
					ChildNodes.Add(node)
                   Catch excErr As UnauthorizedAccessException
                       System.Diagnostics.Debug.WriteLine(excErr)
                   Catch excErr As DriveNotFoundException
                       System.Diagnostics.Debug.WriteLine(excErr)
                   Catch excErr As IOException
                       System.Diagnostics.Debug.WriteLine(excErr)
                   End Try
               Next
			' Counts only the children actually added, so a folder whose subfolders all failed
			' shows no expander.
			HasChildNodes = ChildNodes.Count > 0
		End If
		MyBase.GetChildNodes()
       End Sub

	Public Overrides Function ToString() As String
		Return FullPath
	End Function

	Private Sub StopListening()
		RemoveHandler TreeView.CheckedNodeChanged, AddressOf TreeView_OnCheckedNodeChanged
		For Each node As DirectoryTreeNode In ChildNodes
			node.StopListening()
		Next
	End Sub

	Private Sub TreeView_OnCheckedNodeChanged(ByVal sender As Object, ByVal e As TreeNodeEventArgs)
		Checked.Value = e.Node Is Me
       End Sub
   End Class
