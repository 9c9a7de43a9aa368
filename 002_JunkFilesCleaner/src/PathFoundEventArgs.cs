using System;

/// <summary>
/// Event data carrying a single path string, set once at construction.
/// </summary>
public sealed class PathFoundEventArgs : EventArgs
{
    public string Path;

    public PathFoundEventArgs(string path)
    {
        this.Path = path;
    }
}
