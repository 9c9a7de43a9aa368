using System;
using System.Runtime.InteropServices;

public sealed class EmptyRecycle
{
    /// <summary>
    /// Empties the recycle bin through the shell. A zero result means success, and any other value
    /// is an HRESULT error code.
    /// </summary>
    [DllImport("Shell32.dll", EntryPoint = "SHEmptyRecycleBin", CharSet = CharSet.Unicode)]
    private static extern uint SHEmptyRecycleBin(IntPtr hwnd, string rootPath, RecycleBinFlags flags);

    /// <summary>
    /// Empties the Recycle Bin of every drive; the user has already been asked, so the shell asks
    /// nothing more.
    /// </summary>
    public static void CleanRecyle()
    {
        SHEmptyRecycleBin(IntPtr.Zero, null, RecycleBinFlags.NoConfirmation);
    }
}

[Flags]
public enum RecycleBinFlags : uint
{
    NoConfirmation = 0x1
}
