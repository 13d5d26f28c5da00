' Shows a movie genre, category or filter as a gallery item, with a display image and an optional
' backdrop picture. Complete picks the item's image file from a per-user customization folder
' first and a shared application-data folder second. The backdrop loads lazily: the first read of
' Backdrop starts a worker thread running LoadBackdrop, which assigns the property once a file is
' found. Change notifications for Backdrop and Transparent are always raised on the Media Center
' application thread. Invoking the item opens the matching movie list.
#Region "Imports"
Imports Microsoft.MediaCenter.UI
Imports System.IO
Imports System.Threading
#End Region

#Region "Category"
Public Class CategoryItem
 Inherits GalleryItem

#Region "Variables"

 Private intId As Integer
 Private strType As String
 Private imgBackdrop As Image = Nothing
 ''' <summary>
 ''' Set before the loader thread starts, so later reads of Backdrop return the cached field instead
 ''' of starting another thread; nothing here resets it.
 ''' </summary>
 Private bolBackdropLoaded As Boolean = False
 Private bolTransparent As Boolean = False

#End Region

 Public Sub New(ByVal owner As IModelItemOwner, ByVal Id As Integer, ByVal Name As String, ByVal Type As String, ByVal ImageFile As String, ByVal Transparent As Boolean)

  MyBase.New(owner, Name, Name, ImageFile)

  intId = Id
  strTitle = Name
  strType = Type
  bolTransparent = Transparent

 End Sub

#Region "Properties"

 Public ReadOnly Property Id() As Integer
  Get
   Return intId
  End Get
 End Property
 Public ReadOnly Property Name() As String
  Get
   Return strTitle
  End Get
 End Property
 Public ReadOnly Property [Type]() As String
  Get
   Return strType
  End Get
 End Property

 Public Property Transparent() As Boolean
  Get
   Return bolTransparent
  End Get
  Set(ByVal Value As Boolean)
   bolTransparent = Value
   FireTransparentChanged()
  End Set
 End Property
 ''' <summary>
 ''' Setters may run off the application thread. In that case the method queues itself with
 ''' DeferredInvoke, and the queued call, now on the application thread, raises the change.
 ''' </summary>
 Private Sub FireTransparentChanged()
  If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
   FirePropertyChanged("Transparent")
  Else
   Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireTransparentChanged)
  End If
 End Sub

 Public Property Backdrop() As Image
  Get
   ' The first read returns Nothing at once while LoadBackdrop runs in the background. The later
   ' assignment to Backdrop raises a change, so bound UI picks up the image then.
   If bolBackdropLoaded = False Then
    bolBackdropLoaded = True
    WriteLog("MCML.MovieDatabaseItem.Backdrop.Get - Starting 'LoadBackdrop' Thread", Logging.Log.Frequency.Verbose, "log.txt")
    Dim thLoadBackdrop As New Threading.Thread(AddressOf LoadBackdrop)
    thLoadBackdrop.Name = "LoadBackdrop"
    thLoadBackdrop.Start()
   End If
   Return imgBackdrop
  End Get
  Set(ByVal Value As Image)
   imgBackdrop = Value
   FireBackdropChanged()
  End Set
 End Property

