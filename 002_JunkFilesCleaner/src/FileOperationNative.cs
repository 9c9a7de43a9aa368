using System;
using System.Runtime.InteropServices;

// Token: 0x02000026 RID: 38
public sealed class FileOperationNative
{
    // Token: 0x06000160 RID: 352 RVA: 0x00018DC0 File Offset: 0x00016FC0
    [DllImport("shell32.dll", EntryPoint = "SHFileOperationA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int SHFileOperation(ref FileOperationNative.FileOperationInfo operation);

    // Token: 0x040000A2 RID: 162
    private static FileOperationNative.FileOperationInfo operation;

    // Token: 0x02000027 RID: 39
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    private struct FileOperationInfo
    {
        // Token: 0x040000A3 RID: 163
        public int WindowHandle;

        // Token: 0x040000A4 RID: 164
        public int Function;

        // Token: 0x040000A5 RID: 165
        [MarshalAs(UnmanagedType.LPStr)]
        public string From;

        // Token: 0x040000A6 RID: 166
        [MarshalAs(UnmanagedType.LPStr)]
        public string To;

        // Token: 0x040000A7 RID: 167
        public short Flags;

        // Token: 0x040000A8 RID: 168
        public bool AnyOperationsAborted;

        // Token: 0x040000A9 RID: 169
        public int NameMappings;

        // Token: 0x040000AA RID: 170
        [MarshalAs(UnmanagedType.LPStr)]
        public string ProgressTitle;
    }
}
