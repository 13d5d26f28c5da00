Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module Resources
        
        Friend ReadOnly Property Language_Norwegian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Norwegian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Other() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Other", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Polish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Polish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Portuguese() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Portuguese", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Romanian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Romanian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Russian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Russian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Serbian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Serbian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Slovakian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Slovakian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Slovene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Slovene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Spanish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Spanish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Swedish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Swedish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Tagalog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Tagalog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Thai() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Thai", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Turkish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Turkish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Twi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Twi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Ukrainian() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Ukrainian", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Vietnamese() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Vietnamese", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Language_Zulu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Language_Zulu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LanguageStandalone() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanguageStandalone", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LentOutOverlay_Classic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LentOutOverlay_Classic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LentOutOverlay_Modern() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LentOutOverlay_Modern", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ListAndDetails() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ListAndDetails", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ListboxNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ListboxNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ListButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ListButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MediaCenterLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MediaCenterLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MenuButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MenuButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MetaDataGradient() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MetaDataGradient", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MiniSelect() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MiniSelect", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MiniSelectVista() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MiniSelectVista", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MovieBluRay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieBluRay", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MovieCollection() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieCollection", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieDetailsDetailed() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieDetailsDetailed", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieDetailsSlim() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieDetailsSlim", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieGalleryItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieGalleryItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieGallerySingleRow() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieGallerySingleRow", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieHDDVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieHDDVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MovieIconDefault() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieIconDefault", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MovieListButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieListButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieNavigation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieNavigation", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieNoCover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieNoCover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Movies() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Movies", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieTrailerCollection() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieTrailerCollection", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieTrailerDetailsSlim() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieTrailerDetailsSlim", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieTrailerGalleryItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieTrailerGalleryItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieTrailerNavigation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieTrailerNavigation", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property MovieTrailers() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MovieTrailers", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property NavigationButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("NavigationButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property NavigationMenuOpener() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("NavigationMenuOpener", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property OptionsHomeRowBottomLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OptionsHomeRowBottomLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysBackgroundBottomDark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysBackgroundBottomDark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysBackgroundBottomLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysBackgroundBottomLight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysBackgroundTopDark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysBackgroundTopDark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysBackgroundTopLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysBackgroundTopLight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysButtonNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysButtonNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysDividerHorizontal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysDividerHorizontal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysOutline() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysOutline", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OverlaysShadow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OverlaysShadow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PageTransition() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("PageTransition", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControlPinInput() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControlPinInput", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Australia_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Australia_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Austria_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Austria_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Belgium_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Belgium_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Brazil_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Brazil_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ParentalControls_Default_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
