using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class ScanTests
    {
        /// <summary>
        /// A folder with junk of each kind the walk finds, and a file that is not junk.
        /// </summary>
        internal static string MakeJunkFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "jfc-" + Path.GetRandomFileName());
            Directory.CreateDirectory(Path.Combine(dir, "empty"));
            Directory.CreateDirectory(Path.Combine(dir, "Temp"));
            File.WriteAllText(Path.Combine(dir, "keep.txt"), "content");
            File.WriteAllText(Path.Combine(dir, "old.tmp"), "content");
            File.WriteAllText(Path.Combine(dir, "Temp", "setup.log"), "content");
            File.WriteAllText(Path.Combine(dir, "zero.txt"), "");
            return dir;
        }

        internal static List<string> Scan(frmMain form, string dir)
        {
            Dialogs.ScanOnly(form, "livDrive", "StartScan", dir);
            return form.dgvScanFile.Rows.Cast<DataGridViewRow>().Select(row => (string)row.Cells[2].Value).ToList();
        }

        [Fact]
        public void ScanListsTheJunkOfTheCheckedFolders()
        {
            string dir = MakeJunkFolder();
            using (frmMain form = new frmMain())
            {
                form.Show();
                List<string> found = Scan(form, dir);
                Assert.Equal(new[] { "empty", "old.tmp", "Temp/setup.log", "zero.txt" },
                    found.Select(path => path.Substring(dir.Length + 1)).OrderBy(path => path));
            }
        }
    
        /// <summary>
        /// A shell link (.lnk) to the target: the header, then the link info with the local base path.
        /// </summary>
        private static byte[] Shortcut(string target)
        {
            List<byte> link = new List<byte>(BitConverter.GetBytes(0x4C));
            link.AddRange(new Guid("00021401-0000-0000-C000-000000000046").ToByteArray());
            link.AddRange(BitConverter.GetBytes(0x2));
            link.AddRange(new byte[76 - link.Count]);
            byte[] path = Encoding.ASCII.GetBytes(target + "\0\0");
            foreach (int field in new[] { 0x2D + path.Length, 0x1C, 0x1, 0x1C, 0x2D, 0, 0x2C + path.Length, 0x11, 3, 0, 0x10 })
            {
                link.AddRange(BitConverter.GetBytes(field));
            }
            link.Add(0);
            link.AddRange(path);
            return link.ToArray();
        }

        [Fact]
        public void TheWalkFindsUselessFoldersBrokenInstallersAndShortcutsAndPassesOverTheSkipList()
        {
            string dir = MakeJunkFolder();
            Directory.CreateDirectory(Path.Combine(dir, "useless", "inner"));
            File.WriteAllText(Path.Combine(dir, "useless", "zero"), "");
            File.WriteAllText(Path.Combine(dir, "broken.msi"), "not an installer");
            File.WriteAllBytes(Path.Combine(dir, "good.msi"), BitConverter.GetBytes(0xE11AB1A1E011CFD0));
            File.WriteAllBytes(Path.Combine(dir, "gone.lnk"), Shortcut(Path.Combine(dir, "gone.txt")));
            File.WriteAllBytes(Path.Combine(dir, "kept.lnk"), Shortcut(Path.Combine(dir, "keep.txt")));
            Fresh.Settings();
            Config.Instance.JunkSkipFiles.Add(new JunkSkipFile(Path.Combine(dir, "zero.txt")));
            Module1.objOptionsParameter = new OptionsParameter
            {
                Filter = new ArrayList(), SkipFolders = new ArrayList { "/temp" },
                ScanUnlessDir = true, ScanMSI = true, ScanInvalidShortcut = true, ScanZeroByte = true
            };
            List<string> found = new List<string>();
            JunkDirsAndFilesScanner scanner = new JunkDirsAndFilesScanner();
            // A folder that vanishes while the walk runs (as under /proc) is passed over.
            DirectoryInfo vanishing = Directory.CreateDirectory(Path.Combine(dir, "vanishing"));
            scanner.JunkEntry += (sender, e) => { if (Directory.Exists(vanishing.FullName)) vanishing.Delete(); };
            scanner.JunkEntry += (sender, e) => found.Add(e.FileOrDirectoryName.Substring(dir.Length + 1) + ": " + e.FileType);
            scanner.StartScanFileOrFolder(dir);
            Assert.Equal(new[] { "broken.msi: Invalid msi file", "gone.lnk: Invalid shortcut", "useless/zero: Empty file", "useless: Invalid folder" }, found.OrderBy(text => text));
        }

        [Fact]
        public void PauseResumeAndCancelStopTheScan()
        {
            string dir = MakeJunkFolder();
            for (int i = 0; i < 2000; i++)
            {
                File.WriteAllText(Path.Combine(dir, i + ".tmp"), "content");
            }
            Fresh.Settings();
            using (frmMain form = new frmMain())
            using (Dialogs dialogs = new Dialogs())
            {
                form.Show();
                List<string> captions = new List<string>();
                dialogs.Other = scan => scan.BeginInvoke(new Action(() =>
                {
                    Button pause = Reflect.Get<Button>(scan, "btnPause");
                    pause.PerformClick();
                    captions.Add(pause.Text);
                    pause.PerformClick();
                    captions.Add(pause.Text);
                    Reflect.Get<Button>(scan, "btnCancel").PerformClick();
                }));
                ListView drives = Reflect.Get<ListView>(form, "livDrive");
                drives.Items.Add(new ListViewItem(dir) { Checked = true });
                Reflect.Call(form, "StartScan");
                Assert.Equal(new[] { "&Resume", "&Pause" }, captions);
                Assert.StartsWith("Scan stopped. ", dialogs.Texts.Single());
            }
        }
    }
}
