extern alias dff;
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace CSharpTests.DuplicateFilesFinder
{
    using MainForm = dff::MainForm;

    public class RowTests
    {
        private static MainForm ScanTwoGroups(out string dir)
        {
            Finder.Defaults();
            dir = Finder.Folder("a1.txt=alpha", "a2.txt=alpha", "b1.txt=beta", "b2.txt=beta");
            return Finder.Scan(dir);
        }

        [Fact]
        public void CheckAllUncheckAllOneRowAndSpaceAndClickToggle()
        {
            using (MainForm form = ScanTwoGroups(out string dir))
            {
                Reflect.Get<ToolStripButton>(form, "selectAllToolButton").PerformClick();
                Assert.Equal(new[] { true, true, true, true }, Finder.Checks(form));
                Reflect.Get<ToolStripMenuItem>(form, "unselectAllMenuItem").PerformClick();
                Assert.Equal(new[] { false, false, false, false }, Finder.Checks(form));
                Assert.False(Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").Enabled);

                form.ResultGrid.Rows[1].Selected = true;
                Reflect.Get<ToolStripMenuItem>(form, "checkContextMenuItem").PerformClick();
                Reflect.Call(form, "ResultGrid_KeyDown", form.ResultGrid, new KeyEventArgs(Keys.Space));
                Assert.Equal(new[] { false, false, false, false }, Finder.Checks(form));
                Reflect.Call(form, "ResultGrid_KeyDown", form.ResultGrid, new KeyEventArgs(Keys.Space));
                Assert.Equal(new[] { false, true, false, false }, Finder.Checks(form));

                Rectangle cell = form.ResultGrid.GetCellDisplayRectangle(0, 3, false);
                Reflect.Call(form, "ResultGrid_MouseDown", form.ResultGrid, new MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0));
                Assert.Equal(new[] { false, true, false, true }, Finder.Checks(form));
                Reflect.Get<ToolStripMenuItem>(form, "uncheckContextMenuItem").PerformClick();
                Assert.Equal(new[] { false, true, false, false }, Finder.Checks(form));
                Assert.True(Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").Enabled);
            }
        }

        [Fact]
        public void ContextMenuDeletesItsRowAndOpensTheFile()
        {
            string log = Path.GetTempFileName();
            Environment.SetEnvironmentVariable("STUBS_LOG", log);
            using (MainForm form = ScanTwoGroups(out string dir))
            {
                string first = (string)form.ResultGrid.Rows[0].Cells[2].Value;
                form.ResultGrid.Rows[0].Selected = true;
                using (new Dialogs(DialogResult.Yes))
                {
                    Reflect.Get<ToolStripMenuItem>(form, "deleteContextMenuItem").PerformClick();
                }
                Assert.False(File.Exists(first));
                Assert.Equal(3, form.ResultGrid.Rows.Count);

                form.ResultGrid.Rows[0].Selected = true;
                string second = (string)form.ResultGrid.Rows[0].Cells[2].Value;
                Reflect.Get<ToolStripMenuItem>(form, "openFileContextMenuItem").PerformClick();
                Assert.Contains("ShellExecuteEx\t19089754\t" + second, File.ReadAllText(log));
            }
        }

        [Fact]
        public void RemovingASelectedListRowBeyondPosition32767SelectsTheRowThatTakesItsPlace()
        {
            using (Form window = new Form())
            {
                ListView list = new ListView { View = View.List, Dock = DockStyle.Fill };
                window.Controls.Add(list);
                window.Show();
                list.Items.AddRange(Enumerable.Range(0, 32770).Select(i => new ListViewItem(i.ToString())).ToArray());
                list.Items[32768].Selected = true;
                dff::ListViewHelper.RemoveSelectedItems(list);
                Assert.Equal(new[] { "32769" }, list.SelectedItems.Cast<ListViewItem>().Select(item => item.Text));
            }
        }
    }
}
