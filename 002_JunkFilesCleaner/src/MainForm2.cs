/*
 * Runs the main window of a junk file cleaner. It lists the ready fixed and removable drives with
 * their sizes, offers a tree of junk categories to scan for, and shows the found paths in a
 * checkable grid whose rows can be cleaned, opened or added to exception lists. A scan copies the
 * checked drives into the shared CleanupSettings.AppState lists, shows CleanerForm as a modal
 * dialog and then clears those lists again. Cleaning goes through KillEm, which deletes, recycles
 * or moves each path according to the configured mode, removes the rows that succeeded and reloads
 * the drive list. The countCleaned counter is reset at each scan and checked against 5 when the
 * program is not activated, so it ties scanning and cleaning together. updateButtons has to run
 * after every change to the grid's check marks so the toolbar and menus stay in step.
 */
using System;
using System.IO;
using System.Threading;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

/// <summary>
/// Main 
/// </summary>
public sealed class MainForm2 : System.Windows.Forms.Form
{
    /// <summary>
    /// Width of the whole form, read once in initFormMain_ after buildForm has sized it. OnResize
    /// measures growth from this value, so it is the reference point for the path column's width.
    /// </summary>
    private int intFormWidth;
    /// <summary>
    /// Initial width of the path column
    /// </summary>
    private int intPathColumnWidth;
    /// <summary>
    /// Progress dialog for the current KillEm run. A new one is created at the start of each run
    /// and disposed in that run's finally block.
    /// </summary>
    private ProgressDialog2 progressWindow;
    private ToolStrip toolStrip;
    private StatusStrip statusStrip;
    private ToolStripButton toolStripBtnCheck;
    private ToolStripButton toolStripBtnUnCheck;
    private ToolStripButton toolStripBtnClean;
    private ToolStripSeparator toolStripSeparator1;
    /// <summary>
    /// Contains system status information in the form of a text label
    /// </summary>
    public ToolStripStatusLabel StatusLabel;
    public ImageList IconList;
    private MenuStrip mnuMainMenu;
    private ToolStripMenuItem miFile;
    private ToolStripMenuItem tsmenuExit;
    private ToolStripMenuItem miHelp;
    private ToolStripMenuItem miAbout;
    private ContextMenuStrip contResults;
    private ToolStripMenuItem tsmenuDelete;
    private ToolStripMenuItem tsmenuOpenFolder;
    private ToolStripSeparator toolStripSeparator2;
    private ToolStripMenuItem tsmenuCheck;
    private ToolStripMenuItem tsmenuUncheck;
    private ToolStripSeparator toolStripSeparator3;
    private ToolStripMenuItem tsmenuOpen;
    private ToolStripButton toolStripBtnStart;
    private ToolStripMenuItem miResults;
    private ToolStripMenuItem miStart;
    private ToolStripSeparator toolStripMenuItem1;
    private ToolStripMenuItem miCheckAll;
    private ToolStripMenuItem miUncheckAll;
    private ToolStripSeparator toolStripMenuItem2;
    private ToolStripMenuItem cleanToolStripMenuItem;
    private SplitContainer pnlSplitterContainer;
    private SplitContainer pnlResultsSplitter;
    /// <summary>
    /// Search results 
    /// </summary>
    public DataGridView FileGrid;
    private ListView pnlTargetSelector;
    private ColumnHeader colDriveLetter;
    private ColumnHeader colHardLogicDriveType;
    private ColumnHeader colGridColLabel;
    private ColumnHeader colGridColFormat;
    private ColumnHeader colCapacity;
    private ColumnHeader colStat;
    private ToolStripMenuItem miView;
    private ToolStripMenuItem miExceptionsList;
    private ToolStripMenuItem miInvalidRecords;
    private ToolStripMenuItem miInformation;
    private Button pnlActionButtonsPanel;
    private Button colValueHdr;
    private Button pnlSelectTargetToolStrip;
    private ToolStripSeparator toolStripSeparator4;
    private ToolStripMenuItem tsmenuAddToList;
    private DataGridViewCheckBoxColumn colSelectGridCol;
    private DataGridViewImageColumn colImage;
    private DataGridViewTextBoxColumn colFullPath;
    private DataGridViewTextBoxColumn colFormatColDesc;
    private DataGridViewTextBoxColumn colTheSize;
    /// <summary>
    /// Contains the tree of the junk categories to search for
    /// </summary>
    public TreeView CategoryTree;

    /// <summary>
    /// True while loadDiscs fills and checks the drive list. OnItemCheck ignores the ItemChecked
    /// events raised during that time, so the saved drive selection is not overwritten while it is
    /// being applied.
    /// </summary>
    private bool loadingDiscs = false;
    /// <summary>
    /// Total free space of the listed drives
    /// </summary>
    private long sum_free = 0;
    /// <summary>
    /// Total size of the listed drives
    /// </summary>
    private long sum_space = 0;
    /// <summary>
    /// Number of cleaned items
    /// </summary>
    private int countCleaned = 0;
    /// <summary>
    /// The components
    /// </summary>
    private System.ComponentModel.IContainer components = null;

    /// <summary>
    ///  Form MainForm2
    /// </summary>
    public MainForm2()
    {
        // The controls must exist before initFormMain_ runs, because it reads the path column's
        // width and sets images on the menu items and buttons.
        buildForm();
        initFormMain_();
    }

    /// <summary>
    /// Static prompts, looked up once when the type is first used. KillEm shows them when the
    /// program is not activated: the first as an extra OK/Cancel prompt, the second when the
    /// five-item limit is reached.
    /// </summary>
    private static string questionCleanDesktop = Strings_.CommonJFC("MESSAGES.Message.SwitchStartMenu");
    private static string secondaryAlert1 = Strings_.MainJFC("MESSAGES.Message.SevereHitRetry5Times");

