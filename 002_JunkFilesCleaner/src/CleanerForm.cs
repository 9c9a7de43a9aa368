/*
 * Runs a junk file scan on a background thread and reports what it finds into the main window held
 * in mainView. On Load, a timer fires once; its tick disposes the timer and starts ScanWorker.
 * ScanWorker clears the grid, copies the category tree's check states and the settings into
 * CleanupSettings.AppState, and then scans each root path through the ItemWatcher. The watcher
 * raises its events on the worker thread, and the handlers marshal them to the UI thread, where
 * AddRow fills mainView.FileGrid and counts rows in foundCount. The two buttons pause, resume or
 * stop that thread, and mainView must be set before the form loads, since every status update goes
 * through it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

public sealed class CleanerForm : Form
{
    private IContainer components = null;
    private System.Windows.Forms.Timer startTimer;
    private Button EditButton;
    private Button stopButton;
    private Label countLabel;
    private TextBox pathTextBox;
    private Label countCaptionLabel;
    private PictureBox busyPicture;
    /// <summary>
    /// Static, so every CleanerForm shares one main window; its grid, status label and category
    /// tree are read and written from here.
    /// </summary>
    public static MainForm2 mainView;
    Thread scanThread;
    ItemWatcher watcher = new ItemWatcher();
    /// <summary>
    /// Raised only in AddRow, after a row has reached the grid, and shown by OnPathFound and the
    /// final status messages.
    /// </summary>
    int foundCount = 0;
    public CleanerForm()
    {
        InitializeComponent();
        this.Text = "Junk File Cleaner";
        Icon = AppIcons.AppIcon();
        busyPicture.Image = AppIcons.BusyImage();
        // Both handlers are invoked from scanThread, because watcher.Scan runs there, so each must
        // marshal to the UI thread before touching controls.
        watcher.Subscribe(new EventHandler<PathFoundEventArgs>(OnPathFound));
        watcher.Subscribe(new EventHandler<ChangeEventArgs>(OnItemChanged));
    }
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }
    private void InitializeComponent()
    {
        components = new Container();
        startTimer = new System.Windows.Forms.Timer(components);
        EditButton = new Button();
        stopButton = new Button();
        countLabel = new Label();
        pathTextBox = new TextBox();
        countCaptionLabel = new Label();
        busyPicture = new PictureBox();
        ((ISupportInitialize)busyPicture).BeginInit();
        this.SuspendLayout();
        startTimer.Tick += new EventHandler(startTimer_Tick);
        EditButton.Location = new Point(181, 67);
        EditButton.Name = "EditButton";
        EditButton.Size = new Size(75, 23);
        EditButton.TabIndex = 0;
        EditButton.Text = "جديد";
        EditButton.UseVisualStyleBackColor = true;
        EditButton.Click += new EventHandler(EditButton_Click);
        stopButton.Location = new Point(271, 67);
        stopButton.Name = "stopButton";
        stopButton.Size = new Size(75, 23);
        stopButton.TabIndex = 1;
        stopButton.Text = "إيقاف";
        stopButton.UseVisualStyleBackColor = true;
        stopButton.Click += new EventHandler(stopButton_Click);
        countLabel.AutoSize = true;
        countLabel.Location = new Point(91, 9);
        countLabel.Name = "countLabel";
        countLabel.Size = new Size(13, 13);
        countLabel.TabIndex = 3;
        countLabel.Text = "0";
        pathTextBox.BackColor = SystemColors.Control;
        pathTextBox.BorderStyle = BorderStyle.None;
        pathTextBox.Location = new Point(12, 25);
        pathTextBox.Multiline = true;
        pathTextBox.Name = "pathTextBox";
        pathTextBox.Size = new Size(334, 30);
        pathTextBox.TabIndex = 4;
        pathTextBox.Text = "...";
        countCaptionLabel.AutoSize = true;
        countCaptionLabel.Location = new Point(9, 9);
        countCaptionLabel.Name = "countCaptionLabel";
        countCaptionLabel.Size = new Size(84, 13);
        countCaptionLabel.TabIndex = 5;
        countCaptionLabel.Text = "عدد الملفات:";
        busyPicture.Location = new Point(128, 12);
        busyPicture.Name = "busyPicture";
        busyPicture.Size = new Size(60, 13);
        busyPicture.TabIndex = 6;
        busyPicture.TabStop = false;
        this.AutoScaleDimensions = new SizeF(6f, 13f);
        this.AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new Size(356, 100);
        ControlBox = false;
        this.Controls.Add(busyPicture);
        this.Controls.Add(countCaptionLabel);
        this.Controls.Add(pathTextBox);
        this.Controls.Add(countLabel);
        this.Controls.Add(stopButton);
        this.Controls.Add(EditButton);
        FormBorderStyle = FormBorderStyle.FixedSingle;
        MaximizeBox = false;
        MinimizeBox = false;
        this.Name = "CleanerForm";
        StartPosition = FormStartPosition.CenterParent;
        this.Text = "Junk File Cleaner";
        Load += new EventHandler(CleanerForm_Load);
        ((ISupportInitialize)busyPicture).EndInit();
        this.ResumeLayout(false);
        this.PerformLayout();
    }
    private void OnItemChanged(object sender, ChangeEventArgs item)
    {
        // Invoke is synchronous, so the scan thread waits until AddRow has added the row and
        // raised foundCount.
        Invoke(new RowAddedHandler(AddRow), item);
    }
    private void OnPathFound(object sender, PathFoundEventArgs found)
    {
        if (InvokeRequired)
        {
            // Re-enters this method on the UI thread with the same arguments, then returns so the
            // controls are not touched from the worker.
            Invoke(new EventHandler<PathFoundEventArgs>(OnPathFound), sender, found);
            return;
        }
        pathTextBox.Text = found.Path;
        countLabel.Text = foundCount.ToString();
    }
    private void AddRow(ChangeEventArgs item)
    {
        
        try
        {
            // Cells are added as check box (ticked), icon, path, size and modify time, and this
            // order must line up with the grid's columns.
            DataGridViewRow row = new DataGridViewRow();
            DataGridViewCheckBoxCell checkCell = new DataGridViewCheckBoxCell();
            checkCell.Value = true;
            row.Cells.Add(checkCell);
            Icon fileIcon = null;
            // C_Add_Icon takes the file's own shell icon, and a failed extraction leaves the cell
            // null. Otherwise a deleted item gets the deleted image and anything else gets the
            // generic file image.
            if (item.C_Add_Icon)
            {
                try
                {
                    fileIcon = ShellIcons.ExtractIcon(item.C_FilePath, ShellIcons.IconSource.FromFile, "");
                }
                catch { }
            }
            else
            if (item.C_Delete)
            {
                fileIcon = ShellIcons.FromImage(AppIcons.DeletedImage());
            }
            else
            {
                fileIcon = ShellIcons.FromImage(AppIcons.FileImage());
            }

            DataGridViewImageCell iconCell = new DataGridViewImageCell();
            iconCell.ImageLayout = DataGridViewImageCellLayout.Zoom;
            iconCell.Value = fileIcon;
            iconCell.ValueIsIcon = true;
            row.Cells.Add(iconCell);

            DataGridViewTextBoxCell pathCell = new DataGridViewTextBoxCell();
            pathCell.Value = item.C_FilePath;
            row.Cells.Add(pathCell);

            DataGridViewTextBoxCell sizeCell = new DataGridViewTextBoxCell();
            sizeCell.Value = item.C_Size;
            row.Cells.Add(sizeCell);

            DataGridViewTextBoxCell timeCell = new DataGridViewTextBoxCell();
            timeCell.Value = item.C_ModifyTime;
            row.Cells.Add(timeCell);

            // If any step above throws, the whole row is dropped and foundCount is left unchanged.
            mainView.FileGrid.Rows.Add(row);
            foundCount++;
        }
        catch { }
        // Lets the UI repaint between rows while the worker waits on Invoke.
        Application.DoEvents();
    }
    public void SetScanPaused(Boolean paused)
    {
        // Thread.Suspend and Resume throw when the thread is not in a matching state, or
        // scanThread is still null before the timer tick, and such calls are ignored here.
        try
        {
            switch(paused)
            {
                case true:
                    scanThread.Suspend();
                    break;
                case false:
                    scanThread.Resume();
                    break;
            }
        }
        catch
        {}
    }
    /// <summary>
    /// The flags are checked in order: starting, then stopped, then finished, and the first true
    /// one wins. For example, StopScan passes (false, true, false), which shows the stopped message
    /// but leaves closing to the caller, while the finished branch closes the form itself.
    /// </summary>
    private void UpdateStatus(bool starting, bool stopped, bool finished)
    {
        if (InvokeRequired)
        {
            Invoke(new Action<bool, bool, bool>(UpdateStatus), starting, stopped, finished);
            return;
        }
        if (starting)
        {
            // Runs before ApplySearchOptions and before any row arrives, so a new run starts with
            // an empty grid.
            mainView.FileGrid.Rows.Clear();
            mainView.StatusLabel.Text = "...جارٍ البحث";
            return;
        }
        if (stopped)
        {
            if (foundCount == 0) mainView.StatusLabel.Text = "تم إيقاف البحث، ولا يتوجد على جهازك أي ملفات عشوائية";
            else mainView.StatusLabel.Text = "تم إيقاف البحث، عدد الملفات العشوائية التي وجدت: " + foundCount + " ملف.";
            MessageBox.Show(this, mainView.StatusLabel.Text, "Junk File Cleaner", MessageBoxButtons.OK, MessageBoxIcon.Information);
            Application.DoEvents();
        }
        else if (finished)
        {
            if (foundCount == 0) mainView.StatusLabel.Text = "لا يتوجد على جهازك أي ملفات عشوائية";
            else mainView.StatusLabel.Text = "تم بنجاح حذف جميع الملفات العشوائية التي وجدت: " + foundCount + " ملف.";
            MessageBox.Show(this, mainView.StatusLabel.Text, "Junk File Cleaner", MessageBoxButtons.OK, MessageBoxIcon.Information);
            Application.DoEvents();
            Close();
        }
    }
    private void ApplySearchOptions()
    {
        // The plain and special masks are reset, so a repeated run does not add them again.
        CleanupSettings.AppState.C_Masks.Clear();
        CleanupSettings.AppState.C_SpecialMasks.Clear();
        // Skipped folder names are lowercased into the special masks list.
        foreach (SerializableText folder in CleanerSettings.Current.SkipFolders)
        {
            CleanupSettings.AppState.C_SpecialMasks.Add(folder.Value.ToLower());
        }
        // Only the direct children of the tree's first root node are read, and each node's Tag is
        // unboxed as a SearchKind.
        foreach (TreeNode node in mainView.CategoryTree.Nodes[0].Nodes)
        {
            switch ((SearchKind)node.Tag)
            {
                case SearchKind.search_by_custom_masks:
                    // Custom masks are added only when this node is checked, and then only for
                    // enabled rules, each lowercased.
                    if (node.Checked)
                    {
                        foreach (JunkFilesCleaner.JunkFileType rule in CleanerSettings.Current.FileTypes)
                        {
                            if(rule.Enable)
                            {
                                CleanupSettings.AppState.C_Masks.Add(rule.Mask.ToLower());
                            }
                        }
                    }
                    break;
                case SearchKind.search_invalid_start_menu:
                    CleanupSettings.AppState.C_Invalid_StartMenu = node.Checked;
                    break;
                case SearchKind.search_temporary_files:
                    CleanupSettings.AppState.C_Temporary_File = node.Checked;
                    break;
                case SearchKind.search_obsolete_files_in_Program_Files:
                    CleanupSettings.AppState.C_Obsolete_File = node.Checked;
                    break;
                case SearchKind.search_invalid_shortcuts:
                    CleanupSettings.AppState.C_Invalid_Shortcut = node.Checked;
                    break;
                case SearchKind.search_invalid_msi_files:
                    CleanupSettings.AppState.C_Invalid_MSI = node.Checked;
                    break;
                case SearchKind.search_invalid_folders:
                    CleanupSettings.AppState.C_Invalid_Folders = node.Checked;
                    break;
                case SearchKind.search_empty_folder:
                    CleanupSettings.AppState.C_EmptyFolder = node.Checked;
                    break;
                    case SearchKind.search_empty_files:
                    CleanupSettings.AppState.C_EmptyFile = node.Checked;
                    break;
                default:
                    break;
            }
        }
        // These run-state flags are reset to false before every scan.
        CleanupSettings.AppState.C_bFirstDrive = false;
        CleanupSettings.AppState.C_bGetStatus = false;
        CleanupSettings.AppState.C_bSearch = false;
        CleanupSettings.AppState.C_bCleaner = false;
        CleanupSettings.AppState.C_bTreeSortChanged = false;
        
    }
    private void SearchRoots()
    {
        try
        {
            // Roots are scanned one after another. If StopScan aborts the thread, the abort lands
            // in this try, so Finish and the finished message are skipped.
            foreach (String rootPath in CleanupSettings.AppState.C_RootPath)
            {
                watcher.Scan(rootPath);
            }
            watcher.Finish();
            UpdateStatus(false, false, true);
        }
        catch { }
    }
    public void StopScan()
    {
        // Runs on the UI thread; DoEvents paints the new status before the blocking abort and
        // join.
        mainView.StatusLabel.Text = "...قيد التوقف";
        Application.DoEvents();
        try
        {
            scanThread.Abort();
            // Waits up to 5000 ms for the worker to end, then reports the stopped status whether
            // or not it did.
            scanThread.Join(5000);
        }
        catch { }
        UpdateStatus(false, true, false);
    }
    public void ScanWorker()
    {
        UpdateStatus(true, false, false);
        ApplySearchOptions();
        SearchRoots();
    }
    private void startTimer_Tick(object sender, EventArgs e)
    {
        // Disposing the timer on its first tick makes it fire only once. The background flag keeps
        // the worker from holding the process open.
        startTimer.Dispose();
        scanThread = new Thread(ScanWorker);
        scanThread.IsBackground = true;
        scanThread.Start();
    }
    private void CleanerForm_Load(object sender, EventArgs e)
    {
        Text = AppIdentity.GetProduct() + " - جارٍ التهيئة ...";
        // The scan thread starts on the first tick, which comes after Load has returned.
        startTimer.Enabled = true;
    }
    private void EditButton_Click(object sender, EventArgs e)
    {
        // The caption set in InitializeComponent means the first click pauses the scan and hides
        // the busy picture, and the next click resumes it and shows the picture again.
        switch (EditButton.Text == "جديد")
        {
            case true:
                busyPicture.Visible = false;
                EditButton.Text = "بحث";
                SetScanPaused(true);
                break;
            case false:
                busyPicture.Visible = true;
                EditButton.Text = "جديد";
                SetScanPaused(false);
                break;
        }
    }
    private void stopButton_Click(object sender, EventArgs e )
    {
        try
        {
            // A suspended thread is resumed first, because Thread.Abort throws on a suspended
            // thread and the abort in StopScan would then not end the scan.
            SetScanPaused(false);
        }
        catch { }
        StopScan();
        Close();
    }
    /// <summary>
    /// Matches AddRow's signature, so OnItemChanged can pass it to Invoke.
    /// </summary>
    private delegate void RowAddedHandler(ChangeEventArgs item);
}
