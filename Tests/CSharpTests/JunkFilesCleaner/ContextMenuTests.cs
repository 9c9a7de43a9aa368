using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class ContextMenuTests
    {
        [Fact]
        public void TheItemMenuDeletesOpensTheFolderShowsPropertiesAndSkips()
        {
            string dir = ScanTests.MakeJunkFolder();
            string log = Fresh.StubLog(Fresh.Settings());
            using (frmMain form = new frmMain())
            {
                form.Show();
                ScanTests.Scan(form, dir);
                string path = Path.Combine(dir, "empty");
                form.dgvScanFile.Rows.Cast<DataGridViewRow>().Single(row => (string)row.Cells[2].Value == path).Selected = true;
                Reflect.Call(form, "cmsScanResults_FileProperties_Click", null, EventArgs.Empty);
                Reflect.Call(form, "cmsScanResults_OpenFolderWithThisFile_Click", null, EventArgs.Empty);
                using (Dialogs dialogs = new Dialogs())
                {
                    Reflect.Call(form, "cmsScanResults_AddToSkipList_Click", null, EventArgs.Empty);
                    Reflect.Call(form, "cmsScanResults_AddToSkipList_Click", null, EventArgs.Empty);
                    Assert.Equal(new[] { "Directory has been successfully added to skip list.", "There is such folder in skip list." }, dialogs.Texts);
                }
                // Explorer runs on its own: its line may come a moment later.
                for (int wait = 0; wait < 50 && File.ReadAllLines(log).Length < 2; wait++)
                {
                    System.Threading.Thread.Sleep(100);
                }
                string[] asked = File.ReadAllLines(log);
                Assert.StartsWith("ShellExecuteEx\tproperties\t" + path + "\t", asked[0]);
                Assert.Equal("explorer\t/e, /select, " + path, asked[1]);

                using (new Dialogs(DialogResult.Yes, DialogResult.OK))
                {
                    Reflect.Call(form, "cmsScanResults_DeleteThisFile_Click", null, EventArgs.Empty);
                }
                Assert.False(Directory.Exists(path));
                Assert.Equal(3, form.dgvScanFile.Rows.Count);
            }
            Fresh.Restart();
            Assert.True(Config.Instance.JunkSkipFolders.Contains(Path.Combine(dir, "empty")));
        }
    }
}
