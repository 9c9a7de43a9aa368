namespace DuplicateFilesFinder
{
	/// <summary>
	/// What ProcessFiles does with the checked duplicates; kept in the settings file by value.
	/// </summary>
	public enum DupDeleteType
	{
		Delete,
		Recycle,
		MoveToFolder
	}
}
