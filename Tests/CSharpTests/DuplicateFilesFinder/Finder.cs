extern alias dff;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using dff::DuplicateFilesFinder;

namespace CSharpTests.DuplicateFilesFinder
{
    using AppContext = dff::AppContext;
    using MainForm = dff::MainForm;

    /// <summary>
    /// Folders made for the tests, the settings set back to their defaults, and the main window
    /// after a search whose only checked drive is such a folder.
    /// </summary>
    internal static class Finder
    {
        /// <summary>
        /// Each file is given as "relative path=content".
        /// </summary>
        internal static string Folder(params string[] files)
        {
            string dir = Path.Combine(Path.GetTempPath(), "dff-" + Path.GetRandomFileName());
            foreach (string file in files)
            {
                string[] parts = file.Split('=');
                string path = Path.Combine(dir, parts[0]);
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                File.WriteAllText(path, parts[1]);
            }
            return dir;
        }

        internal static AppContext Defaults()
        {
            AppContext settings = AppContext.Instance;
            settings.Mode = ScanMode.ScanAllFiles;
            settings.SkipFolders.Clear();
            settings.DeleteType = DupDeleteType.Delete;
            settings.MoveFolder = string.Empty;
            return settings;
        }

        internal static MainForm Scan(string dir, MainForm form = null)
        {
            if (form == null)
            {
                form = new MainForm();
                form.Show();
            }
            Dialogs.ScanOnly(form, "driveListView", "StartSearch", dir);
            return form;
        }

        internal static DataGridViewRow[] Rows(MainForm form)
        {
            return form.ResultGrid.Rows.Cast<DataGridViewRow>().ToArray();
        }

        internal static bool[] Checks(MainForm form)
        {
            return Rows(form).Select(row => (bool)row.Cells[0].Value).ToArray();
        }

        /// <summary>
        /// The listed files, relative to the scanned folder, in the order of the grid.
        /// </summary>
        internal static string[] Listed(MainForm form, string dir)
        {
            return Rows(form).Select(row => ((string)row.Cells[2].Value).Substring(dir.Length + 1)).ToArray();
        }
    }
}