    /// <summary>
    /// Sets up the icons and the tree of the junk categories
    /// </summary>
    private void initFormMain_()
    {
        // The title and icon set at run time replace the designer values from buildForm.
        this.Text = AppIdentity.GetProduct();
        this.Icon = AppIcons.getIcon();
        intFormWidth = this.Width;
        // Columns[2] is the path column, 250 wide from buildForm. OnResize adds to this starting
        // width, so it is captured here before any resize can change it.
        intPathColumnWidth = this.FileGrid.Columns[2].Width;
        // A chained assignment gives the toolbar button and the matching menu items the same
        // bitmap. For example, one check-all image is shared by the toolbar, the Project menu and
        // the context menu.
        this.toolStripBtnStart.Image = miStart.Image = AppIcons.getIconStartScan().ToBitmap();
        this.toolStripBtnCheck.Image = miCheckAll.Image = tsmenuCheck.Image = AppIcons.getIconActionButtonCheckAll().ToBitmap();
        this.toolStripBtnUnCheck.Image = miUncheckAll.Image = tsmenuUncheck.Image = AppIcons.getIconActionButtonUncheckAll().ToBitmap();
        this.toolStripBtnClean.Image = cleanToolStripMenuItem.Image = tsmenuDelete.Image = AppIcons.getIconClearLog().ToBitmap();
        miAbout.Image = AppIcons.getIconInformation().ToBitmap();
        tsmenuExit.Image = AppIcons.getIconActionExit().ToBitmap();
        tsmenuOpenFolder.Image = AppIcons.getIconOpenFolder().ToBitmap();
        tsmenuOpen.Image = AppIcons.getIconOpenFile().ToBitmap();
        tsmenuAddToList.Image = AppIcons.getIconAddToList().ToBitmap();
        miInvalidRecords.Image = AppIcons.getIconSpaceDisk().ToBitmap();
        miInformation.Image = AppIcons.getIconHelp().ToBitmap();
        miExceptionsList.Image = AppIcons.getIconExceptions().ToBitmap();

        // Builds one group node with a child for each search category. Each child's Tag holds its
        // SearchKind, set by createCategoryNode, so code reading CategoryTree can tell what each
        // checked node asks for.
        var searchAnyway = new TreeNode(Strings_.MainJFC("SearchAnywayPartner.GroupTargetsLabel.Text"));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("MainForm.CustomScanLabel.Text"), SearchKind.search_by_custom_masks));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.ObsoleteStartMenuShortcuts"), SearchKind.search_invalid_start_menu));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.TemporaryFiles"), SearchKind.search_temporary_files));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.ObsoleteFilesInProgramFiles"), SearchKind.search_obsolete_files_in_Program_Files));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.UnusableShortcuts"), SearchKind.search_invalid_shortcuts));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.UnwantedMSI"), SearchKind.search_invalid_msi_files));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.UnwantedFolders"), SearchKind.search_invalid_folders));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.EmptyFolders"), SearchKind.search_empty_folder));
        searchAnyway.Nodes.Add(createCategoryNode(Strings_.MainJFC("TargetedArtifact.EmptyFiles"), SearchKind.search_empty_files));
        this.CategoryTree.Nodes.Add(searchAnyway);
        // The handler is attached before the group is checked. Checking the group on the next line
        // therefore fires it and checks every category child as well.
        this.CategoryTree.AfterCheck += new TreeViewEventHandler(NodeAfterCheckedInterceptor);
        searchAnyway.Checked = true;
        searchAnyway.ExpandAll();
        // Collapsing is always cancelled, so once ExpandAll has run the categories stay visible.
        CategoryTree.BeforeCollapse += new TreeViewCancelEventHandler(OnViewNav_beforeCollapsation);
    }

    /// <summary>
    /// BeforeCollapse handler. It cancels every collapse of CategoryTree.
    /// </summary>
    private void OnViewNav_beforeCollapsation(object sender, TreeViewCancelEventArgs e)
    {
        e.Cancel = true;
    }

    /// <summary>
    /// Keeps the check state of the group node and its categories in step
    /// </summary>
    void NodeAfterCheckedInterceptor(object sender, TreeViewEventArgs e)
    {
        try
        {
            // Setting Checked inside an AfterCheck handler raises AfterCheck again. The handler
            // unhooks itself so that setting the group or child nodes below does not call it again
            // recursively. The finally block hooks it back even if an exception is thrown.
            CategoryTree.AfterCheck -= new TreeViewEventHandler(NodeAfterCheckedInterceptor);

            // The group node is recognised by comparing its text with the same localized label it
            // was created with, so both lookups must use the same resource key.
            if (e.Node.Text == Strings_.MainJFC("SearchAnywayPartner.GroupTargetsLabel.Text"))
            {
                foreach (TreeNode child in e.Node.Nodes) child.Checked = e.Node.Checked;
            }
            else
            {
                // The group ends up checked only when all of its categories are checked. For
                // example, if one of the nine categories is unchecked, the group is unchecked but
                // the other eight keep their check marks.
                bool boolCheckMaster = true;
                foreach (TreeNode node in CategoryTree.Nodes[0].Nodes)
                {
                    if (!node.Checked)
                    {
                        boolCheckMaster = false;
                        break;
                    }
                }
                CategoryTree.Nodes[0].Checked = boolCheckMaster;
            }
        }
        finally
        {
            CategoryTree.AfterCheck += new TreeViewEventHandler(NodeAfterCheckedInterceptor);
        }
    }

    /// <summary>
    /// Makes a category node whose Tag holds the given SearchKind.
    /// </summary>
    private TreeNode createCategoryNode(string caption, SearchKind kind)
    {
        var ret = new TreeNode(caption);
        ret.Tag = kind;
        return ret;
    }

    /// <summary>
    /// Shows the file in Explorer
    /// </summary>
    /// <param name="path"></param>
    private void openFolder(string path)
    {
        try
        {
            string URL = @"explorer.exe";
            // Starts Explorer in a new window with the shell path shown, followed by /select and
            // the quoted path. The quotes keep paths that contain spaces as one argument. Any
            // failure to start the process is silently ignored.
            string Arguments = @"shell:::{645FF040-5081-101B-9F08-00AA002F954E} /n,/e,/select," + "\"" + path + "\"";
            Process.Start(URL, Arguments);
        }
        catch { }
    }

    /// <summary>
    /// Loading disk information
    /// </summary>
    void loadDiscs()
    {
        // loadingDiscs is set before any item is added or checked, so OnItemCheck does not react
        // while the list is rebuilt.
        loadingDiscs = true;
        pnlTargetSelector.Items.Clear();
        // Drive icons are appended to IconList in the same order as the items, and each item
        // stores the index of its own icon. Clearing both together keeps those indexes valid.
        IconList.Images.Clear();
        pnlTargetSelector.BeginUpdate();
        foreach (System.IO.DriveInfo hDrive in System.IO.DriveInfo.GetDrives())
        {
            // Only drives that are ready and are fixed or removable are listed. Network, optical
            // and other drive types are skipped.
            if (hDrive.IsReady && (hDrive.DriveType == DriveType.Fixed || hDrive.DriveType == DriveType.Removable))
            {
                // Adds this drive's sizes to the running totals. The totals are not cleared at the
                // start of this method, so each reload adds to them again.
                this.sum_space += hDrive.TotalSize;
                sum_free += hDrive.TotalFreeSpace;

                string[] arr = new string[6];
                arr[0] = hDrive.Name;
                arr[1] = Convert.ToString(hDrive.DriveType);
                arr[2] = hDrive.VolumeLabel;
                arr[3] = hDrive.DriveFormat;
                double hd_free, hd_total;
                // The free and total sizes are parsed back from FormatGigabytes' text, so the
                // percentage is computed from the same values the list shows.
                hd_free = Double.Parse(DiskInfo.FormatGigabytes(hDrive.TotalFreeSpace));
                hd_total = Double.Parse(DiskInfo.FormatGigabytes(hDrive.TotalSize));
                double freeFraction = hd_free / hd_total;
                arr[4] = DiskInfo.FormatGigabytes(hDrive.TotalSize) + " G" + Strings_.CommonJFC("File.Unit.Bytes");
                // The "{0:###.#%}" format multiplies by 100 and shows at most one decimal. A
                // fraction of 0.25 shows as "25%" and 0.123 as "12.3%".
                arr[5] = DiskInfo.FormatGigabytes(hDrive.TotalFreeSpace) + " G" + Strings_.CommonJFC("File.Unit.Bytes") + string.Format(", {0:###.#%}", freeFraction);
                var item = new ListViewItem(arr);
                // If the shell icon cannot be extracted, the item is still added without an image,
                // because the catch ignores the error.
                try { Icon ic = ShellIcons.ExtractIcon(arr[0], ShellIcons.IconSource.system_default, String.Empty); IconList.Images.Add(ic); item.ImageIndex = IconList.Images.Count - 1; } catch { }
                pnlTargetSelector.Items.Add(item);
                // Application.DoEvents lets the window repaint and handle input while drives are
                // being queried, since this runs on the UI thread.
                Application.DoEvents();
            }
            Application.DoEvents();
        }
        // Selects the first drive so the list has a current row. Selecting a row does not check
        // it.
        if (pnlTargetSelector.Items.Count > 0) { pnlTargetSelector.SelectedIndices.Add(0); }

        // With no saved selection, only the drive holding the Windows system directory is checked.
        // For example, a system directory of "C:\Windows" gives 'c', which matches the item "C:\".
        if (CleanerSettings.Current.SelectedDrives.Count == 0)
        {
            char systemDrive = System.Environment.SystemDirectory.ToLower()[0];

            foreach (ListViewItem di in pnlTargetSelector.Items)
            {
                if (di.Text.ToLower()[0] == systemDrive)
                {
                    di.Checked = true;
                }

                Application.DoEvents();
            }
        }
        else
        {
            foreach (ListViewItem di in pnlTargetSelector.Items)
            {
                // Otherwise each drive whose trimmed name is in the saved SelectedDrives list is
                // checked, which restores the choice from the last session.
                if (CleanerSettings.Current.SelectedDrives.Contains(di.Text.Trim()))
                {
                    di.Checked = true;
                    Application.DoEvents();
                }
                Application.DoEvents();
            }
        }
        pnlTargetSelector.EndUpdate();
        // Cleared only after all programmatic checks are done, so from now on only the user's own
        // check changes update the saved drive list.
        loadingDiscs = false;
    }

    /// <summary>
    /// Cleans the given files by the configured mode
    /// </summary>
    private void KillEm(List<string> files)
    {
        // The current settings are copied into the shared AppState before confirming, so the
        // switch below uses the mode and target folder as they are now.
        CleanupSettings.AppState.DeleteMode = CleanerSettings.Current.DeleteMode;
        CleanupSettings.AppState.TargetFolder = CleanerSettings.Current.ProfileName;

        //--confirmation of action
        if (MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.AreYouSureFilesList"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No) return;
        // Looked up once per call. The same value is used for the gate at the start and for the
        // check before each file.
        bool dangerCheck1 = ActivationManager.IsActivated();

        // When the program is not activated and countCleaned has already reached 5, nothing is
        // cleaned: an alert is shown, the status bar is updated and the method returns before the
        // try block, so the summary in finally is not shown.
        if (!(dangerCheck1 || countCleaned < 5))
        {
            MessageBox.Show(this, secondaryAlert1, Strings_.CommonJFC("MESSAGES.Title.Alert"),
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.FailedDueToProgramsInUse");
            return;
        }

        // Without activation the user must also accept a second OK/Cancel prompt. Cancel returns
        // before anything is disabled or cleaned.
        if (!dangerCheck1)
        {
            DialogResult instructionConsent = MessageBox.Show(this, questionCleanDesktop, Strings_.CommonJFC("MESSAGES.Title.Alert"),
                    MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
            StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.PrepareCleaning");

            if (instructionConsent == DialogResult.Cancel)
            {
                return;
            }
        }

        // The form is disabled while files are processed. The finally block re-enables it however
        // the loop ends.
        this.Enabled = false;
        try
        {
            // i counts the paths already processed, success or not, and feeds the progress bar. It
            // is shared by the three loops, but only one of them runs per call.
            int i = 0;
            {
                string safetyOne;

                progressWindow = new ProgressDialog2();

                switch (CleanupSettings.AppState.DeleteMode)
                {
                    case JunkFilesCleaner.JunkDeleteType.Delete:
                        {
                            progressWindow.printBar(ProgressDialog2.ProgressStage.Deleting);
                            progressWindow.assignValN(0, Strings_.MainJFC("TargetedArtifact.method3Basic"), Strings_.CommonJFC("WarningDialog.Button.Yes"));
                            Application.DoEvents();

                            StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.DisappearingFiles");
                            Application.DoEvents();

                            foreach (string fname in files)
                            {
                                // assignVal updates the progress dialog with the position i of
                                // files.Count. If it returns false, the loop stops and the
                                // remaining paths are left untouched.
                                if (!progressWindow.assignVal(i, files.Count, Strings_.MainJFC("TargetedArtifact.SubLabel.Deletion") + fname)) break;

                                try
                                {
                                    #region deleting the file
                                    // Checked again before each file, so without activation a run
                                    // stops once countCleaned reaches 5. Failures do not count.
                                    // For example, starting at 3 with ten paths that all succeed,
                                    // two are deleted and the third iteration shows the alert and
                                    // breaks.
                                    if (!(dangerCheck1 || countCleaned < 5))
                                    {
                                        MessageBox.Show(this, secondaryAlert1, Strings_.CommonJFC("MESSAGES.Title.Alert"),
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                        StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.FailedDueToProgramsInUse");
                                        break;
                                    }

                                    // The path is copied into a local variable because a foreach
                                    // iteration variable cannot be passed by ref.
                                    safetyOne = fname;
                                    // A return value of 0 counts as success. Only then is the
                                    // counter raised and the matching grid row removed. Exceptions
                                    // are caught and the path is skipped.
                                    if (FileOperationNative.DeleteFile(ref safetyOne, false) == 0)
                                    {
                                        this.countCleaned++;
                                        // Only a cleaned file leaves the results; one that failed
                                        // or threw stays listed.
                                        removeEntryFromGrid(fname);
                                    }
                                }
                                catch { }
                                // The status text shows the running total of cleaned items, which
                                // includes items from earlier KillEm calls since the last scan.
                                StatusLabel.Text = this.countCleaned + Strings_.MainJFC("MainForm.ActionStatusLabel.YMID_i");
                                i++;
                                Application.DoEvents();
                                #endregion
                            }
                            break;
                        }

                    case JunkFilesCleaner.JunkDeleteType.Recycle:
                        {
                            // Before recycling, the user may choose to empty the Recycle Bin. The
                            // 3000 ms sleep then blocks the UI thread before the progress dialog
                            // is set up.
                            if (MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.SkipRecycled"), Strings_.MainJFC("MESSAGES.Title.SkipRecycled"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                            {
                                RecycleBinNative.Empty();
                                System.Threading.Thread.Sleep(3000);
                            }
                            progressWindow.printBar(ProgressDialog2.ProgressStage.Recycling);
                            progressWindow.assignValN(0, Strings_.MainJFC("TargetedArtifact.method3Basic"), Strings_.MainJFC("MESSAGES.Title.SkipRecycled"), files.Count);
                            Application.DoEvents();

                            StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.EmptyRecycleJunk");
                            Application.DoEvents();

                            foreach (string fname in files)
                            {
                                if (!progressWindow.assignVal(i, files.Count, Strings_.MainJFC("TargetedArtifact.SubLabel.Deletion") + fname)) break;

                                try
                                {
                                    #region recycling the file
                                    if (!(dangerCheck1 || countCleaned < 5))
                                    {
                                        MessageBox.Show(this, secondaryAlert1, Strings_.CommonJFC("MESSAGES.Title.Alert"),
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                        StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.FailedDueToProgramsInUse");
                                        break;
                                    }

                                    safetyOne = fname;
                                    // Same rules as the delete loop, except that the file goes
                                    // through RecycleFile. Success is a return value of 0, it
                                    // raises the counter and removes the row.
                                    if (FileOperationNative.RecycleFile(ref safetyOne, false) == 0)
                                    {
                                        this.countCleaned++;
                                        removeEntryFromGrid(fname);
                                    }
                                }
                                catch { }
                                StatusLabel.Text = this.countCleaned + Strings_.MainJFC("MainForm.ActionStatusLabel.YMID_i");
                                i++;
                                Application.DoEvents();
                                #endregion
                            }
                            break;
                        }

                    case JunkFilesCleaner.JunkDeleteType.MoveToFolder:
                        {
                            // An empty ProfileName means the default folder containment\artifacts
                            // under the application's startup path is used.
                            if (CleanupSettings.AppState.TargetFolder == string.Empty)
                            {
                                CleanupSettings.AppState.TargetFolder = Application.StartupPath + @"\containment\artifacts\";
                            }
                            // If the configured folder cannot be created, the default folder is
                            // used instead. If creating the default also fails, that exception
                            // leaves the method after the finally block has run.
                            if (!Directory.Exists(CleanupSettings.AppState.TargetFolder))
                            {
                                try
                                {
                                    Directory.CreateDirectory(CleanupSettings.AppState.TargetFolder);
                                }
                                catch
                                {
                                    CleanupSettings.AppState.TargetFolder = Application.StartupPath + @"\containment\artifacts\";
                                    Directory.CreateDirectory(CleanupSettings.AppState.TargetFolder);
                                }
                            }

                            progressWindow.printBar(ProgressDialog2.ProgressStage.Moving);
                            progressWindow.assignValN(0, Strings_.MainJFC("TargetedArtifact.method3Basic"), Strings_.MainJFC("MESSAGES.Title.PreliminarySettings"));
                            Application.DoEvents();

                            StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.Containement");
                            Application.DoEvents();

                            foreach (string fname in files)
                            {
                                if (!progressWindow.assignVal(i, files.Count, Strings_.MainJFC("TargetedArtifact.SubLabel.Relocation") + fname)) break;

                                try
                                {
                                    #region moving the file
                                    if (!(dangerCheck1 || countCleaned < 5))
                                    {
                                        MessageBox.Show(this, secondaryAlert1, Strings_.CommonJFC("MESSAGES.Title.Alert"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                        StatusLabel.Text = Strings_.MainJFC("MainForm.ActionStatusLabel.FailedDueToProgramsInUse");
                                        break;
                                    }

                                    // Moves the path into the target folder. As in the other
                                    // modes, only a return value of 0 counts the item and removes
                                    // its row.
                                    if (FileOperationNative.MoveFile(fname, CleanupSettings.AppState.TargetFolder, false, true) == 0)
                                    {
                                        this.countCleaned++;
                                        removeEntryFromGrid(fname);
                                    }
                                }
                                catch { }
                                // Unlike the other two loops, this one processes pending UI
                                // messages before updating the status text rather than after.
                                Application.DoEvents();
                                StatusLabel.Text = this.countCleaned + Strings_.MainJFC("MainForm.ActionStatusLabel.YMID_i");
                                i++;
                                #endregion
                            }
                            break;
                        }
                }
            }
        }
        finally
        {
            Application.DoEvents();
            // Runs after every path has been tried, after a break, or after an exception. It
            // reports countCleaned, which is the total since the last scan, not only this call's
            // count.
            MessageBox.Show(this, Strings_.MainJFC("TargetedArtifact.MessageSuccess1erNr") + countCleaned + Strings_.MainJFC("TargetedArtifact.MessageSuccess1erNr2ndPartOfMessage"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            StatusLabel.Text = Strings_.MainJFC("TargetedArtifact.MessageSuccess1erNr") + countCleaned + Strings_.MainJFC("TargetedArtifact.MessageSuccess1erNr2ndPartOfMessage");
            progressWindow.Dispose();
            this.Enabled = true;
            // Reloading the drives refreshes the free space figures after cleaning and reapplies
            // the saved drive selection.
            loadDiscs();
            Application.DoEvents();
        }
    }

    /// <summary>
    /// Collects items checked for deletion
    /// </summary>
    private void cleanCheckedItems()
    {
        // Collects the paths of checked rows only. Every row's cell 0 must hold a value whose text
        // parses as a bool, and cell 2 must hold the path.
        List<string> filesToClear = new List<string>();
        foreach (DataGridViewRow dataRow in FileGrid.Rows)
        {
            // The cells are found by column index, not by display position. Cell 0 is still the
            // check box and cell 2 the path even when the user reorders columns.
            DataGridViewCheckBoxCell chkCell = (DataGridViewCheckBoxCell)dataRow.Cells[0];

            if (bool.Parse(chkCell.Value.ToString()))
            {
                DataGridViewTextBoxCell linkCell = (DataGridViewTextBoxCell)dataRow.Cells[2];
                filesToClear.Add(linkCell.Value.ToString());
            }
        }

        // With nothing checked, only an information message is shown and KillEm is not called.
        if (filesToClear.Count == 0)
        {
            MessageBox.Show(this, Strings_.MainJFC("MESSAGES.HELP.OutputOffset"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        else
        {
            KillEm(filesToClear);
            // KillEm has removed the cleaned rows, so the button states are recomputed from the
            // grid that is left.
            updateButtons();
        }
    }

    /// <summary>
    /// Checks the selection and starts the scan of the checked drives
    /// </summary>
    private void startScan()
    {
        // A new scan resets the cleaned-item counter, which KillEm's activation limit is measured
        // against.
        countCleaned = 0;
        if (pnlTargetSelector.CheckedItems.Count == 0)
        {
            MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.NoDriveSelected"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            return;
        }

        bool anyTarget = false;
        // At least one category under the group node must be checked. The group node itself is not
        // tested.
        foreach (TreeNode node in CategoryTree.Nodes[0].Nodes)
        {
            if (node.Checked)
            {
                anyTarget = true;
                break;
            }
        }

        if (!anyTarget)
        {
            MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.NoTargetSelected"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        else
        {
            // The checked drives are put into the shared AppState.Drives list, which CleanerForm
            // can read while it runs.
            foreach (ListViewItem checkedItem in pnlTargetSelector.CheckedItems)
            {
                CleanupSettings.AppState.Drives.Add(checkedItem.Text);
            }
            // ShowDialog blocks until CleanerForm closes. The shared lists are cleared only
            // afterwards, so the next scan starts with empty ones.
            new CleanerForm().ShowDialog(this);
            CleanupSettings.AppState.Files.Clear();
            CleanupSettings.AppState.Folders.Clear();
            CleanupSettings.AppState.Drives.Clear();
            updateButtons();
        }
    }

    /// <summary>
    /// Updates the action buttons from the number of found and checked results
    /// </summary>
    private void updateButtons()
    {
        // Counts all rows and the checked ones. The four branches below turn those counts into the
        // enabled states of the check-all, uncheck-all and clean commands.
        int intTotalRows = this.FileGrid.Rows.Count;
        int intCheckedRows = 0;

        foreach (DataGridViewRow dataRow in FileGrid.Rows)
        {
            //marked true for scheduled operations
            DataGridViewCheckBoxCell booleanFlagCell = (DataGridViewCheckBoxCell)dataRow.Cells[0];

            if (bool.Parse(booleanFlagCell.Value.ToString()))
            {
                intCheckedRows++;
            }
        }
        // Commits any pending edit so the grid shows the check values just read.
        this.FileGrid.RefreshEdit();

        // With no rows everything is disabled. With rows but none checked, only check-all is
        // enabled. With all checked, check-all is disabled. Otherwise all three are enabled. For
        // example, 10 rows with 4 checked enables all three.
        if (intTotalRows == 0)
        {
            toolStripBtnCheck.Enabled = miCheckAll.Enabled = false;
            toolStripBtnUnCheck.Enabled = miUncheckAll.Enabled = false;
            toolStripBtnClean.Enabled = cleanToolStripMenuItem.Enabled = false;
        }
        else if (intCheckedRows == 0)
        {
            toolStripBtnCheck.Enabled = miCheckAll.Enabled = true;
            toolStripBtnUnCheck.Enabled = miUncheckAll.Enabled = false;
            toolStripBtnClean.Enabled = cleanToolStripMenuItem.Enabled = false;
        }
        else if (intTotalRows == intCheckedRows)
        {
            toolStripBtnCheck.Enabled = miCheckAll.Enabled = false;
            toolStripBtnUnCheck.Enabled = miUncheckAll.Enabled = true;
            toolStripBtnClean.Enabled = cleanToolStripMenuItem.Enabled = true;
        }
        else
        {
            toolStripBtnCheck.Enabled = miCheckAll.Enabled = true;
            toolStripBtnUnCheck.Enabled = miUncheckAll.Enabled = true;
            toolStripBtnClean.Enabled = cleanToolStripMenuItem.Enabled = true;
        }
    }

    /// <summary>
    /// Performs the function of initializing form components
    /// </summary>
    private void buildForm()
    {
        // IconList and contResults are created with this container, so Dispose(true) disposes them
        // along with it.
        this.components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm2));
        this.toolStrip = new System.Windows.Forms.ToolStrip();
        this.toolStripBtnStart = new System.Windows.Forms.ToolStripButton();
        this.toolStripBtnClean = new System.Windows.Forms.ToolStripButton();
        this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.toolStripBtnCheck = new System.Windows.Forms.ToolStripButton();
        this.toolStripBtnUnCheck = new System.Windows.Forms.ToolStripButton();
        this.statusStrip = new System.Windows.Forms.StatusStrip();
        this.StatusLabel = new System.Windows.Forms.ToolStripStatusLabel();
        this.IconList = new System.Windows.Forms.ImageList(this.components);
        mnuMainMenu = new System.Windows.Forms.MenuStrip();
        miFile = new System.Windows.Forms.ToolStripMenuItem();
        tsmenuExit = new System.Windows.Forms.ToolStripMenuItem();
        miResults = new System.Windows.Forms.ToolStripMenuItem();
        miStart = new System.Windows.Forms.ToolStripMenuItem();
        toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
        miCheckAll = new System.Windows.Forms.ToolStripMenuItem();
        miUncheckAll = new System.Windows.Forms.ToolStripMenuItem();
        toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
        cleanToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        miView = new System.Windows.Forms.ToolStripMenuItem();
        miExceptionsList = new System.Windows.Forms.ToolStripMenuItem();
        miInvalidRecords = new System.Windows.Forms.ToolStripMenuItem();
        miInformation = new System.Windows.Forms.ToolStripMenuItem();
        miHelp = new System.Windows.Forms.ToolStripMenuItem();
        miAbout = new System.Windows.Forms.ToolStripMenuItem();
        contResults = new System.Windows.Forms.ContextMenuStrip(this.components);
        tsmenuDelete = new System.Windows.Forms.ToolStripMenuItem();
        toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        tsmenuCheck = new System.Windows.Forms.ToolStripMenuItem();
        tsmenuUncheck = new System.Windows.Forms.ToolStripMenuItem();
        toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
        tsmenuOpenFolder = new System.Windows.Forms.ToolStripMenuItem();
        tsmenuOpen = new System.Windows.Forms.ToolStripMenuItem();
        toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
        tsmenuAddToList = new System.Windows.Forms.ToolStripMenuItem();
        this.pnlSplitterContainer = new System.Windows.Forms.SplitContainer();
        this.CategoryTree = new System.Windows.Forms.TreeView();
        this.pnlSelectTargetToolStrip = new System.Windows.Forms.Button();
        this.pnlResultsSplitter = new System.Windows.Forms.SplitContainer();
        this.pnlTargetSelector = new System.Windows.Forms.ListView();
        this.colDriveLetter = new System.Windows.Forms.ColumnHeader();
        this.colHardLogicDriveType = new System.Windows.Forms.ColumnHeader();
        this.colGridColLabel = new System.Windows.Forms.ColumnHeader();
        this.colGridColFormat = new System.Windows.Forms.ColumnHeader();
        this.colCapacity = new System.Windows.Forms.ColumnHeader();
        this.colStat = new System.Windows.Forms.ColumnHeader();
        this.pnlActionButtonsPanel = new System.Windows.Forms.Button();
        this.FileGrid = new System.Windows.Forms.DataGridView();
        this.colSelectGridCol = new System.Windows.Forms.DataGridViewCheckBoxColumn();
        this.colImage = new System.Windows.Forms.DataGridViewImageColumn();
        this.colFullPath = new System.Windows.Forms.DataGridViewTextBoxColumn();
        this.colFormatColDesc = new System.Windows.Forms.DataGridViewTextBoxColumn();
        this.colTheSize = new System.Windows.Forms.DataGridViewTextBoxColumn();
        this.colValueHdr = new System.Windows.Forms.Button();
        // Layout is suspended on every container while children and properties are set, then
        // resumed at the end. This stops each change from triggering its own layout pass.
        this.toolStrip.SuspendLayout();
        this.statusStrip.SuspendLayout();
        mnuMainMenu.SuspendLayout();
        contResults.SuspendLayout();
        this.pnlSplitterContainer.Panel1.SuspendLayout();
        this.pnlSplitterContainer.Panel2.SuspendLayout();
        this.pnlSplitterContainer.SuspendLayout();
        this.pnlResultsSplitter.Panel1.SuspendLayout();
        this.pnlResultsSplitter.Panel2.SuspendLayout();
        this.pnlResultsSplitter.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.FileGrid)).BeginInit();
        this.SuspendLayout();
        // 
        // toolStrip
        // 
        this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
        // The toolbar holds start and clean, then a separator, then check-all and uncheck-all.
        this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.toolStripBtnStart,
        this.toolStripBtnClean,
        this.toolStripSeparator1,
        this.toolStripBtnCheck,
        this.toolStripBtnUnCheck});
        this.toolStrip.Location = new System.Drawing.Point(0, 24);
        this.toolStrip.Name = "toolStrip";
        this.toolStrip.Size = new System.Drawing.Size(817, 25);
        this.toolStrip.TabIndex = 0;
        this.toolStrip.Text = "toolStrip";
        // 
        // toolStripBtnStart
        // 
        this.toolStripBtnStart.Image = ((System.Drawing.Image)(resources.GetObject("toolStripBtnStart.Image")));
        this.toolStripBtnStart.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.toolStripBtnStart.Name = "toolStripBtnStart";
        this.toolStripBtnStart.Size = new System.Drawing.Size(182, 22);
        this.toolStripBtnStart.Text = "Start scanning";
        // The toolbar button and the Project menu's start item share the same handler, as do the
        // pairs for clean, check-all and uncheck-all.
        this.toolStripBtnStart.Click += new System.EventHandler(this.startActionScanProcedure);
        // 
        // toolStripBtnClean
        // 
        this.toolStripBtnClean.Image = ((System.Drawing.Image)(resources.GetObject("toolStripBtnClean.Image")));
        this.toolStripBtnClean.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.toolStripBtnClean.Name = "toolStripBtnClean";
        this.toolStripBtnClean.Size = new System.Drawing.Size(233, 22);
        this.toolStripBtnClean.Text = "Remove checked results";
        this.toolStripBtnClean.Click += new System.EventHandler(this.clean_Click);
        // 
        // toolStripSeparator1
        // 
        this.toolStripSeparator1.Name = "toolStripSeparator1";
        this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
        // 
        // toolStripBtnCheck
        // 
        this.toolStripBtnCheck.Image = ((System.Drawing.Image)(resources.GetObject("toolStripBtnCheck.Image")));
        this.toolStripBtnCheck.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.toolStripBtnCheck.Name = "toolStripBtnCheck";
        this.toolStripBtnCheck.Size = new System.Drawing.Size(185, 22);
        this.toolStripBtnCheck.Text = "Check ALL results";
        this.toolStripBtnCheck.Click += new System.EventHandler(this.checkAll_Click);
        // 
        // toolStripBtnUnCheck
        // 
        this.toolStripBtnUnCheck.Image = ((System.Drawing.Image)(resources.GetObject("toolStripBtnUnCheck.Image")));
        this.toolStripBtnUnCheck.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.toolStripBtnUnCheck.Name = "toolStripBtnUnCheck";
        this.toolStripBtnUnCheck.Size = new System.Drawing.Size(198, 22);
        this.toolStripBtnUnCheck.Text = "UnCheck ALL results";
        this.toolStripBtnUnCheck.Click += new System.EventHandler(this.uncheckAll_Click);
        // 
        // statusStrip
        // 
        this.statusStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.StatusLabel});
        this.statusStrip.Location = new System.Drawing.Point(0, 547);
        this.statusStrip.Name = "statusStrip";
        this.statusStrip.Size = new System.Drawing.Size(817, 22);
        this.statusStrip.TabIndex = 1;
        this.statusStrip.Text = "statusStrip";
        // 
        // StatusLabel
        // 
        this.StatusLabel.Name = "lblStatus";
        this.StatusLabel.Size = new System.Drawing.Size(52, 17);
        this.StatusLabel.Text = "lblStatus";
        // 
        // IconList
        // 
        this.IconList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
        this.IconList.ImageSize = new System.Drawing.Size(16, 16);
        this.IconList.TransparentColor = System.Drawing.Color.Transparent;
        // 
        // mnuMainMenu
        // 
        this.mnuMainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        miFile,
        miResults,
        miView,
        miHelp});
        this.mnuMainMenu.Location = new System.Drawing.Point(0, 0);
        this.mnuMainMenu.Name = "mnuMainMenu";
        this.mnuMainMenu.Size = new System.Drawing.Size(817, 24);
        this.mnuMainMenu.TabIndex = 3;
        this.mnuMainMenu.Text = "mnuMainMenu";
        miFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        tsmenuExit});
        miFile.Name = "miFile";
        miFile.Size = new System.Drawing.Size(37, 20);
        miFile.Text = "&File";
        tsmenuExit.Name = "itemExit";
        tsmenuExit.Size = new System.Drawing.Size(92, 22);
        tsmenuExit.Text = "&Quit";
        tsmenuExit.Click += new System.EventHandler(this.OnActionExit);
        miResults.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        miStart,
        toolStripMenuItem1,
        miCheckAll,
        miUncheckAll,
        toolStripMenuItem2,
        cleanToolStripMenuItem});
        miResults.Name = "miResults";
        miResults.Size = new System.Drawing.Size(59, 20);
        miResults.Text = "Project";
        miStart.Name = "miStart";
        miStart.Size = new System.Drawing.Size(280, 22);
        miStart.Text = "Start scanning";
        miStart.Click += new System.EventHandler(this.startActionScanProcedure);
        toolStripMenuItem1.Name = "toolStripMenuItem1";
        toolStripMenuItem1.Size = new System.Drawing.Size(277, 6);
        miCheckAll.Name = "miCheckAll";
        miCheckAll.Size = new System.Drawing.Size(280, 22);
        miCheckAll.Text = "Check all";
        miCheckAll.Click += new System.EventHandler(this.checkAll_Click);
        miUncheckAll.Name = "miUncheckAll";
        miUncheckAll.Size = new System.Drawing.Size(280, 22);
        miUncheckAll.Text = "UnCheck ALL results";
        miUncheckAll.Click += new System.EventHandler(this.uncheckAll_Click);
        toolStripMenuItem2.Name = "toolStripMenuItem2";
        toolStripMenuItem2.Size = new System.Drawing.Size(277, 6);
        cleanToolStripMenuItem.Name = "cleanToolStripMenuItem";
        cleanToolStripMenuItem.Size = new System.Drawing.Size(280, 22);
        cleanToolStripMenuItem.Text = "Remove found files";
        cleanToolStripMenuItem.Click += new System.EventHandler(this.clean_Click);
        miView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        miExceptionsList,
        miInvalidRecords,
        miInformation});
        miView.Name = "miView";
        miView.Size = new System.Drawing.Size(61, 20);
        miView.Text = "View";
        miExceptionsList.Name = "miExceptionsList";
        miExceptionsList.Size = new System.Drawing.Size(197, 22);
        miExceptionsList.Text = "Exceptions list";
        miExceptionsList.Click += new System.EventHandler(this.mnuExceptionsList);
        miInvalidRecords.Name = "miInvalidRecords";
        miInvalidRecords.Size = new System.Drawing.Size(197, 22);
        miInvalidRecords.Text = "Invalid records";
        miInvalidRecords.Click += new System.EventHandler(this.mnuActionAddInvalidRecords_Click);
        miInformation.Name = "miInformation";
        miInformation.Size = new System.Drawing.Size(197, 22);
        miInformation.Text = "Information";
        miInformation.Click += new System.EventHandler(this.mnuActionAbout_Click);
        miHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        miAbout});
        miHelp.Name = "miHelp";
        miHelp.Size = new System.Drawing.Size(44, 20);
        miHelp.Text = "About";
        miAbout.Name = "miAbout";
        miAbout.Size = new System.Drawing.Size(203, 22);
        miAbout.Text = "About JFC";
        miAbout.Click += new System.EventHandler(this.OnHelpAbout);
        // 
        // contResults
        // 
        contResults.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        tsmenuDelete,
        toolStripSeparator2,
        tsmenuCheck,
        tsmenuUncheck,
        toolStripSeparator3,
        tsmenuOpenFolder,
        tsmenuOpen,
        toolStripSeparator4,
        tsmenuAddToList});
        contResults.Name = "contResults";
        contResults.Size = new System.Drawing.Size(213, 154);
        tsmenuDelete.Name = "itemDelete";
        tsmenuDelete.Size = new System.Drawing.Size(212, 22);
        tsmenuDelete.Text = "Remove item";
        // "Remove item" runs itemDelete_Click, which cleans that one path through KillEm.
        tsmenuDelete.Click += new System.EventHandler(this.itemDelete_Click);
        toolStripSeparator2.Name = "toolStripSeparator10";
        toolStripSeparator2.Size = new System.Drawing.Size(209, 6);
        tsmenuCheck.Name = "itemCheck";
        tsmenuCheck.Size = new System.Drawing.Size(212, 22);
        tsmenuCheck.Text = "Check item";
        // "Check item" runs itemCheck_Click, which only sets the check mark.
        tsmenuCheck.Click += new System.EventHandler(this.itemCheck_Click);
        tsmenuUncheck.Name = "itemUncheck";
        tsmenuUncheck.Size = new System.Drawing.Size(212, 22);
        tsmenuUncheck.Text = "Uncheck item";
        tsmenuUncheck.Click += new System.EventHandler(this.unmarkSubject);
        toolStripSeparator3.Name = "toolStripSeparator11";
        toolStripSeparator3.Size = new System.Drawing.Size(209, 6);
        tsmenuOpenFolder.Name = "miOpen";
        tsmenuOpenFolder.Size = new System.Drawing.Size(212, 22);
        tsmenuOpenFolder.Text = "Open folder";
        tsmenuOpenFolder.Click += new System.EventHandler(this.mnuOpenFolder_Click);
        tsmenuOpen.Name = "miOpenFile";
        tsmenuOpen.Size = new System.Drawing.Size(212, 22);
        tsmenuOpen.Text = "Open file";
        tsmenuOpen.Click += new System.EventHandler(this.mnuView_opener);
        toolStripSeparator4.Name = "toolStripSeparator12";
        toolStripSeparator4.Size = new System.Drawing.Size(209, 6);
        tsmenuAddToList.Name = "itemAddToList";
        tsmenuAddToList.Size = new System.Drawing.Size(212, 22);
        tsmenuAddToList.Text = "Add to exceptions";
        tsmenuAddToList.Click += new System.EventHandler(this.itemAddToList_Click);
        // 
        // pnlSplitterContainer
        // 
        this.pnlSplitterContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.pnlSplitterContainer.Dock = System.Windows.Forms.DockStyle.Fill;
        this.pnlSplitterContainer.Location = new System.Drawing.Point(0, 49);
        this.pnlSplitterContainer.Name = "pnlSplitterContainer";
        // 
        // pnlSplitterContainer.Panel1
        // 
        this.pnlSplitterContainer.Panel1.Controls.Add(this.CategoryTree);
        this.pnlSplitterContainer.Panel1.Controls.Add(this.pnlSelectTargetToolStrip);
        // 
        // pnlSplitterContainer.Panel2
        // 
        this.pnlSplitterContainer.Panel2.Controls.Add(this.pnlResultsSplitter);
        this.pnlSplitterContainer.Size = new System.Drawing.Size(817, 498);
        this.pnlSplitterContainer.SplitterDistance = 255;
        this.pnlSplitterContainer.TabIndex = 4;
        // 
        // CategoryTree
        // 
        this.CategoryTree.CheckBoxes = true;
        this.CategoryTree.Dock = System.Windows.Forms.DockStyle.Fill;
        this.CategoryTree.Location = new System.Drawing.Point(0, 23);
        this.CategoryTree.Name = "OnViewNav";
        this.CategoryTree.Size = new System.Drawing.Size(253, 473);
        this.CategoryTree.TabIndex = 6;
        // 
        // pnlSelectTargetToolStrip
        // 
        this.pnlSelectTargetToolStrip.Dock = System.Windows.Forms.DockStyle.Top;
        // A disabled flat button docked at the top serves only as a caption bar above the category
        // tree. The same is done with "Stats" above the drives and "Results" above the grid.
        this.pnlSelectTargetToolStrip.Enabled = false;
        this.pnlSelectTargetToolStrip.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
        this.pnlSelectTargetToolStrip.Location = new System.Drawing.Point(0, 0);
        this.pnlSelectTargetToolStrip.Name = "pnlSelectTargetToolStrip";
        this.pnlSelectTargetToolStrip.Size = new System.Drawing.Size(253, 23);
        this.pnlSelectTargetToolStrip.TabIndex = 0;
        this.pnlSelectTargetToolStrip.Text = "Target Selector";
        this.pnlSelectTargetToolStrip.UseVisualStyleBackColor = true;
        // 
        // pnlResultsSplitter
        // 
        this.pnlResultsSplitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
        this.pnlResultsSplitter.Dock = System.Windows.Forms.DockStyle.Fill;
        this.pnlResultsSplitter.Location = new System.Drawing.Point(0, 0);
        this.pnlResultsSplitter.Name = "pnlResultsSplitter";
        this.pnlResultsSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal;
        // 
        // pnlResultsSplitter.Panel1
        // 
        this.pnlResultsSplitter.Panel1.Controls.Add(this.pnlTargetSelector);
        this.pnlResultsSplitter.Panel1.Controls.Add(this.pnlActionButtonsPanel);
        // 
        // pnlResultsSplitter.Panel2
        // 
        this.pnlResultsSplitter.Panel2.Controls.Add(this.FileGrid);
        this.pnlResultsSplitter.Panel2.Controls.Add(this.colValueHdr);
        this.pnlResultsSplitter.Size = new System.Drawing.Size(558, 498);
        this.pnlResultsSplitter.SplitterDistance = 126;
        this.pnlResultsSplitter.TabIndex = 0;
        // 
        // pnlTargetSelector
        // 
        this.pnlTargetSelector.CheckBoxes = true;
        this.pnlTargetSelector.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
        this.colDriveLetter,
        this.colHardLogicDriveType,
        this.colGridColLabel,
        this.colGridColFormat,
        this.colCapacity,
        this.colStat});
        this.pnlTargetSelector.Dock = System.Windows.Forms.DockStyle.Fill;
        this.pnlTargetSelector.FullRowSelect = true;
        this.pnlTargetSelector.Location = new System.Drawing.Point(0, 23);
        this.pnlTargetSelector.MultiSelect = false;
        this.pnlTargetSelector.Name = "pnlTargetSelector";
        this.pnlTargetSelector.Size = new System.Drawing.Size(556, 101);
        this.pnlTargetSelector.SmallImageList = this.IconList;
        this.pnlTargetSelector.TabIndex = 5;
        this.pnlTargetSelector.UseCompatibleStateImageBehavior = false;
        this.pnlTargetSelector.View = System.Windows.Forms.View.Details;
        // Every change to a drive's check mark rewrites the saved drive selection, unless
        // loadDiscs is running.
        this.pnlTargetSelector.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.OnItemCheck);
        // 
        // colDriveLetter
        // 
        this.colDriveLetter.Text = "Drive";
        this.colDriveLetter.Width = 80;
        // 
        // colHardLogicDriveType
        // 
        this.colHardLogicDriveType.Text = "Type";
        this.colHardLogicDriveType.Width = 80;
        // 
        // colGridColLabel
        // 
        this.colGridColLabel.Text = "Label";
        this.colGridColLabel.Width = 109;
        // 
        // colGridColFormat
        // 
        this.colGridColFormat.Text = "Format";
        this.colGridColFormat.Width = 77;
        this.colCapacity.Text = "Size";
        this.colStat.Text = "Statistic";
        this.colStat.Width = 100;
        // 
        // pnlActionButtonsPanel
        // 
        this.pnlActionButtonsPanel.Dock = System.Windows.Forms.DockStyle.Top;
        this.pnlActionButtonsPanel.Enabled = false;
        this.pnlActionButtonsPanel.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
        this.pnlActionButtonsPanel.Location = new System.Drawing.Point(0, 0);
        this.pnlActionButtonsPanel.Name = "pnlActionButtonsPanel";
        this.pnlActionButtonsPanel.Size = new System.Drawing.Size(556, 23);
        this.pnlActionButtonsPanel.TabIndex = 6;
        this.pnlActionButtonsPanel.Text = "Stats";
        this.pnlActionButtonsPanel.UseVisualStyleBackColor = true;
        // 
        // FileGrid
        // 
        this.FileGrid.AllowUserToAddRows = false;
        this.FileGrid.AllowUserToDeleteRows = false;
        this.FileGrid.AllowUserToOrderColumns = true;
        this.FileGrid.AllowUserToResizeRows = false;
        this.FileGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
        this.FileGrid.BackgroundColor = System.Drawing.SystemColors.Control;
        this.FileGrid.BorderStyle = System.Windows.Forms.BorderStyle.None;
        this.FileGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
        // The order of this array sets the cell indexes the code relies on: 0 is the check box, 1
        // the icon and 2 the path.
        this.FileGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
        this.colSelectGridCol,
        this.colImage,
        this.colFullPath,
        this.colFormatColDesc,
        this.colTheSize});
        this.FileGrid.Dock = System.Windows.Forms.DockStyle.Fill;
        this.FileGrid.Location = new System.Drawing.Point(0, 23);
        this.FileGrid.MultiSelect = false;
        this.FileGrid.Name = "dataGridResults";
        this.FileGrid.ReadOnly = true;
        this.FileGrid.RowHeadersVisible = false;
        this.FileGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
        this.FileGrid.ShowEditingIcon = false;
        this.FileGrid.Size = new System.Drawing.Size(556, 343);
        this.FileGrid.TabIndex = 4;
        // The grid's check boxes are toggled and its context menu is chosen in these handlers,
        // because ReadOnly stops direct editing.
        this.FileGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dataGridResults_MouseDown);
        this.FileGrid.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.dataGridResults_MouseDoubleClick);
        this.FileGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.dataGridResults_KeyDown);
        // 
        // colSelectGridCol
        // 
        this.colSelectGridCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
        // The check box and icon columns are frozen, so they stay visible when the grid scrolls
        // horizontally.
        this.colSelectGridCol.Frozen = true;
        this.colSelectGridCol.HeaderText = "";
        this.colSelectGridCol.MinimumWidth = 20;
        this.colSelectGridCol.Name = "colSelectGridCol";
        this.colSelectGridCol.ReadOnly = true;
        this.colSelectGridCol.Resizable = System.Windows.Forms.DataGridViewTriState.False;
        this.colSelectGridCol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
        this.colSelectGridCol.Width = 20;
        // 
        // colImage
        // 
        this.colImage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
        this.colImage.Frozen = true;
        this.colImage.HeaderText = "";
        this.colImage.MinimumWidth = 17;
        this.colImage.Name = "colImage";
        this.colImage.ReadOnly = true;
        this.colImage.Width = 17;
        // 
        // colFullPath
        // 
        this.colFullPath.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
        this.colFullPath.HeaderText = "File/Folder";
        this.colFullPath.MinimumWidth = 100;
        this.colFullPath.Name = "colFullPath";
        this.colFullPath.ReadOnly = true;
        this.colFullPath.Width = 250;
        // 
        // colFormatColDesc
        // 
        this.colFormatColDesc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
        this.colFormatColDesc.HeaderText = "Status";
        this.colFormatColDesc.MinimumWidth = 90;
        this.colFormatColDesc.Name = "colFormatColDesc";
        this.colFormatColDesc.ReadOnly = true;
        this.colFormatColDesc.Width = 90;
        // 
        // colTheSize
        // 
        this.colTheSize.HeaderText = "Type";
        this.colTheSize.MinimumWidth = 100;
        this.colTheSize.Name = "colTheSize";
        this.colTheSize.ReadOnly = true;
        // 
        // colValueHdr
        // 
        this.colValueHdr.Dock = System.Windows.Forms.DockStyle.Top;
        this.colValueHdr.Enabled = false;
        this.colValueHdr.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
        this.colValueHdr.Location = new System.Drawing.Point(0, 0);
        this.colValueHdr.Name = "colValueHdr";
        this.colValueHdr.Size = new System.Drawing.Size(556, 23);
        this.colValueHdr.TabIndex = 5;
        this.colValueHdr.Text = "Results";
        this.colValueHdr.UseVisualStyleBackColor = true;
        // 
        // MainForm2
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(817, 569);
        // Docked controls are laid out from the last one added back to the first. The menu docks
        // at the very top, then the toolbar below it, then the status strip at the bottom, and the
        // split container fills what remains.
        this.Controls.Add(this.pnlSplitterContainer);
        this.Controls.Add(this.statusStrip);
        this.Controls.Add(this.toolStrip);
        this.Controls.Add(mnuMainMenu);
        this.MainMenuStrip = mnuMainMenu;
        this.Name = "frmMain";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Junk File Cleaner";
        // The drives are loaded in the Load event, not in the constructor, so the form has a
        // handle before items are checked.
        this.Load += new System.EventHandler(this.OnLoderMain);
        this.Resize += new System.EventHandler(this.OnResize);
        this.toolStrip.ResumeLayout(false);
        this.toolStrip.PerformLayout();
        this.statusStrip.ResumeLayout(false);
        this.statusStrip.PerformLayout();
        mnuMainMenu.ResumeLayout(false);
        mnuMainMenu.PerformLayout();
        contResults.ResumeLayout(false);
        this.pnlSplitterContainer.Panel1.ResumeLayout(false);
        this.pnlSplitterContainer.Panel2.ResumeLayout(false);
        this.pnlSplitterContainer.ResumeLayout(false);
        this.pnlResultsSplitter.Panel1.ResumeLayout(false);
        this.pnlResultsSplitter.Panel2.ResumeLayout(false);
        this.pnlResultsSplitter.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.FileGrid)).EndInit();
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        // Disposes the components container only on an explicit dispose, not from a finalizer.
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    #region Events dumping 

    /// <summary>
    /// Event on form load ()
    /// </summary>
    private void OnLoderMain(object sender, EventArgs e)
    {
        // This static switch turns off cross-thread access checks for all controls in the process,
        // not just this form.
        Control.CheckForIllegalCrossThreadCalls = false;
        // Registers this form in CleanerForm's static mainView field before any scan can open a
        // CleanerForm.
        CleanerForm.mainView = this;
        StatusLabel.Text = Strings_.CommonJFC("FaultBusterReport.Author") + AppIdentity.GetProduct();
        this.loadDiscs();
        // The shared lists are created here. startScan and the cleaning code expect them to exist,
        // so no scan may start before this form has loaded.
        CleanupSettings.AppState.Folders = new ArrayList();
        CleanupSettings.AppState.Files = new ArrayList();
        CleanupSettings.AppState.Drives = new ArrayList();
        this.updateButtons();
    }

    /// <summary>
    /// Widens the path column together with the form
    /// </summary>
    private void OnResize(object sender, EventArgs e)
    {
        // The path column takes half of the form's width change. For example, if the form grows
        // 200 pixels past its starting width, the column becomes 250 + 100 = 350. Integer division
        // drops the odd pixel, so a 101-pixel change adds 50.
        FileGrid.Columns[2].Width = intPathColumnWidth + ((this.Width - intFormWidth) / 2);
    }

    /// <summary>
    /// Shared by the toolbar start button and the Project menu's start item.
    /// </summary>
    private void startActionScanProcedure(object sender, EventArgs e)
    {
        startScan();
    }

    /// <summary>
    /// These click handlers pass straight through to markSubject or cleanCheckedItems, so the
    /// toolbar and menus behave the same.
    /// </summary>
    private void checkAll_Click(object sender, EventArgs e)
    {
        markSubject(true);
    }

    private void uncheckAll_Click(object sender, EventArgs e)
    {
        markSubject(false);
    }

    private void clean_Click(object sender, EventArgs e)
    {
        cleanCheckedItems();
    }

    /// <summary>
    /// Selects or Deselects an entry in the grid, depending on the value of the parameter
    /// </summary>
    /// <param name="check"></param>
    private void markSubject(bool check)
    {
        // Sets the check cell of every row, including rows not shown on screen, then updates the
        // buttons once.
        foreach (DataGridViewRow row in FileGrid.Rows)
        {
            DataGridViewCheckBoxCell cel = (DataGridViewCheckBoxCell)row.Cells[0];
            cel.Value = check;
        }

        updateButtons();
    }

    /// <summary>
    /// Removes the row with the given path from the grid
    /// </summary>
    /// <param name="link"></param>
    private void removeEntryFromGrid(string link)
    {
        // Removes only the first row whose path text equals the given path exactly. The break also
        // avoids changing the Rows collection while it is still being enumerated.
        foreach (DataGridViewRow row in FileGrid.Rows)
        {
            DataGridViewTextBoxCell cel = (DataGridViewTextBoxCell)row.Cells[2];
            if (cel.Value.ToString() == link)
            {
                FileGrid.Rows.Remove(row);
                break;
            }
        }
    }
    #endregion

    /// <summary>
    /// Collect drives to process
    /// </summary>
    private void OnItemCheck(object sender, ItemCheckedEventArgs e)
    {
        // Rebuilds the whole saved list from the checked items on every event. Clearing first
        // means unchecked drives drop out.
        if (loadingDiscs == false)
        {
            CleanerSettings.Current.SelectedDrives.Clear();
            foreach (ListViewItem checkedItem in pnlTargetSelector.CheckedItems)
            {
                CleanerSettings.Current.SelectedDrives.Add(new SerializedKey(checkedItem.Text));
            }
        }
    }

    /// <summary>
    /// Space toggles the check of the selected row
    /// </summary>
    private void dataGridResults_KeyDown(object sender, KeyEventArgs e)
    {
        // Space toggles the check of the selected row. The cell must already hold a value whose
        // text parses as a bool.
        if (FileGrid.SelectedRows.Count > 0 && e.KeyCode == Keys.Space)
        {
            bool checkbox = bool.Parse(FileGrid.SelectedRows[0].Cells[0].Value.ToString());
            FileGrid.SelectedRows[0].Cells[0].Value = !checkbox;
            updateButtons();
        }
    }

    /// <summary>
    /// Double click on the given row shows it in Explorer
    /// </summary>
    private void dataGridResults_MouseDoubleClick(object sender, MouseEventArgs e)
    {
        if (FileGrid.SelectedRows.Count > 0)
        {
            // Explorer opens only if the double click lands on the selected row. Double clicks on
            // headers or empty space are ignored.
            DataGridView.HitTestInfo hit = FileGrid.HitTest(e.X, e.Y);
            if (hit.RowIndex == FileGrid.SelectedRows[0].Index)
            {
                string path = FileGrid.SelectedRows[0].Cells[2].Value.ToString();
                openFolder(path);
            }
        }
    }

    /// <summary>
    /// Selects the row under the mouse, toggles its check and prepares the context menu
    /// </summary>
    private void dataGridResults_MouseDown(object sender, MouseEventArgs e)
    {
        // HitTest returns a RowIndex of -1 over headers and empty space, which is the branch that
        // detaches the context menu below.
        DataGridView.HitTestInfo hit = FileGrid.HitTest(e.X, e.Y);
        //select row
        if (hit.RowIndex != -1)
        {
            // The clicked row is selected first, so SelectedRows[0] on the next lines and in the
            // context-menu handlers is the row under the mouse.
            DataGridViewRow row = FileGrid.Rows[hit.RowIndex];
            row.Selected = true;
            //if selected check
            DataGridViewCheckBoxCell chkCell = (DataGridViewCheckBoxCell)FileGrid.SelectedRows[0].Cells[0];
            bool checkbox = bool.Parse(chkCell.Value.ToString());

            //--left
            if (e.Button == MouseButtons.Left)
            {
                // A left click toggles the check only in column 0. Clicks elsewhere just select
                // the row.
                if (hit.ColumnIndex == 0)
                {
                    chkCell.Value = !checkbox;
                    updateButtons();
                }
            }

            //--right
            if (e.Button == MouseButtons.Right)
            {
                // Only the command that changes the row's state is enabled. A checked row offers
                // "Uncheck item" and an unchecked row offers "Check item".
                if (!checkbox)
                {
                    tsmenuCheck.Enabled = true;
                    tsmenuUncheck.Enabled = false;
                }
                else
                {
                    tsmenuCheck.Enabled = false;
                    tsmenuUncheck.Enabled = true;
                }
                FileGrid.ContextMenuStrip = contResults;
            }
        }
        //deselect click
        else
        {
            FileGrid.ContextMenuStrip = null;
        }
    }

    /// <summary>
    /// Cleans the selected element of the list
    /// </summary>
    private void itemDelete_Click(object sender, EventArgs e)
    {
        // Works on the row that dataGridResults_MouseDown selected. KillEm gets a one-item list,
        // so the same confirmations, mode and five-item limit apply as for bulk cleaning.
        DataGridViewRow dataRow = FileGrid.SelectedRows[0];
        string fileLink = dataRow.Cells[2].Value.ToString();
        List<string> filesList = new List<string>();
        filesList.Add(fileLink);
        KillEm(filesList);
        updateButtons();
    }

    /// <summary>
    /// Shows the selected item in Explorer
    /// </summary>
    private void mnuOpenFolder_Click(object sender, EventArgs e)
    {
        // Shows the selected row's path in Explorer through openFolder, which ignores any failure.
        string path = FileGrid.SelectedRows[0].Cells[2].Value.ToString();
        openFolder(path);
    }

    /// <summary>
    /// Check the selected item
    /// </summary>
    private void itemCheck_Click(object sender, EventArgs e)
    {
        // Sets the selected row's check cell and updates the buttons. Nothing is cleaned here.
        DataGridViewCheckBoxCell chkCell = (DataGridViewCheckBoxCell)FileGrid.SelectedRows[0].Cells[0];
        chkCell.Value = true;
        updateButtons();
    }

    /// <summary>
    /// Deselect the selected item
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void unmarkSubject(object sender, EventArgs e)
    {
        // Clears the selected row's check cell and updates the buttons.
        DataGridViewCheckBoxCell chkCell = (DataGridViewCheckBoxCell)FileGrid.SelectedRows[0].Cells[0];
        chkCell.Value = false;
        updateButtons();
    }

    /// <summary>
    /// Opens the selected path through ShellLauncher. Any exception is shown to the user as an
    /// error message instead of being ignored.
    /// </summary>
    private void mnuView_opener(object sender, EventArgs e)
    {
        try
        {
            ShellLauncher.Open(FileGrid.SelectedRows[0].Cells[2].Value.ToString());
        }
        catch (Exception Ex)
        {
            MessageBox.Show(this, Ex.Message, Strings_.MainJFC("MESSAGES.Title.OperationalError"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    private void itemAddToList_Click(object sender, EventArgs e)
    {
        // The path's kind is decided by what is on disk now. An existing file goes to SkipFiles,
        // an existing folder goes to SkipFolders, and a path that no longer exists is rejected
        // with a message and nothing is saved.
        string aValue = FileGrid.SelectedRows[0].Cells[2].Value.ToString();

        if (System.IO.File.Exists(aValue))
        {
            // A path that is already in the list is reported as a duplicate and the method returns
            // without saving.
            if (CleanerSettings.Current.SkipFiles.Contains(aValue))
            {
                MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.ExceptionListItemDuplicate"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            else
            {
                CleanerSettings.Current.SkipFiles.Add(new SerializedText(aValue));
                MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.SetItemsTreatedExcepted"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        else if (System.IO.Directory.Exists(aValue))
        {
            if (CleanerSettings.Current.SkipFolders.Contains(aValue))
            {
                MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.ExceptionListItemDuplicate"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            else
            {
                CleanerSettings.Current.SkipFolders.Add(new SerializableText(aValue));
                MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.SetItemsTreatedExcepted"), Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        else { MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.InoperativeIllegitimateMove")
                , Strings_.CommonJFC("MESSAGES.Title.Alert"), MessageBoxButtons.OK, MessageBoxIcon.Information); return; }

        // The settings are saved only after a new entry was added. Save errors are ignored, so the
        // entry may stay in memory only.
        try
        {
            CleanerSettings.Save();
        }
        catch { }
    }

    /// <summary>
    /// Opens ItemListForm modally for the exception lists.
    /// </summary>
    private void mnuExceptionsList(object sender, EventArgs e)
    {
        new ItemListForm().ShowDialog(this);
    }

    /// <summary>
    /// The "Invalid records" menu item opens MainForm modally.
    /// </summary>
    private void mnuActionAddInvalidRecords_Click(object sender, EventArgs e)
    {
        new MainForm().ShowDialog(this);
    }

    /// <summary>
    /// The View menu's "Information" item opens AboutDialog, while Help's "About JFC" opens
    /// AboutForm through OnHelpAbout.
    /// </summary>
    private void mnuActionAbout_Click(object sender, EventArgs e)
    {
        new AboutDialog().ShowDialog(this);
    }

    #region
    private void mnuDebugConsole_Click(object sender, EventArgs e)
    {
        try
        {
            // Starts debug.bat from the application's startup folder with the user profile loaded
            // and a visible window. If starting it throws, a message is shown instead.
            ProcessStartInfo psi = new ProcessStartInfo(System.Windows.Forms.Application.StartupPath + @"\debug.bat", string.Empty);
            psi.CreateNoWindow = false;
            psi.ErrorDialog = false;
            psi.LoadUserProfile = true;
            Process.Start(psi);
        }
        catch (Exception)
        {
            MessageBox.Show(this, Strings_.MainJFC("MESSAGES.Message.DebugMissing"), Strings_.CommonJFC("MESSAGES.Title.LogConsoleUnavailable"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
    #endregion

    private void OnActionExit(object sender, EventArgs e)
    {
        // Closing this form closes the main window of the program.
        Close();
    }

    private void OnHelpAbout(object sender, EventArgs e)
    {
        // Shows AboutForm modally, owned by this window.
        var frmAbt = new AboutForm();
        frmAbt.ShowDialog(this);
    }
}
