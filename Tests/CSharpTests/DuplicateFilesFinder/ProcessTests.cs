extern alias dff;
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using dff::DuplicateFilesFinder;
using Xunit;

namespace CSharpTests.DuplicateFilesFinder
{
    using AppContext = dff::AppContext;
    using MainForm = dff::MainForm;

    public class ProcessTests
    {
        [Theory]
        [InlineData(DupDeleteType.Delete)]
        [InlineData(DupDeleteType.Recycle)]
        [InlineData(DupDeleteType.MoveToFolder)]
        public void CheckedFilesAreDeletedBinnedOrMovedAndLeaveTheGrid(DupDeleteType deleteType)
        {
            AppContext settings = Finder.Defaults();
            string dir = Finder.Folder("keep.txt=alpha", "copy.txt=alpha", "trash/Trash/files/old.txt=old", "moved/x=x");
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(dir, "trash"));
            settings.DeleteType = deleteType;
            settings.MoveFolder = Path.Combine(dir, "moved");
            string copy;
            using (MainForm form = Finder.Scan(dir))
            {
                // The first file found stays unchecked; the other one is processed.
                copy = Finder.Listed(form, dir)[1];
                // Confirm; the unregistered copy's notice; for the bin, the offer to empty it first.
                using (new Dialogs(DialogResult.Yes, DialogResult.OK, DialogResult.Yes))
                {
                    Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").PerformClick();
                }
                Assert.Equal(1, form.ResultGrid.Rows.Count);
            }
            Assert.False(File.Exists(Path.Combine(dir, copy)));
            Assert.Equal(deleteType == DupDeleteType.Recycle, File.Exists(Path.Combine(dir, "trash/Trash/files", copy)));
            Assert.Equal(deleteType != DupDeleteType.Recycle, File.Exists(Path.Combine(dir, "trash/Trash/files/old.txt")));
            Assert.Equal(deleteType == DupDeleteType.MoveToFolder, File.Exists(Path.Combine(dir, "moved", copy)));
        }

        [Fact]
        public void UnregisteredCopyProcessesAtMostFiveFilesPerSearch()
        {
            Finder.Defaults();
            string dir = Finder.Folder(Enumerable.Range(0, 8).Select(i => i + ".txt=same").ToArray());
            using (MainForm form = Finder.Scan(dir))
            {
                using (Dialogs dialogs = new Dialogs(DialogResult.Yes))
                {
                    Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").PerformClick();
                    Assert.Contains("1331105146", dialogs.Texts);
                }
                Assert.Equal(3, Directory.GetFiles(dir).Length);
                Assert.Equal(3, form.ResultGrid.Rows.Count);
                using (Dialogs dialogs = new Dialogs(DialogResult.Yes))
                {
                    Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").PerformClick();
                    Assert.Equal(new[] { "1331108100", "1331105146" }, dialogs.Texts);
                }
                Assert.Equal(3, Directory.GetFiles(dir).Length);

                Finder.Scan(dir, form);
                using (new Dialogs(DialogResult.Yes))
                {
                    Reflect.Get<ToolStripButton>(form, "selectAllToolButton").PerformClick();
                    Reflect.Get<ToolStripButton>(form, "deleteSelectedToolButton").PerformClick();
                }
                Assert.Empty(Directory.GetFiles(dir));
            }
        }
    }
}
