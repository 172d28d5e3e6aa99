Option Strict On
Option Explicit On

Imports System
Imports ResourceStrings

Namespace App.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(StringLookup.EGVhfeBke9(48588), GetType(ImageResources).Assembly)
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
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap01() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48610), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap02() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48626), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend Function LoadIcon01() As System.Drawing.Icon
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48640), resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend Function LoadIcon02() As System.Drawing.Icon
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48664), resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap03() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48684), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap04() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48714), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap05() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48760), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap06() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48802), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap07() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48862), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap08() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48890), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap09() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48916), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap10() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48940), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap11() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48954), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap12() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(48990), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap13() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49026), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap14() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49058), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap15() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49086), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap16() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49116), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap17() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49146), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap18() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49164), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap19() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49190), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap20() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49232), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap21() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49260), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap22() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49304), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap23() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49344), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap24() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49402), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap25() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49426), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap26() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49452), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap27() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49494), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap28() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49522), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap29() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49552), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap30() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49570), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap31() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49588), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap32() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49608), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend Function LoadIcon03() As System.Drawing.Icon
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49626), resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap33() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49672), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap34() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49698), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap35() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49732), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap36() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49764), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap37() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49784), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap38() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49820), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap39() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49858), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap40() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49890), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap41() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49912), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap42() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49936), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap43() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49950), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap44() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(49970), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap45() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50000), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap46() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50026), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap47() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50072), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap48() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50098), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap49() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50110), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap50() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50128), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap51() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50156), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap52() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50180), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap53() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50224), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap54() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50248), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap55() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50282), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap56() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50312), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap57() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50358), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap58() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50406), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap59() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50448), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap60() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50480), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap61() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50518), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap62() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50564), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap63() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50588), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap64() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50614), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap65() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50634), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap66() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50658), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(26192), resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap67() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50670), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap68() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50698), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap69() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50716), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap70() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50744), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap71() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50774), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap72() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50798), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap73() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50842), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap74() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50866), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap75() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50906), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap76() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50942), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap77() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50970), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap78() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(50994), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap79() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51026), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap80() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51058), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap81() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51096), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap82() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51114), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap83() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51148), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap84() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51184), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap85() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51214), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap86() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51238), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap87() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51278), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap88() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51320), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function LoadBitmap89() As System.Drawing.Bitmap
            Dim obj As Object = ResourceManager.GetObject(StringLookup.EGVhfeBke9(51356), resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        '''<summary>
        '''  Looks up the start button's image (a blank placeholder in the shipped resources).
        '''</summary>
        Friend Function LoadStartBitmap() As System.Drawing.Image
            Dim obj As Object = ResourceManager.GetObject("StartBitmap", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
    End Module
End Namespace
