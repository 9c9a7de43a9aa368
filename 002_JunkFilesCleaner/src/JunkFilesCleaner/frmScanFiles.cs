/*
 * Runs a junk-file scan on a background thread and streams each finding into the main window's
 * grid, while this small dialog shows the current path and a running count. Loading the form
 * enables a timer. Its first tick starts ScanThread, which marks the scan as started, copies the
 * options from the main window's tree and the configuration into Module1.objOptionsParameter, and
 * asks the scanner to walk each selected drive or folder and then the other sources. The scanner
 * raises Tip and JunkEntry on that thread, and the handlers hand them to the UI thread with
 * Invoke, where rows are added and junkfiles grows. Pause suspends and resumes the thread, Cancel
 * aborts it, and SetScanState reports the outcome.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using JunkFilesCleaner.Properties;
using Snippets.System.Utils;

namespace JunkFilesCleaner
{
    /// <summary>
    /// Holds one drive string and serializes it through ISerializable under the key "Drive"; the
    /// deserializing constructor must read the same key that GetObjectData writes.
    /// </summary>
    [Serializable]
    public class JunkSelectedDrive : ISerializable
    {
        public string Drive;

        public JunkSelectedDrive(string drive)
        {
            Drive = drive;
        }

        public JunkSelectedDrive(SerializationInfo info, StreamingContext ctxt)
        {
            Drive = (string)info.GetValue("Drive", typeof(string));
        }

        public void GetObjectData(SerializationInfo info, StreamingContext ctxt)
        {
            info.AddValue("Drive", Drive, typeof(string));
        }
    }
    public class frmScanFiles : Form
    {

        #region Static Fields

        /// <summary>
        /// Main window whose grid, status label and option tree this dialog reads and writes; it is
        /// static, so it must be assigned before the scan starts, since every scan step
        /// dereferences it.
        /// </summary>
        public static frmMain objFrmMain;
        private Button btnCancel;
        private Button btnPause;
        private PictureBox pictureBox1;
        private System.ComponentModel.IContainer components;
        private Label label1;
        private Label lblJunkCounts;
        private TextBox tbTip;
        /// <summary>
        /// Fires once after Load to start the scan thread; the tick handler disposes it.
        /// </summary>
        private System.Windows.Forms.Timer timer1;

        #endregion

        #region Fields

        /// <summary>
        /// Produces the findings; its Tip and JunkEntry events are raised on ScanThread, not on the
        /// UI thread.
        /// </summary>
        private JunkDirsAndFilesScanner Scanner = new JunkDirsAndFilesScanner();
        /// <summary>
        /// Null until the first timer tick; PauseScan and StopScan use it inside try/catch, so an
        /// exception from a button pressed earlier is swallowed.
        /// </summary>
        private Thread ScanThread;
        /// <summary>
        /// Number of rows added to the main grid; it changes only on the UI thread inside UpdateUI
        /// and is read by Scanner_Tip and SetScanState for the displayed count.
        /// </summary>
        private int junkfiles;

        #endregion

        #region Methods

        public frmScanFiles()
        {
            this.InitializeComponent();

            this.Text = "Scanning for junk files";
            this.Icon = Resources.ICO_APPLICATION;
            this.pictureBox1.Image = Resources.IMG_PROCESSING;

            // Handlers are attached in the constructor, before the timer can start the thread, so
            // no event is raised without a subscriber.
            Scanner.Tip += new EventHandler<JunkFilesCleaner.TipEventArgs>(Scanner_Tip);
            Scanner.JunkEntry += new EventHandler<JunkFilesCleaner.JunkEntryEventArgs>(Scanner_JunkEntry);

        }

        /// <summary>
        /// Invoke is synchronous, so the scan thread waits until the row is added; rows and the
        /// count therefore follow the scanner's order.
        /// </summary>
        void Scanner_JunkEntry(object sender, JunkEntryEventArgs e)
        {

            Invoke(new UpdateUIDelegate(UpdateUI), e);
        }

        private void Scanner_Tip(object sender, TipEventArgs e)
        {
            // Re-enters itself on the UI thread when called from the scan thread; the count label
            // is refreshed only here, so it shows junkfiles as of the latest tip.
            if (InvokeRequired)
            {
                Invoke(new EventHandler<TipEventArgs>(Scanner_Tip), sender, e);
                return;
            }
            tbTip.Text = e.Path;
            lblJunkCounts.Text = junkfiles.ToString();
        }

        /// <summary>
        /// Builds a row with five cells in this order: a checked checkbox, an icon, the path, the
        /// size and the type. It then appends the row to the main window's grid.
        /// </summary>
        private void UpdateUI(JunkEntryEventArgs e)
        {
            try
            {
                //插入dgv
                var dataGridViewRow = new DataGridViewRow();

                var dataGridViewCheckBoxCell = new DataGridViewCheckBoxCell { Value = true };
                dataGridViewRow.Cells.Add(dataGridViewCheckBoxCell);

                Icon icon = null;
                // A file gets its own small shell icon, and a failure leaves icon null so the
                // image cell stays empty; a folder gets the not-empty folder image when it is a
                // program group and the empty folder image otherwise.
                if (e.IsFile)
                {
                    try
                    {
                        icon = IconHelper.ExtractFileIconToFile(e.FileOrDirectoryName, IconHelper.AttributeFlags.SmallIcon, "");
                    }
                    catch { }
                }
                else
                {
                    if (e.IsProgramGroup)
                    {
                        icon = IconHelper.ConvertToIcon(Resources.IMG_NOT_EMPTY_FOLDER);
                    }
                    else
                        icon = IconHelper.ConvertToIcon(Resources.IMG_EMPTY_FOLDER);
                }
                var dataGridViewImageCell = new DataGridViewImageCell
                {
                    ImageLayout = DataGridViewImageCellLayout.Zoom,
                    Value = icon == null ? null : icon.ToBitmap()
                };
                dataGridViewRow.Cells.Add(dataGridViewImageCell);

                var dataGridViewTextBoxCell = new DataGridViewTextBoxCell { Value = e.FileOrDirectoryName };
                dataGridViewRow.Cells.Add(dataGridViewTextBoxCell);

                var dataGridViewTextBoxCell1 = new DataGridViewTextBoxCell { Value = e.FileSize };
                dataGridViewRow.Cells.Add(dataGridViewTextBoxCell1);

                var dataGridViewTextBoxCell2 = new DataGridViewTextBoxCell { Value = e.FileType };
                dataGridViewRow.Cells.Add(dataGridViewTextBoxCell2);

                // If building or adding the row throws, the catch swallows it and the entry is not
                // counted, because junkfiles is incremented only after Rows.Add succeeds.
                objFrmMain.dgvScanFile.Rows.Add(dataGridViewRow);

                junkfiles++;
            }
            catch { }

            //强制UI线程刷新
            Application.DoEvents();
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Suspends or resumes ScanThread; any exception is swallowed, for example Resume on a
        /// thread that is not suspended, which btnCancel_Click triggers when the scan is running.
        /// </summary>
        public void PauseScan(bool Pause)
        {
            try
            {
                if (Pause)
                {
                    //暂停扫描线程
                    ScanThread.Suspend();
                }
                else
                {
                    //恢复扫描线程
                    ScanThread.Resume();
                }
            }
            catch { }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// 扫描安全清理and自定义
        /// </summary>
        private void SetScanState(bool start, bool stop, bool completed)
        {
            // Called from the scan thread at start and end and from StopScan on the UI thread, so
            // it first re-invokes itself on the UI thread. The flags are checked in the order
            // start, stop, completed, and only the first true one acts. For example, (false, true,
            // false) with junkfiles = 3 sets "Scan stopped. 3 junk files and folders found. …" and
            // shows it in a message box.
            if (InvokeRequired)
            {
                Invoke(new Action<bool, bool, bool>(SetScanState), start, stop, completed);
                return;
            }
            if (start)
            {
                // Clears rows left by a previous scan before the first new entry arrives.
                objFrmMain.dgvScanFile.Rows.Clear();
                objFrmMain.lblStatus.Text = string.Format("Scanning for junk files, please wait...");
            }
            else
            {
                if (stop)
                {
                    if (junkfiles == 0)
                    {
                        objFrmMain.lblStatus.Text = "Scan stopped. 0 junk files and folders found.";
                    }
                    else
                    {
                        objFrmMain.lblStatus.Text = "Scan stopped. " + junkfiles +
                                                    " junk files and folders found. Continue with 'Delete selected junk files' button.";
                    }

                    MessageBox.Show(this, objFrmMain.lblStatus.Text, "Information", MessageBoxButtons.OK,
                                        MessageBoxIcon.Information);

                    //强制UI刷新
                    Application.DoEvents();

                }
                else
                {
                    if (completed)
                    {
                        if (junkfiles == 0)
                        {
                            objFrmMain.lblStatus.Text = "Scan finished. 0 junk files and folders found. Your disks are clear.";
                        }
                        else
                        {
                            objFrmMain.lblStatus.Text = "Scan completed. " + junkfiles +
                                                        " junk files and folders found. Continue with 'Delete selected junk files' button.";
                        }

                        MessageBox.Show(this, objFrmMain.lblStatus.Text, "Information", MessageBoxButtons.OK,MessageBoxIcon.Information);

                            //强制UI刷新
                        Application.DoEvents();

                        // Only normal completion closes the dialog here; on the stop path
                        // btnCancel_Click closes it.
                        Close();
                    }
                }
            }
        }

        /// <summary>
        /// 读取扫描路径
        /// </summary>
        private void ReadConfig()
        {
            // Rebuilds the shared options object from the tree and the configuration. Filter is
            // cleared first, so it holds only the masks enabled for this scan.
            Module1.objOptionsParameter.Filter.Clear();

            foreach (JunkSkipFolder obj in Config.Instance.JunkSkipFolders)
            {
                Module1.objOptionsParameter.SkipFolders.Add(obj.FolderName.ToLower());
            }

            // Reads the children of the tree's first root node; each node's Tag must hold a
            // ScanOption, and values not listed in the switch are ignored.
            foreach (TreeNode node in objFrmMain.tvSearchOptions.Nodes[0].Nodes)
            {
                var scanOption = (ScanOption)(node.Tag);
                switch (scanOption)
                {
                    case ScanOption.search_by_custom_masks:
                        // Masks are added only when this node is checked, and then only for
                        // entries whose Enable is set, each in lower case.
                        if (node.Checked)
                        {
                            foreach(JunkFileType obj in Config.Instance.JunkFileTypes)
                            {
                                if (obj.Enable)
                                {
                                    Module1.objOptionsParameter.Filter.Add(obj.Mask.ToLower());
                                }
                            }
                        }
                        break;
                    case ScanOption.search_invalid_start_menu:
                        Module1.objOptionsParameter.ScanInvalidStartMenu = node.Checked;
                        break;
                    case ScanOption.search_temporary_files:
                        Module1.objOptionsParameter.ScanTempDir = node.Checked;
                        break;
                    case ScanOption.search_obsolete_files_in_Program_Files:
                        Module1.objOptionsParameter.ScanProgramFiles = node.Checked;
                        break;
                    case ScanOption.search_invalid_shortcuts:
                        Module1.objOptionsParameter.ScanInvalidShortcut = node.Checked;
                        break;
                    case ScanOption.search_invalid_msi_files:
                        Module1.objOptionsParameter.ScanMSI = node.Checked;
                        break;
                    case ScanOption.search_invalid_folders:
                        Module1.objOptionsParameter.ScanUnlessDir = node.Checked;
                        break;
                    case ScanOption.search_empty_folder:
                        Module1.objOptionsParameter.ScanNullDir = node.Checked;
                        break;
                    case ScanOption.search_empty_files:
                        Module1.objOptionsParameter.ScanZeroByte = node.Checked;
                        break;
                }
            }

            //跳过系统或只读
            Module1.objOptionsParameter.SkipSysFiles = false;
            Module1.objOptionsParameter.SkipReadOnly = false;
            // These switches are set off whatever the options tree shows, as are skipping system
            // and read-only files above.
            Module1.objOptionsParameter.DeleteApplicationLog = false;
            Module1.objOptionsParameter.DeleteSecurityLog = false;
            Module1.objOptionsParameter.DeleteSystemLog = false;
        }

        /// <summary>
        /// Runs on ScanThread and scans the selected drives or folders in list order, then the
        /// other sources. Completion is reported only if none of them throws. The catch also ends
        /// the thread quietly when StopScan aborts it, so no completion message follows a cancel.
        /// </summary>
        private void ScanFiles()
        {
            try
            {
                //扫描指定的磁盘或目录
                foreach (string s in Module1.objOptionsParameter.SelectedDrivesOrFolder)
                {
                    Scanner.StartScanFileOrFolder(s);
                }

                //扫描回收站，EventLog，...
                Scanner.StartScanOther();

                //正常完成
                SetScanState(false, false, true);

            }
            catch { }
        }

        /// <summary>
        /// Signature through which Scanner_JunkEntry passes UpdateUI to Invoke.
        /// </summary>
        private delegate void UpdateUIDelegate(JunkEntryEventArgs e);

        #endregion

        #region Event Handling

        /// <summary>
        /// Enables the timer instead of starting the thread directly, so the scan begins only once
        /// the message loop handles the tick, after Load has returned.
        /// </summary>
        private void frmProFiles_Load(object sender, EventArgs e)
        {
            Text = string.Format("{0} is searching for junk files...", AppInfo.ProductName());
            timer1.Enabled = true;
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Disposing the timer stops further ticks, so this handler creates one scan thread
            // only.
            timer1.Dispose();

            // A background thread does not keep the process alive if the application exits during
            // a scan.
            ScanThread = new Thread(StartScanJunkFiles) { IsBackground = true };
            ScanThread.Start();
        }

        private void btnPause_Click(object sender, EventArgs e)
        {
            // The button's text holds the pause state: "&Pause" means the scan is running.
            if (btnPause.Text == "&Pause")
            {
                pictureBox1.Visible = false;
                btnPause.Text = "&Resume";
                PauseScan(true);
            }
            else
            {
                pictureBox1.Visible = true;
                btnPause.Text = "&Pause";
                PauseScan(false);
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            try
            {
                // Resumes a paused thread before StopScan aborts it, since Abort throws on a
                // suspended thread.
                PauseScan(false);
            }
            catch { }

            //停止扫描线程，重置界面状态
            StopScan();
            Close();
        }

        #endregion
        /// <summary>
        /// Body of ScanThread; the order matters: the grid is cleared and the status set first,
        /// then ReadConfig fills the options that ScanFiles uses.
        /// </summary>
        public void StartScanJunkFiles()
        {
            //开始扫描
            SetScanState(true, false, false);

            ReadConfig();

            ScanFiles();
        }

        /// <summary>
        /// Runs on the UI thread; DoEvents paints the aborting message before Abort, and Join waits
        /// at most 5000 ms for the thread to end before the stop status is reported.
        /// </summary>
        public void StopScan()
        {
            objFrmMain.lblStatus.Text = "Aborting the scan thread...";
            Application.DoEvents();

            try
            {
                ScanThread.Abort();
                ScanThread.Join(5000);
            }
            catch { }

            SetScanState(false, true, false);
        }

        #region Windows Forms Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The designer container owns timer1, so disposing it also releases a timer that was
            // never ticked.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            timer1 = new System.Windows.Forms.Timer(components);
            btnPause = new System.Windows.Forms.Button();
            btnCancel = new System.Windows.Forms.Button();
            lblJunkCounts = new System.Windows.Forms.Label();
            tbTip = new System.Windows.Forms.TextBox();
            label1 = new System.Windows.Forms.Label();
            pictureBox1 = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(pictureBox1)).BeginInit();
            SuspendLayout();
            // 
            // timer1
            // 
            timer1.Tick += new System.EventHandler(timer1_Tick);
            // 
            // btnPause
            // 
            btnPause.Location = new System.Drawing.Point(181, 67);
            btnPause.Name = "btnPause";
            btnPause.Size = new System.Drawing.Size(75, 23);
            btnPause.TabIndex = 0;
            btnPause.Text = "&Pause";
            btnPause.UseVisualStyleBackColor = true;
            btnPause.Click += new System.EventHandler(btnPause_Click);
            // 
            // btnCancel
            // 
            btnCancel.Location = new System.Drawing.Point(271, 67);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new System.Drawing.Size(75, 23);
            btnCancel.TabIndex = 1;
            btnCancel.Text = "&Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            btnCancel.Click += new System.EventHandler(btnCancel_Click);
            // 
            // lblJunkCounts
            // 
            lblJunkCounts.AutoSize = true;
            lblJunkCounts.Location = new System.Drawing.Point(91, 9);
            lblJunkCounts.Name = "lblJunkCounts";
            lblJunkCounts.Size = new System.Drawing.Size(13, 13);
            lblJunkCounts.TabIndex = 3;
            lblJunkCounts.Text = "0";
            // 
            // tbTip
            // 
            tbTip.BackColor = System.Drawing.SystemColors.Control;
            tbTip.BorderStyle = System.Windows.Forms.BorderStyle.None;
            tbTip.Location = new System.Drawing.Point(12, 25);
            tbTip.Multiline = true;
            tbTip.Name = "tbTip";
            tbTip.Size = new System.Drawing.Size(334, 30);
            tbTip.TabIndex = 4;
            tbTip.Text = "lblTip";
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(9, 9);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(84, 13);
            label1.TabIndex = 5;
            label1.Text = "Found junk files:";
            // 
            // pictureBox1
            // 
            pictureBox1.Location = new System.Drawing.Point(128, 12);
            pictureBox1.Name = "pictureBox1";
            pictureBox1.Size = new System.Drawing.Size(60, 13);
            pictureBox1.TabIndex = 6;
            pictureBox1.TabStop = false;
            // 
            // frmScanFiles
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(356, 100);
            ControlBox = false;
            Controls.Add(pictureBox1);
            Controls.Add(label1);
            Controls.Add(tbTip);
            Controls.Add(lblJunkCounts);
            Controls.Add(btnCancel);
            Controls.Add(btnPause);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmScanFiles";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "frmProFiles";
            Load += new System.EventHandler(frmProFiles_Load);
            ((System.ComponentModel.ISupportInitialize)(pictureBox1)).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion

    }

    /// <summary>
    /// Data for one finding; UpdateUI chooses the icon from IsFile and, for folders only, from
    /// IsProgramGroup, and shows FileSize and FileType as the given strings.
    /// </summary>
    public class JunkEntryEventArgs : EventArgs
    {
        public bool IsFile;
        public string FileOrDirectoryName;
        public string FileSize;
        public string FileType;
        public bool IsProgramGroup;

        public JunkEntryEventArgs(bool IsFile, string FileOrDirectoryName, string FileSize, string FileType, bool IsProgramGroup)
        {
            this.IsFile = IsFile;
            this.FileOrDirectoryName = FileOrDirectoryName;
            this.FileSize = FileSize;
            this.FileType = FileType;
            this.IsProgramGroup = IsProgramGroup;
        }
    }
}
