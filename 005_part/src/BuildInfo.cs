public sealed partial class BuildInfo
{
    public static string GetApplicationName()
    {
        return myFileVersionInfo.ProductName;
    }
}
