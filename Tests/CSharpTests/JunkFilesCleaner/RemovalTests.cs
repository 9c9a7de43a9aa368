using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class RemovalTests
    {
        /// <summary>
        /// Scans a junk folder and deletes every found entry in the given mode, answering the
        /// confirmation, the unregistered notice and the offer to empty the Recycle Bin (No).
        /// </summary>
        private static List<string> Remove(JunkDeleteType mode, string dir, string moveTo = "")
        {
            Config.Instance.JunkDeleteType = mode;
            Config.Instance.JunkDeleteTypeMovePath = moveTo;
            using (frmMain form = new frmMain())
            {
                form.Show();
                ScanTests.Scan(form, dir);
                using (Dialogs dialogs = new Dialogs(DialogResult.Yes, DialogResult.OK, DialogResult.No))
                {
                    Reflect.Call(form, "DeleteAllCheckedJunkEntries");
                    dialogs.Texts.Add(form.dgvScanFile.Rows.Count + " rows left");
                    return dialogs.Texts;
                }
            }
        }

        [Fact]
        public void DeleteRemovesTheJunkAndKeepsTheRest()
        {
            string dir = ScanTests.MakeJunkFolder();
            Fresh.StubLog(Fresh.Settings());
            List<string> texts = Remove(JunkDeleteType.Delete, dir);
            Assert.Equal(new[] { "Total 4 files deleted!", "0 rows left" }, texts.Skip(texts.Count - 2));
            Assert.Equal(new[] { "keep.txt", "Temp" }, Directory.GetFileSystemEntries(dir).Select(Path.GetFileName).OrderBy(name => name));
        }

        [Fact]
        public void RecycleBinTakesTheJunkAfterEmptyingTheBinWhenAsked()
        {
            string dir = ScanTests.MakeJunkFolder();
            string trash = Path.Combine(Fresh.Settings(), "Trash", "files");
            Fresh.StubLog(Path.GetDirectoryName(Path.GetDirectoryName(trash)));
            Directory.CreateDirectory(trash);
            File.WriteAllText(Path.Combine(trash, "binned-before"), "");
            Config.Instance.JunkDeleteType = JunkDeleteType.RecycleBin;
            using (frmMain form = new frmMain())
            {
                form.Show();
                ScanTests.Scan(form, dir);
                using (new Dialogs(DialogResult.Yes, DialogResult.OK, DialogResult.Yes))
                {
                    Reflect.Call(form, "DeleteAllCheckedJunkEntries");
                }
            }
            Assert.Equal(new[] { "empty", "old.tmp", "setup.log", "zero.txt" }, Directory.GetFileSystemEntries(trash).Select(Path.GetFileName).OrderBy(name => name));
            Assert.False(File.Exists(Path.Combine(dir, "old.tmp")));
        }

        [Fact]
        public void MoveToFolderMovesTheJunkThere()
        {
            string dir = ScanTests.MakeJunkFolder();
            string moved = Path.Combine(Fresh.Settings(), "moved");
            Directory.CreateDirectory(moved);
            Remove(JunkDeleteType.MoveToFolder, dir, moved);
            Assert.Equal(new[] { "empty", "old.tmp", "setup.log", "zero.txt" }, Directory.GetFileSystemEntries(moved).Select(Path.GetFileName).OrderBy(name => name));
        }

        [Fact]
        public void AnUnregisteredCopyRemovesAtMostFiveEntriesPerScan()
        {
            string dir = ScanTests.MakeJunkFolder();
            for (int i = 0; i < 3; i++)
            {
                File.WriteAllText(Path.Combine(dir, i + ".bak.tmp"), "content");
            }
            Fresh.Settings();
            List<string> texts = Remove(JunkDeleteType.Delete, dir);
            Assert.Contains("You have exceeded limit of 5 junk entries.", texts.Single(text => text.StartsWith("You have exceeded")));
            Assert.Equal(new[] { "Total 5 files deleted!", "2 rows left" }, texts.Skip(texts.Count - 2));
            Assert.Equal(4, Directory.GetFileSystemEntries(dir, "*", SearchOption.AllDirectories).Length);
        }
    }
}
