/*
 * Declares the ANSI entry point of the shell's SHFileOperation. Its argument is a sequential
 * struct whose fields follow the SHFILEOPSTRUCT layout, and a static instance of that struct is
 * held for passing by reference.
 */
using System;
using System.Runtime.InteropServices;

public sealed class FileOperationNative
{
    [DllImport("shell32.dll", EntryPoint = "SHFileOperationA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
    private static extern int SHFileOperation(ref FileOperationNative.FileOperationInfo operation);

    private static FileOperationNative.FileOperationInfo operation;

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    private struct FileOperationInfo
    {
        public int WindowHandle;

        public int Function;

        [MarshalAs(UnmanagedType.LPStr)]
        public string From;

        [MarshalAs(UnmanagedType.LPStr)]
        public string To;

        /// <summary>
        /// Flags is 16 bits wide to match the native WORD field, so the fields after it stay
        /// aligned.
        /// </summary>
        public short Flags;

        /// <summary>
        /// A bool field marshals by default as a 4-byte Win32 BOOL.
        /// </summary>
        public bool AnyOperationsAborted;

        public int NameMappings;

        [MarshalAs(UnmanagedType.LPStr)]
        public string ProgressTitle;
    }
}
