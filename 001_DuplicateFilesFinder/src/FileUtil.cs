using Snippets.System.IO;

/// <summary>
/// What ScanForm lists of a file: its size, and its grouping key, the checksum of its content, so
/// that only files with identical content share a key. A file that cannot be read gets an empty
/// key, which never forms a group.
/// </summary>
public sealed class FileUtil
{
  public static string GetFileSizeString(string path)
  {
    return FileDirInfo.GetFileSize(path);
  }

  public static string GetFileChecksum(string path)
  {
    return FileDirInfo.GetMD5Checksum(path);
  }
}
