using System;
using System.Collections.Generic;
using System.Linq;

/// <summary>
/// The files a scan collected. Sort orders them by grouping key, so that SaveCollectedData finds the
/// members of one group next to each other; files with one key keep the order they were found in.
/// </summary>
public sealed class FileStore
{
  private List<DuplicateFileEntry> files = new List<DuplicateFileEntry>();

  public void SetDataItem(DuplicateFileEntry item)
  {
    files.Add(item);
  }

  public void Sort()
  {
    files = files.OrderBy(file => file.Checksum, StringComparer.Ordinal).ToList();
  }

  public int GetFilesCount()
  {
    return files.Count;
  }

  public DuplicateFileEntry GetFile(int index)
  {
    return files[index];
  }
}
