Option Strict On
Option Explicit On

'''<summary>
'''  A strongly-typed resource module, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module LocalizedResources

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this module.
    '''</summary>
    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("cyrivel.Resources", GetType(LocalizedResources).Assembly)
            resourceMan = temp
        End If
        Return resourceMan
    End Function

    '''<summary>
    '''  Returns the culture used for all resource lookups of this module.
    '''</summary>
    Friend Function GetCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this module.
    '''</summary>
    Friend Sub SetCulture(ByVal value As Global.System.Globalization.CultureInfo)
        resourceCulture = value
    End Sub

    Friend Function LoadBitmap01() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913525), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap02() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913511), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap03() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913555), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap04() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913565), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap05() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913551), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap06() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913589), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap07() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913575), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap08() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913619), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap09() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913631), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap10() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913611), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap11() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913655), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap12() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913635), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap13() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913688), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap14() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913668), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap15() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913679), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap16() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913699), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap17() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913709), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap18() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913730), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap19() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913744), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap20() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913781), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap21() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913763), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBytes1() As Byte()
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913814), resourceCulture)
        Return CType(obj, Byte())
    End Function

    Friend Function LoadBytes2() As Byte()
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913800), resourceCulture)
        Return CType(obj, Byte())
    End Function

    Friend Function LoadBitmap22() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913847), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap23() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913828), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap24() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913833), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap25() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912857), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap26() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912843), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap27() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912888), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap28() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912872), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap29() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912914), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap30() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912902), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap31() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912955), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap32() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912944), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap33() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912985), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadString() As String
        Return GetResourceManager().GetString(StringTable.io(-1793912966), resourceCulture)
    End Function

    Friend Function LoadBitmap34() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913011), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap35() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913024), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap36() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913007), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap37() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913055), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap38() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913037), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap39() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913081), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap40() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913061), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap41() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913106), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap42() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913091), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap43() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913102), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap44() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913145), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap45() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913130), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap46() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913179), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap47() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913164), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap48() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913205), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap49() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913190), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap50() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913240), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap51() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913218), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap52() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913268), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap53() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913278), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap54() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913264), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap55() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913312), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap56() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913296), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap57() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913344), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap58() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793913328), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap59() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912352), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap60() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912330), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap61() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912380), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap62() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912358), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap63() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912408), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap64() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912386), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap65() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912435), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap66() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912420), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBytes3() As Byte()
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912432), resourceCulture)
        Return CType(obj, Byte())
    End Function

    Friend Function LoadBytes4() As Byte()
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912470), resourceCulture)
        Return CType(obj, Byte())
    End Function

    Friend Function LoadBitmap67() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912449), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap68() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912462), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap69() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912506), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Function LoadBitmap70() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(StringTable.io(-1793912487), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function
End Module
