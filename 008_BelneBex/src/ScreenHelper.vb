' Answers display questions for the Media Center interface: whether output goes through an
' extender or to a TV with overscan, whether the window is widescreen, and what sizes to lay
' things out at. Every size and ratio comes from GetMediaCenterClientRectangle, which reads the
' render window's client area again on each call. Sizes are scaled to a fixed layout height of
' 768, so widths are expressed in a space 768 units tall whatever the real resolution. The size
' and ratio members also write trace lines to log.txt.
Option Strict On
Option Explicit On

Imports Microsoft.MediaCenter
Imports Microsoft.MediaCenter.Hosting
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Drawing
Imports Microsoft.Win32

Public Class ScreenHelper
    ''' <summary>
    ''' True for any extender. Otherwise it is True only when the DisplayService registry value
    ''' TvMode is On; a missing key or value reads as Off. The Using block disposes the key even
    ''' when returning from inside it.
    ''' </summary>
    Public ReadOnly Property OverscanPresent() As Boolean
        Get
            If IsExtender = True Then
                Return True
            End If

            Dim objTVSettings As RegistryKey
            objTVSettings = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Media Center\Settings\DisplayService")
            If Not objTVSettings Is Nothing Then
                Using objTVSettings
                    If CStr(objTVSettings.GetValue("TvMode", "Off")) = "On" Then
                        Return True
                    End If
                End Using
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsExtender() As Boolean
        Get
            Dim me_env As MediaCenterEnvironment = AddInHost.Current.MediaCenterEnvironment
            ' Not binds tighter than And, so this means: no console capability, yet video present.
            If Not me_env.Capabilities.ContainsKey("console") And me_env.Capabilities.ContainsKey("video") Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsWideScreen() As Boolean
        Get
            WriteLog("MCML.ScreenHelper.IsWideScreen", 255, "log.txt")
            Dim rectDimensions As Drawing.Rectangle = GetMediaCenterClientRectangle()
            ' Dividing the integer sides with the / operator produces a Double, so no rounding
            ' happens before the comparison. Example: 1920x1080 gives 1.78 and is widescreen,
            ' while 1280x1024 gives 1.25 and is not. A zero height makes the ratio infinite
            ' (True), or NaN for a 0x0 area (False).
            If (rectDimensions.Width / rectDimensions.Height) > 1.5 Then
                WriteLog("MCML.ScreenHelper.IsWideScreen - Returning True", 255, "log.txt")
                Return True
            End If
            WriteLog("MCML.ScreenHelper.IsWideScreen - Returning False", 255, "log.txt")
            Return False
        End Get
    End Property

    Public ReadOnly Property IsTrueWideScreen() As Boolean
        Get
            WriteLog("MCML.ScreenHelper.IsTrueWideScreen", 255, "log.txt")
            Dim rectDimensions As Drawing.Rectangle = GetMediaCenterClientRectangle()
            ' A higher bar than IsWideScreen: 16:9 (1.78) passes, while 16:10 (1.6) counts as
            ' widescreen but not as true widescreen.
            If (rectDimensions.Width / rectDimensions.Height) > 1.75 Then
                WriteLog("MCML.ScreenHelper.IsTrueWideScreen - Returning True", 255, "log.txt")
                Return True
            End If
            WriteLog("MCML.ScreenHelper.IsTrueWideScreen - Returning False", 255, "log.txt")
            Return False
        End Get
    End Property

    Public ReadOnly Property ScreenCenter() As Integer
        Get
            WriteLog("MCML.ScreenHelper.ScreenCenter", 255, "log.txt")
            ' Example: 1920x1080 gives 960 * 768 / 1080 = 682.67, which rounds to 683.
            Dim rectDimensions As Drawing.Rectangle = Me.GetMediaCenterClientRectangle()
            WriteLog("MCML.ScreenHelper.ScreenCenter - Width '" & rectDimensions.Width & "'", 255, "log.txt")
            WriteLog("MCML.ScreenHelper.ScreenCenter - Height '" & rectDimensions.Height & "'", 255, "log.txt")

            ' Center = 1/2 width / (actual height / reference height)
            Dim intWidth As Integer = CInt(Math.Round(((rectDimensions.Width / 2) * (768 / rectDimensions.Height))))
            WriteLog("MCML.ScreenHelper.ScreenCenter - Return '" & intWidth & "'", 255, "log.txt")
            Return intWidth
        End Get
    End Property

    Public ReadOnly Property ScreenWidth() As Integer
        Get
            WriteLog("MCML.ScreenHelper.ScreenWidth", 255, "log.txt")
            Dim rectDimensions As Drawing.Rectangle = Me.GetMediaCenterClientRectangle()
            ' Example: 1280x720 gives 1280 * 768 / 720 = 1365.
            Dim intWidth As Integer = CInt(Math.Round(rectDimensions.Width * (768 / rectDimensions.Height)))
            WriteLog("MCML.ScreenHelper.ScreenWidth - Return '" & intWidth & "', Width '" & rectDimensions.Width & "', Height '" & rectDimensions.Height & "'", 255, "log.txt")
            Return intWidth
        End Get
    End Property

    Public ReadOnly Property ScreenHeight() As Integer
        Get
            WriteLog("MCML.ScreenHelper.ScreenHeight", 255, "log.txt")
            Dim rectDimensions As Drawing.Rectangle = Me.GetMediaCenterClientRectangle()
            WriteLog("MCML.ScreenHelper.ScreenHeight - Return 768, Width '" & rectDimensions.Width & "', Height '" & rectDimensions.Height & "'", 255, "log.txt")
            ' Always the reference height, matching the scale used by ScreenWidth and
            ' ScreenCenter. The real dimensions are read only for the log line.
            Return 768
        End Get
    End Property

    ''' <summary>
    ''' Rounded to two decimals, so 1920x1080 (1.7778) and 1366x768 (1.7786) both return 1.78.
    ''' </summary>
    Public Function GetAspectRatioOfMediaCenter() As Double
        WriteLog("MCML.ScreenHelper.GetAspectRatioOfMediaCenter", 255, "log.txt")
        Dim rectDimensions As Drawing.Rectangle = Me.GetMediaCenterClientRectangle()

        ' Screen Aspect Ratio = width / height
        Dim decRatio As Double = Math.Round(rectDimensions.Width / rectDimensions.Height, 2)

        WriteLog("MCML.ScreenHelper.GetAspectRatioOfMediaCenter - Return '" & decRatio & "', Width '" & rectDimensions.Width & "', Height '" & rectDimensions.Height & "'", 255, "log.txt")
        Return decRatio
    End Function

    Public Function GetMediaCenterClientRectangle() As Drawing.Rectangle
        Dim tagRECT As NativeMethods.RECT = New NativeMethods.RECT()
        ' Finds the render window by its window class name and reads its client area. The client
        ' area starts at 0,0, so the width and height are the window's drawable size.
        Dim hwnd As IntPtr = NativeMethods.FindWindow("eHome Render Window", Nothing)
        Dim intDummy As Integer = NativeMethods.GetClientRect(hwnd, tagRECT)
        Return tagRECT.ToRectangle()
    End Function
End Class
