using System;
using System.Collections;
using System.IO;
using Snippets.System.IO;

namespace JunkFilesCleaner
{
    /// <summary>
    /// Looks for the junk that the checked scan options name (Module1.objOptionsParameter, filled by
    /// frmScanFiles.ReadConfig). It runs on the scan thread: Tip tells the folder being looked at,
    /// JunkEntry reports each junk file or folder found.
    /// </summary>
    public class JunkDirsAndFilesScanner
    {
        public event EventHandler<TipEventArgs> Tip;

        public event EventHandler<JunkEntryEventArgs> JunkEntry;

        /// <summary>
        /// The roots of the other drives; a walk stays on its own drive, as it does on Windows.
        /// </summary>
        private ArrayList otherDrives = new ArrayList();

        /// <summary>
        /// Walks one drive or folder, passing over the skip-list folders and files.
        /// </summary>
        public void StartScanFileOrFolder(string path)
        {
            this.otherDrives.Clear();
            foreach (DriveInfo drive in DriveInfo.GetDrives())
            {
                if (drive.Name != path)
                {
                    this.otherDrives.Add(drive.Name);
                }
            }

            this.ScanFolder(path);
        }

        /// <summary>
        /// Looks outside the selected drives: the Start Menu (shortcuts whose target is gone, and
        /// program groups with no valid shortcut left) and Program Files (program folders that hold no
        /// program any more). The event logs are not cleared: frmScanFiles always turns those options off.
        /// </summary>
        public void StartScanOther()
        {
            if (Module1.objOptionsParameter.ScanInvalidStartMenu)
            {
                this.ScanStartMenu(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu));
                this.ScanStartMenu(Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu));
            }

