using System;

/// <summary>
/// One entry of the drive selection (AppContext.Drives): a drive or folder that a scan walks.
/// </summary>
[Serializable()]
public sealed class ExcludedPath
{
  public string path;

  public ExcludedPath(string _path)
  {
    this.path = _path;
  }
}
