using System;
using System.Windows.Forms;

static class Program
{
    /// <summary>
    /// Runs one copy of the main window and saves the settings once it closes.
    /// </summary>
    [STAThread]
    static void Main()
    {
        if (!ApplicationInfo.IsFirstInstance())
        {
            return;
        }
        Application.EnableVisualStyles();
        Application.SetCompatibleTextRenderingDefault(false);
        Application.Run(new MainForm());
        AppContext.Save();
    }
}
