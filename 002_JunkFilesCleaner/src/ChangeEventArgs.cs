using System;

/// <summary>
/// Reports one path's outcome: success, message, category and whether the run was cancelled.
/// </summary>
public sealed class ChangeEventArgs : EventArgs
{
    public bool Succeeded;
    public string Path;
    public string Message;
    public string Category;
    public bool Cancelled;

    public ChangeEventArgs(bool succeeded, string path, string message, string category, bool cancelled)
    {
        this.Succeeded = succeeded;
        this.Path = path;
        this.Message = message;
        this.Category = category;
        this.Cancelled = cancelled;
    }
}
