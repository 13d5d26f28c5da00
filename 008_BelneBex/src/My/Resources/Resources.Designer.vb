Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Partial Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MyMovies.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property _Error() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Error", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property _Select() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Select", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property About() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("About", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AnimatedBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AnimatedBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Animations() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Animations", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_1_33_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_1_33_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_1_66_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_1_66_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_1_78_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_1_78_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_1_85_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_1_85_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_2_20_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_2_20_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_2_35_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_2_35_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_FullScreen_2_40_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_FullScreen_2_40_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_1_33_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_1_33_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_1_66_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_1_66_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_1_78_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_1_78_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_1_85_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_1_85_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_2_20_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_2_20_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_2_35_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_2_35_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AspectRatio_WideScreen_2_40_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AspectRatio_WideScreen_2_40_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property AudioAndSubs() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioAndSubs", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_1_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_1_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_2_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_2_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_3_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_3_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_4_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_4_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_5_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_5_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_5_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_5_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_6_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_6_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_7_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_7_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioChannels_Other() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioChannels_Other", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_AAC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_AAC", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Dolby_Digital() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Dolby_Digital", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Dolby_Digital_Plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Dolby_Digital_Plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Dolby_Digital_Surround_EX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Dolby_Digital_Surround_EX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Dolby_Surround() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Dolby_Surround", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Dolby_TrueHD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Dolby_TrueHD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS_ES_Discrete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS_ES_Discrete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS_ES_Matrix() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS_ES_Matrix", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS_HD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS_HD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS_HD_High_Resolution() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS_HD_High_Resolution", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_DTS_HD_Master() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_DTS_HD_Master", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Flac() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Flac", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_MPEG_Audio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_MPEG_Audio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Other() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Other", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_PCM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_PCM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Vorbis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Vorbis", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AudioType_Windows_Media_Audio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AudioType_Windows_Media_Audio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronBottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronBottomPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronBottomPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronBottomRest() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronBottomRest", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronLeftPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronLeftPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronLeftRest() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronLeftRest", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronRightPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronRightPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronRightRest() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronRightRest", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronTop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronTop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronTopPressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronTopPressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AutoScrollChevronTopRest() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoScrollChevronTopRest", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Background() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Background", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BackgroundLayer1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackgroundLayer1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BackgroundLayer2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackgroundLayer2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BackgroundLayer3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackgroundLayer3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BackgroundShard1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackgroundShard1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property BackgroundText() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BackgroundText", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Base() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Base", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BluRay3DOverlay_Classic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BluRay3DOverlay_Classic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BluRay3DOverlay_Modern() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BluRay3DOverlay_Modern", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Browse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Browse", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseAbout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseAbout", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseAboutDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseAboutDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseAboutFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseAboutFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseActors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseActors", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseActorsDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseActorsDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseActorsFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseActorsFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseCopyDisc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseCopyDisc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseCopyDiscDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseCopyDiscDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseCopyDiscFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseCopyDiscFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseEject() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseEject", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseEjectDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseEjectDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseEjectFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseEjectFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseGalleryItemFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseGalleryItemFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseGalleryItemShadow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseGalleryItemShadow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedBluRay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedBluRay", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedDVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedDVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedHDDVD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedHDDVD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedSeriesBoxSet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedSeriesBoxSet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedWMVHD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedWMVHD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseInsertedWMVHDFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseInsertedWMVHDFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property BrowseItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseListDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseListDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseListFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseListFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseParental() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseParental", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseParentalDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseParentalDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseParentalFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseParentalFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowsePlay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowsePlay", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowsePlayDormant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowsePlayDormant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowsePlayFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowsePlayFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BrowseRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BrowseRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
