Option Strict On
Option Explicit On

Imports System

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class LocalizedResources

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    Friend Shared Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager(EmbeddedStringTable.GetString(496042120), GetType(LocalizedResources).Assembly)
            resourceMan = temp
        End If
        Return resourceMan
    End Function

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    Friend Shared Function GetCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    Friend Shared Sub SetCulture(ByVal value As Global.System.Globalization.CultureInfo)
        resourceCulture = value
    End Sub

    Friend Shared Function GetIcon1() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042159), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon2() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042207), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon3() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042181), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon4() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042218), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon5() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042778), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon6() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042765), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon7() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042812), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetIcon8() As System.Drawing.Icon
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042786), resourceCulture)
        Return CType(obj, System.Drawing.Icon)
    End Function

    Friend Shared Function GetBitmap1() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042835), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Shared Function GetBitmap2() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042821), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Shared Function GetBitmap3() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042871), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Shared Function GetBitmap4() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042905), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Shared Function GetBitmap5() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042891), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

    Friend Shared Function GetBitmap6() As System.Drawing.Bitmap
        Dim obj As Object = GetResourceManager().GetObject(EmbeddedStringTable.GetString(496042942), resourceCulture)
        Return CType(obj, System.Drawing.Bitmap)
    End Function

End Class