#End Region

 Public Sub Complete()

  WriteLog("MCML.CategoryItem.Complete", Logging.Log.Frequency.Verbose, "log.txt")

  Try

   ' ImageFile is a base name without extension; when it is null or empty, Image is left
   ' unchanged.
   Dim strImageFile As String = ImageFile

   If Not String.IsNullOrEmpty(strImageFile) Then
    Try

     Dim strCommon As String = Nothing
     Dim strUser As String = Nothing

     ' Only the types "Genre", "Category" and "Filter" get folders; any other type leaves both
     ' paths Nothing.
     Select Case strType
      Case "Genre"
       strCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Genres"
       strUser = GetFilePath() & "User Customization\Genres"
      Case "Category"
       strCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Categories"
       strUser = GetFilePath() & "User Customization\Categories"
      Case "Filter"
       strCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Filters"
       strUser = GetFilePath() & "User Customization\Filters"
     End Select

     If File.Exists(strUser & "\" & strImageFile & ".png") Then
      Image = New Image("file://" & strUser.Replace("\", "/") & "/" & strImageFile & ".png")
     ElseIf File.Exists(strUser & "\" & strImageFile & ".jpg") Then
      Image = New Image("file://" & strUser.Replace("\", "/") & "/" & strImageFile & ".jpg")
     ElseIf File.Exists(strCommon & "\" & strImageFile & ".png") Then
      Image = New Image("file://" & strCommon.Replace("\", "/") & "/" & strImageFile & ".png")
     ElseIf File.Exists(strCommon & "\" & strImageFile & ".jpg") Then
      Image = New Image("file://" & strCommon.Replace("\", "/") & "/" & strImageFile & ".jpg")
     End If

    Catch ex As System.Exception
     WriteLog("MCML.CategoryItem.Complete - Loading photo from file '" & ImageFile & "' failed", Logging.Log.Frequency.Verbose, "log.txt")
    End Try
   End If

  Catch ex As System.Exception
   Application.Current.CaughtException(ex)
  End Try
 End Sub

#Region "Backdrops"

 Private Sub LoadBackdrop()

  WriteLog("MCML.CategoryItem.LoadBackdrop", Logging.Log.Frequency.Verbose, "log.txt")

  Try

   bolBackdropLoaded = True

   ' Nothing is loaded when a backdrop was already assigned through the setter.
   If imgBackdrop Is Nothing Then

    ' Backdrops count as enabled only when "Backdrop-DisplayQuality" is non-empty. The user
    ' setting is read first, with the machine setting as its default and "" as the machine
    ' default.
    If Not CStr(GetUserConfiguration("Backdrop-DisplayQuality", "", GetMachineConfiguration("Backdrop-DisplayQuality", "", ""), Nothing)) = "" Then

     Try

      Dim strImageCommon As String = Nothing
      Dim strImageUser As String = Nothing

      Select Case strType
       Case "Genre"
        strImageCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Genres"
        strImageUser = GetFilePath() & "User Customization\Genres"
       Case "Category"
        strImageCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Categories"
        strImageUser = GetFilePath() & "User Customization\Categories"
       Case "Filter"
        strImageCommon = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\My Movies\Filters"
        strImageUser = GetFilePath() & "User Customization\Filters"
      End Select

      ' Backdrops are only looked up as "<image>-Backdrop.jpg", with the user folder checked
      ' before the common one; if neither exists, Backdrop stays Nothing.
      If File.Exists(strImageUser & "\" & strImageFile & "-Backdrop.jpg") Then
       Backdrop = New Image("file://" & strImageUser.Replace("\", "/") & "/" & strImageFile & "-Backdrop.jpg")
      ElseIf File.Exists(strImageCommon & "\" & strImageFile & "-Backdrop.jpg") Then
       Backdrop = New Image("file://" & strImageCommon.Replace("\", "/") & "/" & strImageFile & "-Backdrop.jpg")
      End If

     Catch ex As System.Exception
      Application.Current.CaughtException(ex)
     End Try

    Else
     WriteLog("MCML.CategoryItem.LoadBackdrop - Backdrops is not enabled", Logging.Log.Frequency.Verbose, "log.txt")
    End If

   End If

  Catch ex As System.Exception
   Application.Current.CaughtException(ex)
  End Try

 End Sub
 ''' <summary>
 ''' Runs after assignment from the LoadBackdrop worker thread, so the notification is redirected to
 ''' the application thread the same way as for Transparent.
 ''' </summary>
 Private Sub FireBackdropChanged()
  If Microsoft.MediaCenter.UI.Application.IsApplicationThread Then
   FirePropertyChanged("Backdrop")
  Else
   Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf FireBackdropChanged)
  End If
 End Sub

#End Region

 Private Sub ItemInvoked(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Invoked
  WriteLog("MCML.CategoryItemItemInvoked", Logging.Log.Frequency.Verbose, "log.txt")
  ' The wait cursor is shown before navigation, and OpenCategory is queued with a one-tick delay
  ' rather than called directly inside the Invoked handler.
  Application.Current.DisplayWaitCursor = True
  Microsoft.MediaCenter.UI.Application.DeferredInvoke(AddressOf Me.OpenCategory, Nothing, New TimeSpan(1))
 End Sub
 Private Sub OpenCategory()
  ' Navigation passes this item's Type and Id, so the movie list is filtered by genre, category or
  ' filter accordingly.
  Application.Current.GoToMovies(Me.Type, Me.Id, Nothing)
 End Sub

End Class
#End Region
