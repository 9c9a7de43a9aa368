namespace JunkFilesCleaner
{
    /// <summary>
    /// What happens to the junk entries being removed; saved in Config as an int.
    /// RecycleBin is the name the delete code uses for Recycle: both are one value.
    /// </summary>
    public enum JunkDeleteType
    {
        Delete,
        Recycle,
        MoveToFolder,
        RecycleBin = Recycle
    }
}
