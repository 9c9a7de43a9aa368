using System.Runtime.InteropServices;

public sealed class ShellLauncher
{
    [DllImport("Shell32.dll")]
    public static extern int ShellExecuteEx(Snippets.System.IO.SHELLEXECUTEINFO SEI);

    public static void OpenWithShell(string fileName)
    {
        Snippets.System.IO.SHELLEXECUTEINFO info = new Snippets.System.IO.SHELLEXECUTEINFO();
        // The shell checks cbSize against the structure size it expects, so it is taken from the
        // marshalled layout.
        info.cbSize = Marshal.SizeOf(typeof(Snippets.System.IO.SHELLEXECUTEINFO));
        info.fMask = 12;
        info.lpVerb = ResourceStrings.LoadString(0x123495A);
        info.lpFile = fileName;
        info.nShow = 5;
        ShellExecuteEx(info);
    }
}
