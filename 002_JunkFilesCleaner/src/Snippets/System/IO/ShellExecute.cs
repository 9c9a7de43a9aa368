/*
 * Shows the shell Properties dialog for a path through ShellExecuteEx, rather than opening the
 * file.
 */
using System.Runtime.InteropServices;

namespace Snippets.System.IO
{
    public class ShellExecute
    {
        [DllImport("Shell32.dll")]
        public static extern int ShellExecuteEx(SHELLEXECUTEINFO lpExecInfo);

        public static void OpenFile(string filepath)
        {
            SHELLEXECUTEINFO ExecInfo = new SHELLEXECUTEINFO();

            ExecInfo.cbSize = Marshal.SizeOf(typeof(SHELLEXECUTEINFO));
            // INVOKEIDLIST lets lpVerb name a context-menu verb, here "properties"; the return
            // value is ignored, so a failure is silent.
            ExecInfo.fMask = (int)SEE_MASK.INVOKEIDLIST;   
            ExecInfo.lpVerb = "properties";                  
            ExecInfo.lpFile = filepath;             
            ExecInfo.nShow = (int)WindowShowStyle.Show;  
            ShellExecuteEx(ExecInfo);
        }
    }
}
