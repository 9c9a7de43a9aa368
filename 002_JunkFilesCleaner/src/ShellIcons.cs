using System;
using System.Runtime.InteropServices;
using System.Text;

// Token: 0x02000036 RID: 54
public sealed partial class ShellIcons
{
    // Token: 0x060001B6 RID: 438
    [DllImport("user32.dll", EntryPoint = "DestroyIcon", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    public static extern int DestroyIcon(int hIcon);

    // Token: 0x060001B7 RID: 439
    [DllImport("shell32.dll", EntryPoint = "ExtractIconA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern IntPtr ExtractIcon(IntPtr hInst, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszExeFileName, int nIconIndex);

    // Token: 0x060001B8 RID: 440
    [DllImport("shell32.dll", EntryPoint = "ExtractIconExA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int ExtractIconEx([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszFile, int nIconIndex, ref int phiconLarge, ref int phiconSmall, int nIcons);

    // Token: 0x060001B9 RID: 441
    [DllImport("shell32.dll", CharSet = CharSet.Unicode, ExactSpelling = true, SetLastError = true, EntryPoint = "#62")]
    public static extern int ReadIconPath(IntPtr hwnd, StringBuilder lpFile, int nShowCmd, ref int lphInst);

    // Token: 0x060001BC RID: 444
    [DllImport("shell32", EntryPoint = "SHGetFileInfo", CharSet = CharSet.Auto, SetLastError = true)]
    private static extern int SHGetFileInfo([MarshalAs(UnmanagedType.VBByRefStr)] ref string pszPath, int dwFileAttributes, ref ShellIcons.ShellFileInfo psfi, int cbFileInfo, ShellIcons.ShellInfoFlags flags);

    // Token: 0x02000037 RID: 55
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    private struct ShellFileInfo
    {
        // Token: 0x040000DD RID: 221
        public IntPtr Icon;

        // Token: 0x040000DE RID: 222
        public int IconIndex;

        // Token: 0x040000DF RID: 223
        public int Attributes;

        // Token: 0x040000E0 RID: 224
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string DisplayName;

        // Token: 0x040000E1 RID: 225
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
        public string TypeName;
    }
}
