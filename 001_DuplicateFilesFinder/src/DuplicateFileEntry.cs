using System.Drawing;

/// <summary>
/// One file found by a scan, kept in the Tag of its result row. Checksum is the grouping key
/// (FileUtil.GetFileChecksum), and ItemBackColor the colour of its group.
/// </summary>
public sealed class DuplicateFileEntry
{
  public string FileName;
  public string FilePath;
  public string FileSize;
  public string CreationDate;
  public string Checksum;
  public Color ItemBackColor;
}
