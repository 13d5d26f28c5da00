Option Strict On
Option Explicit On
Imports Microsoft.MediaCenter.UI
''' <summary>
''' Trailer item control to hold information on a trailer
''' </summary>
Public Class TrailerItem
	Inherits GalleryItem
	''' <summary>
	''' Name fills both of the first two GalleryItem text arguments.
	''' </summary>
	Public Sub New(ByVal owner As IModelItemOwner, ByVal Id As Integer, ByVal Name As String, ByVal ImageFile As String)
		MyBase.New(owner, Name, Name, ImageFile)
	End Sub
End Class
