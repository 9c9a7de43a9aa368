/*
 * Holds strings read from the SO resources when the class is first used; the registration form
 * shows and opens WebsiteUrl.
 */
using System.Windows.Forms;
using SO = Zenlazo.AppResources.Resource;

internal static class StringTable {
    public static string WebsiteUrl = SO.website_section13_address;
    public static string AppTitle = SO.website_section13_infomation;
    /// <summary>
    /// Reads the same resource key as WebsiteUrl.
    /// </summary>
    public static string BackupUrl = SO.website_section13_address;
    public static string LicenseFileName = SO.website_section13_changelog;
    public static string ProductKey = SO.website_section13_ui;
}
