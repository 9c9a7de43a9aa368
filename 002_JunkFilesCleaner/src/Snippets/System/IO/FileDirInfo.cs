/*
 * Static helpers that read file and folder metadata. They return timestamps and sizes as formatted
 * strings, test attributes, check for special folder names and compute an MD5 hex checksum. The
 * directory and file methods other than GetMD5Checksum build a new DirectoryInfo or FileInfo per
 * call and store it in the static fields ObjDI or ObjFI. Those fields therefore hold only the last
 * object built, shared by every caller.
 */
using System;
using System.Security.Cryptography;
using System.Text;
using System.IO;

namespace Snippets.System.IO
{
    /// <summary>
    /// Retrieves times, sizes, attributes and checksums of files and folders.
    /// </summary>
    public class FileDirInfo
    {
        #region "Static Declarations"

        static DirectoryInfo ObjDI;
        static FileInfo ObjFI;

        #endregion

        /// <summary>
        /// Gets the Last Access Time of the specified folder.
        /// </summary>
        /// <param name="DirPath">Directory Path</param>
        /// <returns>Last Access Time</returns>
        public static string GetDirLastAccessTime(string DirPath)
        {
            ObjDI = new DirectoryInfo(DirPath);
            // LastAccessTime is local time, and ToString formats it with the current culture.
            return ObjDI.LastAccessTime.ToString();
        }

        /// <summary>
        /// Gets the Last Write Time of the specified folder.
        /// </summary>
        /// <param name="DirPath">Directory Path</param>
        /// <returns>Last Write Time</returns>
        public static string GetDirLastWriteTime(string DirPath)
        {
            ObjDI = new DirectoryInfo(DirPath);
            return ObjDI.LastWriteTime.ToString();
        }

        /// <summary>
        /// Gets the Last Access Time of the specified file.
        /// </summary>
        /// <param name="FilePath">File Path</param>
        /// <returns>Last Access Time</returns>
        public static string GetFileLastAccessTime(string FilePath)
        {
            ObjFI = new FileInfo(FilePath);
            return ObjFI.LastAccessTime.ToString();
        }

        /// <summary>
        /// Gets the Last Write Time of the specified file.
        /// </summary>
        /// <param name="FilePath">File Path</param>
        /// <returns>Last Write Time</returns>
        public static string GetFileLastWriteTime(string FilePath)
        {
            ObjFI = new FileInfo(FilePath);
            return ObjFI.LastWriteTime.ToString();
        }

        /// <summary>
        /// Gets the size of the specified file.
        /// </summary>
        /// <param name="FilePath">File Path</param>
        /// <returns>File Size</returns>
        public static string GetFileSize(string FilePath)
        {
            ObjFI = new FileInfo(FilePath);
            // The custom format groups thousands; a length of 1234567 gives "1,234,567" under a
            // culture using commas, and an empty file gives "0" from the final 0 placeholder.
            return string.Format("{0:###,###,##0}", ObjFI.Length);
        }

        public static bool IsHiddenDir(string DirPath)
        {
            ObjDI = new DirectoryInfo(DirPath);

            // Attributes.ToString joins flag names with commas, for example "Hidden, Directory",
            // so a substring search finds the flag.
            string str = ObjDI.Attributes.ToString();

            if (str.IndexOf("Hidden") != -1) return true;
            return false;
        }

        public static bool IsReadOnlyDir(string DirPath)
        {
            ObjDI = new DirectoryInfo(DirPath);

            // The same text search as IsHiddenDir, looking for the ReadOnly flag name.
            string str = ObjDI.Attributes.ToString();

            if (str.IndexOf("ReadOnly") != -1) return true;
            return false;
        }

        public static bool IsReadOnlyFile(string FilePath)
        {
            FileAttributes attributes;

            // Reads the attributes without a FileInfo, so ObjFI is left unchanged.
            attributes = File.GetAttributes(FilePath);
            string str = attributes.ToString();

            if (str.IndexOf("ReadOnly") != -1) return true;
            return false;
        }

        public static bool isSpecialFolderName(string DirName)
        {
            // Compares only the last path segment with any extension removed, case-sensitively:
            // "C:\Users\x\Start Menu.old" gives "Start Menu" and matches, while "desktop" does
            // not. The non-short-circuit | evaluates every comparison.
            string FilterFileName = Path.GetFileNameWithoutExtension(DirName);

            return (FilterFileName == "Favorites") | (FilterFileName == "Cookies") |
                   (FilterFileName == "Desktop") | (FilterFileName == "My Documents") |
                   (FilterFileName == "Start Menu");
        }

        public static bool IsSysDir(string DirPath)
        {
            WildcardMatcher Pattern1 = new WildcardMatcher("found.00?", true);
            WildcardMatcher Pattern2 = new WildcardMatcher("~*", true);
            // The name is lowercased before matching. A name matching "found.00?" or starting with
            // "~" returns false before any attributes are read.
            bool SIAMatchfound = Pattern1.IsMatch(Path.GetFileName(DirPath).ToLower());
            bool SIAMatchfound1 = Pattern2.IsMatch(Path.GetFileName(DirPath).ToLower());
            if (SIAMatchfound || SIAMatchfound1) return false;

            ObjDI = new DirectoryInfo(DirPath);

            string str = ObjDI.Attributes.ToString();

            // Otherwise the result is true when the System flag name appears in the attribute
            // text.
            if (str.IndexOf("System") == -1) return false;
            return true;
        }

        public static bool IsSysFile(string FilePath)
        {
            FileAttributes attributes;

            attributes = File.GetAttributes(FilePath);
            string str = attributes.ToString();

            if (str.IndexOf("System") == -1) return false;
            return true;
        }

        /// <summary>
        /// Streams the file with read sharing and an 8192-byte buffer, then writes each hash byte
        /// as two uppercase hex digits, giving 32 characters. Any failure, such as a file that
        /// cannot be opened, returns an empty string.
        /// </summary>
        public static string GetMD5Checksum(string filePath)
        {
            try
            {
                using (var cry = new MD5CryptoServiceProvider())
                using (var fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read, 8192))
                {
                    cry.ComputeHash(fs);
                    byte[] checksum = cry.Hash;
                    var result = new StringBuilder();

                    foreach (byte t in checksum)
                        result.Append(string.Format("{0:X2}", t));
                    return result.ToString();
                }
            }
            catch { }

            return "";
        }
    }
}
