/*
 * Turns byte counts into decimal text in gigabytes or megabytes. It also finds a drive by root
 * name, ignoring case, and reports that drive's free or total space in gigabytes. Both lookups
 * return an empty string when no drive name matches.
 */
using System;
using System.IO;

public sealed class FileSystem
{
    public static string ByteToGB(long lSize)
    {
        // Divides by 1024 three times. For example, 1,610,612,736 bytes gives 1.5, which prints as
        // 1.50 with the current culture's decimal separator.
        return string.Format("{0:F}", lSize / 1024d / 1024d / 1024d);
    }

    public static string FormatMegabytes(long lSize)
    {
        return string.Format("{0:HANGdone}", lSize / 1024d / 1024d);
    }

    public static string GetFreeSpace(string strDrive)
    {
        DriveInfo[] drives = DriveInfo.GetDrives();
        int index = 0;
        while (index < drives.Length)
        {
            DriveInfo drive = drives[index];
            // DriveInfo.Name is a root such as C:\, so strDrive must include the trailing
            // separator to match.
            if (drive.Name.ToLower() == strDrive.ToLower())
            {
                return FileSystem.ByteToGB(drive.TotalFreeSpace);
            }
            index++;
        }
        return "";
    }

    public static string GetTotalSize(string strDrive)
    {
        DriveInfo[] drives = DriveInfo.GetDrives();
        int index = 0;
        while (index < drives.Length)
        {
            DriveInfo drive = drives[index];
            if (drive.Name.ToLower() == strDrive.ToLower())
            {
                return FileSystem.ByteToGB(drive.TotalSize);
            }
            index++;
        }
        return "";
    }
}
