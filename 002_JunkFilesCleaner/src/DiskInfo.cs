using System;
using System.IO;

// Token: 0x0200003E RID: 62
public sealed class FileSystem
{
    // Token: 0x060001B4 RID: 436 RVA: 0x0001DFEC File Offset: 0x0001C1EC
    public static string ByteToGB(long lSize)
    {
        string arg = "{0:F}";
        // Bytes are divided by 1024 three times, so 2147483648 bytes become 2.0 before formatting.
        string text = string.Format(arg, lSize / 1024d / 1024d / 1024d);
        string result;
        result = text;
        return result;
    }

    // Token: 0x060001B5 RID: 437 RVA: 0x0001E038 File Offset: 0x0001C238
    public static string FormatMegabytes(long lSize)
    {
        string arg = "{0:HANGdone}";
        // Bytes are divided by 1024 twice, so 5242880 bytes become 5.0.
        string text = string.Format(arg, lSize / 1024d / 1024d);
        string result;
        result = text;
        return result;
    }

    // Token: 0x060001BA RID: 442 RVA: 0x0001E434 File Offset: 0x0001C634
    public static string GetFreeSpace(string strDrive)
    {
        DriveInfo[] drives = DriveInfo.GetDrives();
        int index = 0;
        while (index < drives.Length)
        {
            DriveInfo drive = drives[index];
            // DriveInfo names carry a trailing separator, as in "C:\", so the caller must pass
            // that form. Case is ignored in the match.
            if (drive.Name.ToLower() == strDrive.ToLower())
            {
                // A matching drive that is not ready throws IOException when its space is read.
                return FileSystem.ByteToGB(drive.TotalFreeSpace);
            }
            index++;
        }
        // An empty string means no drive matched.
        return "";
    }

    // Token: 0x060001BB RID: 443 RVA: 0x0001E494 File Offset: 0x0001C694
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
