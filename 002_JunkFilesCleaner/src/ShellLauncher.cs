/*
 * Asks the shell to run a verb read from a resource string on one file through ShellExecuteEx with
 * the invoke-ID-list mask, ignoring the returned result.
 */
using System.Runtime.InteropServices;

public sealed class ShellLauncher
{
    [DllImport("Shell32.dll")]
    public static extern int ShellExecuteEx(Snippets.System.IO.SHELLEXECUTEINFO SEI);

    public static void OpenWithShell(string fileName)
    {
        Snippets.System.IO.SHELLEXECUTEINFO info = new Snippets.System.IO.SHELLEXECUTEINFO();
        info.cbSize = Marshal.SizeOf(typeof(Snippets.System.IO.SHELLEXECUTEINFO));
        info.fMask = (int)Snippets.System.IO.SEE_MASK.INVOKEIDLIST;
        info.lpVerb = ResourceStrings.LoadString(0x123495A);
        info.lpFile = fileName;
        info.nShow = (int)Snippets.System.IO.WindowShowStyle.Show;
        ShellExecuteEx(info);
    }
}
