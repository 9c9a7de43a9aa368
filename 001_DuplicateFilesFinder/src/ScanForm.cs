/*
 * Scans the drives listed in AppContext for files, records a checksum for each file, then sorts
 * the records and adds every group of entries with equal checksums to the main window's result
 * grid. The first timer tick starts a background thread. That thread fills a FileStore by walking
 * each folder tree, then walks the sorted store in pairs, and it sends every label, progress bar
 * and grid change back to the UI thread through Invoke. Pause suspends or resumes that thread, and
 * Close aborts it and shows the summary. FolderPair and SerializableText are small ISerializable
 * holders, and their key names define their stored form.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using System.Runtime.Serialization;
using System.Threading;
using System.Drawing;

public sealed class ScanForm : Form
{
  public ScanForm()
  {
    InitializeComponent();

    InitializeControls();
  }

  #region Designer

  /// <summary>
  /// Owns timer1, so the Dispose override below releases the timer along with the form.
  /// </summary>
  private IContainer components = null;
  private Button btnPause;
  private Button btnClose;
  private System.Windows.Forms.Timer timer1;
  private Label label1;
  private ProgressBar progressBar1;
  private PictureBox pictureBox1;
  private Label label2;

  protected override void Dispose(bool disposing)
  {
    if (disposing && (components != null))
    {
      components.Dispose();
    }
    base.Dispose(disposing);
  }

  /// <summary>
  /// Builds the fixed layout. ControlBox is false, so the form can only be left through its two
  /// buttons, and Load is wired to start the timer.
  /// </summary>
  private void InitializeComponent()
  {
    this.components = new Container();
    this.btnPause = new Button();
    this.btnClose = new Button();
    this.timer1 = new System.Windows.Forms.Timer(this.components);
    this.label1 = new Label();
    this.progressBar1 = new ProgressBar();
    this.pictureBox1 = new PictureBox();
    this.label2 = new Label();
    ((ISupportInitialize)(this.pictureBox1)).BeginInit();
    this.SuspendLayout();
    // 
    // btnPause
    // 
    this.btnPause.Location = new Point(128, 83);
    this.btnPause.Name = StringTable.ResolveString(1331103245);
    this.btnPause.Size = new Size(75, 23);
    this.btnPause.TabIndex = 0;
    this.btnPause.Text = StringTable.ResolveString(1331103292);
    this.btnPause.UseVisualStyleBackColor = true;
    this.btnPause.Click += new EventHandler(this.btnPause_Click);
    // 
    // btnClose
    // 
    this.btnClose.Location = new Point(209, 83);
    this.btnClose.Name = StringTable.ResolveString(1331103281);
    this.btnClose.Size = new Size(75, 23);
    this.btnClose.TabIndex = 1;
    this.btnClose.Text = StringTable.ResolveString(1331103271);
    this.btnClose.UseVisualStyleBackColor = true;
    this.btnClose.Click += new EventHandler(this.btnClose_Click);
    // 
    // timer1
    // 
    this.timer1.Tick += new EventHandler(this.timer1_Tick);
    // 
    // label1
    // 
    this.label1.AutoSize = true;
    this.label1.Location = new Point(15, 18);
    this.label1.Name = StringTable.ResolveString(1331103323);
    this.label1.Size = new Size(39, 13);
    this.label1.TabIndex = 2;
    this.label1.Text = StringTable.ResolveString(1331103323);
    // 
    // progressBar1
    // 
    this.progressBar1.Location = new Point(18, 62);
    this.progressBar1.Name = StringTable.ResolveString(1331103305);
    this.progressBar1.Size = new Size(386, 12);
    this.progressBar1.TabIndex = 3;
    // 
    // pictureBox1
    // 
    this.pictureBox1.Location = new Point(192, 22);
    this.pictureBox1.Name = StringTable.ResolveString(1331104509);
    this.pictureBox1.Size = new Size(57, 13);
    this.pictureBox1.TabIndex = 4;
    this.pictureBox1.TabStop = false;
    // 
    // label2
    // 
    this.label2.AutoSize = true;
    this.label2.Location = new Point(15, 39);
    this.label2.Name = StringTable.ResolveString(1331103348);
    this.label2.Size = new Size(32, 13);
    this.label2.TabIndex = 5;
    this.label2.Text = StringTable.ResolveString(1331103348);
    // 
    // ScanForm
    // 
    this.AutoScaleDimensions = new SizeF(6F, 13F);
    this.AutoScaleMode = AutoScaleMode.Font;
    this.ClientSize = new Size(416, 120);
    this.ControlBox = false;
    this.Controls.Add(this.label2);
    this.Controls.Add(this.pictureBox1);
    this.Controls.Add(this.progressBar1);
    this.Controls.Add(this.label1);
    this.Controls.Add(this.btnClose);
    this.Controls.Add(this.btnPause);
    this.FormBorderStyle = FormBorderStyle.FixedSingle;
    this.MaximizeBox = false;
    this.MinimizeBox = false;
    this.Name = StringTable.ResolveString(1331103337);
    this.StartPosition = FormStartPosition.CenterParent;
    this.Text = StringTable.ResolveString(1331103391);
    this.Load += new EventHandler(this.SearchForm_Load);
    ((ISupportInitialize)(this.pictureBox1)).EndInit();
    this.ResumeLayout(false);
    this.PerformLayout();
  }

  #endregion

  #region UI Control Events
  private void InitializeControls()
  {
    // Replaces the caption set in InitializeComponent, because this runs after it.
    this.Text = StringTable.ResolveString(1331103369);

    this.Icon = LocalizedResources.GetEmptyIcon();
    this.progressBar1.Visible = true;

    this.pictureBox1.Image = LocalizedResources.GetStockExitBitmap();
    this.label1.Text = StringTable.ResolveString(1331103396);

    // Shows the initial duplicate count of zero in label2 before the scan starts.
    UpdateLabelMessage();
  }

  /// <summary>
  /// Runs on the worker thread and its order matters: every file must be collected before
  /// SaveCollectedData sorts and pairs them. Close is marshalled back only once all rows have been
  /// added.
  /// </summary>
  private void ScanAndCompare()
  {
    SearchFiles();

    this.Invoke(new MethodInvoker(delegate
    {
      label1.Text = StringTable.ResolveString(1331103432);
      UpdateLabelMessage();
    }));
    SaveCollectedData();

    this.Invoke(new MethodInvoker(this.Close));
  }

  private void btnClose_Click(object sender, EventArgs e)
  {
    this.Cursor = Cursors.WaitCursor;
    try
    {
      Application.DoEvents();
      try
      {
        // Exceptions from stopping the worker are ignored, and the summary is shown even when the
        // scan was cut short. A worker not yet started never starts, and a paused one is resumed
        // first, as a suspended thread cannot be aborted.
        this.timer1.Enabled = false;
        SetPaused(false);
        workerThread.Abort();
        workerThread.Join(3000);
      }
      catch { }

      OnFinishedSaveCollectedData();
    }
    finally
    {
      this.Cursor = Cursors.Default;
    }

    this.Close();
  }

  private void SearchForm_Load(object sender, EventArgs e)
  {
    // The worker does not start in Load. It waits for the timer's first tick, after the form has
    // been shown.
    this.timer1.Enabled = true;
  }

  private void timer1_Tick(object sender, EventArgs e)
  {
    // The timer is disposed on its first tick, so a tick can create the worker thread only once.
    this.timer1.Dispose();

    workerThread = new Thread(new ThreadStart(ScanAndCompare));
    // As a background thread, the worker does not keep the process alive after the UI exits.
    workerThread.IsBackground = true;
    workerThread.Start();
  }

  private void btnPause_Click(object sender, EventArgs e)
  {
    // The button's current text is the only record of the pause state. The
    // ResolveString(1331103292) text means the scan is running and the click should pause it.
    if (this.btnPause.Text == StringTable.ResolveString(1331103292))
    {
      this.pictureBox1.Visible = false;

      this.btnPause.Text = StringTable.ResolveString(1331101718);

      SetPaused(true);
    }
    else
    {
      this.pictureBox1.Visible = true;

      this.btnPause.Text = StringTable.ResolveString(1331103292);

      SetPaused(false);
    }
  }

  #endregion

  #region Controls

  public static MainForm MainWindow;
  /// <summary>
  /// Created in timer1_Tick. It stays null until the first tick.
  /// </summary>
  private Thread workerThread;

  private long collectedFilesCount = 0;
  /// <summary>
  /// Written on the worker thread and read on the UI thread by UpdateLabelMessage and
  /// OnFinishedSaveCollectedData.
  /// </summary>
  private long collectedDupFilesCount = 0;

  /// <summary>
  /// Filled by WriteFileList during the walk, then sorted and read by index in SaveCollectedData.
  /// </summary>
  FileStore _UserFilesCollection = new FileStore();

  private void SearchFiles()
  {
    // Each entry's path is passed twice. The second copy stays fixed as the drive root, and the
    // progress label shows it for every subfolder.
    foreach (ExcludedPath drive in AppContext.Instance.Drives)
    {
      ScanFolder(drive.path, drive.path);
    }
  }

  public void SetPaused(bool suspend)
  {
    // Any exception is ignored, for example when no worker exists yet or the thread is not in a
    // state it can be suspended or resumed from.
    try
    {
      if (suspend == true)
      {
        workerThread.Suspend();
      }
      else
      {
        workerThread.Resume();
      }
    }
    catch { }
  }

  public void ScanFolder(string path, string Directory)
  {
    // A path listed in SkipFolders is skipped together with its whole subtree.
    if (IsNotSystemDirectory(path) == true)
    {
      WriteFileList(path, Directory);
      WalkDirectoryTree(path, Directory);
    }
  }

  private void WriteFileList(string path, string Directory)
  {
    try
    {
      string[] files = System.IO.Directory.GetFiles(path, "*.*");

      for (int i = 0; i < files.Length; i++)
      {
        string file = files[i];

        try
        {
          bool matchExtension = true;

          // In ScanOnlyUserDefindFiles mode only files whose prefixed, lower-cased extension is in
          // FileTypes are collected. In any other mode every file is kept.
          if (AppContext.Instance.Mode == DuplicateFilesFinder.ScanMode.ScanOnlyUserDefindFiles)
          {
            var extension = StringTable.ResolveString(1331103036) + Path.GetExtension(file).ToLower();
            matchExtension = AppContext.Instance.FileTypes.Contains(extension);
          }

          if (matchExtension)
          {
            try
            {
              var extension = StringTable.ResolveString(1331103036) + Path.GetExtension(file).ToLower();
              matchExtension = AppContext.Instance.FileTypes.Contains(extension);

              DuplicateFileEntry userFile = new DuplicateFileEntry();
              userFile.FileName = Path.GetFileName(file);
              userFile.FilePath = file;
              userFile.FileSize = FileUtil.GetFileSizeString(file);
              userFile.CreationDate = File.GetLastWriteTime(file).ToString();
              // The checksum is the key that SaveCollectedData groups on. If reading it throws,
              // the file is dropped by the catch below and never counted.
              userFile.Checksum = FileUtil.GetFileChecksum(file);

              _UserFilesCollection.SetDataItem(userFile);

              collectedFilesCount++;

              // Each collected file costs one blocking Invoke, so the worker waits for the UI
              // thread on every file.
              this.Invoke(new MethodInvoker(delegate
              {
                label2.Text = StringTable.ResolveString(1331103460) + Directory + StringTable.ResolveString(1331101972)
                               + collectedFilesCount + " Items";
              }));
            }
            catch
            {

            }
          }
        }
        catch
        {

        }
      }
    }
    catch { }
  }

  private void WalkDirectoryTree(string rootFolder, string Directory)
  {
    try
    {
      // Every level has its own catch, so a folder that cannot be listed loses only itself and its
      // subtree while its siblings are still walked.
      string[] dirs = System.IO.Directory.GetDirectories(rootFolder);
      foreach (string dir in dirs)
      {
        try
        {
          if (IsNotSystemDirectory(dir) == true)
          {
            try
            {
              WriteFileList(dir, Directory);
              WalkDirectoryTree(dir, Directory);
            }
            catch { }
          }
        }
        catch { }
      }
    }
    catch
    {
    }
  }

  void UpdateLabelMessage()
  {
    // Re-enters itself on the UI thread when called from the worker, so label2 is only touched
    // there.
    if (this.InvokeRequired)
    {
      this.Invoke(new MethodInvoker(UpdateLabelMessage));
      return;
    }
    label2.Text = collectedDupFilesCount + StringTable.ResolveString(1331102005);
  }

  private bool IsNotSystemDirectory(string path)
  {
    return !AppContext.Instance.SkipFolders.Contains(path);
  }

  //Main scaning starts here after search finished 
  private void SaveCollectedData()
  {
    // Sorting must come first, because the pairing loop only finds equal checksums that sit next
    // to each other.
    _UserFilesCollection.Sort();

    // Drawing here moves the shared colorIndexer forward. With colorIndexer at 0, this takes
    // LightSkyBlue and the first group gets LightSeaGreen.
    Color color = GetNextColor();

    int totalCount = _UserFilesCollection.GetFilesCount();

    this.Invoke(new MethodInvoker(delegate
    {
      progressBar1.Maximum = totalCount;

      progressBar1.Visible = true;
    }));
    int start_counter = 0;
    int end_counter = 0;
    bool found_equal_key = false;

    // With fewer than two entries the loop never runs, no rows are added and the summary reports
    // no duplicates.
    end_counter = start_counter + 1;

    // Runs are found by comparing each entry with the first entry of the current run, which relies
    // on Sort leaving entries with equal Checksum values next to each other. For keys A, A, A,
    // B, entry 0 is added unchecked and entries 1 and 2 are added checked, all in one colour,
    // giving a count of 3.
    while (end_counter < totalCount)
    {
      try
      {
        this.Invoke(new MethodInvoker(delegate { progressBar1.Value = end_counter; }));

        DuplicateFileEntry start = _UserFilesCollection.GetFile(start_counter);
        DuplicateFileEntry end = _UserFilesCollection.GetFile(end_counter);

        // An empty Checksum never forms a group, so entries without a key are never listed.
        bool condition = (start.Checksum != end.Checksum) || (start.Checksum == string.Empty);

        if (!condition)
        {
          condition = found_equal_key;
          if (!condition)
          {
            color = GetNextColor();

            start.ItemBackColor = color;
            this.Invoke(new AddRowHandler(InvokeItemCallBack), start, false);
            collectedDupFilesCount++;
            UpdateLabelMessage();

            found_equal_key = true;
          }

          end.ItemBackColor = color;
          this.Invoke(new AddRowHandler(InvokeItemCallBack), end, true);
          collectedDupFilesCount++;
          UpdateLabelMessage();
        }
        else
        {
          // A mismatch closes the current run, and end becomes the first entry to compare against.
          // For keys A, B, B: at end 1, A differs from B, so start becomes 1. At end 2 the Bs
          // match, so entry 1 is added unchecked and entry 2 checked, and the count is 2.
          found_equal_key = false;
          start_counter = end_counter;
        }
      }
      catch
      {

      }
      // An exception for one entry skips only that entry, because the counter still advances.
      end_counter++;
    }

    OnFinishedSaveCollectedData();
  }

  private void OnFinishedSaveCollectedData()
  {
    // Both the worker and btnClose_Click call this. Marshalling keeps the message box on the UI
    // thread.
    if (this.InvokeRequired)
    {
      this.Invoke(new MethodInvoker(OnFinishedSaveCollectedData));
      return;
    }
    string StringDataValue = string.Empty;

    if (collectedDupFilesCount == 0)
    {
      StringDataValue = StringTable.ResolveString(1331102043);
    }
    else
    {
      StringDataValue = collectedDupFilesCount + StringTable.ResolveString(1331102074);
    }

    try
    {
      // Failure here is ignored, for example when MainWindow has not been set, so the message box
      // still appears.
      UpdateAppStatus(StringDataValue);
    }
    catch { }

    MessageBox.Show(this, StringDataValue, StringTable.ResolveString(1331107641), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
  }

  private Color GetNextColor()
  {
    // The two colours alternate between groups. Because colorIndexer is static, the sequence
    // carries on across scans and form instances.
    Color[] myColors = { Color.LightSkyBlue, Color.LightSeaGreen };

    if (colorIndexer >= myColors.Length)
    {
      colorIndexer = 0;
    }
    return myColors[colorIndexer++];
  }

  private void UpdateAppStatus(string item)
  {
    MainWindow.StatusLabel.Text = item;
  }
  #endregion

  #region TableLayoutPanel
  /// <summary>
  /// Shared by every ScanForm and never reset except when it wraps around in GetNextColor.
  /// </summary>
  static int colorIndexer = 0;

  private delegate void AddRowHandler(DuplicateFileEntry item, bool value);
  private delegate void StatusHandler(string item);

  /// <summary>
  /// Always invoked on the UI thread. The value argument sets the row's checkbox, which is false
  /// for the first entry of a group and true for the rest.
  /// </summary>
  private void InvokeItemCallBack(DuplicateFileEntry item, bool value)
  {
    try
    {
      // The Tag keeps the whole DuplicateFileEntry, and the cells are added in index order 0 to 5
      // as marked below.
      DataGridViewRow rw = new DataGridViewRow();
      rw.Tag = item;

      DataGridViewCheckBoxCell chkbox = new DataGridViewCheckBoxCell();

      chkbox.Value = value;

      rw.Cells.Add(chkbox);//0        

      DataGridViewTextBoxCell cell1 = new DataGridViewTextBoxCell();
      cell1.Value = item.FileName;
      rw.Cells.Add(cell1);//1

      DataGridViewTextBoxCell cell2 = new DataGridViewTextBoxCell();
      cell2.Value = item.FilePath;
      rw.Cells.Add(cell2);//2

      DataGridViewTextBoxCell cell3 = new DataGridViewTextBoxCell();
      cell3.Value = item.FileSize;
      rw.Cells.Add(cell3);//3

      DataGridViewTextBoxCell cell4 = new DataGridViewTextBoxCell();
      cell4.Value = item.CreationDate;
      rw.Cells.Add(cell4);//4

      DataGridViewTextBoxCell cell5 = new DataGridViewTextBoxCell();
      cell5.Value = item.Checksum;
      rw.Cells.Add(cell5);//5

      // Painting every cell in the group's colour is what shows which rows belong together.
      foreach (DataGridViewCell cell in rw.Cells)
      {
        cell.Style.BackColor = item.ItemBackColor;
      }

      MainWindow.ResultGrid.Rows.Add(rw);

      UpdateAppStatus(StringTable.ResolveString(1331102202) + MainWindow.ResultGrid.Rows.Count);
    }
    catch { }
    // Pumps pending window messages after each row while the worker waits on this Invoke.
    Application.DoEvents();
    Application.DoEvents();
  }

  #endregion
}

/// <summary>
/// Stores a mask, a description and a flag. Changing the key names would stop previously saved data
/// from loading.
/// </summary>
[Serializable()]
public sealed class FolderPair : ISerializable
{
  public string Mask;
  public string Description;
  public bool Enabled;

  public FolderPair(string _mask, string _description, bool _enabled)
  {
    this.Mask = _mask;
    this.Description = _description;
    this.Enabled = _enabled;
  }

  //Deserialization constructor
  public FolderPair(SerializationInfo info, StreamingContext context)
  {
    // The fields are read back under the same keys that GetObjectData writes: Mask under
    // "fileName", Description under "filePath" and Enabled under "isItemChecked".
    this.Mask = info.GetString("fileName");
    this.Description = info.GetString("filePath");
    this.Enabled = info.GetBoolean("isItemChecked");
  }

  //Serialization function
  public void GetObjectData(SerializationInfo info, StreamingContext context)
  {
    info.AddValue("fileName", this.Mask, typeof(string));
    info.AddValue("filePath", this.Description, typeof(string));
    info.AddValue("isItemChecked", this.Enabled, typeof(bool));
  }
}

/// <summary>
/// Wraps a single string that is serialized under the "UserData-Path" key.
/// </summary>
[Serializable()]
public sealed class SerializableText : ISerializable
{
  public string Value;

  public SerializableText(string _value)
  {
    this.Value = _value;
  }

  //Deserialization constructor
  public SerializableText(SerializationInfo info, StreamingContext context)
  {
    this.Value = info.GetString("UserData-Path");
  }

  //Serialization function
  public void GetObjectData(SerializationInfo info, StreamingContext context)
  {
    info.AddValue("UserData-Path", this.Value, typeof(string));
  }

  public SerializableText Copy()
  {
    // String.Clone returns the same string instance, so the copy is a new wrapper around an equal
    // value. A null Value makes this call throw.
    return new SerializableText(this.Value.Clone().ToString());
  }
}
