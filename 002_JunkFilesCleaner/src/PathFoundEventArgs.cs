using System;

/// <summary>
/// Event data carrying a single message string, set once at construction.
/// </summary>
public sealed class PathFoundEventArgs : EventArgs
{
    public string Message;

    public PathFoundEventArgs(string message)
    {
        this.Message = message;
    }
}
