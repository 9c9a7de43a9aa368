/*
 * Holds one process-wide CleanerState in the static Options field: delete, excluded and custom
 * path lists, an on/off flag per junk category, the delete mode and a move folder path.
 */
using System.Collections;
using JunkFilesCleaner;

public sealed class CleanupSettings
{
    public struct CleanerState
    {
        public ArrayList DeletePaths;
        public ArrayList ExcludedPaths;
        public ArrayList CustomPaths;
        public bool TempFilesEnabled;
        public bool RecycleBinEnabled;
        public bool BrowserCacheEnabled;
        public bool LogsEnabled;
        public bool ThumbnailsEnabled;
        public bool DownloadsEnabled;
        public bool RecentDocsEnabled;
        public bool ClipboardEnabled;
        public bool MemoryDumpsEnabled;
        public bool ErrorReportsEnabled;
        public bool OldUpdatesEnabled;
        public bool DuplicatesEnabled;
        public bool LargeFilesEnabled;
        public bool UnusedFilesEnabled;
        public JunkDeleteType DeleteMode;
        public string MoveFolderPath;
    }

    /// <summary>
    /// Starts as default, so the three ArrayList fields are null and every flag is false until
    /// assigned.
    /// </summary>
    public static CleanerState Options = default(CleanerState);
}
