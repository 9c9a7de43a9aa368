using System;
using System.Resources;
using System.Globalization;
using System.Windows.Forms;
using System.Diagnostics;
using System.Drawing;
using System.CodeDom.Compiler;
using System.Reflection;
using System.Runtime.CompilerServices;

[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
[DebuggerNonUserCode]
internal sealed class LocalizedResources
{
    private static ResourceManager resourceManager;
    private static CultureInfo resourceCulture;
    internal LocalizedResources()
    {
    }
    internal static ResourceManager GetResourceManager()
    {
        if (object.ReferenceEquals(resourceManager, null))
        {
            ResourceManager manager = new ResourceManager("DuplicateFilesFinder.DFF", typeof(LocalizedResources).Assembly);
            resourceManager = manager;
        }
        return resourceManager;
    }
    internal static CultureInfo GetCulture()
    {
        return resourceCulture;
    }
    internal static void SetCulture(CultureInfo culture)
    {
        resourceCulture = culture;
    }
    internal static Icon GetDocIcon()
    {
        return (Icon)GetResourceManager().GetObject("doc", resourceCulture);
    }
    internal static Icon GetEmptyIcon()
    {
        return (Icon)GetResourceManager().GetObject("empty_icon", resourceCulture);
    }
    internal static Icon GetBookmarksListIcon()
    {
        return (Icon)GetResourceManager().GetObject("bookmarks_list", resourceCulture);
    }
    internal static Icon GetCloseIcon()
    {
        return (Icon)GetResourceManager().GetObject("close", resourceCulture);
    }
    internal static Icon GetCogsIcon()
    {
        return (Icon)GetResourceManager().GetObject("cogs", resourceCulture);
    }
    internal static Icon GetCogsAddIcon()
    {
        return (Icon)GetResourceManager().GetObject("cogs_add", resourceCulture);
    }
    internal static Icon GetEjectRecordIcon()
    {
        return (Icon)GetResourceManager().GetObject("eject_record", resourceCulture);
    }
    internal static Icon GetExecuteIcon()
    {
        return (Icon)GetResourceManager().GetObject("execute", resourceCulture);
    }
    internal static Icon GetFindIcon()
    {
        return (Icon)GetResourceManager().GetObject("find", resourceCulture);
    }
    internal static Icon GetFolderMagnifyIcon()
    {
        return (Icon)GetResourceManager().GetObject("folder_magnify", resourceCulture);
    }
    internal static Icon GetFolderWebIcon()
    {
        return (Icon)GetResourceManager().GetObject("folder_web", resourceCulture);
    }
    internal static Icon GetInformationIcon()
    {
        return (Icon)GetResourceManager().GetObject("information", resourceCulture);
    }
    internal static Icon GetOpenMagIcon()
    {
        return (Icon)GetResourceManager().GetObject("open_mag", resourceCulture);
    }
    internal static Icon GetPageWhiteFindIcon()
    {
        return (Icon)GetResourceManager().GetObject("page_white_find", resourceCulture);
    }
    internal static Icon GetPageEditIcon()
    {
        return (Icon)GetResourceManager().GetObject("page_edit", resourceCulture);
    }
    internal static Icon GetPagePictureIcon()
    {
        return (Icon)GetResourceManager().GetObject("page_picture", resourceCulture);
    }
    internal static Icon GetPageWhiteZipIcon()
    {
        return (Icon)GetResourceManager().GetObject("page_white_zip", resourceCulture);
    }
    internal static Icon GetSongAddIcon()
    {
        return (Icon)GetResourceManager().GetObject("song_add", resourceCulture);
    }
    internal static Bitmap GetStockExitBitmap()
    {
        return (Bitmap)GetResourceManager().GetObject("stock_exit", resourceCulture);
    }
}

public sealed class WindowsVersionDetector
{
    public static WindowsVersion GetWindowsVersion()
    {
        switch (Environment.OSVersion.Platform.ToString())
        {
            case "Win32Windows":
                switch (Environment.OSVersion.Version.Minor)
                {
                    case 0:
                        return WindowsVersion.Windows_95;
                    case 10:
                        if ((Environment.OSVersion.Version.Build & 0xFFFF) == 2222) // 98 SE is build 2222 ("2222A")
                        {
                            return WindowsVersion.Windows_98SE;
                        }
                        return WindowsVersion.Windows_98;
                    case 90:
                        return WindowsVersion.Windows_ME;
                }
                break;
            case "Win32NT":
                switch (Environment.OSVersion.Version.Major)
                {
                    case 3:
                        return WindowsVersion.Windows_NT_3_51;
                    case 4:
                        return WindowsVersion.Windows_NT_4;
                    case 5:
                        switch (Environment.OSVersion.Version.Minor)
                        {
                            case 0:
                                return WindowsVersion.Windows_2000;
                            case 1:
                                return WindowsVersion.Windows_XP;
                            case 2:
                                return WindowsVersion.Windows_2003;
                        }
                        break;
                    case 6:
                        return WindowsVersion.Windows_Vista;
                }
                break;
        }
        return WindowsVersion.Unknown;
    }
}
