/// <summary>
/// Stand-in for the hidden string table that this version reads by number; the table is not in the
/// repository and is not decoded. Every lookup gives back its own number written in decimal.
/// </summary>
public static class ResourceStrings
{
    public static string LoadString(int id)
    {
        return id.ToString();
    }

    public static string oi(int id)
    {
        return id.ToString();
    }
}
