using System;
using System.IO;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class OptionsTests
    {
        private static string AddMask(frmJunkFilesMasks form, string mask)
        {
            using (Dialogs dialogs = new Dialogs())
            {
                dialogs.Other = dialog =>
                {
                    Reflect.Get<TextBox>(dialog, "tbMask").Text = mask;
                    dialog.DialogResult = DialogResult.OK;
                };
                Reflect.Call(form, "btnAdd_Click", null, EventArgs.Empty);
                return dialogs.Texts.Count == 0 ? null : dialogs.Texts[0];
            }
        }

        [Fact]
        public void CustomMasksTakeANewMaskAndRefuseAnEmptyOneStarDotStarAndAKnownOne()
        {
            Fresh.Settings();
            using (frmJunkFilesMasks form = new frmJunkFilesMasks())
            {
                form.Show();
                Assert.Equal("You must specified file mask.", AddMask(form, " "));
                Assert.Equal("The file maks is invalid.", AddMask(form, "*.*"));
                Assert.Equal("This file maks exists.", AddMask(form, "*.tmp"));
                Assert.Null(AddMask(form, "*.junk"));
                Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
            }
            Fresh.Restart();
            Assert.True(Config.Instance.JunkFileTypes.Find("*.junk").Enable);
        }

        [Fact]
        public void SkipListSavesItsFoldersAndFiles()
        {
            Fresh.Settings();
            using (frmSkipList form = new frmSkipList())
            {
                Reflect.Call(form, "InsertSkipFolder", new JunkSkipFolder("/srv/keep"));
                Reflect.Call(form, "InsertSkipFile", new JunkSkipFile("/srv/keep.tmp"));
                Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
            }
            Fresh.Restart();
            Assert.True(Config.Instance.JunkSkipFolders.Contains("/srv/keep/sub"));
            Assert.True(Config.Instance.JunkSkipFiles.Contains("/SRV/KEEP.TMP"));
        }

        [Fact]
        public void SkipListAddsEveryFilePickedAtOnce()
        {
            string dir = Fresh.Settings();
            File.WriteAllText(Path.Combine(dir, "a.log"), "");
            File.WriteAllText(Path.Combine(dir, "b.log"), "");
            using (frmSkipList form = new frmSkipList())
            using (Dialogs dialogs = new Dialogs())
            {
                // The user picks both files: the open dialog writes them quoted in its name box.
                FileDialog open = Reflect.Get<OpenFileDialog>(form, "ofdSkipFile");
                dialogs.Other = dialog =>
                {
                    ((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", Reflect.Any).GetValue(open)).Text = "\"" + Path.Combine(dir, "a.log") + "\" \"" + Path.Combine(dir, "b.log") + "\"";
                    ((Button)typeof(FileDialog).GetField("openSaveButton", Reflect.Any).GetValue(open)).PerformClick();
                };
                Reflect.Call(form, "btnAddFile_Click", null, EventArgs.Empty);
                Assert.Equal(2, Reflect.Get<DataGridView>(form, "dgvSkipFiles").Rows.Count);
            }
        }

        [Fact]
        public void SkipListTellsOfASaveThatFails()
        {
            string dir = Fresh.Settings();
            // A folder in the settings file's place: the file cannot be written.
            Directory.CreateDirectory(Path.Combine(dir, "JunkFilesCleaner.dat"));
            using (frmSkipList form = new frmSkipList())
            using (Dialogs dialogs = new Dialogs())
            {
                Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
                Assert.StartsWith("Cannot save settings.", Assert.Single(dialogs.Texts));
            }
        }

        [Fact]
        public void RemovalOptionsKeepTheModeAndRefuseAFolderThatCannotBeMade()
        {
            string dir = Fresh.Settings();
            using (frmRemoval form = new frmRemoval())
            {
                Reflect.Get<RadioButton>(form, "radMoveFolder").Checked = true;
                Reflect.Get<TextBox>(form, "txtMoveFolder").Text = "/proc/cannot-be-made";
                using (Dialogs dialogs = new Dialogs())
                {
                    Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
                    Assert.Equal(new[] { "Specified folder is invalid!" }, dialogs.Texts);
                }
                Assert.Equal(JunkDeleteType.Delete, Config.Instance.JunkDeleteType);
                Reflect.Get<TextBox>(form, "txtMoveFolder").Text = dir + "/moved";
                Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
            }
            Fresh.Restart();
            Assert.Equal(JunkDeleteType.MoveToFolder, Config.Instance.JunkDeleteType);
            Assert.Equal(dir + "/moved", Config.Instance.JunkDeleteTypeMovePath);
            using (frmRemoval form = new frmRemoval())
            {
                Reflect.Get<RadioButton>(form, "radMoveRB").Checked = true;
                Reflect.Call(form, "btnSave_Click", null, EventArgs.Empty);
            }
            Assert.Equal(JunkDeleteType.RecycleBin, Config.Instance.JunkDeleteType);
        }
    }
}
