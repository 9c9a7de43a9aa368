using System.Diagnostics;
using System.Reflection;
using System.Threading;

// Token: 0x0200003B RID: 59
public sealed class AppInfo
{
    // Token: 0x06000189 RID: 393 RVA: 0x0001C56C File Offset: 0x0001A76C
    public static string GetCompany()
    {
        return AppInfo.versionInfo.CompanyName;
    }

    // Token: 0x0600018A RID: 394 RVA: 0x0001C588 File Offset: 0x0001A788
    public static string ProductName()
    {
        return AppInfo.versionInfo.ProductName;
    }

    // Token: 0x0600018B RID: 395 RVA: 0x0001C5A4 File Offset: 0x0001A7A4
    public static int FileMajorPart()
    {
        return AppInfo.versionInfo.FileMajorPart;
    }

    // Token: 0x0600018C RID: 396 RVA: 0x0001C5C0 File Offset: 0x0001A7C0
    public static int FileMinorPart()
    {
        return AppInfo.versionInfo.FileMinorPart;
    }

    // Token: 0x0600018D RID: 397 RVA: 0x0001C5DC File Offset: 0x0001A7DC
    public static string GetProcessName()
    {
        return Process.GetCurrentProcess().ProcessName;
    }

    // Token: 0x0600018E RID: 398 RVA: 0x0001C5F0 File Offset: 0x0001A7F0
    public static bool IsSingleInstance()
    {
        bool createdNew;
        // The mutex name depends on the process name, so only copies running under the same
        // process name share it. createdNew is false when another copy already owns the name.
        AppInfo.instanceMutex = new Mutex(false, "OneApplicationInstance" + AppInfo.GetProcessName(), out createdNew);
        // Returns true when the mutex already existed, meaning another copy is running.
        return !createdNew;
    }

    /// <summary>
    /// The static field keeps the mutex referenced and open for as long as the process lives.
    /// </summary>
    private static Mutex instanceMutex;

    // Token: 0x040000E3 RID: 227
    private static FileVersionInfo versionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location);
}
