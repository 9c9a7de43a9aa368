/// <summary>
/// Reads the entry assembly file's version details once, on first use of the class, and detects a
/// running instance through a mutex named after the current process, kept in a static field so it
/// stays referenced after the check.
/// </summary>
public sealed class ApplicationInfo
{
    private static System.Diagnostics.FileVersionInfo versionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetEntryAssembly().Location);
    private static System.Threading.Mutex instanceMutex;

    public static string GetCompanyName()
    {
        return versionInfo.CompanyName;
    }
    public static string GetProductName()
    {
        return versionInfo.ProductName;
    }
    public static int GetFileMajorPart()
    {
        return versionInfo.FileMajorPart;
    }
    public static int GetFileMinorPart()
    {
        return versionInfo.FileMinorPart;
    }
    public static string GetProcessName()
    {
        return System.Diagnostics.Process.GetCurrentProcess().ProcessName;
    }
    public static bool IsFirstInstance()
    {
        bool createdNew;
        // A second call, even from this same process, returns false because the mutex already
        // exists.
        instanceMutex = new System.Threading.Mutex(false,
            "runningProg" + GetProcessName(), out createdNew);
        return createdNew;
    }
}
