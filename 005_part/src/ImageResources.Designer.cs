[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
internal sealed class ImageResources {

    private static global::System.Resources.ResourceManager _resourceMan;

    private static global::System.Globalization.CultureInfo _resourceCulture;

    internal ImageResources() {
    }

    internal static global::System.Resources.ResourceManager GetResourceManager() {
        global::System.Resources.ResourceManager temp = _resourceMan;
        if ((temp == null)) {
            temp = new global::System.Resources.ResourceManager("MakeZenlazo.AppResources.Resources.ImageResources",
                typeof(ImageResources).Assembly);
            _resourceMan = temp;
        }
        return temp;
    }

    internal static global::System.Globalization.CultureInfo GetCulture() {
        return _resourceCulture;
    }

    internal static void SetCulture(global::System.Globalization.CultureInfo value) {
        _resourceCulture = value;
    }

    internal static System.Drawing.Icon GetIconResource1() {
        object obj = GetResourceManager().GetObject("search1", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource2() {
        object obj = GetResourceManager().GetObject("search2", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource3() {
        object obj = GetResourceManager().GetObject("start", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource4() {
        object obj = GetResourceManager().GetObject("settings", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource5() {
        object obj = GetResourceManager().GetObject("help", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource6() {
        object obj = GetResourceManager().GetObject("exit1", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource7() {
        object obj = GetResourceManager().GetObject("exit2", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource8() {
        object obj = GetResourceManager().GetObject("aboutbox", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource9() {
        object obj = GetResourceManager().GetObject("aboutbox32", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource10() {
        object obj = GetResourceManager().GetObject("files", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource11() {
        object obj = GetResourceManager().GetObject("soicon", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource12() {
        object obj = GetResourceManager().GetObject("icon12", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource13() {
        object obj = GetResourceManager().GetObject("icon13", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource14() {
        object obj = GetResourceManager().GetObject("icon14", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource15() {
        object obj = GetResourceManager().GetObject("icon15", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource16() {
        object obj = GetResourceManager().GetObject("icon16", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIconResource17() {
        object obj = GetResourceManager().GetObject("icon17", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Bitmap GetBitmapResource() {
        object obj = GetResourceManager().GetObject("reg13", _resourceCulture);
        return ((System.Drawing.Bitmap)(obj));
    }
}
