/*
 * Reads the entry assembly's file version metadata once into a static field and exposes its
 * company, product and version parts. It also reports the current process name and uses it to name
 * a mutex that tells whether another instance is already running.
 */
using System.Diagnostics;
using System.Reflection;
using System.Threading;

public sealed class AppInfo
{
    public static string GetCompany()
    {
        return AppInfo.versionInfo.CompanyName;
    }

    public static string ProductName()
    {
        return AppInfo.versionInfo.ProductName;
    }

    public static int FileMajorPart()
    {
        return AppInfo.versionInfo.FileMajorPart;
    }

    public static int FileMinorPart()
    {
        return AppInfo.versionInfo.FileMinorPart;
    }

    public static string GetProcessName()
    {
        return Process.GetCurrentProcess().ProcessName;
    }

    public static bool IsSingleInstance()
    {
        bool createdNew;
        // createdNew is false when a mutex with this name already exists, which the method reports
        // as another instance being present; the static field keeps the mutex referenced.
        AppInfo.instanceMutex = new Mutex(false, "OneApplicationInstance" + AppInfo.GetProcessName(), out createdNew);
        return !createdNew;
    }

    private static Mutex instanceMutex;

    private static FileVersionInfo versionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location);
}
