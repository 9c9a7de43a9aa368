extern alias dff;
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using dff::DuplicateFilesFinder;
using Xunit;

namespace CSharpTests.DuplicateFilesFinder
{
    using AppContext = dff::AppContext;
    using FileUtil = dff::FileUtil;
    using MainForm = dff::MainForm;
    using ScanForm = dff::ScanForm;

    public class ScanTests
    {
        [Fact]
        public void SearchListsEachGroupOfIdenticalFilesInItsColourWithItsFirstRowUnchecked()
        {
            Finder.Defaults();
            string dir = Finder.Folder("a.txt=alpha", "sub/a.txt=alpha", "c.bin=alpha", "b1.txt=beta", "sub/b2.txt=beta", "u.txt=gamma");
            using (MainForm form = Finder.Scan(dir))
            {
                Assert.Equal(new[] { "a.txt", "b1.txt", "c.bin", "sub/a.txt", "sub/b2.txt" }, Finder.Listed(form, dir).OrderBy(path => path));
                var groups = Finder.Rows(form).GroupBy(row => (string)row.Cells[5].Value).ToArray();
                Assert.Equal(new[] { 3, 2 }, groups.Select(group => group.Count()).OrderByDescending(count => count));
                foreach (var group in groups)
                {
                    Assert.Equal(new[] { false }.Concat(Enumerable.Repeat(true, group.Count() - 1)), group.Select(row => (bool)row.Cells[0].Value));
                    Assert.Single(group.Select(row => row.Cells[1].Style.BackColor).Distinct());
                }
                Assert.NotEqual(groups[0].First().Cells[1].Style.BackColor, groups[1].First().Cells[1].Style.BackColor);
            }
        }

        [Fact]
        public void SearchPassesOverTheSkipFoldersAndTakesOnlyTheEnabledTypesInThatMode()
        {
            AppContext settings = Finder.Defaults();
            string dir = Finder.Folder("a.txt=alpha", "sub/a.txt=alpha", "a.log=alpha", "Skip/a.txt=alpha", "b.txt=beta", "b.TXT.log=beta");
            settings.SkipFolders.Add(new dff::SerializableText(Path.Combine(dir, "skip")));
            settings.Mode = ScanMode.ScanOnlyUserDefindFiles;
            settings.FileTypes.Clear();
            // The mask is the hidden prefix (its stand-in, a number) followed by the extension.
            settings.FileTypes.Add(new dff::FolderPair("1331103036.TXT", "text", true));
            settings.FileTypes.Add(new dff::FolderPair("1331103036.log", "log", false));
            using (MainForm form = Finder.Scan(dir))
            {
                Assert.Equal(new[] { "a.txt", "sub/a.txt" }, Finder.Listed(form, dir).OrderBy(path => path));
            }
            settings.Mode = ScanMode.ScanAllFiles;
        }

        [Fact]
        public void CloseBeforeTheSearchStartsLeavesItUnstarted()
        {
            Finder.Defaults();
            using (MainForm form = new MainForm())
            using (ScanForm scan = new ScanForm())
            {
                form.Show();
                AppContext.Instance.Drives.Clear();
                AppContext.Instance.Drives.Add(new dff::ExcludedPath(Finder.Folder("a.txt=alpha", "b.txt=alpha")));
                // Close is pressed as soon as the window shows, before its timer starts the search.
                scan.Shown += (sender, e) => Reflect.Call(scan, "btnClose_Click", scan, EventArgs.Empty);
                using (new Dialogs())
                {
                    scan.ShowDialog(form);
                    // The window is only hidden: its timer would start the search within this second.
                    for (DateTime end = DateTime.Now.AddSeconds(1); DateTime.Now < end; Thread.Sleep(20))
                    {
                        Application.DoEvents();
                    }
                }
                Assert.Null(Reflect.Get<Thread>(scan, "workerThread"));
            }
        }

        [Fact]
        public void GroupingKeyIsTheContentAndAFileThatCannotBeReadHasNone()
        {
            string dir = Finder.Folder("a.txt=same", "b.dat=same", "c.txt=diff");
            string key = FileUtil.GetFileChecksum(Path.Combine(dir, "a.txt"));
            Assert.Equal(key, FileUtil.GetFileChecksum(Path.Combine(dir, "b.dat")));
            Assert.NotEqual(key, FileUtil.GetFileChecksum(Path.Combine(dir, "c.txt")));
            Assert.Equal(string.Empty, FileUtil.GetFileChecksum(Path.Combine(dir, "missing.txt")));
        }
    }
}
