using System;

/// <summary>
/// The SHGetFileInfo flags that IconHelper passes; AttributeFlags are the icon-size flags a caller
/// may add to them.
/// </summary>
public sealed partial class IconHelper
{
    [Flags]
    private enum FileInfoFlags
    {
        Icon = 0x100,
        UseFileAttributes = 0x10
    }

    public enum AttributeFlags
    {
        LargeIcon = 0x0,
        SmallIcon = 0x1
    }
}
