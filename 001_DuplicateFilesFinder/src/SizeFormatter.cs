/*
 * Formats byte counts as megabytes or gigabytes, such as 5242880 bytes as "5.00 MB", and looks up
 * one drive's free or total size by name. The drive lookups return the first matching drive's
 * gigabyte figure, or an empty string when no drive name matches.
 */
using System;

public sealed class SizeFormatter
{
    /// <summary>
    /// Divides by 1024 three times and prints two decimals, so 1610612736 bytes shows as "1.50"; the
    /// number alone, since callers parse it and add the unit themselves.
    /// </summary>
    public static string FormatGigabytes(long size)
    {
        return string.Format("{0:F}", size / 1024.0 / 1024.0 / 1024.0);
    }
    public static string FormatMegabytes(long size)
    {
        return string.Format("{0:F} MB", size / 1024.0 / 1024.0);
    }
    public static string FormatDriveFreeSpace(string driveName)
    {
        System.IO.DriveInfo[] drives = System.IO.DriveInfo.GetDrives();
        for (int i = 0; i < drives.Length; i++)
        {
            System.IO.DriveInfo driveInfo = drives[i];
            // Names compare ignoring case but must match whole, so "c:\" matches while "C:" does
            // not.
            if (driveInfo.Name.ToLower() == driveName.ToLower())
            {
                // TotalFreeSpace counts all free space, not the user's quota, and throws when the
                // matched drive is not ready.
                return FormatGigabytes(driveInfo.TotalFreeSpace);
            }
        }
        return string.Empty;
    }
    public static string FormatDriveTotalSize(string driveName)
    {
        System.IO.DriveInfo[] drives = System.IO.DriveInfo.GetDrives();
        for (int i = 0; i < drives.Length; i++)
        {
            System.IO.DriveInfo driveInfo = drives[i];
            if (driveInfo.Name.ToLower() == driveName.ToLower())
            {
                return FormatGigabytes(driveInfo.TotalSize);
            }
        }
        return string.Empty;
    }
}
