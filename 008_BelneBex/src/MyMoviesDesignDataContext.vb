' Holds view-model objects for Media Center markup: a focusable choice list, and a virtual item
' list that supports jump-to-title search. ChoiceCollection wraps one Choice with a selected index
' and a focus flag. Collection owns a VirtualList, exposed through Items, and tracks two selection
' indexes. FindContentItem searches the list and reports the result as a relative offset through
' JumpTo, whose change notification is always raised on the application thread.
#Region "Imports"
Imports Microsoft.MediaCenter.UI
Imports Microsoft.MediaCenter
#End Region

#Region "ChoiceCollection"
Public Class ChoiceCollection : Inherits ModelItem

#Region "Variables"

 Private bolHasFocus As Boolean = False
 Private choChoice As New Choice
 ''' <summary>
 ''' Starts at 0, unlike Collection, whose indexes start at -1 meaning nothing selected yet.
 ''' </summary>
 Private intSelectedIndex As Integer = 0

#End Region

#Region "Properties"

 Public Property SelectedIndex() As Integer
  Get
   Return intSelectedIndex
  End Get
  Set(ByVal Value As Integer)
   intSelectedIndex = Value
   FirePropertyChanged("SelectedIndex")
  End Set
 End Property

 Public Overridable ReadOnly Property Choice() As Choice
  Get
   Return choChoice
  End Get
 End Property
 Public Property HasFocus() As Boolean
  Get
   Return bolHasFocus
  End Get
  Set(ByVal Value As Boolean)
   bolHasFocus = Value
   FireHasFocusChanged()
  End Set
 End Property
 ''' <summary>
 ''' Focus changes may be set from other threads; off the application thread, the method re-queues
 ''' itself with DeferredInvoke before raising the change.
 ''' </summary>
 Private Sub FireHasFocusChanged()
  If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
   FirePropertyChanged("HasFocus")
  Else
   Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireHasFocusChanged)
  End If
 End Sub

#End Region

End Class
#End Region

Public Class Collection : Inherits ModelItem

#Region "Variables"

 Private intSelectedIndex As Integer = -1
 Private intActualSelectedIndex As Integer = -1
 Private intJumpTo As Integer = -1

 ''' <summary>
 ''' Friend so other code in the assembly can fill the list; Items returns this same instance.
 ''' </summary>
 Friend lstVirtualItems As New VirtualList()

#End Region

#Region "Methods"

 ''' <summary>
 ''' Finds the first item whose SortTitle starts with strSearch, ignoring case, and sets JumpTo to
 ''' its distance from SelectedIndex. With SelectedIndex 3 and a match at index 10, JumpTo becomes
 ''' 7; with the initial SelectedIndex of -1, a match at 0 gives 1. Null, empty or unmatched
 ''' searches leave JumpTo unchanged.
 ''' </summary>
 Public Sub FindContentItem(ByVal strSearch As String)
  WriteLog("FindContentItem - " & strSearch, Logging.Log.Frequency.Verbose, "log.txt")

  Try

   If strSearch IsNot Nothing Then
    If Not strSearch = "" Then
     If lstVirtualItems IsNot Nothing Then
      For i As Integer = 0 To lstVirtualItems.Count - 1
       ' An entry that is not a GalleryItem makes CType throw, which ends the search through the
       ' outer handler.
       Dim galItem As GalleryItem = CType(lstVirtualItems(i), GalleryItem)
       If Not galItem Is Nothing Then
        If Not galItem.SortTitle Is Nothing Then
         If Not galItem.SortTitle = "" Then
          If galItem.SortTitle.ToLower.StartsWith(strSearch.ToLower) Then
           WriteLog("FindContentItem - Found '" & i & "'", Logging.Log.Frequency.Verbose, "log.txt")
           WriteLog("FindContentItem - SelectedIndex '" & SelectedIndex & "'", Logging.Log.Frequency.Verbose, "log.txt")
           Dim intMoveBy As Integer = i - SelectedIndex
           WriteLog("FindContentItem - JumpTo '" & intMoveBy & "'", Logging.Log.Frequency.Verbose, "log.txt")
           JumpTo = intMoveBy
           Exit For
          End If
         End If
        End If
       End If
      Next
     End If
    End If
   End If

  Catch ex As System.Exception
   Application.Current.CaughtException(ex)
  End Try
 End Sub

#End Region

#Region "Properties"

 Public Property SelectedIndex() As Integer
  Get
   Return intSelectedIndex
  End Get
  Set(ByVal Value As Integer)
   intSelectedIndex = Value
   FirePropertyChanged("SelectedIndex")
  End Set
 End Property
 Public Property ActualSelectedIndex() As Integer
  Get
   Return intActualSelectedIndex
  End Get
  Set(ByVal Value As Integer)
   intActualSelectedIndex = Value
   FirePropertyChanged("ActualSelectedIndex")
  End Set
 End Property
 ''' <summary>
 ''' JumpTo holds a relative move, not an absolute index, and is logged on every set.
 ''' </summary>
 Public Property JumpTo() As Integer
  Get
   Return intJumpTo
  End Get
  Set(ByVal Value As Integer)
   intJumpTo = Value
   WriteLog("JumpTo - " & intJumpTo.ToString, Logging.Log.Frequency.Verbose, "log.txt")
   FireJumpToChanged()
  End Set
 End Property
 ''' <summary>
 ''' Writes the same field as JumpTo, but always raises the change through a one-tick
 ''' DeferredInvoke, even on the application thread.
 ''' </summary>
 Public Property JumpToDeferred() As Integer
  Get
   Return intJumpTo
  End Get
  Set(ByVal Value As Integer)
   intJumpTo = Value
   WriteLog("JumpTo - " & intJumpTo.ToString, Logging.Log.Frequency.Verbose, "log.txt")
   Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf Me.FireJumpToChanged, New TimeSpan(1))
  End Set
 End Property
 Private Sub FireJumpToChanged()
  If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
   FirePropertyChanged("JumpTo")
  Else
   Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf Me.FireJumpToChanged)
  End If
 End Sub

 Public Overridable ReadOnly Property Items() As VirtualList
  Get
   WriteLog("MCML.Collection.Items.Get", Logging.Log.Frequency.Verbose, "log.txt")
   Return lstVirtualItems
  End Get
 End Property

#End Region

End Class
