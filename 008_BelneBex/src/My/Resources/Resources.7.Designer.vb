Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowBackDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowBackDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowBackFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowBackFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowBackFocusoverlay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowBackFocusoverlay", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowBackNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowBackNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowForwardDisabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowForwardDisabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowForwardDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowForwardDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowForwardFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowForwardFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowForwardFocusoverlay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowForwardFocusoverlay", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowForwardNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowForwardNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerBluebarLargeDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerBluebarLargeDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerBluebarLargeFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerBluebarLargeFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerBluebarLargeNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerBluebarLargeNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SpinnerSample() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerSample", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property StarRating() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("StarRating", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property StarRatingDark() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("StarRatingDark", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Synopsis() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Synopsis", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SynopsisScrollControl() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SynopsisScrollControl", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TextBox() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TextBox", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ThumbnailButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ThumbnailButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TreeNodeItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeNodeItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TreeViewHost() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeViewHost", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property TreeViewSample() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeViewSample", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFileFocusRing() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFileFocusRing", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_1080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_1080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_1080i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_1080i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_1080P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_1080P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_480() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_480", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_480i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_480i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_480P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_480P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_576() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_576", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_576i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_576i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_576p() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_576p", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_720() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_720", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_720i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_720i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_720p() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_720p", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_NTSC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_NTSC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_PAL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_PAL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_FullScreen_SD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_FullScreen_SD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_1080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_1080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_1080i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_1080i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_1080P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_1080P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_480() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_480", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_480i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_480i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_480P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_480P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_576() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_576", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_576i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_576i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_576p() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_576p", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_720() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_720", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_720i() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_720i", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_720P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_720P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_NTSC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_NTSC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_PAL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_PAL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property VideoFormat_WideScreen_SD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFormat_WideScreen_SD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property WaitCursor() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("WaitCursor", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ZoomPanel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZoomPanel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
