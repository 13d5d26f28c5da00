Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_DVR_MS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_DVR_MS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_EVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_EVO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_FLV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_FLV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_HD_DVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_HD_DVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_HD_DVD_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_HD_DVD_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_IFO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_IFO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_IVF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_IVF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_M1V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_M1V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_M2TS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_M2TS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_M2V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_M2V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MKV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MKV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MOD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MOD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MOV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MOV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MP2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MP2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MP2V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MP2V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MP3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MP3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MP4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MP4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MPA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MPA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MPE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MPE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MPEG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MPEG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MPG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MPG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MPV2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MPV2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_MTS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_MTS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_OGM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_OGM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_QT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_QT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_RM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_RM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_TS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_TS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_VOB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_VOB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WMV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WMV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WMX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WMX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WPL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WPL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WTV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WTV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_WVX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_WVX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_FullScreen_XVID() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_FullScreen_XVID", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_3GP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_3GP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_ASF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_ASF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_ASX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_ASX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_AVC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_AVC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_AVI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_AVI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_Blu_ray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_Blu_ray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_Blu_ray_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_Blu_ray_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_DIVX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_DIVX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_DVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_DVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_DVD_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_DVD_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_DVR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_DVR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_DVR_MS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_DVR_MS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_EVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_EVO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_FLV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_FLV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_HD_DVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_HD_DVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_HD_DVD_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_HD_DVD_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_IFO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_IFO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_ISO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_ISO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_IVF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_IVF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_M1V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_M1V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_M2TS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_M2TS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_M2V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_M2V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MKV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MKV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MOD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MOD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MOV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MOV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MP2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MP2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MP2V() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MP2V", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MP3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MP3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MP4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MP4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MPA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MPA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MPE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MPE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MPEG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MPEG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MPG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MPG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MPV2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MPV2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_MTS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_MTS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_OGM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_OGM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_QT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_QT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_RM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_RM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_TS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_TS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_VOB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_VOB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WMV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WMV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WMX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WMX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WPL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WPL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WTV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WTV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_WVX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_WVX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FileType_WideScreen_XVID() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FileType_WideScreen_XVID", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FindEditbox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FindEditbox", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FindEditboxNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FindEditboxNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunBGBannerBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunBGBannerBottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunBGBannerTop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunBGBannerTop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunBGSpotLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunBGSpotLight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunBigArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunBigArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunBigCheckmark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunBigCheckmark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property FirstRunButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxCheckedDisabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxCheckedDisabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxCheckedFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxCheckedFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxCheckedNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxCheckedNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxCheckedPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxCheckedPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxUncheckedDisabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxUncheckedDisabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxUncheckedFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxUncheckedFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxUncheckedNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxUncheckedNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FirstRunCheckBoxUncheckedPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FirstRunCheckBoxUncheckedPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
