/// <summary>
/// The Windows releases that WindowsVersionDetector tells apart.
/// </summary>
public enum WindowsVersion
{
    Unknown,
    Windows_95,
    Windows_98,
    Windows_98SE,
    Windows_ME,
    Windows_NT_3_51,
    Windows_NT_4,
    Windows_2000,
    Windows_XP,
    Windows_2003,
    Windows_Vista
}
