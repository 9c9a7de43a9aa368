/*
 * Implements the main window of a junk-file cleaner. On load it lists the ready fixed and
 * removable drives, ticks the ones saved in Config (or the system drive if none are saved), and
 * builds a tree of scan options that all start checked. A scan puts the checked drives into the
 * shared Module1.objOptionsParameter lists and opens frmScanFiles as a modal dialog; frmScanFiles
 * gets a reference to this form. Deletion collects the paths of the checked result rows and
 * removes, recycles or moves each one according to the configured mode. Each item that succeeds is
 * removed from the grid, and an unregistered copy stops after five items per scan. Menus, toolbar
 * buttons and a context menu all call the same few methods, and UpdateButtons keeps the select,
 * deselect and delete commands in step with the grid.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Security.Principal;
using System.Threading;
using System.Windows.Forms;
using Snippets.System;
using Snippets.System.Utils;
using Snippets.System.IO;
using Snippets.System.Windows.Forms;
using Resources = JunkFilesCleaner.Properties.Resources;

namespace JunkFilesCleaner
{
    /// <summary>
    /// Main Form
    /// </summary>
    public class frmMain : Form
    {
        #region Attributes
        /// <summary>
        /// Prompt shown before an unregistered deletion starts. The user picks OK or Cancel, and
        /// Cancel aborts the whole deletion before anything is touched.
        /// </summary>
        static string restrinctrions = "The unregistered version is limited to delete only up to 5 junk entries per scan.\r\n" +
            "To delete more junk entries you have to re-scan your system\r\nor you need to register the program to be able to delete all in a single run.\n\n" +
            "Would you like to continue ?";

        /// <summary>
        /// Message shown whenever the five-item counter for an unregistered copy is already used
        /// up, both before a deletion starts and between items.
        /// </summary>
        static string limit_exceeded = "You have exceeded limit of 5 junk entries.\r\n" +
            "To delete more junk entries you have to re-scan your system\r\nor you need to register the program to be able to delete all in a single run.";

        /// <summary>
        /// Form width.
        /// </summary>
        private int formWidth;

        /// <summary>
        /// dgvFileScan filename column - from left - original width.
        /// </summary>
        private int dgvFileScan_FileWidth;

        #region Junk files removing
        /// <summary>
        /// Progress dialog for remove junk files.
        /// </summary>
        private ProgressDialog objPD;
        #endregion

        /// <summary>
        /// Get Select Drives change.
        /// </summary>
        private bool StartGetSelectDrives;

        /// <summary>
        /// Sum of Free Space Byte in Disk Data Grid View.
        /// </summary>
        private long FreeSpaceByte;

        /// <summary>
        /// Sum of Total Space Byte in Disk Data Grid View.
        /// </summary>
        private long TotalSpaceByte;

        /// <summary>
        /// Junk files deleted total counts.
        /// </summary>
        private int m_iJunkFilesDeletedTotal = 0;

        #endregion

        #region Constructor
        /// <summary>
        /// Class constructor.
        /// </summary>
        public frmMain()
        {
            // The designer setup must run first, because InitRegisterPWD reads control sizes and
            // assigns images to controls that only exist after it.
            InitializeComponent();

            // Finishes the setup the designer cannot do: title, icons, saved widths and the
            // scan-option tree.
            InitRegisterPWD();            
        }
        #endregion

        #region Private Functions
        #region Init
        /// <summary>
        /// Inits the register pwd.
        /// </summary>
        private void InitRegisterPWD()
        {
            // The window title comes from the product name reported by AppInfo, which replaces the
            // designer's placeholder text.
            this.Text = AppInfo.ProductName();
            this.Icon = Resources.ICO_APPLICATION;                        

            // Records the starting form width after designer layout. frmMain_Resize measures every
            // later width against this value.
            formWidth = this.Width;

            // Column index 2 is the path column ("Junk File or Folder"). Its starting width is the
            // base that resizing grows or shrinks.
            dgvFileScan_FileWidth = dgvScanFile.Columns[2].Width;

            miHelp_Registration.Image = Resources.ICO_REGISTER.ToBitmap();
            miHelp_CheckUpdates.Image = Resources.ICO_UPDATE.ToBitmap();

            // Chained assignment gives the toolbar button and the matching menu item the same
            // bitmap object, so the two commands look identical.
            tsBtnScan.Image = miScanForJunkfiles.Image = Resources.ICO_SCAN.ToBitmap();
            // One bitmap is shared by the toolbar button, the Actions menu item and the
            // context-menu item that select rows.
            tsBtnSelectAll.Image = miSelectAllJunkFiles.Image = cmsScanResults_SelectThisFile.Image = Resources.ICO_SELECT.ToBitmap();
            
            // Same shared-image pattern for the deselect commands as for the select commands.
            tsBtnDeselectAll.Image = miDeselectAllJunkFiles.Image = cmsScanResults_DeselectThisFile.Image = Resources.ICO_DESELECT.ToBitmap();
            // Same shared-image pattern for the delete commands: toolbar, menu and context menu.
            tsBtnDelete.Image = miDeleteSelectedJunkFiles.Image = cmsScanResults_DeleteThisFile.Image = Resources.ICO_DELETE.ToBitmap();
            miHelp_Contents.Image = Resources.ICO_HELP.ToBitmap();
            miHelp_About.Image = Resources.ICO_ABOUT.ToBitmap();
            miExit.Image = Resources.ICO_CLOSE.ToBitmap();
            // The context-menu images are set here because the designer gave these items none.
            cmsScanResults_OpenFolderWithThisFile.Image = Resources.ICO_OPEN.ToBitmap();
            cmsScanResults_FileProperties.Image = Resources.ICO_PROPERTIES.ToBitmap();
            cmsScanResults_AddToSkipList.Image = Resources.ICO_ADD_SKIP_LIST.ToBitmap();
            miOptions_SkipList.Image = Resources.ICO_SKIP_LIST.ToBitmap();
            miOptions_JunkItemsRemoval.Image = Resources.ICO_JUNK_REMOVAL.ToBitmap();
            miOptions_JunkFileMask.Image = Resources.ICO_CUSTOM_FILE_MASK.ToBitmap();


            // The root node's text is compared literally in tvSearchOptions_AfterCheck to tell the
            // root from its children, so both strings must stay identical.
            TreeNode Options = new TreeNode("Junk files scan options");

            // Each child carries its ScanOption value in Tag, which gives code outside this method
            // a way to map a checked node to an option without parsing its text.
            Options.Nodes.Add(CreateScanOption("Search by custom masks", ScanOption.search_by_custom_masks));
            Options.Nodes.Add(CreateScanOption("Search invalid start menu", ScanOption.search_invalid_start_menu));
            Options.Nodes.Add(CreateScanOption("Search temporary files", ScanOption.search_temporary_files));
            Options.Nodes.Add(CreateScanOption("Search obsolete files in Program Files", ScanOption.search_obsolete_files_in_Program_Files));
            Options.Nodes.Add(CreateScanOption("Search invalid shortcuts", ScanOption.search_invalid_shortcuts));
            Options.Nodes.Add(CreateScanOption("Search invalid msi files", ScanOption.search_invalid_msi_files));
            Options.Nodes.Add(CreateScanOption("Search invalid folders", ScanOption.search_invalid_folders));
            Options.Nodes.Add(CreateScanOption("Search empty folder", ScanOption.search_empty_folder));
            Options.Nodes.Add(CreateScanOption("Search empty files", ScanOption.search_empty_files));
            // The tree ends up with one root node, and its children are the only options.
            // StartScan and the AfterCheck handler both rely on this by reading Nodes[0].Nodes.
            this.tvSearchOptions.Nodes.Add(Options);
            // The handler is attached before the root is checked, so that checking the root fires
            // it and it copies the checked state down to all nine children.
            this.tvSearchOptions.AfterCheck += tvSearchOptions_AfterCheck;
            // Starting with every option enabled happens through the handler: the root becomes
            // checked, and the handler sets each child to match.
            Options.Checked = true;
            Options.ExpandAll();
            // Cancelling every collapse keeps the option list always expanded. ExpandAll runs
            // first, so the tree opens fully before the block takes effect.
            this.tvSearchOptions.BeforeCollapse += tvSearchOptions_BeforeCollapse;
        }

        /// <summary>
        /// Tv_search options the before check event - disable manual collapsing of tree.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tvSearchOptions_BeforeCollapse(object sender, TreeViewCancelEventArgs e)
        {
            // Cancelling the event leaves the node expanded, whatever the user clicked.
            e.Cancel = true;
        }

        /// <summary>
        /// Tv_search options the after check event.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tvSearchOptions_AfterCheck(object sender, TreeViewEventArgs e)
        {
            try
            {
                // The handler detaches itself while it changes other nodes' Checked values.
                // Without this, each change would call it again and could bounce between the root
                // and the children.
                this.tvSearchOptions.AfterCheck -= tvSearchOptions_AfterCheck;

                // A change on the root is pushed down: every child takes the root's new state.
                if (e.Node.Text == "Junk files scan options")
                {
                    foreach (TreeNode parent in e.Node.Nodes)
                    {
                        parent.Checked = e.Node.Checked;
                    }
                }
                else
                {
                    // A change on a child is pulled up. The root becomes checked only if every
                    // child is checked. For example, unchecking one of nine options clears the
                    // root but leaves the other eight checked.
                    bool status = true;

                    foreach (TreeNode tn in this.tvSearchOptions.Nodes[0].Nodes)
                    {
                        if (tn.Checked == false)
                        {
                            status = false;
                            break;
                        }
                    }

                    this.tvSearchOptions.Nodes[0].Checked = status;
                }
            }
            finally
            {
                // Reattaching in finally keeps the tree responsive even if setting a node throws.
                this.tvSearchOptions.AfterCheck += tvSearchOptions_AfterCheck;
            }
        }
        #endregion

        #region Utils
        /// <summary>
        /// Creates the scan option.
        /// </summary>
        /// <returns>The scan option.</returns>
        /// <param name="name">Name.</param>
        /// <param name="option">Option.</param>
        private TreeNode CreateScanOption(string name, ScanOption option)
        {
            // Wraps a display name and its ScanOption into an unchecked tree node. The option
            // travels in Tag.
            TreeNode tn = new TreeNode(name);
            tn.Tag = option;
            return tn;
        }

        /// <summary>
        /// Opens the folder.
        /// </summary>
        /// <param name="path">Path.</param>
        private void OpenFolder(string path)
        {
            try
            {
                // Starts Explorer with /select, which opens the containing folder and highlights
                // the item. Any failure to start the process is ignored without a message.
                System.Diagnostics.Process.Start("explorer", "/e, /select, " + path);
            }
            catch
            {
            }
        }
        #endregion

        #region Get disk name deater
        /// <summary>
        /// Gets the drives.
        /// </summary>
        private void GetDrives()
        {
            // Raising this flag makes livDrive_ItemChecked ignore the check changes made while the
            // list is rebuilt. Otherwise each programmatic tick would rewrite the saved drive
            // selection halfway through.
            this.StartGetSelectDrives = true;
            this.livDrive.Items.Clear();
            // BeginUpdate pairs with EndUpdate at the end, so the list repaints once after all
            // rows are added.
            this.livDrive.BeginUpdate();
            foreach (System.IO.DriveInfo objDI in System.IO.DriveInfo.GetDrives())
            {
                // Drives that are not ready, such as an empty card reader, are skipped. Their size
                // and format properties would throw if read.
                if (objDI.IsReady)
                {
                    // Only fixed and removable drives are listed. Network, optical and RAM drives
                    // never appear, so they cannot be scanned.
                    if (objDI.DriveType == System.IO.DriveType.Fixed || objDI.DriveType == System.IO.DriveType.Removable)
                    {
                        this.TotalSpaceByte += objDI.TotalSize;
                        this.FreeSpaceByte += objDI.TotalFreeSpace;

                        string[] ItemRow = new string[6];

                        ItemRow[0] = objDI.Name;
                        ItemRow[1] = objDI.DriveType.ToString();
                        ItemRow[2] = objDI.VolumeLabel;
                        ItemRow[3] = objDI.DriveFormat;
                        // ByteToGB returns text, which is parsed back to compute the free-space
                        // ratio.
                        double freeSpace = Double.Parse(FileSystem.ByteToGB(objDI.TotalFreeSpace));
                        double totalSpace = Double.Parse(FileSystem.ByteToGB(objDI.TotalSize));
                        // Worked example: 50 GB free of 200 GB gives 0.25, which the format string
                        // below shows as "(25.0%)".
                        double free = freeSpace / totalSpace;
                        // Capacity and free space reuse the ByteToGB text, so the columns read
                        // like "200 GB" and "50 GB (25.0%)".
                        ItemRow[4] = FileSystem.ByteToGB(objDI.TotalSize) + " GB";
                        ItemRow[5] = FileSystem.ByteToGB(objDI.TotalFreeSpace) + " GB " + string.Format("({0:0.0%})", free);

                        ListViewItem lvItem = new ListViewItem(ItemRow);
                        try
                        {
                            // The drive's shell icon is added to ilDrive, and its index is stored
                            // on the row. If extraction fails, the row is still added, just
                            // without an icon.
                            Icon icon = IconHelper.ExtractFileIconToFile(ItemRow[0], IconHelper.AttributeFlags.SmallIcon, "");
                            this.ilDrive.Images.Add(icon);
                            lvItem.ImageIndex = this.ilDrive.Images.Count - 1;
                        }
                        catch
                        {
                        }

                        this.livDrive.Items.Add(lvItem);

                        // DoEvents lets the window repaint and respond while drives are queried
                        // one by one.
                        Application.DoEvents();
                    }
                }
                Application.DoEvents();
            }
            if (this.livDrive.Items.Count > 0)
            {
                // The first listed drive is highlighted as the current row. This is separate from
                // which drives are ticked for scanning.
                this.livDrive.SelectedIndices.Add(0);
            }

            // With no saved selection, the system drive is ticked by default.
            if (Config.Instance.JunkSelectedDrives.Count == 0)
            {
                //choose system drive
                Char SystemDrive = (Environment.SystemDirectory + Path.DirectorySeparatorChar).ToLower()[0];
                foreach (ListViewItem lv in this.livDrive.Items)
                {
                    if (lv.Text.ToLower()[0] == SystemDrive)
                    {
                        lv.Checked = true;
                    }
                    Application.DoEvents();
                }
            }
            else
            {
                // With a saved selection, each row whose trimmed name is in
                // Config.Instance.JunkSelectedDrives is ticked again.
                foreach (ListViewItem lv in this.livDrive.Items)
                {
                    if (Config.Instance.JunkSelectedDrives.Contains(lv.Text.Trim()))
                    {
                        lv.Checked = true;
                        Application.DoEvents();
                    }
                    Application.DoEvents();
                }
            }
            this.livDrive.EndUpdate();
            // Lowering the flag only after all ticks are restored means later user clicks are
            // saved, while the rebuild's own ticks are not.
            this.StartGetSelectDrives = false;
        }
        #endregion

        #region Scan Junk Address
        /// <summary>
        /// Selects all junk files.
        /// </summary>
        private void SelectAllJunkFiles(bool value)
        {
            // Writes the same value into the checkbox column (index 0) of every result row, then
            // refreshes the command states to match.
            foreach (DataGridViewRow dgvrow in this.dgvScanFile.Rows)
            {
                DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)dgvrow.Cells[0];
                objCheckBoxCell.Value = value;
            }

            // After select-all the delete command becomes available; after deselect-all it is
            // disabled.
            UpdateButtons();
        }

        /// <summary>
        /// Deletes the row from scan results.
        /// </summary>
        /// <param name="path">Path.</param>
        private void DeleteRowFromScanResults(string path)
        {
            // Finds the first row whose path column equals the given path exactly and removes it.
            // The loop stops there, so only one row is removed even if the same path appears
            // twice.
            foreach (DataGridViewRow dgvrow in this.dgvScanFile.Rows)
            {
                DataGridViewTextBoxCell objTextBoxCell = (DataGridViewTextBoxCell)dgvrow.Cells[2];
                if (objTextBoxCell.Value.ToString() == path)
                {
                    this.dgvScanFile.Rows.Remove(dgvrow);
                    break;
                }
            }
        }

        /// <summary>
        /// Deletes the junk entries.
        /// </summary>
        /// <param name="paths">Paths.</param>
        private void DeleteJunkEntries(List<string> paths)
        {
            // Copies the configured removal mode and move folder into the shared options object.
            // Everything below reads these values, not Config directly.
            Module1.objOptionsParameter.DeleteType = Config.Instance.JunkDeleteType;
            Module1.objOptionsParameter.MovePath = Config.Instance.JunkDeleteTypeMovePath;

            // The user can cancel here, before the registration check or any file operation.
            if (MessageBox.Show(this, "We strongly recommend you to close other applications before removing! Delete the files?", "Confirm files deletion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
            {
                return;
            }

            // Registration is checked once per call, and that result is used for every item below.
            var is_registered = Registration.IsRegistered();

            //every someone can delete up to 5 junk entries
            if (!is_registered && this.m_iJunkFilesDeletedTotal >= 5)
            {
                MessageBox.Show(this, limit_exceeded, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.lblStatus.Text = "You have exceeded limit of 5 junk entries.";
                return;
            }

            if (!is_registered)
            {
                // An unregistered copy gets the five-item warning before each deletion and can
                // cancel it.
                DialogResult dr = MessageBox.Show(this, restrinctrions, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
                this.lblStatus.Text = "The unregistered version is limited to delete only up to 5 junk entries per scan.";
                if (dr == DialogResult.Cancel)
                {
                    return;
                }
            }

            // The form is disabled for the whole operation. The many DoEvents calls below would
            // otherwise let the user start another scan or deletion while this one runs.
            this.Enabled = false;
            try
            {
                int ProgressIndex = 0;

                #region remove
                // A new progress dialog is created on each call and disposed in finally.
                objPD = new ProgressDialog();
                if (Module1.objOptionsParameter.DeleteType == JunkDeleteType.Delete)
                {
                    objPD.ProgressAnimation = ProgressDialog.StandardProgressAnimations.PermanentDelete;
                    objPD.Show(0, "Removing Files", "Removing junk files, please wait...");
                    Application.DoEvents();
                    this.lblStatus.Text = "Removing, please wait...";
                    Application.DoEvents();
                    foreach (string path in paths)
                    {
                        // When UpdateProgress returns true, the method returns at once. The
                        // finally block still runs, so the summary is shown and the form is
                        // re-enabled.
                        if (objPD.UpdateProgress(ProgressIndex, paths.Count, "Removing " + path))
                        {
                            return;
                        }
                        try
                        {
                            //every someone can delete up to 5 junk entries
                            if (!is_registered && this.m_iJunkFilesDeletedTotal >= 5)
                            {
                                MessageBox.Show(this, limit_exceeded, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                this.lblStatus.Text = "You have exceeded limit of 5 junk entries.";
                                return;
                            }
                            // The path is copied to a local variable because ShellDirectDelete
                            // takes it by reference. This way the loop variable and the string
                            // used to find the grid row stay unchanged.
                            string permanentPath = path;
                            // Only a zero return counts as removed and takes the row out of the
                            // results; a nonzero result or an exception leaves both as they are.
                            int iret = FileOperate.ShellDirectDelete(ref permanentPath, false);
                            if (iret == 0)
                            {
                                this.m_iJunkFilesDeletedTotal++;
                                DeleteRowFromScanResults(path);
                            }
                        }
                        catch
                        {
                        }
                        // The status bar shows the running total since the last scan, not just
                        // this call.
                        this.lblStatus.Text = this.m_iJunkFilesDeletedTotal + " files deleted.";

                        ProgressIndex++;
                        Application.DoEvents();
                    }
                }
                #endregion
                else if (Module1.objOptionsParameter.DeleteType == JunkDeleteType.RecycleBin)
                {
                    // In Recycle Bin mode the user may empty the bin first. The fixed three-second
                    // pause follows the empty request, before the items are sent to the bin.
                    if (MessageBox.Show(this, "Do you want to empty Recycle Bin first?", "Confirm Empty", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        EmptyRecycle.CleanRecyle();
                        Thread.Sleep(3000);
                    }
                    objPD.ProgressAnimation = ProgressDialog.StandardProgressAnimations.ToRecycleBinDelete;
                    // This overload of Show also gets the item count, unlike the Delete and Move
                    // branches.
                    objPD.Show(0, "Removing Files", "Removing junk files to Recycle Bin", paths.Count);
                    Application.DoEvents();
                    this.lblStatus.Text = "Removing junk files to Recycle Bin, please wait...";
                    Application.DoEvents();
                    foreach (string path in paths)
                    {
                        if (objPD.UpdateProgress(ProgressIndex, paths.Count, "Removing " + path))
                        {
                            return;
                        }
                        try
                        {
                            //every someone can delete up to 5 junk entries
                            if (!is_registered && this.m_iJunkFilesDeletedTotal >= 5)
                            {
                                MessageBox.Show(this, limit_exceeded, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                this.lblStatus.Text = "You have exceeded limit of 5 junk entries.";
                                return;
                            }
                            // The same local copy is used for the by-reference recycle call. Only
                            // a zero result counts an item and removes its row.
                            string permanentPath = path;
                            int iret = FileOperate.ShellDelToRecycled(ref permanentPath, false);
                            if (iret == 0)
                            {
                                this.m_iJunkFilesDeletedTotal++;
                                DeleteRowFromScanResults(path);
                            }
                        }
                        catch
                        {
                        }
                        this.lblStatus.Text = this.m_iJunkFilesDeletedTotal + " files deleted.";

                        ProgressIndex++;
                        Application.DoEvents();
                    }
                }
                #region remove
                else if (Module1.objOptionsParameter.DeleteType == JunkDeleteType.MoveToFolder)
                {
                    if (Module1.objOptionsParameter.DeleteType == JunkDeleteType.MoveToFolder)
                    {
                        // An empty move path falls back to a JFCRemoval folder next to the
                        // executable.
                        if (Module1.objOptionsParameter.MovePath == "")
                        {
                            Module1.objOptionsParameter.MovePath = Application.StartupPath + @"\JFCRemoval";
                        }
                        // The target folder is created if missing. Only creating the configured
                        // folder is guarded; creating the fallback folder is not caught here, and
                        // the outer finally still runs.
                        if (!Directory.Exists(Module1.objOptionsParameter.MovePath))
                        {
                            try
                            {
                                Directory.CreateDirectory(Module1.objOptionsParameter.MovePath);
                            }
                            catch
                            {
                                // If the configured folder cannot be created, the default folder
                                // is created instead, and the moves go there.
                                Module1.objOptionsParameter.MovePath = Application.StartupPath + @"\JFCRemoval";
                                Directory.CreateDirectory(Module1.objOptionsParameter.MovePath);
                            }
                        }
                    }
                    objPD.ProgressAnimation = ProgressDialog.StandardProgressAnimations.FileMove;
                    objPD.Show(0, "Moving Files", "Removing junk files to the directory");
                    Application.DoEvents();
                    this.lblStatus.Text = "Removing junk files to the specified directory...";
                    Application.DoEvents();
                    foreach (string path in paths)
                    {
                        // Same rule as the other branches: when UpdateProgress returns true, the
                        // loop ends and the finally block takes over.
                        if (objPD.UpdateProgress(ProgressIndex, paths.Count, "Moving " + path))
                        {
                            return;
                        }
                        try
                        {
                            //every someone can delete up to 5 junk entries
                            if (!is_registered && this.m_iJunkFilesDeletedTotal >= 5)
                            {
                                MessageBox.Show(this, limit_exceeded, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                this.lblStatus.Text = "You have exceeded limit of 5 junk entries.";
                                return;
                            }
                            // Items are moved into the target folder as they are; the return code
                            // follows the same rule as the other modes, where only zero adds to
                            // the count and takes the row out.
                            int iret = FileOperate.ShellMove(path, Module1.objOptionsParameter.MovePath, false, true);
                            if (iret == 0)
                            {
                                this.m_iJunkFilesDeletedTotal++;
                                DeleteRowFromScanResults(path);
                            }
                        }
                        catch
                        {
                        }
                        Application.DoEvents();
                        this.lblStatus.Text = this.m_iJunkFilesDeletedTotal + " files deleted.";

                        ProgressIndex++;
                    }
                }
                #endregion
            }
            finally
            {
                #region refresh
                // The finally block runs on every exit once the form is disabled, including early
                // returns from the limit check and from the progress dialog.
                Application.DoEvents();
                // The total shown counts every item removed since the last scan started, so it can
                // include items from earlier deletions in the same session.
                MessageBox.Show(this, "Total " + this.m_iJunkFilesDeletedTotal + " files deleted!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.lblStatus.Text = "Total " + this.m_iJunkFilesDeletedTotal + " files deleted!";
                // The dialog is disposed even if a branch returned partway through.
                objPD.Dispose();
                this.Enabled = true;
                // The drive list is rebuilt so capacity and free space reflect the removals.
                // GetDrives also restores the saved drive ticks.
                this.GetDrives();
                Application.DoEvents();
                #endregion
            }
        }

        /// <summary>
        /// Deletes the all checked junk entries.
        /// </summary>
        private void DeleteAllCheckedJunkEntries()
        {
            // Gathers the path column of every row whose checkbox holds true. Each checkbox value
            // must be text that parses as a bool.
            List<string> paths = new List<string>();
            foreach (DataGridViewRow dgvrow in this.dgvScanFile.Rows)
            {
                DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)dgvrow.Cells[0];
                if (bool.Parse(objCheckBoxCell.Value.ToString()))
                {
                    DataGridViewTextBoxCell objTextBoxCell = (DataGridViewTextBoxCell)dgvrow.Cells[2];
                    paths.Add(objTextBoxCell.Value.ToString());
                    continue;
                }
            }

            // With nothing checked, the user is told so and DeleteJunkEntries is never called, so
            // no prompts appear.
            if (paths.Count == 0)
            {
                MessageBox.Show(this, "No junk entries selected for deletion. Please check at least one.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            DeleteJunkEntries(paths);

            // Rows may have been removed, so the command states are recalculated afterwards.
            UpdateButtons();
        }

        /// <summary>
        /// Starts the scan.
        /// </summary>
        private void StartScan()
        {
            // Resetting the counter here is what makes the five-item limit apply per scan rather
            // than per session.
            this.m_iJunkFilesDeletedTotal = 0;
            //verify if user has chosen least one disk for scanning
            if (this.livDrive.CheckedItems.Count == 0)
            {
                MessageBox.Show(this, "Please choose least one disk to scan.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            bool havechecks = false;

            // Only the root's children are real options, so the root's own check state is ignored
            // here.
            foreach (TreeNode tn in this.tvSearchOptions.Nodes[0].Nodes)
            {
                if (tn.Checked == true)
                {
                    havechecks = true;
                    break;
                }
            }

            //verify if user has chosen at least one scan option
            if (!havechecks)
            {
                MessageBox.Show(this, "Please choose at least one scan option", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            // The checked drive names, such as "C:\", are added to the shared list that the scan
            // dialog reads.
            foreach (ListViewItem objLVI in this.livDrive.CheckedItems)
            {
                Module1.objOptionsParameter.SelectedDrivesOrFolder.Add(objLVI.Text);
            }

            //start scan
            frmScanFiles objScanFiles = new frmScanFiles();
            // ShowDialog blocks until the scan form closes, so the clean-up below runs only after
            // the scan has finished or been closed.
            objScanFiles.ShowDialog(this);

            // The filter, skip-folder and drive lists are cleared after every scan, so the next
            // scan starts with empty lists.
            Module1.objOptionsParameter.Filter.Clear();
            Module1.objOptionsParameter.SkipFolders.Clear();
            Module1.objOptionsParameter.SelectedDrivesOrFolder.Clear();

            // The scan form may have filled the grid, so the command states are recalculated once
            // it closes.
            UpdateButtons();
        }

        /// <summary>
        /// Updates the select junk file and delete action buttons.
        /// </summary>
        private void UpdateButtons()
        {
            // Counts all rows and the checked rows. Every checkbox cell must hold a value whose
            // text parses as a bool.
            int totalRows = this.dgvScanFile.Rows.Count, totalRowsSelect = 0;
            foreach (DataGridViewRow dvgr in this.dgvScanFile.Rows)
            {
                DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)dvgr.Cells[0];
                if (bool.Parse(objCheckBoxCell.Value.ToString()))
                {
                    totalRowsSelect++;
                }
            }
            // RefreshEdit makes the grid redraw checkbox values changed in code, since the grid
            // itself is read-only.
            dgvScanFile.RefreshEdit();
            // An empty grid disables all three commands.
            if (totalRows == 0)
            {
                //No data to scan
                this.tsBtnSelectAll.Enabled = this.miSelectAllJunkFiles.Enabled = false;
                this.tsBtnDeselectAll.Enabled = this.miDeselectAllJunkFiles.Enabled = false;
                this.tsBtnDelete.Enabled = this.miDeleteSelectedJunkFiles.Enabled = false;
            }
            else if (totalRowsSelect == 0)
            {
                this.tsBtnSelectAll.Enabled = this.miSelectAllJunkFiles.Enabled = true;
                this.tsBtnDeselectAll.Enabled = this.miDeselectAllJunkFiles.Enabled = false;
                this.tsBtnDelete.Enabled = this.miDeleteSelectedJunkFiles.Enabled = false;
            }
            else if (totalRows == totalRowsSelect)
            {
                this.tsBtnSelectAll.Enabled = this.miSelectAllJunkFiles.Enabled = false;
                this.tsBtnDeselectAll.Enabled = this.miDeselectAllJunkFiles.Enabled = true;
                this.tsBtnDelete.Enabled = this.miDeleteSelectedJunkFiles.Enabled = true;
            }
            else
            {
                this.tsBtnSelectAll.Enabled = this.miSelectAllJunkFiles.Enabled = true;
                this.tsBtnDeselectAll.Enabled = this.miDeselectAllJunkFiles.Enabled = true;
                this.tsBtnDelete.Enabled = this.miDeleteSelectedJunkFiles.Enabled = true;
            }
        }
        #endregion
        #endregion
        #region Event Handlers

        #region General
        /// <summary>
        /// Frms the main load.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void frmMain_Load(object sender, EventArgs e)
        {
            // This turns off the framework's check that throws when a control is used from a
            // thread other than the one that created it.
            Control.CheckForIllegalCrossThreadCalls = false;

            // The static field gives the scan form a way back to this instance, including the
            // grid, status label, image list and option tree declared public below.
            frmScanFiles.objFrmMain = this;

            this.lblStatus.Text = "Welcome to " + AppInfo.ProductName();
            //Get all drives in your personal computer
            this.GetDrives();

            // The shared option lists are created once here. StartScan and the scan form only add
            // to and clear them.
            Module1.objOptionsParameter.SkipFolders = new ArrayList();
            Module1.objOptionsParameter.Filter = new ArrayList();
            Module1.objOptionsParameter.SelectedDrivesOrFolder = new ArrayList();

            UpdateButtons();
        }

        /// <summary>
        /// Frms the main resize.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void frmMain_Resize(object sender, System.EventArgs e)
        {
            // The path column takes half of the change in form width. For example, widening the
            // form by 100 pixels makes the column 50 pixels wider than its starting width;
            // shrinking works the same way in reverse.
            dgvScanFile.Columns[2].Width = dgvFileScan_FileWidth + ((this.Width - formWidth) / 2);
        }
        #endregion

        #region toolstrip event handlers
        /// <summary>
        /// Tss the button scan click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tsBtnScan_Click(object sender, EventArgs e)
        {
            // The toolbar button and the Actions menu item both lead to StartScan, so the scan
            // checks are identical either way.
            this.StartScan();
        }

        /// <summary>
        /// Tss the button select all click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tsBtnSelectAll_Click(object sender, EventArgs e)
        {
            this.SelectAllJunkFiles(true);
        }

        /// <summary>
        /// Tss the button deselect all click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tsBtnDeselectAll_Click(object sender, EventArgs e)
        {
            this.SelectAllJunkFiles(false);
        }

        /// <summary>
        /// Tss the button delete click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tsBtnDelete_Click(object sender, EventArgs e)
        {
            // Same path as the menu command: checked rows are collected and passed through the
            // shared deletion routine.
            this.DeleteAllCheckedJunkEntries();
        }

        /// <summary>
        /// Tss the button exit click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void tsBtnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region Get driver name
        /// <summary>
        /// Livs the drive item checked.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void livDrive_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            // Changes are saved only while the list is not being rebuilt by GetDrives.
            if (this.StartGetSelectDrives == false)
            {
                // The saved list is rebuilt from scratch from all currently checked drives, not
                // updated one item at a time. The result is the exact checked set.
                Config.Instance.JunkSelectedDrives.Clear();
                foreach (ListViewItem objLVI in this.livDrive.CheckedItems)
                {
                    Config.Instance.JunkSelectedDrives.Add(new JunkSelectedDrive(objLVI.Text));
                }
            }
        }
        #endregion

        #region Scan junk file
        #region datagridview event handlers
        /// <summary>
        /// Dgvs the scan file key down.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void dgvScanFile_KeyDown(object sender, KeyEventArgs e)
        {
            // Space toggles the checkbox of the selected row. The grid is read-only, so the value
            // is flipped in code and the commands are refreshed.
            if (this.dgvScanFile.SelectedRows.Count > 0 && e.KeyCode == Keys.Space)
            {
                bool currentValue = bool.Parse(this.dgvScanFile.SelectedRows[0].Cells[0].Value.ToString());
                this.dgvScanFile.SelectedRows[0].Cells[0].Value = !currentValue;//set reverted value
                UpdateButtons();
            }
        }

        /// <summary>
        /// Dgvs the scan file mouse double click.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void dgvScanFile_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (this.dgvScanFile.SelectedRows.Count > 0)
            {
                // The double-click opens the folder only if it landed on the selected row, so a
                // double-click on a header or empty area does nothing.
                DataGridView.HitTestInfo hti = this.dgvScanFile.HitTest(e.X, e.Y);

                if (hti.RowIndex == this.dgvScanFile.SelectedRows[0].Index)
                {
                    string path = this.dgvScanFile.SelectedRows[0].Cells[2].Value.ToString();
                    OpenFolder(path);
                }
            }
        }

        /// <summary>
        /// Dgvs the scan file mouse down.
        /// </summary>
        /// <param name="sender">Sender.</param>
        /// <param name="e">Event Argument.</param>
        private void dgvScanFile_MouseDown(object sender, MouseEventArgs e)
        {
            // Clicking on a row first makes it the selected row, so the single-row handlers below
            // and the context-menu items all act on that row.
            DataGridView.HitTestInfo hti = this.dgvScanFile.HitTest(e.X, e.Y);

            if (hti.RowIndex != -1)
            {
                DataGridViewRow dgvrow = this.dgvScanFile.Rows[hti.RowIndex];
                dgvrow.Selected = true;

                DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)this.dgvScanFile.SelectedRows[0].Cells[0];
                bool currentValue = bool.Parse(objCheckBoxCell.Value.ToString());

                // A left click in the checkbox column flips the value in code, since the read-only
                // grid does not toggle it by itself.
                if (e.Button == MouseButtons.Left && hti.ColumnIndex == 0)
                {
                    objCheckBoxCell.Value = !currentValue;//set reverted value
                    UpdateButtons();
                }
                // On a right click, only the select or the deselect item is enabled, whichever
                // would change the row. The context menu is attached only at that point.
                if (e.Button == MouseButtons.Right)
                {
                    if (currentValue == true)
                    {
                        this.cmsScanResults_SelectThisFile.Enabled = false;
                        this.cmsScanResults_DeselectThisFile.Enabled = true;
                    }
                    else
                    {
                        this.cmsScanResults_SelectThisFile.Enabled = true;
                        this.cmsScanResults_DeselectThisFile.Enabled = false;
                    }

                    this.dgvScanFile.ContextMenuStrip = this.cmsScanResult;
                }
            }
            else
            {
                // A click outside any row removes the context menu, so right-clicking empty space
                // shows no menu.
                this.dgvScanFile.ContextMenuStrip = null;
            }
        }
        #endregion

        #region menu stip event handlers
        /// <summary>
        /// Handles the Click event of the miExit control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #region miActions event handlers
        /// <summary>
        /// Handles the Click event of the miScanForJunkfiles control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miScanForJunkfiles_Click(object sender, EventArgs e)
        {
            this.StartScan();
        }

        /// <summary>
        /// Handles the Click event of the miSelectAllJunkFiles control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miSelectAllJunkFiles_Click(object sender, EventArgs e)
        {
            this.SelectAllJunkFiles(true);
        }

        /// <summary>
        /// Handles the Click event of the miDeselectAllJunkFiles control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miDeselectAllJunkFiles_Click(object sender, EventArgs e)
        {
            this.SelectAllJunkFiles(false);
        }

        /// <summary>
        /// Handles the Click event of the miDeleteSelectedJunkFiles control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miDeleteSelectedJunkFiles_Click(object sender, EventArgs e)
        {
            this.DeleteAllCheckedJunkEntries();
        }
        #endregion

        #region cmsScanResult event handlers
        /// <summary>
        /// Handles the Click event of the cmsScanResults_DeleteThisFile control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_DeleteThisFile_Click(object sender, EventArgs e)
        {
            // Deleting a single item goes through the same routine as bulk deletion, so the
            // confirmation, the registration limit and the per-mode handling all apply.
            DataGridViewRow dr = this.dgvScanFile.SelectedRows[0];
            string path = dr.Cells[2].Value.ToString();
            List<string> paths = new List<string>();
            paths.Add(path);
            DeleteJunkEntries(paths);

            UpdateButtons();
        }

        /// <summary>
        /// Handles the Click event of the cmsScanResults_OpenFolderWithThisFile control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_OpenFolderWithThisFile_Click(object sender, EventArgs e)
        {
            // Acts on the row that the mouse handler selected before the menu opened.
            string path = this.dgvScanFile.SelectedRows[0].Cells[2].Value.ToString();

            OpenFolder(path);
        }

        /// <summary>
        /// Handles the Click event of the cmsScanResults_SelectThisFile control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_SelectThisFile_Click(object sender, EventArgs e)
        {
            // Sets the row's checkbox directly, then refreshes the command states.
            DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)this.dgvScanFile.SelectedRows[0].Cells[0];
            objCheckBoxCell.Value = true;

            UpdateButtons();
        }

        /// <summary>
        /// Handles the Click event of the cmsScanResults_DeselectThisFile control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_DeselectThisFile_Click(object sender, EventArgs e)
        {
            DataGridViewCheckBoxCell objCheckBoxCell = (DataGridViewCheckBoxCell)this.dgvScanFile.SelectedRows[0].Cells[0];
            objCheckBoxCell.Value = false;

            UpdateButtons();
        }

        /// <summary>
        /// Handles the Click event of the cmsScanResults_FileProperties control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_FileProperties_Click(object sender, EventArgs e)
        {
            try
            {
                // The path is passed to ShellExecute.OpenFile. Any exception is shown to the user
                // instead of being ignored.
                string path = this.dgvScanFile.SelectedRows[0].Cells[2].Value.ToString();

                ShellExecute.OpenFile(path);
            }
            catch(Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Error.", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Handles the Click event of the cmsScanResults_AddToSkipList control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void cmsScanResults_AddToSkipList_Click(object sender, EventArgs e)
        {
            // Files and folders go to separate skip lists. The file check runs first, so a path
            // that exists as a file is never added as a folder.
            string path = this.dgvScanFile.SelectedRows[0].Cells[2].Value.ToString();
            
            if (File.Exists(path)) 
            {
                // A path already in the list is reported and not added a second time, and the
                // config is not saved.
                if (Config.Instance.JunkSkipFiles.Contains(path))
                {
                    MessageBox.Show(this, "There is such file in skip list.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                Config.Instance.JunkSkipFiles.Add(new JunkSkipFile(path));
                MessageBox.Show(this, "File has been successfully added to skip list.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if(Directory.Exists(path))
            {
                if (Config.Instance.JunkSkipFolders.Contains(path))
                {
                    MessageBox.Show(this, "There is such folder in skip list.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }

                Config.Instance.JunkSkipFolders.Add(new JunkSkipFolder(path));
                MessageBox.Show(this, "Directory has been successfully added to skip list.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                // A path that no longer exists on disk is rejected, and nothing is saved.
                MessageBox.Show(this, "This is not a valid file or directory.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            // Config.Save tells the user of a failed save; the entry stays in the in-memory list
            // for this session even if it is not written to disk.
            try
            {
                Config.Save();
            }
            catch 
            {
            }
        }
        #endregion

        #region Options event handlers
        /// <summary>
        /// Handles the Click event of the miOptions_JunkFileMask control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miOptions_JunkFileMask_Click(object sender, EventArgs e)
        {
            frmJunkFilesMasks objFrmJunkFilesMask = new frmJunkFilesMasks();
            // Opens as a modal dialog, so the main form cannot be used until it closes.
            objFrmJunkFilesMask.ShowDialog(this);
        }

        /// <summary>
        /// Handles the Click event of the miOptions_SkipList control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miOptions_SkipList_Click(object sender, EventArgs e)
        {
            frmSkipList objFrmSkipList = new frmSkipList();
            // Skip-list editing is modal too. A change made there applies to scans started after
            // it closes.
            objFrmSkipList.ShowDialog(this);
        }

        /// <summary>
        /// Handles the Click event of the miOptions_JunkItemsRemoval control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miOptions_JunkItemsRemoval_Click(object sender, EventArgs e)
        {
            frmRemoval objFrmRemoval = new frmRemoval();
            // The removal-mode dialog is modal. DeleteJunkEntries reads the chosen mode from
            // Config the next time it runs.
            objFrmRemoval.ShowDialog(this);
        }
        #endregion

        #region Help Event Handler
        /// <summary>
        /// Handles the Click event of the miHelp_Contents control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miHelp_Contents_Click(object sender, EventArgs e)
        {
            try
            {
                // The help file is expected next to the executable. Starting it opens it with the
                // program registered for that file type.
                System.Diagnostics.ProcessStartInfo p = new System.Diagnostics.ProcessStartInfo(Application.StartupPath + @"\JunkFilesCleaner.chm", "");
                p.CreateNoWindow = false;
                // ErrorDialog is off, so a failure arrives as an exception and is reported with
                // this form's own message.
                p.ErrorDialog = false;
                p.LoadUserProfile = true;
                System.Diagnostics.Process.Start(p);
            }
            catch (Exception)
            {
                // Every failure to start the help file is reported as a missing file.
                MessageBox.Show(this, "Cannot find help file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Handles the Click event of the miHelp_CheckUpdates control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miHelp_CheckUpdates_Click(object sender, EventArgs e)
        {
            // The "up to date" text is also what the user sees on any failure: no connection,
            // empty reply, malformed XML or missing elements.
            string sDefaultMessage = "Your program is up to date. Please check for updates later.";
            try
            {
                // The update descriptor is downloaded in full as text before any parsing starts.
                string url = Program.ProductUpdatesUrl;
                using (System.Net.WebClient webClient = new System.Net.WebClient())
                {
                    using (Stream stream = webClient.OpenRead(url))
                    {
                        using (StreamReader sr = new StreamReader(stream))
                        {
                            String content = sr.ReadToEnd();
                            if (content.Length > 0)
                            {
                                try
                                {
                                    System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                                    // With no XML resolver, the document cannot pull in external
                                    // entities or DTDs while loading.
                                    xmlDoc.XmlResolver = null;
                                    xmlDoc.LoadXml(content);

                                    System.Xml.XmlElement elmItem;

                                    // The descriptor must contain Updates/LastVersion with integer
                                    // major and minor attributes, plus Url and Comment elements.
                                    // If any is missing or not a number, the inner catch shows the
                                    // default message.
                                    elmItem = (System.Xml.XmlElement)xmlDoc.SelectSingleNode("//Updates/LastVersion");

                                    int iMajor = int.Parse(elmItem.GetAttribute("major").ToString());
                                    int iMinor = int.Parse(elmItem.GetAttribute("minor").ToString());

                                    elmItem = (System.Xml.XmlElement)xmlDoc.SelectSingleNode("//Updates/Url");

                                    String sUrlLink = elmItem.InnerText;

                                    elmItem = (System.Xml.XmlElement)xmlDoc.SelectSingleNode("//Updates/Comment");

                                    String sComment = elmItem.InnerText;

                                    // The update form opens only when the server version is
                                    // strictly newer. An equal version counts as up to date.
                                    if (IsNewerProdictVerison(iMajor, iMinor))
                                    {
                                        frmUpdates objFrmUpdates = new frmUpdates();
                                        objFrmUpdates.Comment = sComment;
                                        objFrmUpdates.UrlLink = sUrlLink;
                                        objFrmUpdates.ShowDialog(this);
                                    }
                                    else
                                    {
                                        MessageBox.Show(this, sDefaultMessage, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    }
                                }
                                catch
                                {
                                    MessageBox.Show(this, sDefaultMessage, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                }
                            }
                            else
                            {
                                MessageBox.Show(this, sDefaultMessage, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                        }
                    }
                }
            }
            catch
            {
                MessageBox.Show(this, sDefaultMessage, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Determines whether this instance is newer prodict verison the specified major minor.
        /// </summary>
        /// <returns><c>true</c> if this instance is newer prodict verison the specified major minor; otherwise, <c>false</c>.</returns>
        /// <param name="major">If set to <c>true</c> major.</param>
        /// <param name="minor">If set to <c>true</c> minor.</param>
        bool IsNewerProdictVerison(int major, int minor)
        {
            // Compares major first, then minor only when majors are equal. For example, with the
            // running copy at 1.4: server 2.0 gives true, server 1.5 gives true, and server 1.4 or
            // 1.3 gives false.
            if (major > AppInfo.FileMajorPart())
            {
                return true;
            }
            if (major == AppInfo.FileMajorPart() && minor > AppInfo.FileMinorPart())
            {
                return true;
            }
            return false;
        }

        private void miHelp_Registration_Click(object sender, System.EventArgs e)
        {
            // Registration is handled entirely by a modal dialog. The new status takes effect on
            // the next deletion, because DeleteJunkEntries checks it at the start of each call.
            RegistrationForm objFrmRegister = new RegistrationForm();
            objFrmRegister.ShowDialog(this);
        }

        /// <summary>
        /// Handles the Click event of the miHelp_About control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void miHelp_About_Click(object sender, EventArgs e)
        {
            // The About box is modal and has no effect on the form's state.
            frmAbout objFrmAbout = new frmAbout();
            objFrmAbout.ShowDialog(this);
        }
        #endregion
        #endregion
        #endregion
        #endregion

        /// <summary>
        /// Releases all resource used by the <see cref="JunkFilesCleaner.frmMain"/> object.
        /// </summary>
        /// <remarks>Call <see cref="Dispose"/> when you are finished using the <see cref="JunkFilesCleaner.frmMain"/>. The
        /// <see cref="Dispose"/> method leaves the <see cref="JunkFilesCleaner.frmMain"/> in an unusable state. After
        /// calling <see cref="Dispose"/>, you must release all references to the <see cref="JunkFilesCleaner.frmMain"/>
        /// so the garbage collector can reclaim the memory that the <see cref="JunkFilesCleaner.frmMain"/> was occupying.</remarks>
        protected override void Dispose(bool disposing)
        {
            // The container owns the components created with it, such as the image list and the
            // context menu, so disposing it releases them too.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base Form disposes the child controls and the window handle.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Initializes the component.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsBtnScan = new System.Windows.Forms.ToolStripButton();
            this.tsBtnDelete = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtnSelectAll = new System.Windows.Forms.ToolStripButton();
            this.tsBtnDeselectAll = new System.Windows.Forms.ToolStripButton();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.ilDrive = new System.Windows.Forms.ImageList(this.components);
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.miExit = new System.Windows.Forms.ToolStripMenuItem();
            this.actionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.miScanForJunkfiles = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.miSelectAllJunkFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.miDeselectAllJunkFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.miDeleteSelectedJunkFiles = new System.Windows.Forms.ToolStripMenuItem();
            this.optionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.miOptions_JunkFileMask = new System.Windows.Forms.ToolStripMenuItem();
            this.miOptions_SkipList = new System.Windows.Forms.ToolStripMenuItem();
            this.miOptions_JunkItemsRemoval = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.miHelp_Contents = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.miHelp_CheckUpdates = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.miHelp_Registration = new System.Windows.Forms.ToolStripMenuItem();
            this.miHelp_About = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsScanResult = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.cmsScanResults_DeleteThisFile = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.cmsScanResults_SelectThisFile = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsScanResults_DeselectThisFile = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.cmsScanResults_OpenFolderWithThisFile = new System.Windows.Forms.ToolStripMenuItem();
            this.cmsScanResults_FileProperties = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.cmsScanResults_AddToSkipList = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.tvSearchOptions = new System.Windows.Forms.TreeView();
            this.button3 = new System.Windows.Forms.Button();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.livDrive = new System.Windows.Forms.ListView();
            this.CHDriveName = new System.Windows.Forms.ColumnHeader();
            this.CHDriveType = new System.Windows.Forms.ColumnHeader();
            this.CHDriveVolumeLabel = new System.Windows.Forms.ColumnHeader();
            this.CHFileSystem = new System.Windows.Forms.ColumnHeader();
            this.CHCapacity = new System.Windows.Forms.ColumnHeader();
            this.CHFreeSpace = new System.Windows.Forms.ColumnHeader();
            this.button1 = new System.Windows.Forms.Button();
            this.dgvScanFile = new System.Windows.Forms.DataGridView();
            this.Column1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Column2 = new System.Windows.Forms.DataGridViewImageColumn();
            this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Column5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.button2 = new System.Windows.Forms.Button();
            this.toolStrip1.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.cmsScanResult.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvScanFile)).BeginInit();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtnScan,
            this.tsBtnDelete,
            this.toolStripSeparator1,
            this.tsBtnSelectAll,
            this.tsBtnDeselectAll});
            this.toolStrip1.Location = new System.Drawing.Point(0, 24);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(817, 25);
            this.toolStrip1.TabIndex = 0;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // tsBtnScan
            // 
            this.tsBtnScan.Image = ((System.Drawing.Image)(resources.GetObject("tsBtnScan.Image")));
            this.tsBtnScan.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtnScan.Name = "tsBtnScan";
            this.tsBtnScan.Size = new System.Drawing.Size(182, 22);
            this.tsBtnScan.Text = "&Scan for junk files and folders";
            this.tsBtnScan.Click += new System.EventHandler(this.tsBtnScan_Click);
            // 
            // tsBtnDelete
            // 
            this.tsBtnDelete.Image = ((System.Drawing.Image)(resources.GetObject("tsBtnDelete.Image")));
            this.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtnDelete.Name = "tsBtnDelete";
            this.tsBtnDelete.Size = new System.Drawing.Size(233, 22);
            this.tsBtnDelete.Text = "D&elete all selected junk files and folders";
            this.tsBtnDelete.Click += new System.EventHandler(this.tsBtnDelete_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // tsBtnSelectAll
            // 
            this.tsBtnSelectAll.Image = ((System.Drawing.Image)(resources.GetObject("tsBtnSelectAll.Image")));
            this.tsBtnSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtnSelectAll.Name = "tsBtnSelectAll";
            this.tsBtnSelectAll.Size = new System.Drawing.Size(185, 22);
            this.tsBtnSelectAll.Text = "Select all &junk files and folders";
            this.tsBtnSelectAll.Click += new System.EventHandler(this.tsBtnSelectAll_Click);
            // 
            // tsBtnDeselectAll
            // 
            this.tsBtnDeselectAll.Image = ((System.Drawing.Image)(resources.GetObject("tsBtnDeselectAll.Image")));
            this.tsBtnDeselectAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtnDeselectAll.Name = "tsBtnDeselectAll";
            this.tsBtnDeselectAll.Size = new System.Drawing.Size(198, 22);
            this.tsBtnDeselectAll.Text = "&Deselect all junk files and folders";
            this.tsBtnDeselectAll.Click += new System.EventHandler(this.tsBtnDeselectAll_Click);
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblStatus});
            this.statusStrip1.Location = new System.Drawing.Point(0, 547);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(817, 22);
            this.statusStrip1.TabIndex = 1;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // lblStatus
            // 
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(52, 17);
            this.lblStatus.Text = "lblStatus";
            // 
            // ilDrive
            // 
            this.ilDrive.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.ilDrive.ImageSize = new System.Drawing.Size(16, 16);
            this.ilDrive.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.actionsToolStripMenuItem,
            this.optionsToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(817, 24);
            this.menuStrip1.TabIndex = 3;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miExit});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(37, 20);
            this.fileToolStripMenuItem.Text = "&File";
            // 
            // miExit
            // 
            this.miExit.Name = "miExit";
            this.miExit.Size = new System.Drawing.Size(92, 22);
            this.miExit.Text = "&Exit";
            this.miExit.Click += new System.EventHandler(this.miExit_Click);
            // 
            // actionsToolStripMenuItem
            // 
            this.actionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miScanForJunkfiles,
            this.toolStripSeparator8,
            this.miSelectAllJunkFiles,
            this.miDeselectAllJunkFiles,
            this.toolStripSeparator9,
            this.miDeleteSelectedJunkFiles});
            this.actionsToolStripMenuItem.Name = "actionsToolStripMenuItem";
            this.actionsToolStripMenuItem.Size = new System.Drawing.Size(59, 20);
            this.actionsToolStripMenuItem.Text = "&Actions";
            // 
            // miScanForJunkfiles
            // 
            this.miScanForJunkfiles.Name = "miScanForJunkfiles";
            this.miScanForJunkfiles.Size = new System.Drawing.Size(280, 22);
            this.miScanForJunkfiles.Text = "&Scan for junk files and folders";
            this.miScanForJunkfiles.Click += new System.EventHandler(this.miScanForJunkfiles_Click);
            // 
            // toolStripSeparator8
            // 
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            this.toolStripSeparator8.Size = new System.Drawing.Size(277, 6);
            // 
            // miSelectAllJunkFiles
            // 
            this.miSelectAllJunkFiles.Name = "miSelectAllJunkFiles";
            this.miSelectAllJunkFiles.Size = new System.Drawing.Size(280, 22);
            this.miSelectAllJunkFiles.Text = "Select &all junk files and folders";
            this.miSelectAllJunkFiles.Click += new System.EventHandler(this.miSelectAllJunkFiles_Click);
            // 
            // miDeselectAllJunkFiles
            // 
            this.miDeselectAllJunkFiles.Name = "miDeselectAllJunkFiles";
            this.miDeselectAllJunkFiles.Size = new System.Drawing.Size(280, 22);
            this.miDeselectAllJunkFiles.Text = "&Deselect all junk files and folders";
            this.miDeselectAllJunkFiles.Click += new System.EventHandler(this.miDeselectAllJunkFiles_Click);
            // 
            // toolStripSeparator9
            // 
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            this.toolStripSeparator9.Size = new System.Drawing.Size(277, 6);
            // 
            // miDeleteSelectedJunkFiles
            // 
            this.miDeleteSelectedJunkFiles.Name = "miDeleteSelectedJunkFiles";
            this.miDeleteSelectedJunkFiles.Size = new System.Drawing.Size(280, 22);
            this.miDeleteSelectedJunkFiles.Text = "Delete all selected junk &files and folders";
            this.miDeleteSelectedJunkFiles.Click += new System.EventHandler(this.miDeleteSelectedJunkFiles_Click);
            // 
            // optionsToolStripMenuItem
            // 
            this.optionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miOptions_JunkFileMask,
            this.miOptions_SkipList,
            this.miOptions_JunkItemsRemoval});
            this.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem";
            this.optionsToolStripMenuItem.Size = new System.Drawing.Size(61, 20);
            this.optionsToolStripMenuItem.Text = "&Options";
            // 
            // miOptions_JunkFileMask
            // 
            this.miOptions_JunkFileMask.Name = "miOptions_JunkFileMask";
            this.miOptions_JunkFileMask.Size = new System.Drawing.Size(197, 22);
            this.miOptions_JunkFileMask.Text = "&Custom junk file masks";
            this.miOptions_JunkFileMask.Click += new System.EventHandler(this.miOptions_JunkFileMask_Click);
            // 
            // miOptions_SkipList
            // 
            this.miOptions_SkipList.Name = "miOptions_SkipList";
            this.miOptions_SkipList.Size = new System.Drawing.Size(197, 22);
            this.miOptions_SkipList.Text = "&Skip list";
            this.miOptions_SkipList.Click += new System.EventHandler(this.miOptions_SkipList_Click);
            // 
            // miOptions_JunkItemsRemoval
            // 
            this.miOptions_JunkItemsRemoval.Name = "miOptions_JunkItemsRemoval";
            this.miOptions_JunkItemsRemoval.Size = new System.Drawing.Size(197, 22);
            this.miOptions_JunkItemsRemoval.Text = "&Junk items removal";
            this.miOptions_JunkItemsRemoval.Click += new System.EventHandler(this.miOptions_JunkItemsRemoval_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.miHelp_Contents,
            this.toolStripSeparator6,
            this.miHelp_CheckUpdates,
            this.toolStripSeparator7,
            this.miHelp_Registration,
            this.miHelp_About});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(44, 20);
            this.helpToolStripMenuItem.Text = "&Help";
            // 
            // miHelp_Contents
            // 
            this.miHelp_Contents.Name = "miHelp_Contents";
            this.miHelp_Contents.Size = new System.Drawing.Size(203, 22);
            this.miHelp_Contents.Text = "&Contents";
            this.miHelp_Contents.Click += new System.EventHandler(this.miHelp_Contents_Click);
            // 
            // toolStripSeparator6
            // 
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            this.toolStripSeparator6.Size = new System.Drawing.Size(200, 6);
            // 
            // miHelp_CheckUpdates
            // 
            this.miHelp_CheckUpdates.Name = "miHelp_CheckUpdates";
            this.miHelp_CheckUpdates.Size = new System.Drawing.Size(203, 22);
            this.miHelp_CheckUpdates.Text = "Check for &Updates";
            this.miHelp_CheckUpdates.Click += new System.EventHandler(this.miHelp_CheckUpdates_Click);
            // 
            // toolStripSeparator7
            // 
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            this.toolStripSeparator7.Size = new System.Drawing.Size(200, 6);
            // 
            // miHelp_Registration
            // 
            this.miHelp_Registration.Name = "miHelp_Registration";
            this.miHelp_Registration.Size = new System.Drawing.Size(203, 22);
            this.miHelp_Registration.Text = "&Registration";
            this.miHelp_Registration.Click += new System.EventHandler(this.miHelp_Registration_Click);
            // 
            // miHelp_About
            // 
            this.miHelp_About.Name = "miHelp_About";
            this.miHelp_About.Size = new System.Drawing.Size(203, 22);
            this.miHelp_About.Text = "&About Junk Files Cleaner";
            this.miHelp_About.Click += new System.EventHandler(this.miHelp_About_Click);
            // 
            // cmsScanResult
            // 
            this.cmsScanResult.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cmsScanResults_DeleteThisFile,
            this.toolStripSeparator5,
            this.cmsScanResults_SelectThisFile,
            this.cmsScanResults_DeselectThisFile,
            this.toolStripSeparator10,
            this.cmsScanResults_OpenFolderWithThisFile,
            this.cmsScanResults_FileProperties,
            this.toolStripSeparator3,
            this.cmsScanResults_AddToSkipList});
            this.cmsScanResult.Name = "cmsScanResult";
            this.cmsScanResult.Size = new System.Drawing.Size(213, 154);
            // 
            // cmsScanResults_DeleteThisFile
            // 
            this.cmsScanResults_DeleteThisFile.Name = "cmsScanResults_DeleteThisFile";
            this.cmsScanResults_DeleteThisFile.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_DeleteThisFile.Text = "Delete this item";
            this.cmsScanResults_DeleteThisFile.Click += new System.EventHandler(this.cmsScanResults_DeleteThisFile_Click);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.toolStripSeparator5.Size = new System.Drawing.Size(209, 6);
            // 
            // cmsScanResults_SelectThisFile
            // 
            this.cmsScanResults_SelectThisFile.Name = "cmsScanResults_SelectThisFile";
            this.cmsScanResults_SelectThisFile.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_SelectThisFile.Text = "Select this item";
            this.cmsScanResults_SelectThisFile.Click += new System.EventHandler(this.cmsScanResults_SelectThisFile_Click);
            // 
            // cmsScanResults_DeselectThisFile
            // 
            this.cmsScanResults_DeselectThisFile.Name = "cmsScanResults_DeselectThisFile";
            this.cmsScanResults_DeselectThisFile.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_DeselectThisFile.Text = "Deselect this item";
            this.cmsScanResults_DeselectThisFile.Click += new System.EventHandler(this.cmsScanResults_DeselectThisFile_Click);
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            this.toolStripSeparator10.Size = new System.Drawing.Size(209, 6);
            // 
            // cmsScanResults_OpenFolderWithThisFile
            // 
            this.cmsScanResults_OpenFolderWithThisFile.Name = "cmsScanResults_OpenFolderWithThisFile";
            this.cmsScanResults_OpenFolderWithThisFile.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_OpenFolderWithThisFile.Text = "Open folder with this item";
            this.cmsScanResults_OpenFolderWithThisFile.Click += new System.EventHandler(this.cmsScanResults_OpenFolderWithThisFile_Click);
            // 
            // cmsScanResults_FileProperties
            // 
            this.cmsScanResults_FileProperties.Name = "cmsScanResults_FileProperties";
            this.cmsScanResults_FileProperties.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_FileProperties.Text = "Item properties";
            this.cmsScanResults_FileProperties.Click += new System.EventHandler(this.cmsScanResults_FileProperties_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(209, 6);
            // 
            // cmsScanResults_AddToSkipList
            // 
            this.cmsScanResults_AddToSkipList.Name = "cmsScanResults_AddToSkipList";
            this.cmsScanResults_AddToSkipList.Size = new System.Drawing.Size(212, 22);
            this.cmsScanResults_AddToSkipList.Text = "Add to skip list";
            this.cmsScanResults_AddToSkipList.Click += new System.EventHandler(this.cmsScanResults_AddToSkipList_Click);
            // 
            // splitContainer1
            // 
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 49);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.tvSearchOptions);
            this.splitContainer1.Panel1.Controls.Add(this.button3);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.splitContainer2);
            this.splitContainer1.Size = new System.Drawing.Size(817, 498);
            this.splitContainer1.SplitterDistance = 255;
            this.splitContainer1.TabIndex = 4;
            // 
            // tvSearchOptions
            // 
            this.tvSearchOptions.CheckBoxes = true;
            this.tvSearchOptions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvSearchOptions.Location = new System.Drawing.Point(0, 23);
            this.tvSearchOptions.Name = "tvSearchOptions";
            this.tvSearchOptions.Size = new System.Drawing.Size(253, 473);
            this.tvSearchOptions.TabIndex = 6;
            // 
            // button3
            // 
            this.button3.Dock = System.Windows.Forms.DockStyle.Top;
            this.button3.Enabled = false;
            this.button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.button3.Location = new System.Drawing.Point(0, 0);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(253, 23);
            this.button3.TabIndex = 0;
            this.button3.Text = "Scan options";
            this.button3.UseVisualStyleBackColor = true;
            // 
            // splitContainer2
            // 
            this.splitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.livDrive);
            this.splitContainer2.Panel1.Controls.Add(this.button1);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.dgvScanFile);
            this.splitContainer2.Panel2.Controls.Add(this.button2);
            this.splitContainer2.Size = new System.Drawing.Size(558, 498);
            this.splitContainer2.SplitterDistance = 126;
            this.splitContainer2.TabIndex = 0;
            // 
            // livDrive
            // 
            this.livDrive.CheckBoxes = true;
            this.livDrive.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.CHDriveName,
            this.CHDriveType,
            this.CHDriveVolumeLabel,
            this.CHFileSystem,
            this.CHCapacity,
            this.CHFreeSpace});
            this.livDrive.Dock = System.Windows.Forms.DockStyle.Fill;
            this.livDrive.FullRowSelect = true;
            this.livDrive.Location = new System.Drawing.Point(0, 23);
            this.livDrive.MultiSelect = false;
            this.livDrive.Name = "livDrive";
            this.livDrive.Size = new System.Drawing.Size(556, 101);
            this.livDrive.SmallImageList = this.ilDrive;
            this.livDrive.TabIndex = 5;
            this.livDrive.UseCompatibleStateImageBehavior = false;
            this.livDrive.View = System.Windows.Forms.View.Details;
            this.livDrive.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.livDrive_ItemChecked);
            // 
            // CHDriveName
            // 
            this.CHDriveName.Text = "Name";
            this.CHDriveName.Width = 80;
            // 
            // CHDriveType
            // 
            this.CHDriveType.Text = "Type";
            this.CHDriveType.Width = 80;
            // 
            // CHDriveVolumeLabel
            // 
            this.CHDriveVolumeLabel.Text = "Volume Label";
            this.CHDriveVolumeLabel.Width = 109;
            // 
            // CHFileSystem
            // 
            this.CHFileSystem.Text = "File System";
            this.CHFileSystem.Width = 77;
            // 
            // CHCapacity
            // 
            this.CHCapacity.Text = "Capacity";
            // 
            // CHFreeSpace
            // 
            this.CHFreeSpace.Text = "Free Space";
            this.CHFreeSpace.Width = 100;
            // 
            // button1
            // 
            this.button1.Dock = System.Windows.Forms.DockStyle.Top;
            this.button1.Enabled = false;
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.button1.Location = new System.Drawing.Point(0, 0);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(556, 23);
            this.button1.TabIndex = 6;
            this.button1.Text = "Choose disks to scan";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // dgvScanFile
            // 
            this.dgvScanFile.AllowUserToAddRows = false;
            this.dgvScanFile.AllowUserToDeleteRows = false;
            this.dgvScanFile.AllowUserToOrderColumns = true;
            this.dgvScanFile.AllowUserToResizeRows = false;
            this.dgvScanFile.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.dgvScanFile.BackgroundColor = System.Drawing.SystemColors.Control;
            this.dgvScanFile.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dgvScanFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvScanFile.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Column1,
            this.Column2,
            this.Column3,
            this.Column4,
            this.Column5});
            this.dgvScanFile.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvScanFile.Location = new System.Drawing.Point(0, 23);
            this.dgvScanFile.MultiSelect = false;
            this.dgvScanFile.Name = "dgvScanFile";
            this.dgvScanFile.ReadOnly = true;
            this.dgvScanFile.RowHeadersVisible = false;
            this.dgvScanFile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvScanFile.ShowEditingIcon = false;
            this.dgvScanFile.Size = new System.Drawing.Size(556, 343);
            this.dgvScanFile.TabIndex = 4;
            this.dgvScanFile.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dgvScanFile_MouseDown);
            this.dgvScanFile.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.dgvScanFile_MouseDoubleClick);
            this.dgvScanFile.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dgvScanFile_KeyDown);
            // 
            // Column1
            // 
            this.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Column1.Frozen = true;
            this.Column1.HeaderText = "";
            this.Column1.MinimumWidth = 20;
            this.Column1.Name = "Column1";
            this.Column1.ReadOnly = true;
            this.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.Column1.Width = 20;
            // 
            // Column2
            // 
            this.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Column2.Frozen = true;
            this.Column2.HeaderText = "";
            this.Column2.MinimumWidth = 17;
            this.Column2.Name = "Column2";
            this.Column2.ReadOnly = true;
            this.Column2.Width = 17;
            // 
            // Column3
            // 
            this.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Column3.HeaderText = "Junk File or Folder";
            this.Column3.MinimumWidth = 100;
            this.Column3.Name = "Column3";
            this.Column3.ReadOnly = true;
            this.Column3.Width = 250;
            // 
            // Column4
            // 
            this.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Column4.HeaderText = "Size (bytes)";
            this.Column4.MinimumWidth = 90;
            this.Column4.Name = "Column4";
            this.Column4.ReadOnly = true;
            this.Column4.Width = 90;
            // 
            // Column5
            // 
            this.Column5.HeaderText = "Type";
            this.Column5.MinimumWidth = 100;
            this.Column5.Name = "Column5";
            this.Column5.ReadOnly = true;
            // 
            // button2
            // 
            this.button2.Dock = System.Windows.Forms.DockStyle.Top;
            this.button2.Enabled = false;
            this.button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.button2.Location = new System.Drawing.Point(0, 0);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(556, 23);
            this.button2.TabIndex = 5;
            this.button2.Text = "Scan results";
            this.button2.UseVisualStyleBackColor = true;
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(817, 569);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Form1";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.Resize += new System.EventHandler(this.frmMain_Resize);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.cmsScanResult.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvScanFile)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// The container that InitializeComponent creates and passes to non-control components.
        /// Dispose releases it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripButton tsBtnSelectAll;
        private System.Windows.Forms.ToolStripButton tsBtnDeselectAll;
        private System.Windows.Forms.ToolStripButton tsBtnDelete;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        /// <summary>
        /// The status label is public. It is the single line of progress and result text this form
        /// updates during scans and deletions.
        /// </summary>
        public System.Windows.Forms.ToolStripStatusLabel lblStatus;
        /// <summary>
        /// Public image list for the drive icons. GetDrives adds one image per listed drive and
        /// stores that image's index on the row.
        /// </summary>
        public System.Windows.Forms.ImageList ilDrive;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem miExit;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem miHelp_Contents;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
        private System.Windows.Forms.ToolStripMenuItem miHelp_CheckUpdates;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripMenuItem miHelp_About;
        /// <summary>
        /// The context menu is attached to the grid only on a right click over a row, and detached
        /// on clicks outside rows.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip cmsScanResult;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_DeleteThisFile;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_OpenFolderWithThisFile;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_SelectThisFile;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_DeselectThisFile;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_FileProperties;
        private System.Windows.Forms.ToolStripButton tsBtnScan;
        private System.Windows.Forms.ToolStripMenuItem actionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem miScanForJunkfiles;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator8;
        private System.Windows.Forms.ToolStripMenuItem miSelectAllJunkFiles;
        private System.Windows.Forms.ToolStripMenuItem miDeselectAllJunkFiles;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripMenuItem miDeleteSelectedJunkFiles;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.SplitContainer splitContainer2;
        /// <summary>
        /// Result grid, public. Column 0 holds the checkbox, 1 an icon, 2 the path, 3 the size in
        /// bytes and 4 the type. The code in this class reads the cells only by index 0 and 2.
        /// </summary>
        public System.Windows.Forms.DataGridView dgvScanFile;
        /// <summary>
        /// Drive list with checkboxes. The checked items choose the drives to scan, and each item's
        /// text is the drive name, such as "C:\".
        /// </summary>
        private System.Windows.Forms.ListView livDrive;
        private System.Windows.Forms.ColumnHeader CHDriveName;
        private System.Windows.Forms.ColumnHeader CHDriveType;
        private System.Windows.Forms.ColumnHeader CHDriveVolumeLabel;
        private System.Windows.Forms.ColumnHeader CHFileSystem;
        private System.Windows.Forms.ColumnHeader CHCapacity;
        private System.Windows.Forms.ColumnHeader CHFreeSpace;
        private System.Windows.Forms.ToolStripMenuItem optionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem miOptions_JunkFileMask;
        private System.Windows.Forms.ToolStripMenuItem miOptions_SkipList;
        private System.Windows.Forms.ToolStripMenuItem miOptions_JunkItemsRemoval;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.Button button3;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem cmsScanResults_AddToSkipList;
        /// <summary>
        /// Checkbox column at index 0. Every row's value here must parse as a bool, as
        /// UpdateButtons and the selection handlers expect.
        /// </summary>
        private System.Windows.Forms.DataGridViewCheckBoxColumn Column1;
        private System.Windows.Forms.DataGridViewImageColumn Column2;
        /// <summary>
        /// Path column at index 2. Deletion, row removal, the folder and property commands and the
        /// skip list all take the item's path from this column.
        /// </summary>
        private System.Windows.Forms.DataGridViewTextBoxColumn Column3;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column4;
        private System.Windows.Forms.DataGridViewTextBoxColumn Column5;
        private System.Windows.Forms.ToolStripMenuItem miHelp_Registration;
        /// <summary>
        /// Public option tree. It holds a single root whose children carry ScanOption values in
        /// Tag, and every child starts checked.
        /// </summary>
        public System.Windows.Forms.TreeView tvSearchOptions;
    }
}
