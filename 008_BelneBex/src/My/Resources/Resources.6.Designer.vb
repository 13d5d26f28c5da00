Namespace My.Resources

    Partial Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Default_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Default_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Default_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Denmark_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Denmark_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Germany_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Germany_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Netherlands_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Netherlands_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_New_Zealand_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_New_Zealand_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_Switzerland_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_Switzerland_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_Kingdom_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_Kingdom_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States__1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States__1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ParentalControls_United_States_8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ParentalControls_United_States_8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PersonButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PersonButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PersonCollection() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PersonCollection", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PersonDetails() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PersonDetails", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PersonGalleryItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PersonGalleryItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PersonNavigation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PersonNavigation", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Persons() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Persons", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Pivot() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Pivot", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PivotArrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotArrowLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PivotArrowLeftNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotArrowLeftNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PivotArrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotArrowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PivotArrowRightNoFocus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotArrowRightNoFocus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PivotItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property PivotSample() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PivotSample", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RadioButton() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButton", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RadioButtonGroup() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButtonGroup", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RadioButtonGroupSample() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RadioButtonGroupSample", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property RepeaterSample() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RepeaterSample", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ScrollControl() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ScrollControl", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Search() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Search", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property SelectVista() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("SelectVista", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SideShadowTopLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SideShadowTopLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SideShadowTopRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SideShadowTopRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SingleRowBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SingleRowBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SingleRowBackground2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SingleRowBackground2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Slide() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Slide", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SlideBackgroundStripe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SlideBackgroundStripe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SlideBackgroundStripeDark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SlideBackgroundStripeDark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property SlideItem() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SlideItem", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SlideShadowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SlideShadowLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SlideShadowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SlideShadowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Sounds() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Sounds", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property Spinner() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Spinner", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SpinnerArrowBackDisabled() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SpinnerArrowBackDisabled", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
