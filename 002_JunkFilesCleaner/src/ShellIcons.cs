/*
 * Gathers shell and user32 imports for extracting, looking up and destroying icons. It also
 * declares a struct that mirrors the shell's SHFILEINFO, so SHGetFileInfo can fill in an icon
 * handle, icon index, attributes, display name and type name. Most imports are private, so callers
 * reach them through other members of this partial class. Icon handles from these calls are native
 * resources and stay allocated until passed to DestroyIcon.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

public sealed partial class ShellIcons
{
    [DllImport("user32.dll", EntryPoint = "DestroyIcon", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    public static extern int DestroyIcon(int hIcon);

    /// <summary>
    /// VBByRefStr passes the string by reference as an ANSI buffer, so the native side can write
    /// into it.
    /// </summary>
    [DllImport("shell32.dll", EntryPoint = "ExtractIconA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern IntPtr ExtractIcon(IntPtr hInst, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszExeFileName, int nIconIndex);

    [DllImport("shell32.dll", EntryPoint = "ExtractIconExA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int ExtractIconEx([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszFile, int nIconIndex, ref int phiconLarge, ref int phiconSmall, int nIcons);

    /// <summary>
    /// This import uses ordinal 62 rather than a name. The StringBuilder is a writable Unicode
    /// buffer, so its capacity limits what the function can write back.
    /// </summary>
    [DllImport("shell32.dll", CharSet = CharSet.Unicode, ExactSpelling = true, SetLastError = true, EntryPoint = "#62")]
    public static extern int ReadIconPath(IntPtr hwnd, StringBuilder lpFile, int nShowCmd, ref int lphInst);

    /// <summary>
    /// CharSet.Auto on both the import and the struct keeps the string widths in agreement.
    /// cbFileInfo should be the marshalled size of ShellFileInfo.
    /// </summary>
    [DllImport("shell32", EntryPoint = "SHGetFileInfo", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int SHGetFileInfo([MarshalAs(UnmanagedType.VBByRefStr)] ref string pszPath, int dwFileAttributes, ref ShellIcons.ShellFileInfo psfi, int cbFileInfo, ShellIcons.ShellInfoFlags flags);

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    private struct ShellFileInfo
    {
        public IntPtr Icon;

        public int IconIndex;

        public int Attributes;

        /// <summary>
        /// SizeConst 260 and 80 match the fixed MAX_PATH and 80-character arrays in the native
        /// struct, so the fields that follow line up.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string DisplayName;

        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
        public string TypeName;
    }
}
