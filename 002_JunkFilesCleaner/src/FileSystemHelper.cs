/*
 * Reads file and folder metadata as display strings, tests attribute flags and file names, and
 * computes an MD5 digest of file contents. Every method is static and builds a fresh DirectoryInfo
 * or FileInfo from the path it is given. That object goes into a shared static field, which the
 * next call overwrites, so no result depends on an earlier call. The attribute tests read the text
 * of the FileAttributes value rather than its bits, and the hash method turns any I/O failure into
 * an empty string.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

public sealed class FileSystemHelper
{
	/// <summary>
	/// Scratch objects written by each call; nothing reads them after the method that set them
	/// returns.
	/// </summary>
	private static DirectoryInfo directoryInfo;
	private static FileInfo fileInfo;

	public static string GetDirectoryAccessTime(string path)
	{
		FileSystemHelper.directoryInfo = new DirectoryInfo(path);
		return FileSystemHelper.directoryInfo.LastAccessTime.ToString();
	}

	public static string GetDirectoryWriteTime(string path)
	{
		FileSystemHelper.directoryInfo = new DirectoryInfo(path);
		return FileSystemHelper.directoryInfo.LastWriteTime.ToString();
	}

	public static string GetFileAccessTime(string path)
	{
		FileSystemHelper.fileInfo = new FileInfo(path);
		return FileSystemHelper.fileInfo.LastAccessTime.ToString();
	}

	public static string GetFileWriteTime(string path)
	{
		FileSystemHelper.fileInfo = new FileInfo(path);
		return FileSystemHelper.fileInfo.LastWriteTime.ToString();
	}

	public static string GetFileSize(string path)
	{
		FileSystemHelper.fileInfo = new FileInfo(path);
		// The n0 format groups digits by the current culture with no decimals, so a 1234567-byte
		// file gives "1,234,567 bytes" under en-US; Length throws if the file does not exist.
		return string.Format("{0:n0} bytes", FileSystemHelper.fileInfo.Length);
	}

	public static bool IsHiddenDirectory(string path)
	{
		FileSystemHelper.directoryInfo = new DirectoryInfo(path);
		// FileAttributes.ToString() lists the set flags by name, such as "Directory,
		// ReparsePoint", so this substring search is true whenever the ReparsePoint flag is among
		// them.
		return FileSystemHelper.directoryInfo.Attributes.ToString().IndexOf("ReparsePoint") != -1;
	}

	public static bool IsSystemDirectory(string path)
	{
		FileSystemHelper.directoryInfo = new DirectoryInfo(path);
		return FileSystemHelper.directoryInfo.Attributes.ToString().IndexOf("ReparsePoint") != -1;
	}

	public static bool IsSystemFile(string path)
	{
		return System.IO.File.GetAttributes(path).ToString().IndexOf("ReparsePoint") != -1;
	}

	public static bool IsIgnoredFileName(string path)
	{
		string fileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(path);
		// Compares the name without its extension, so "Desktop" and "desktop" match Desktop.ini and
		// desktop.ini, and "Thumbs" matches Thumbs.db. The test is case-sensitive.
		return fileNameWithoutExtension == "Desktop" | fileNameWithoutExtension == "desktop" | fileNameWithoutExtension == "Thumbs" | fileNameWithoutExtension == "ehthumbs" | fileNameWithoutExtension == "_Zone.Identifier";
	}

	public static bool IsProtectedPath(string path)
	{
		bool isProtected;
		WildcardMatcher taskbarPattern = new WildcardMatcher("Taskbar", true);
		WildcardMatcher ndfPattern = new WildcardMatcher("NDF_EN.txt", true);
		// The file name is lowercased before matching; a name matching either pattern makes the
		// result false without reading any attributes.
		if (!taskbarPattern.IsMatch(Path.GetFileName(path).ToLower()) && !ndfPattern.IsMatch(Path.GetFileName(path).ToLower()))
		{
			FileSystemHelper.directoryInfo = new DirectoryInfo(path);
			bool isDirectoryFileSystemReparsePoint = FileSystemHelper.directoryInfo.Attributes.ToString().IndexOf("ReparsePoint") != -1;
			if (isDirectoryFileSystemReparsePoint)
			{
				isProtected = true;
			}
			else
			{
				isProtected = false;
			}
		}
		else
		{
			isProtected = false;
		}
		return isProtected;
	}

	public static bool IsHiddenFile(string path)
	{
		bool isHidden;
		// Same flag-name search as the directory tests, read through File.GetAttributes, which
		// throws if the path does not exist.
		if (System.IO.File.GetAttributes(path).ToString().IndexOf("ReparsePoint") != -1)
		{
			isHidden = true;
		}
		else
		{
			isHidden = false;
		}
		return isHidden;
	}

	public static string ComputeFileHash(string path)
	{
		try
		{
			using (MD5CryptoServiceProvider mD5CryptoServiceProvider = new MD5CryptoServiceProvider())
			{
				// Opened read-only with FileShare.Read, so other readers can keep the file open
				// while it is hashed.
				using (FileStream fileStreams = new FileStream(path, FileMode.Open, System.IO.FileAccess.Read, FileShare.Read, 8192))
				{
					mD5CryptoServiceProvider.ComputeHash(fileStreams);
					byte[] digest = mD5CryptoServiceProvider.Hash;
					StringBuilder result = new StringBuilder();
					int index = 0;
					// Each of the 16 digest bytes becomes two lowercase hex digits, 0x0A giving
					// "0a", for a 32-character result.
					while (index < digest.Length)
					{
						byte value = digest[index];
						result.Append(string.Format("{0:x2}", value));
						index++;
					}
					return result.ToString();
				}
			}
		}
		catch
		{
		}
		// Reached only when opening or reading fails; callers get an empty string instead of an
		// exception.
		return string.Empty;
	}
}
