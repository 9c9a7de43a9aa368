/*
 * Wraps the shell's SHFileOperation call for copy, move, recycle-bin delete and permanent delete.
 * Each public method fills the one static SHFILEOPSTRUCT with an operation code, a source list and
 * flags, passes it by reference to the ANSI entry point and returns the result cut to short, 0
 * meaning success. Fields a method does not set, such as pTo for deletes, keep what the previous
 * call left. Every variant suppresses confirmation prompts and error dialogs; ShowProgress only
 * decides whether FOF_SILENT hides the progress window.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Microsoft.Win32;

namespace Snippets.System.IO
{
    public class FileOperate
    {
        #region 内部方法

        //文件操作枚举
        private const short FO_COPY = 0x2;
        /// <summary>
        /// Operation codes for wFunc and flag bits for fFlags, as defined by the shell API.
        /// </summary>
        private const short FO_DELETE = 0x3;
        private const short FO_MOVE = 0x1;
        private const short FOF_ALLOWUNDO = 0x40;
        private const short FOF_NOCONFIRMATION = 0x10;
        private const short FOF_NOERRORUI = 0x400;
        private const short FOF_SILENT = 0x4;


        /// <summary>
        /// Shared by all methods and reused across calls; nothing resets it between them.
        /// </summary>
        private static SHFILEOPSTRUCT SHFileOp;
        //申明API
        [DllImport("shell32.dll", EntryPoint = "SHFileOperationA", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        private static extern int SHFileOperation(ref SHFILEOPSTRUCT lpFileOp);

        //文件操作结构体
        private struct SHFILEOPSTRUCT
        {
            /// <summary>
            /// Fields are marshalled in this order to the native structure; hWnd is never set, so
            /// it stays 0 and no owner window is given.
            /// </summary>
            public int hWnd;
            public int wFunc;
            public string pFrom;
            public string pTo;
            public short fFlags;
            public bool fAborted;
            public int hNameMaps;
            public string sProgress;
        }

        #endregion

        #region 拷贝

        /// <summary>
        /// 在桌面模拟复制文件的操作
        /// </summary>
        /// <param name="SourcePath">源文件夹目录</param>
        /// <param name="DsintedPath">目标文件夹目录</param>
        /// <param name="ShowProgress">是否显示进度(可省略)</param>
        /// <param name="CopyEntireDir">是否拷贝整个目录或目录下所有文件(可省略)</param>
        /// <returns>操作结果(0为成功)</returns>
        public static short ShellCopy(string SourcePath, string DsintedPath,bool ShowProgress = true,bool CopyEntireDir= true)
        {
            // The destination is created first so the shell copies into an existing folder;
            // DoEvents then lets the UI process pending messages before the blocking call.
            if (Directory.Exists(DsintedPath) == false) Directory.CreateDirectory(DsintedPath);
            global::System.Windows.Forms.Application.DoEvents();

            // Trailing backslashes are dropped so "C:\a\" becomes "C:\a" and the wildcard below
            // forms "C:\a\*.*" rather than "C:\a\\*.*".
            if (SourcePath.EndsWith("\\")) SourcePath = SourcePath.Remove(SourcePath.Length - 1, 1);
            if (DsintedPath.EndsWith("\\")) DsintedPath = DsintedPath.Remove(DsintedPath.Length - 1, 1);
            SHFileOp.fAborted = true;
            SHFileOp.wFunc = FO_COPY;
            // pFrom is a list of names ended by an empty entry; the extra "\0" plus the
            // marshaller's own terminator gives the double null required. With CopyEntireDir false
            // only the folder's contents are copied, not the folder itself.
            if (CopyEntireDir == true)
                SHFileOp.pFrom = SourcePath + "\0";
            else
                SHFileOp.pFrom = SourcePath + @"\*.*" + "\0";

            SHFileOp.pTo = DsintedPath;

            if (ShowProgress == true)
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI;
            else
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI | FOF_SILENT;

            return (short)SHFileOperation(ref SHFileOp);
        }
        #endregion

        #region 删除

        /// <summary>
        /// 删除文件到回收站(完成删除操作)
        /// </summary>
        /// <param name="sFile">要删除的文件</param>
        /// <param name="ShowProgress">是否显示进度(可省略)</param>
        /// <returns>操作结果(0为成功)</returns>
        public static short ShellDelToRecycled(ref string sFile,bool ShowProgress = true)
        {
            // sFile is passed by ref, so the caller's string also ends up with the appended "\0".
            sFile = sFile + "\0";
            SHFileOp.fAborted = true;
            SHFileOp.wFunc = FO_DELETE;
            SHFileOp.pFrom = sFile;

            // FOF_ALLOWUNDO is what sends the files to the Recycle Bin instead of deleting them
            // outright.
            if (ShowProgress == true)
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI | FOF_ALLOWUNDO;
            else
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI | FOF_ALLOWUNDO | FOF_SILENT;

            return (short)SHFileOperation(ref SHFileOp);
        }

        /// <summary>
        /// 不可恢复的文件删除
        /// </summary>
        /// <param name="sFile">要删除的文件</param>
        /// <param name="ShowProgress">是否显示进度(可省略)</param>
        /// <returns>操作结果(0为成功)</returns>
        public static short ShellDirectDelete(ref string sFile, bool ShowProgress = true)
        {
            // Same as ShellDelToRecycled but without FOF_ALLOWUNDO, so the delete cannot be
            // undone.
            sFile = sFile + "\0";
            SHFileOp.fAborted = true;
            SHFileOp.wFunc = FO_DELETE;
            SHFileOp.pFrom = sFile;

            if (ShowProgress == true)
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI;
            else
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI | FOF_SILENT;
            return (short)SHFileOperation(ref SHFileOp);
        }
        #endregion

        #region 移动
        /// <summary>
        /// 在桌面模拟移动文件的操作
        /// </summary>
        /// <param name="SourcePath">源文件夹目录</param>
        /// <param name="DsintedPath">目标文件夹目录</param>
        /// <param name="ShowProgress">是否显示进度(可省略)</param>
        /// <param name="MoveEntireDir">是否移动整个目录或目录下所有文件(可省略)</param>
        /// <returns>操作结果(0为成功)</returns>
        public static short ShellMove(string SourcePath, string DsintedPath, bool ShowProgress = true, bool MoveEntireDir = true)
        {
            if (Directory.Exists(DsintedPath) == false) Directory.CreateDirectory(DsintedPath);
            Application.DoEvents();

            if (SourcePath.EndsWith("\\")) SourcePath = SourcePath.Remove(SourcePath.Length - 1, 1);
            if (DsintedPath.EndsWith("\\")) DsintedPath = DsintedPath.Remove(DsintedPath.Length - 1, 1);
            SHFileOp.fAborted = true;
            SHFileOp.wFunc = FO_MOVE;
            // Mirrors ShellCopy's path handling; with MoveEntireDir false only the folder's
            // contents move and the source folder itself stays.
            if (MoveEntireDir == true)
                SHFileOp.pFrom = SourcePath + "\0";
            else
                SHFileOp.pFrom = SourcePath + @"\*.*" + "\0";

            SHFileOp.pTo = DsintedPath;

            if (ShowProgress == true)
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI;
            else
                SHFileOp.fFlags = FOF_NOCONFIRMATION | FOF_NOERRORUI | FOF_SILENT;

            return (short)SHFileOperation(ref SHFileOp);
        }
        #endregion
    }
}
