Namespace App.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module ImageResources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim b As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringTable.Lookup.GetString(47962), GetType(ImageResources).Assembly)
                    resourceMan = b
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

        Friend ReadOnly Property BitmapResource001() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(47984), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource002() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48000), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IconResource003() As System.Drawing.Icon
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48014), resourceCulture)
                Return CType(b,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property IconResource004() As System.Drawing.Icon
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48038), resourceCulture)
                Return CType(b,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource005() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48058), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource006() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48088), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource007() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48134), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource008() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48176), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource009() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48236), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource010() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48264), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource011() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48290), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource012() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48314), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource013() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48328), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource014() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48364), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource015() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48400), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource016() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48432), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource017() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48460), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource018() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48490), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource019() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48520), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource020() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48538), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource021() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48564), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource022() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48606), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource023() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48634), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource024() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48678), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource025() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48718), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource026() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48776), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource027() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48800), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource028() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48826), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource029() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48868), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource030() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48896), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource031() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48926), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource032() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48944), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource033() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48962), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource034() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(48982), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IconResource035() As System.Drawing.Icon
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49000), resourceCulture)
                Return CType(b,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource036() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49046), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource037() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49072), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource038() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49106), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource039() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49138), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource040() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49158), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource041() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49194), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource042() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49232), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource043() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49264), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource044() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49286), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource045() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49310), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource046() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49324), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource047() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49344), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource048() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49374), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource049() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49400), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource050() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49446), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource051() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49472), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource052() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49484), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource053() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49502), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource054() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49530), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource055() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49554), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource056() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49598), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource057() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49622), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource058() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49656), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource059() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49686), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource060() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49732), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource061() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49780), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource062() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49822), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource063() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49854), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource064() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49892), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource065() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49938), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource066() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49962), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource067() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(49988), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource068() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50008), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource069() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50032), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(26192), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource071() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50044), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource072() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50072), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource073() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50090), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource074() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50118), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource075() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50148), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource076() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50172), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource077() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50216), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource078() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50240), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource079() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50280), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource080() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50316), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource081() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50344), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource082() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50368), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource083() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50400), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource084() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50432), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource085() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50470), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource086() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50488), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource087() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50522), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource088() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50558), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource089() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50588), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource090() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50612), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource091() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50652), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource092() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50694), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BitmapResource093() As System.Drawing.Bitmap
            Get
                Dim b As Object = ResourceManager.GetObject(StringTable.Lookup.GetString(50730), resourceCulture)
                Return CType(b,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
