''' <summary>
''' Exposes the backdrop fade-in time and the foreground and background opacity as read-only values.
''' Each read fetches "MCML Interface" user configuration and converts it with CInt, defaulting to
''' 4, 90 and 40.
''' </summary>
Public Class Configuration

 Sub New()
 End Sub


#Region "Backdrops"

 Public ReadOnly Property BackdropFadeInTime() As Integer
  Get
   Return CInt(GetUserConfiguration("Backdrop-FadeInTime", "MCML Interface", 4, Nothing))
  End Get
 End Property
 Public ReadOnly Property BackdropForegroundOpacity() As Integer
  Get
   Return CInt(GetUserConfiguration("Backdrop-ForegroundOpacity", "MCML Interface", 90, Nothing))
  End Get
 End Property
 Public ReadOnly Property BackdropBackgroundOpacity() As Integer
  Get
   Return CInt(GetUserConfiguration("Backdrop-BackgroundOpacity", "MCML Interface", 40, Nothing))
  End Get
 End Property

#End Region


End Class
