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

    internal static System.Drawing.Icon GetSearch1() {
        object obj = GetResourceManager().GetObject("search1", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetSearch2() {
        object obj = GetResourceManager().GetObject("search2", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetStart() {
        object obj = GetResourceManager().GetObject("start", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetSettings() {
        object obj = GetResourceManager().GetObject("settings", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetHelp() {
        object obj = GetResourceManager().GetObject("help", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetExit1() {
        object obj = GetResourceManager().GetObject("exit1", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetExit2() {
        object obj = GetResourceManager().GetObject("exit2", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetAboutbox() {
        object obj = GetResourceManager().GetObject("aboutbox", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetAboutbox32() {
        object obj = GetResourceManager().GetObject("aboutbox32", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetFiles() {
        object obj = GetResourceManager().GetObject("files", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetSoicon() {
        object obj = GetResourceManager().GetObject("soicon", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon12() {
        object obj = GetResourceManager().GetObject("icon12", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon13() {
        object obj = GetResourceManager().GetObject("icon13", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon14() {
        object obj = GetResourceManager().GetObject("icon14", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon15() {
        object obj = GetResourceManager().GetObject("icon15", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon16() {
        object obj = GetResourceManager().GetObject("icon16", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Icon GetIcon17() {
        object obj = GetResourceManager().GetObject("icon17", _resourceCulture);
        return ((System.Drawing.Icon)(obj));
    }

    internal static System.Drawing.Bitmap GetReg13() {
        object obj = GetResourceManager().GetObject("reg13", _resourceCulture);
        return ((System.Drawing.Bitmap)(obj));
    }
}
