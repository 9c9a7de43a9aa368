extern alias dff;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using dff::DuplicateFilesFinder;
using Xunit;

namespace CSharpTests.DuplicateFilesFinder
{
    using AppContext = dff::AppContext;
    using MainForm = dff::MainForm;

    public class ToolsTests
    {
        [Fact]
        public void ToolsDialogsSaveWhatARestartReadsAndTheNextSearchUses()
        {
            Finder.Defaults();
            string dir = Finder.Folder("a.txt=alpha", "b.txt=alpha", "a.log=alpha", "skip/c.txt=alpha");
            using (MainForm form = new MainForm())
            {
                form.Show();
                using (Dialogs dialogs = new Dialogs())
                {
                    dialogs.Other = dialog =>
                    {
                        Reflect.Get<RadioButton>(dialog, "fileTypesRadio").Checked = true;
                        Reflect.Get<TextBox>(dialog, "maskTextBox").Text = "1331103036.txt";
                        Reflect.Get<Button>(dialog, "addTypeButton").PerformClick();
                        Reflect.Get<ListBox>(dialog, "skipFolderList").Items.Add(Path.Combine(dir, "skip"));
                        Reflect.Get<Button>(dialog, "okButton").PerformClick();
                    };
                    Reflect.Get<ToolStripMenuItem>(form, "preferencesMenuItem").PerformClick();
                    dialogs.Other = dialog =>
                    {
                        Reflect.Get<RadioButton>(dialog, "moveRadio").Checked = true;
                        Reflect.Get<TextBox>(dialog, "moveFolderTextBox").Text = Path.Combine(dir, "moved");
                        Reflect.Get<Button>(dialog, "okButton").PerformClick();
                    };
                    Reflect.Get<ToolStripMenuItem>(form, "optionsMenuItem").PerformClick();
                    dialogs.Other = dialog =>
                    {
                        CheckedListBox drives = Reflect.Get<CheckedListBox>(dialog, "driveList");
                        drives.SetItemChecked(drives.Items.IndexOf("/"), true);
                        Reflect.Get<Button>(dialog, "okButton").PerformClick();
                    };
                    Reflect.Get<ToolStripMenuItem>(form, "drivesMenuItem").PerformClick();
                }
                Assert.True(Reflect.Get<ListView>(form, "driveListView").Items.Cast<ListViewItem>().Single(item => item.Text == "/").Checked);

                // A restart reads the settings file again.
                typeof(AppContext).TypeInitializer.Invoke(null, null);
                AppContext settings = AppContext.Instance;
                Assert.Equal(DupDeleteType.MoveToFolder, settings.DeleteType);
                Assert.Equal(Path.Combine(dir, "moved"), settings.MoveFolder);
                Assert.Equal(ScanMode.ScanOnlyUserDefindFiles, settings.Mode);
                Assert.True(settings.Drives.Contains("/"));

                Finder.Scan(dir, form);
                Assert.Equal(new[] { "a.txt", "b.txt" }, Finder.Listed(form, dir).OrderBy(path => path));
            }
        }
    }
}
