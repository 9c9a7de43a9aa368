namespace DuplicateFilesFinder
{
	/// <summary>
	/// Which files a scan collects: every file, or only those whose type is in AppContext.FileTypes.
	/// </summary>
	public enum ScanMode
	{
		ScanAllFiles,
		ScanOnlyUserDefindFiles
	}
}