            string programFiles = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
            if (Module1.objOptionsParameter.ScanProgramFiles && programFiles != "")
            {
                foreach (string program in Directory.GetDirectories(programFiles))
                {
                    this.OnTip(program);
                    if (!this.IsSkipped(program) && Directory.GetFiles(program, "*.exe", SearchOption.AllDirectories).Length == 0)
                    {
                        this.OnJunkEntry(new JunkEntryEventArgs(false, program, "", "Obsolete program folder", false));
                    }
                }
            }
        }

        /// <summary>
        /// Returns true when the folder holds a file with content somewhere below it.
        /// </summary>
        private bool ScanFolder(string dir)
        {
            if (this.IsSkipped(dir))
            {
                return true;
            }

            this.OnTip(dir);
            string[] files;
            string[] dirs;
            try
            {
                files = Directory.GetFiles(dir);
                dirs = Directory.GetDirectories(dir);
            }
            catch
            {
                return true;
            }

            if (files.Length == 0 && dirs.Length == 0)
            {
                if (Module1.objOptionsParameter.ScanNullDir)
                {
                    this.OnJunkEntry(new JunkEntryEventArgs(false, dir, "", "Empty folder", false));
                }
                return false;
            }

            // Files directly inside a folder named Temp or Tmp are temporary files.
            string folderName = Path.GetFileName(dir.TrimEnd(Path.DirectorySeparatorChar)).ToLower();
            bool inTempFolder = folderName == "temp" || folderName == "tmp";
            bool hasContent = false;
            foreach (string file in files)
            {
                try
                {
                    FileInfo info = new FileInfo(file);
                    hasContent |= info.Length > 0;
                    if (Config.Instance.JunkSkipFiles.Contains(file)
                        || (Module1.objOptionsParameter.SkipSysFiles && FileDirInfo.IsSysFile(file))
                        || (Module1.objOptionsParameter.SkipReadOnly && FileDirInfo.IsReadOnlyFile(file)))
                    {
                        continue;
                    }

                    string type = this.JunkFileType(info, inTempFolder);
                    if (type != null)
                    {
                        this.OnJunkEntry(new JunkEntryEventArgs(true, file, FileDirInfo.GetFileSize(file), type, false));
                    }
                }
                catch
                {
                }
            }

            foreach (string sub in dirs)
            {
                try
                {
                    if ((File.GetAttributes(sub) & FileAttributes.ReparsePoint) == 0 && !this.otherDrives.Contains(sub + Path.DirectorySeparatorChar))
                    {
                        hasContent |= this.ScanFolder(sub);
                    }
                }
                catch
                {
                    hasContent = true;
                }
            }

            // A folder that holds only empty files and empty folders is useless.
            if (!hasContent && Module1.objOptionsParameter.ScanUnlessDir)
            {
                this.OnJunkEntry(new JunkEntryEventArgs(false, dir, "", "Invalid folder", false));
            }
            return hasContent;
        }

        /// <summary>
        /// Says why a file is junk, or gives null when it is not.
        /// </summary>
        private string JunkFileType(FileInfo info, bool inTempFolder)
        {
            string name = info.Name.ToLower();
            foreach (string mask in Module1.objOptionsParameter.Filter)
            {
                if (new WildcardMatcher(mask, true).IsMatch(name))
                {
                    return mask;
                }
            }

            if (Module1.objOptionsParameter.ScanTempDir && inTempFolder)
            {
                return "Temporary file";
            }
            if (Module1.objOptionsParameter.ScanZeroByte && info.Length == 0)
            {
                return "Empty file";
            }
            if (Module1.objOptionsParameter.ScanInvalidShortcut && name.EndsWith(".lnk") && !TargetExists(info.FullName))
            {
                return "Invalid shortcut";
            }
            // An installer package that is not a compound file (its first 8 bytes) is broken.
            if (Module1.objOptionsParameter.ScanMSI && name.EndsWith(".msi"))
            {
                byte[] header = new byte[8];
                using (FileStream stream = info.OpenRead())
                {
                    stream.Read(header, 0, 8);
                }
                if (BitConverter.ToUInt64(header, 0) != 0xE11AB1A1E011CFD0)
                {
                    return "Invalid msi file";
                }
            }
            return null;
        }

        /// <summary>
        /// A shortcut whose target cannot be read is taken as valid.
        /// </summary>
        private static bool TargetExists(string shortcut)
        {
            using (ShellShortcut link = new ShellShortcut(shortcut))
            {
                string target = link.GetTargetPath();
                return target == "" || File.Exists(target) || Directory.Exists(target);
            }
        }

        /// <summary>
        /// Reports the Start Menu shortcuts whose target is gone, and the program groups (folders)
        /// that hold no valid shortcut; returns whether the folder holds a valid shortcut.
        /// </summary>
        private bool ScanStartMenu(string dir)
        {
            if (dir == "" || this.IsSkipped(dir))
            {
                return true;
            }

            this.OnTip(dir);
            bool valid = false;
            foreach (string file in Directory.GetFiles(dir, "*.lnk"))
            {
                if (TargetExists(file))
                {
                    valid = true;
                }
                else
                {
                    this.OnJunkEntry(new JunkEntryEventArgs(true, file, FileDirInfo.GetFileSize(file), "Invalid start menu entry", false));
                }
            }
            foreach (string sub in Directory.GetDirectories(dir))
            {
                if (this.ScanStartMenu(sub))
                {
                    valid = true;
                }
                else
                {
                    this.OnJunkEntry(new JunkEntryEventArgs(false, sub, "", "Empty program group", true));
                }
            }
            return valid;
        }

        /// <summary>
        /// The skip list holds lowercased folder names; a folder is skipped when its path contains one,
        /// as in JunkSkipFolders.Contains.
        /// </summary>
        private bool IsSkipped(string dir)
        {
            foreach (string skip in Module1.objOptionsParameter.SkipFolders)
            {
                if (dir.ToLower().Contains(skip))
                {
                    return true;
                }
            }
            return false;
        }

        private void OnTip(string path)
        {
            if (this.Tip != null)
            {
                this.Tip(this, new TipEventArgs(path));
            }
        }

        private void OnJunkEntry(JunkEntryEventArgs e)
        {
            if (this.JunkEntry != null)
            {
                this.JunkEntry(this, e);
            }
        }
    }
}
