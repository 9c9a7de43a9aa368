/*
 * Lists the ready fixed and removable drives in a checkable list, runs a duplicate search over the
 * checked drives or over one chosen folder through a modal ScanForm, and keeps the results in
 * ResultGrid. In ResultGrid, column 0 is a check box and each row's Tag holds its
 * DuplicateFileEntry. Checked rows are deleted permanently, sent to the recycle bin or moved to a
 * folder, depending on AppContext.Instance.DeleteType, and each file handled without error loses
 * its row. AppContext.Instance.Drives is the shared drive selection: the drive list writes it and
 * a search reads it. UpdateCommandStates must follow any change to rows or check marks so the
 * select, unselect and delete commands match the grid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Snippets.System.IO;
using Snippets.System.Windows.Forms;

public sealed class MainForm : Form
{
	/// <summary>
	/// Dialog for the batch that ProcessFiles is running; CloseProgressForm disposes it and sets it
	/// back to null.
	/// </summary>
	private ProgressDialog progressForm;

	private StatusStrip statusStrip;

	/// <summary>
	/// One icon per listed drive. LoadDrives clears and refills it alongside the items, so an
	/// item's ImageIndex points into the current fill.
	/// </summary>
	public ImageList DriveImages;

	public ToolStripStatusLabel StatusLabel;

	/// <summary>
	/// LoadDrives adds the free bytes of each listed drive here inside an unchecked block, so an
	/// overflow wraps instead of throwing.
	/// </summary>
	private long totalFreeSpace;

	/// <summary>
	/// Byte total of listed drives, summed the same way as totalFreeSpace.
	/// </summary>
	private long totalSize;

	/// <summary>
	/// Files handled without error since the last search or folder scan started. It feeds both the
	/// five-file limit and the status and summary texts.
	/// </summary>
	private long processedCount;

	/// <summary>
	/// True while LoadDrives sets check marks, so driveListView_ItemChecked does not rewrite
	/// AppContext.Instance.Drives from a half-built list.
	/// </summary>
	private bool isLoadingDrives;

	private IContainer components = null;

	/// <summary>
	/// On its first tick it turns itself off and clears TopMost.
	/// </summary>
	private System.Windows.Forms.Timer timer;

	private FolderBrowserDialog folderBrowserDialog;

	public ImageList FileImages;

	private SplitContainer splitContainer;
	private LinkLabel browseFolderLinkLabel;
	private ListView driveListView;
	private ColumnHeader driveColumn;
	private ColumnHeader typeColumn;
	private ColumnHeader labelColumn;
	private ColumnHeader formatColumn;
	private ColumnHeader sizeColumn;
	private ColumnHeader freeSpaceColumn;
	private Button drivesHeaderButton;
	public DataGridView ResultGrid;
	private Button resultsHeaderButton;
	private MenuStrip menuStrip;
	private ToolStripMenuItem fileMenuItem;
	private ToolStripMenuItem exitMenuItem;
	private ToolStripMenuItem actionsMenuItem;
	private ToolStripMenuItem searchMenuItem;
	private ToolStripSeparator actionsSeparator1;
	private ToolStripMenuItem selectAllMenuItem;
	private ToolStripMenuItem unselectAllMenuItem;
	private ToolStripSeparator actionsSeparator2;
	private ToolStripMenuItem deleteSelectedMenuItem;
	private ToolStripMenuItem toolsMenuItem;
	private ToolStripMenuItem helpMenuItem;
	private ToolStripMenuItem aboutMenuItem;
	private ContextMenuStrip resultContextMenu;
	private ToolStripMenuItem deleteContextMenuItem;
	private ToolStripSeparator contextSeparator1;
	private ToolStripMenuItem checkContextMenuItem;
	private ToolStripMenuItem uncheckContextMenuItem;
	private ToolStripSeparator contextSeparator2;
	private ToolStripMenuItem openFolderContextMenuItem;
	private ToolStripMenuItem openFileContextMenuItem;
	private ToolStripButton searchToolButton;
	private ToolStripSeparator toolSeparator1;
	private ToolStripButton selectAllToolButton;
	private ToolStripButton unselectAllToolButton;
	private ToolStripSeparator toolSeparator2;
	private ToolStripButton deleteSelectedToolButton;
	private ToolStrip toolStrip;
	private ToolStripMenuItem optionsMenuItem;
	private ToolStripMenuItem preferencesMenuItem;
	private ToolStripMenuItem drivesMenuItem;
	private DataGridViewCheckBoxColumn checkColumn;
	private DataGridViewTextBoxColumn fileNameColumn;
	private DataGridViewTextBoxColumn filePathColumn;
	private DataGridViewTextBoxColumn fileSizeColumn;
	private DataGridViewTextBoxColumn creationDateColumn;
	private DataGridViewTextBoxColumn groupColumn;

	/// <summary>
	/// LoadImages ends with UpdateCommandStates on the still empty grid, so every select and delete
	/// command starts disabled.
	/// </summary>
	public MainForm()
	{
		InitializeComponent();
		LoadImages();
	}

	/// <summary>
	/// Resolved once when the class is first used. It is shown to confirm a batch when
	/// Registration.IsRegistered() is false.
	/// </summary>
	private static string trialNoticeText = StringTable.ResolveString(1331106370);

	/// <summary>
	/// Shown when processedCount has reached the limit, both before a batch and inside each batch
	/// loop.
	/// </summary>
	private static string trialLimitText = StringTable.ResolveString(1331105146);

	/// <summary>
	/// Sets the title and the menu, toolbar and context-menu images, turning each icon into a
	/// bitmap. Matching commands in the menu, toolbar and context menu get the same icon.
	/// </summary>
	private void LoadImages()
	{
		Text = ApplicationInfo.GetProductName();
		Icon = LocalizedResources.GetEmptyIcon();
		exitMenuItem.Image = LocalizedResources.GetBookmarksListIcon().ToBitmap();
		searchMenuItem.Image = LocalizedResources.GetPageWhiteFindIcon().ToBitmap();
		selectAllMenuItem.Image = LocalizedResources.GetPageEditIcon().ToBitmap();
		unselectAllMenuItem.Image = LocalizedResources.GetCogsAddIcon().ToBitmap();
		deleteSelectedMenuItem.Image = LocalizedResources.GetCogsIcon().ToBitmap();
		drivesMenuItem.Image = LocalizedResources.GetCloseIcon().ToBitmap();
		preferencesMenuItem.Image = LocalizedResources.GetPageWhiteZipIcon().ToBitmap();
		optionsMenuItem.Image = LocalizedResources.GetOpenMagIcon().ToBitmap();
		aboutMenuItem.Image = LocalizedResources.GetDocIcon().ToBitmap();
		searchToolButton.Image = LocalizedResources.GetPageWhiteFindIcon().ToBitmap();
		selectAllToolButton.Image = LocalizedResources.GetPageEditIcon().ToBitmap();
		unselectAllToolButton.Image = LocalizedResources.GetCogsAddIcon().ToBitmap();
		deleteSelectedToolButton.Image = LocalizedResources.GetCogsIcon().ToBitmap();
		deleteContextMenuItem.Image = LocalizedResources.GetCogsIcon().ToBitmap();
		checkContextMenuItem.Image = LocalizedResources.GetPageEditIcon().ToBitmap();
		uncheckContextMenuItem.Image = LocalizedResources.GetCogsAddIcon().ToBitmap();
		openFolderContextMenuItem.Image = LocalizedResources.GetFindIcon().ToBitmap();
		openFileContextMenuItem.Image = LocalizedResources.GetFolderWebIcon().ToBitmap();
		UpdateCommandStates();
	}

	/// <summary>
	/// Writes the value into the check-box cell of every row. On an empty grid only the command
	/// refresh happens.
	/// </summary>
	private void SetAllChecked(bool selectAll)
	{
		foreach (DataGridViewRow row in ResultGrid.Rows)
		{
			((DataGridViewCheckBoxCell)row.Cells[0]).Value = selectAll;
		}
		UpdateCommandStates();
	}

	private void LoadDrives()
	{
		// The flag goes up before any item is checked, because setting item.Checked below raises
		// ItemChecked.
		isLoadingDrives = true;
		driveListView.Items.Clear();
		// The images are cleared together with the items so the new image indices count from 0
		// again.
		DriveImages.Images.Clear();
		driveListView.BeginUpdate();
		DriveInfo[] drives = DriveInfo.GetDrives();
		for (int i = 0; i < drives.Length; i++)
		{
			DriveInfo driveInfo = drives[i];
			// Network, optical and other drive types, and drives that are not ready, are skipped
			// without adding to the totals.
			if (!driveInfo.IsReady || (driveInfo.DriveType != DriveType.Fixed && driveInfo.DriveType != DriveType.Removable))
			{
				Application.DoEvents();
				continue;
			}
			unchecked
			{
				totalSize += driveInfo.TotalSize;
				totalFreeSpace += driveInfo.TotalFreeSpace;
				string[] items = new string[6]
				{
					driveInfo.Name,
					driveInfo.DriveType.ToString(),
					driveInfo.VolumeLabel,
					driveInfo.DriveFormat,
					"",
					""
				};
				// The ratio is computed from the gigabyte strings parsed back to numbers. For
				// example, 50 free of 200 gives 0.25, which the resolved format string then
				// renders. A size that formats to 0 gives NaN or infinity here, not an exception,
				// because this is double division.
				double freeSpace = double.Parse(SizeFormatter.FormatGigabytes(driveInfo.TotalFreeSpace));
				double size = double.Parse(SizeFormatter.FormatGigabytes(driveInfo.TotalSize));
				double freeRatio = freeSpace / size;
				// Fills the two empty slots of items, size then free space, before the
				// ListViewItem is built from the array.
				items[4] = SizeFormatter.FormatGigabytes(driveInfo.TotalSize) + StringTable.ResolveString(1331109513);
				items[5] = SizeFormatter.FormatGigabytes(driveInfo.TotalFreeSpace) + StringTable.ResolveString(1331109507) + string.Format(StringTable.ResolveString(1331109558), freeRatio);
				ListViewItem listViewItem = new ListViewItem(items);
				try
				{
					// A drive without an extractable icon is still listed, just with no image
					// index. The image list keeps its own copy, so the shell's icon is destroyed.
					Icon icon = IconHelper.ExtractFileIconToFile(items[0], IconHelper.AttributeFlags.LargeIcon, string.Empty);
					DriveImages.Images.Add(icon);
					listViewItem.ImageIndex = DriveImages.Images.Count - 1;
					IconHelper.DestroyIcon(icon.Handle);
				}
				catch
				{
				}
				driveListView.Items.Add(listViewItem);
				Application.DoEvents();
				Application.DoEvents();
			}
		}
		if (driveListView.Items.Count > 0)
		{
			// Selects the first drive so the list has a current row after a reload.
			driveListView.SelectedIndices.Add(0);
		}
		// With no saved selection, only the drive holding the system directory is checked, by
		// comparing first letters case-insensitively. Mono gives an empty system directory on Linux;
		// the separator added behind it then stands for the root drive "/".
		if (AppContext.Instance.Drives.Count == 0)
		{
			char systemDriveLetter = (Environment.SystemDirectory + Path.DirectorySeparatorChar).ToLower()[0];
			foreach (ListViewItem item in driveListView.Items)
			{
				if (item.Text.ToLower()[0] == systemDriveLetter)
				{
					item.Checked = true;
				}
				Application.DoEvents();
			}
		}
		else
		{
			// A saved selection exists, so only items whose trimmed text
			// AppContext.Instance.Drives.Contains accepts get checked.
			foreach (ListViewItem item in driveListView.Items)
			{
				if (AppContext.Instance.Drives.Contains(item.Text.Trim()))
				{
					item.Checked = true;
					Application.DoEvents();
				}
				Application.DoEvents();
			}
		}
		driveListView.EndUpdate();
		// Cleared only after EndUpdate, so later user clicks in the list update
		// AppContext.Instance.Drives again.
		isLoadingDrives = false;
	}

	/// <summary>
	/// Removes the first row whose DuplicateFileEntry matches on checksum, path and creation date.
	/// A path alone is not enough to match. If no row matches, the grid is left unchanged.
	/// </summary>
	private void RemoveResultRow(DuplicateFileEntry entry)
	{
		foreach (DataGridViewRow row in ResultGrid.Rows)
		{
			if (entry.Checksum == ((DuplicateFileEntry)row.Tag).Checksum && entry.FilePath == ((DuplicateFileEntry)row.Tag).FilePath && entry.CreationDate == ((DuplicateFileEntry)row.Tag).CreationDate)
			{
				ResultGrid.Rows.Remove(row);
				// Leaves the loop right away, because going on enumerating Rows after Remove would
				// walk a changed collection.
				break;
			}
		}
	}

	/// <summary>
	/// Collects the entries of all checked rows and hands them to ProcessFiles as one batch.
	/// bool.Parse needs every check cell to hold true or false.
	/// </summary>
	private void DeleteCheckedFiles()
	{
		List<DuplicateFileEntry> list = new List<DuplicateFileEntry>();
		foreach (DataGridViewRow row in ResultGrid.Rows)
		{
			DataGridViewCheckBoxCell dataGridViewCheckBoxCell = (DataGridViewCheckBoxCell)row.Cells[0];
			if (bool.Parse(dataGridViewCheckBoxCell.Value.ToString()))
			{
				list.Add((DuplicateFileEntry)row.Tag);
			}
		}
		if (list.Count == 0)
		{
			// Nothing checked: an information message is shown and no files are touched.
			MessageBox.Show(this, StringTable.ResolveString(1331109543), StringTable.ResolveString(1331108122), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		}
		else
		{
			ProcessFiles(list);
			UpdateCommandStates();
		}
	}

	/// <summary>
	/// The loop body runs at most once, since the field is set to null inside it. Leaving the field
	/// null also stops the finally block in ProcessFiles from disposing the dialog a second time.
	/// </summary>
	private void CloseProgressForm()
	{
		try
		{
			while (progressForm != null)
			{
				progressForm.Dispose();
				progressForm = null;
				Application.DoEvents();
				Application.DoEvents();
			}
		}
		catch
		{
			Application.DoEvents();
			Application.DoEvents();
		}
	}

	/// <summary>
	/// Handles a batch in three modes chosen by AppContext.Instance.DeleteType; any other value
	/// does nothing inside the try and goes straight to the summary. Example with
	/// Registration.IsRegistered() false, processedCount 3 and four files: the first two succeed
	/// and raise it to 5, then the third pass hits the check, closes the dialog, shows the limit
	/// message and stops, so files three and four keep their rows.
	/// </summary>
	private void ProcessFiles(List<DuplicateFileEntry> filesToDelete)
	{
		// Answering No returns before the try, so no summary is shown and the drives are not
		// reloaded.
		if (MessageBox.Show(this, StringTable.ResolveString(1331108100), StringTable.ResolveString(1331108192), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
		{
			return;
		}
		// skipWarning gates the five-file limit: when Registration.IsRegistered() returns false,
		// processedCount may reach at most 5 for one search, counted across every call until
		// StartSearch or a folder scan resets it.
		bool skipWarning = JunkFilesCleaner.Registration.IsRegistered();
		if (!skipWarning && processedCount >= 5)
		{
			MessageBox.Show(this, trialLimitText, StringTable.ResolveString(1331108229), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			StatusLabel.Text = StringTable.ResolveString(1331108283);
			return;
		}
		if (!skipWarning)
		{
			DialogResult dialogResult = MessageBox.Show(this, trialNoticeText, StringTable.ResolveString(1331108229), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
			StatusLabel.Text = StringTable.ResolveString(1331108295);
			if (dialogResult == DialogResult.Cancel)
			{
				return;
			}
		}
		// The form stays disabled for the whole batch; the finally block turns it back on.
		Enabled = false;
		try
		{
			// Counts files attempted, failures included, so the progress bar still moves past a
			// file whose operation failed or threw.
			int progress = 0;
			progressForm = new ProgressDialog();
			if (AppContext.Instance.DeleteType == DuplicateFilesFinder.DupDeleteType.Delete)
			{
				progressForm.ProgressAnimation = ProgressDialog.StandardProgressAnimations.PermanentDelete;
				progressForm.Show(0, StringTable.ResolveString(1331107882), StringTable.ResolveString(1331107927));
				Application.DoEvents();
				StatusLabel.Text = StringTable.ResolveString(1331107942);
				Application.DoEvents();
				foreach (DuplicateFileEntry item in filesToDelete)
				{
					// A true return from UpdateProgress ends the batch; the rows already removed stay removed.
					if (progressForm.UpdateProgress(progress, filesToDelete.Count, StringTable.ResolveString(1331107973) + item.FilePath))
					{
						break;
					}
					try
					{
						if (!skipWarning && processedCount >= 5)
						{
							CloseProgressForm();
							MessageBox.Show(this, trialLimitText, StringTable.ResolveString(1331108229), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							StatusLabel.Text = StringTable.ResolveString(1331108283);
							break;
						}
						string filePath = item.FilePath;
						// processedCount only grows, and the row only leaves the grid, when the call
						// returns 0; a file that was not handled keeps its row.
						if (FileOperate.ShellDirectDelete(ref filePath, false) == 0)
						{
							processedCount++;
							RemoveResultRow(item);
						}
					}
					catch
					{
					}
					StatusLabel.Text = processedCount + StringTable.ResolveString(1331108021);
					progress++;
					Application.DoEvents();
				}
			}
			else if (AppContext.Instance.DeleteType == DuplicateFilesFinder.DupDeleteType.Recycle)
			{
				// Emptying the recycle bin first is optional and asked for separately; the
				// recycling goes ahead either way.
				if (MessageBox.Show(this, StringTable.ResolveString(1331108003), StringTable.ResolveString(1331108081), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					EmptyRecycle.CleanRecyle();
					// Fixed three-second pause after EmptyRecycle.CleanRecyle() before the first file is
					// recycled.
					Thread.Sleep(3000);
				}
				progressForm.ProgressAnimation = ProgressDialog.StandardProgressAnimations.ToRecycleBinDelete;
				// This mode uses the Show overload that also takes the file count.
				progressForm.Show(0, StringTable.ResolveString(1331107882), StringTable.ResolveString(1331108637), filesToDelete.Count);
				Application.DoEvents();
				StatusLabel.Text = StringTable.ResolveString(1331108659);
				Application.DoEvents();
				foreach (DuplicateFileEntry item in filesToDelete)
				{
					if (progressForm.UpdateProgress(progress, filesToDelete.Count, StringTable.ResolveString(1331107973) + item.FilePath))
					{
						break;
					}
					try
					{
						if (!skipWarning && processedCount >= 5)
						{
							CloseProgressForm();
							MessageBox.Show(this, trialLimitText, StringTable.ResolveString(1331108229), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							StatusLabel.Text = StringTable.ResolveString(1331108283);
							break;
						}
						string filePath = item.FilePath;
						if (FileOperate.ShellDelToRecycled(ref filePath, false) == 0)
						{
							processedCount++;
							RemoveResultRow(item);
						}
					}
					catch
					{
					}
					StatusLabel.Text = processedCount + StringTable.ResolveString(1331108021);
					progress++;
					Application.DoEvents();
				}
			}
			else if (AppContext.Instance.DeleteType == DuplicateFilesFinder.DupDeleteType.MoveToFolder)
			{
				// An empty target folder falls back to a folder under the startup path, and the
				// choice is stored back in AppContext.Instance.MoveFolder for later runs.
				if (AppContext.Instance.MoveFolder == string.Empty)
				{
					AppContext.Instance.MoveFolder = Application.StartupPath + StringTable.ResolveString(1331108721);
				}
				string moveFolder = AppContext.Instance.MoveFolder;
				if (!Directory.Exists(moveFolder))
				{
					try
					{
						Directory.CreateDirectory(moveFolder);
					}
					catch
					{
						// If the chosen folder cannot be created, the startup-path folder is
						// created instead and takes the moves below; AppContext.Instance.MoveFolder keeps
						// the chosen folder.
						moveFolder = Application.StartupPath + StringTable.ResolveString(1331108721);
						Directory.CreateDirectory(moveFolder);
					}
				}
				progressForm.ProgressAnimation = ProgressDialog.StandardProgressAnimations.FileMove;
				progressForm.Show(0, StringTable.ResolveString(1331108704), StringTable.ResolveString(1331108755));
				Application.DoEvents();
				StatusLabel.Text = StringTable.ResolveString(1331108771);
				Application.DoEvents();
				foreach (DuplicateFileEntry item in filesToDelete)
				{
					if (progressForm.UpdateProgress(progress, filesToDelete.Count, StringTable.ResolveString(1331108832) + item.FilePath))
					{
						break;
					}
					try
					{
						if (!skipWarning && processedCount >= 5)
						{
							CloseProgressForm();
							MessageBox.Show(this, trialLimitText, StringTable.ResolveString(1331108229), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							StatusLabel.Text = StringTable.ResolveString(1331108283);
							break;
						}
						// As in the other modes, a nonzero result or an exception leaves the
						// file's row in the grid and the count unchanged.
						if (FileOperate.ShellMove(item.FilePath, moveFolder, false, true) == 0)
						{
							processedCount++;
							RemoveResultRow(item);
						}
					}
					catch
					{
					}
					Application.DoEvents();
					StatusLabel.Text = processedCount + StringTable.ResolveString(1331108021);
					progress++;
				}
			}
		}
		finally
		{
			// Runs after a finished, cancelled or limit-stopped batch, and after a thrown
			// exception. The count shown is processedCount since the last search, so it can
			// include earlier batches.
			try
			{
				Application.DoEvents();
				MessageBox.Show(this, StringTable.ResolveString(1331108374) + processedCount + StringTable.ResolveString(1331108363), StringTable.ResolveString(1331108122), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				StatusLabel.Text = StringTable.ResolveString(1331108374) + processedCount + StringTable.ResolveString(1331108363);
				if (progressForm != null)
				{
					progressForm.Dispose();
				}
				Enabled = true;
				// Reloads the drives so the size and free-space columns reflect the batch. Check
				// marks come back from AppContext.Instance.Drives.
				LoadDrives();
				Application.DoEvents();
			}
			catch
			{
			}
		}
	}

	/// <summary>
	/// Enables commands from the counts. With 0 rows everything is off. With 10 rows and 0 checked,
	/// only select-all is on. With 10 of 10 checked, select-all is off and the rest are on. With 3
	/// of 10 checked, all six are on.
	/// </summary>
	private void UpdateCommandStates()
	{
		int rowCount = ResultGrid.Rows.Count;
		int checkedCount = 0;
		foreach (DataGridViewRow row in ResultGrid.Rows)
		{
			DataGridViewCheckBoxCell dataGridViewCheckBoxCell = (DataGridViewCheckBoxCell)row.Cells[0];
			if (bool.Parse(dataGridViewCheckBoxCell.Value.ToString()))
			{
				unchecked
				{
					checkedCount++;
				}
			}
		}
		// Makes the grid redraw a check cell changed in code while it may be the current cell.
		ResultGrid.RefreshEdit();
		if (rowCount == 0)
		{
			selectAllToolButton.Enabled = false;
			unselectAllToolButton.Enabled = false;
			deleteSelectedToolButton.Enabled = false;
			selectAllMenuItem.Enabled = false;
			unselectAllMenuItem.Enabled = false;
			deleteSelectedMenuItem.Enabled = false;
		}
		else if (checkedCount == 0)
		{
			selectAllToolButton.Enabled = true;
			unselectAllToolButton.Enabled = false;
			deleteSelectedToolButton.Enabled = false;
			selectAllMenuItem.Enabled = true;
			unselectAllMenuItem.Enabled = false;
			deleteSelectedMenuItem.Enabled = false;
		}
		else if (rowCount == checkedCount)
		{
			selectAllToolButton.Enabled = false;
			unselectAllToolButton.Enabled = true;
			deleteSelectedToolButton.Enabled = true;
			selectAllMenuItem.Enabled = false;
			unselectAllMenuItem.Enabled = true;
			deleteSelectedMenuItem.Enabled = true;
		}
		else
		{
			selectAllToolButton.Enabled = true;
			unselectAllToolButton.Enabled = true;
			deleteSelectedToolButton.Enabled = true;
			selectAllMenuItem.Enabled = true;
			unselectAllMenuItem.Enabled = true;
			deleteSelectedMenuItem.Enabled = true;
		}
	}

	/// <summary>
	/// A search needs at least one checked drive. It rebuilds AppContext.Instance.Drives from the
	/// checked items, lowercased, then resets the count, clears the grid and runs ScanForm modally.
	/// Any exception becomes a message box.
	/// </summary>
	private void StartSearch()
	{
		try
		{
			if (driveListView.CheckedItems.Count == 0)
			{
				MessageBox.Show(this, StringTable.ResolveString(1331108401), StringTable.ResolveString(1331108122), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			AppContext.Instance.Drives.Clear();
			foreach (ListViewItem item in driveListView.Items)
			{
				if (item.Checked)
				{
					AppContext.Instance.Drives.Add(new ExcludedPath(item.Text.ToLower()));
				}
			}
			// Starts a new counting period for the five-file limit.
			processedCount = 0L;
			StatusLabel.Text = StringTable.ResolveString(1331108459);
			ResultGrid.Rows.Clear();
			new ScanForm().ShowDialog(this);
			// Runs after ScanForm closes, when the grid holds the new rows.
			UpdateCommandStates();
		}
		catch (Exception ex)
		{
			MessageBox.Show(this, ex.Message, StringTable.ResolveString(1331108229), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
	}

	private void MainForm_Load(object sender, EventArgs e)
	{
		// Turns off cross-thread checks for every control, so other threads can touch these
		// controls without an exception; ScanForm.MainWindow is given this form before any scan starts.
		Control.CheckForIllegalCrossThreadCalls = false;
		ScanForm.MainWindow = this;
		StatusLabel.Text = StringTable.ResolveString(1331108537) + ApplicationInfo.GetProductName() + StringTable.ResolveString(1331108523);
		// Drives load only after ScanForm.MainWindow is set and the status text is shown.
		LoadDrives();
	}

	private void searchToolButton_Click(object sender, EventArgs e)
	{
		StartSearch();
	}

	private void selectAllToolButton_Click(object sender, EventArgs e)
	{
		SetAllChecked(selectAll: true);
	}

	private void unselectAllToolButton_Click(object sender, EventArgs e)
	{
		SetAllChecked(selectAll: false);
	}

	private void deleteSelectedToolButton_Click(object sender, EventArgs e)
	{
		DeleteCheckedFiles();
	}

	private void timer_Tick(object sender, EventArgs e)
	{
		timer.Enabled = false;
		TopMost = false;
	}

	private void exitMenuItem_Click(object sender, EventArgs e)
	{
		Close();
	}

	private void searchMenuItem_Click(object sender, EventArgs e)
	{
		StartSearch();
	}

	private void selectAllMenuItem_Click(object sender, EventArgs e)
	{
		SetAllChecked(selectAll: true);
	}

	private void unselectAllMenuItem_Click(object sender, EventArgs e)
	{
		SetAllChecked(selectAll: false);
	}

	private void deleteSelectedMenuItem_Click(object sender, EventArgs e)
	{
		DeleteCheckedFiles();
	}

	private void aboutMenuItem_Click(object sender, EventArgs e)
	{
		new JunkFilesCleaner.frmAbout().ShowDialog(this);
	}

	/// <summary>
	/// A folder scan replaces AppContext.Instance.Drives with the one chosen path, not lowercased,
	/// then puts back the cloned selection after ScanForm closes. The drive check marks and the
	/// saved selection stay as they were.
	/// </summary>
	private void browseFolderLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
	{
		if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
		{
			DuplicateFilesFinder.SelectedDrives previousDrives = AppContext.Instance.Drives.Clone();
			AppContext.Instance.Drives.Clear();
			AppContext.Instance.Drives.Add(new ExcludedPath(folderBrowserDialog.SelectedPath));
			processedCount = 0L;
			StatusLabel.Text = StringTable.ResolveString(1331108459);
			ResultGrid.Rows.Clear();
			new ScanForm().ShowDialog(this);
			AppContext.Instance.Drives = previousDrives;
			UpdateCommandStates();
		}
	}

	private void ResultGrid_KeyDown(object sender, KeyEventArgs e)
	{
		// Space toggles the check mark of the selected row. MultiSelect is off, so SelectedRows[0]
		// is the only selected row.
		if (ResultGrid.SelectedRows.Count > 0 && e.KeyCode == Keys.Space)
		{
			bool selected = bool.Parse(ResultGrid.SelectedRows[0].Cells[0].Value.ToString());
			ResultGrid.SelectedRows[0].Cells[0].Value = !selected;
			UpdateCommandStates();
		}
	}

	private void ResultGrid_MouseDown(object sender, MouseEventArgs e)
	{
		// Selecting the row under the pointer first makes the context-menu handlers act on that
		// row.
		DataGridView.HitTestInfo hitTest = ResultGrid.HitTest(e.X, e.Y);
		if (hitTest.RowIndex != -1)
		{
			ResultGrid.Rows[hitTest.RowIndex].Selected = true;
			DataGridViewCheckBoxCell dataGridViewCheckBoxCell = (DataGridViewCheckBoxCell)ResultGrid.SelectedRows[0].Cells[0];
			bool isChecked = bool.Parse(dataGridViewCheckBoxCell.Value.ToString());
			// The check column is ReadOnly, so a left click on column 0 is turned into a toggle
			// here.
			if (e.Button == MouseButtons.Left && hitTest.ColumnIndex == 0)
			{
				dataGridViewCheckBoxCell.Value = !isChecked;
				UpdateCommandStates();
			}
			// A right click enables only the context item that would change the row's state, then
			// attaches the menu.
			if (e.Button == MouseButtons.Right)
			{
				if (isChecked)
				{
					checkContextMenuItem.Enabled = false;
					uncheckContextMenuItem.Enabled = true;
				}
				else
				{
					checkContextMenuItem.Enabled = true;
					uncheckContextMenuItem.Enabled = false;
				}
				ResultGrid.ContextMenuStrip = resultContextMenu;
			}
		}
		else
		{
			// A click outside any row detaches the menu, so no context menu opens over empty grid
			// space.
			ResultGrid.ContextMenuStrip = null;
		}
	}

	private void deleteContextMenuItem_Click(object sender, EventArgs e)
	{
		// The menu is attached only after a row was hit, so SelectedRows[0] exists here. The
		// single entry still goes through ProcessFiles' confirmation and limit.
		List<DuplicateFileEntry> filesToDelete = new List<DuplicateFileEntry>
		{
			(DuplicateFileEntry)ResultGrid.SelectedRows[0].Tag
		};
		ProcessFiles(filesToDelete);
		UpdateCommandStates();
	}

	private void checkContextMenuItem_Click(object sender, EventArgs e)
	{
		if (ResultGrid.SelectedRows.Count > 0)
		{
			ResultGrid.SelectedRows[0].Cells[0].Value = true;
			UpdateCommandStates();
		}
	}

	private void uncheckContextMenuItem_Click(object sender, EventArgs e)
	{
		if (ResultGrid.SelectedRows.Count > 0)
		{
			ResultGrid.SelectedRows[0].Cells[0].Value = false;
			UpdateCommandStates();
		}
	}

	private void openFolderContextMenuItem_Click(object sender, EventArgs e)
	{
		if (ResultGrid.SelectedRows.Count > 0)
		{
			DuplicateFileEntry entry = (DuplicateFileEntry)ResultGrid.SelectedRows[0].Tag;
			try
			{
				// Starts a resolved program with a resolved prefix followed by the file path; a
				// failure is reported, not thrown.
				Process.Start(StringTable.ResolveString(1331107127), StringTable.ResolveString(1331107110) + entry.FilePath);
			}
			catch (Exception ex)
			{
				MessageBox.Show(this, ex.Message, StringTable.ResolveString(1331107154), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
	}

	private void openFileContextMenuItem_Click(object sender, EventArgs e)
	{
		if (ResultGrid.SelectedRows.Count > 0)
		{
			DuplicateFileEntry entry = (DuplicateFileEntry)ResultGrid.SelectedRows[0].Tag;
			try
			{
				// Opens the file through ShellLauncher; errors are shown in a message box.
				ShellLauncher.OpenWithShell(entry.FilePath);
			}
			catch (Exception ex)
			{
				MessageBox.Show(this, ex.Message, StringTable.ResolveString(1331107136), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			}
		}
	}

	private void optionsMenuItem_Click(object sender, EventArgs e)
	{
		new OptionsForm().ShowDialog(this);
	}

	private void preferencesMenuItem_Click(object sender, EventArgs e)
	{
		new PreferencesForm().ShowDialog(this);
	}

	private void drivesMenuItem_Click(object sender, EventArgs e)
	{
		DialogResult dialogResult = new DriveSelectionForm().ShowDialog(this);
		// The drive list is checked again from the new selection, which the next search takes.
		if (dialogResult == DialogResult.OK)
		{
			LoadDrives();
		}
	}

	private void driveListView_ItemChecked(object sender, ItemCheckedEventArgs e)
	{
		// Each user toggle rebuilds AppContext.Instance.Drives from every checked item's text as
		// shown, not lowercased.
		if (!isLoadingDrives)
		{
			AppContext.Instance.Drives.Clear();
			foreach (ListViewItem checkedItem in driveListView.CheckedItems)
			{
				AppContext.Instance.Drives.Add(new ExcludedPath(checkedItem.Text));
			}
		}
	}

	protected override void Dispose(bool disposing)
	{
		// The loop runs at most once because of the break: components are disposed only when
		// disposing is true, and the base form is always disposed.
		while (disposing)
		{
			if (components != null)
			{
				components.Dispose();
			}
			break;
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Builds all controls with layout suspended and resumes it at the end. The check column is
	/// ReadOnly and the group column hidden, so toggles come only from the grid handlers. Names and
	/// captions are resolved through StringTable.
	/// </summary>
	private void InitializeComponent()
	{
		components = new Container();
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
		statusStrip = new StatusStrip();
		StatusLabel = new ToolStripStatusLabel();
		DriveImages = new ImageList(components);
		timer = new System.Windows.Forms.Timer(components);
		folderBrowserDialog = new FolderBrowserDialog();
		FileImages = new ImageList(components);
		splitContainer = new SplitContainer();
		browseFolderLinkLabel = new LinkLabel();
		driveListView = new ListView();
		driveColumn = new ColumnHeader();
		typeColumn = new ColumnHeader();
		labelColumn = new ColumnHeader();
		formatColumn = new ColumnHeader();
		sizeColumn = new ColumnHeader();
		freeSpaceColumn = new ColumnHeader();
		drivesHeaderButton = new Button();
		ResultGrid = new DataGridView();
		checkColumn = new DataGridViewCheckBoxColumn();
		fileNameColumn = new DataGridViewTextBoxColumn();
		filePathColumn = new DataGridViewTextBoxColumn();
		fileSizeColumn = new DataGridViewTextBoxColumn();
		creationDateColumn = new DataGridViewTextBoxColumn();
		groupColumn = new DataGridViewTextBoxColumn();
		resultsHeaderButton = new Button();
		menuStrip = new MenuStrip();
		fileMenuItem = new ToolStripMenuItem();
		exitMenuItem = new ToolStripMenuItem();
		actionsMenuItem = new ToolStripMenuItem();
		searchMenuItem = new ToolStripMenuItem();
		actionsSeparator1 = new ToolStripSeparator();
		selectAllMenuItem = new ToolStripMenuItem();
		unselectAllMenuItem = new ToolStripMenuItem();
		actionsSeparator2 = new ToolStripSeparator();
		deleteSelectedMenuItem = new ToolStripMenuItem();
		toolsMenuItem = new ToolStripMenuItem();
		drivesMenuItem = new ToolStripMenuItem();
		preferencesMenuItem = new ToolStripMenuItem();
		optionsMenuItem = new ToolStripMenuItem();
		helpMenuItem = new ToolStripMenuItem();
		aboutMenuItem = new ToolStripMenuItem();
		resultContextMenu = new ContextMenuStrip(components);
		deleteContextMenuItem = new ToolStripMenuItem();
		contextSeparator1 = new ToolStripSeparator();
		checkContextMenuItem = new ToolStripMenuItem();
		uncheckContextMenuItem = new ToolStripMenuItem();
		contextSeparator2 = new ToolStripSeparator();
		openFolderContextMenuItem = new ToolStripMenuItem();
		openFileContextMenuItem = new ToolStripMenuItem();
		searchToolButton = new ToolStripButton();
		toolSeparator1 = new ToolStripSeparator();
		selectAllToolButton = new ToolStripButton();
		unselectAllToolButton = new ToolStripButton();
		toolSeparator2 = new ToolStripSeparator();
		deleteSelectedToolButton = new ToolStripButton();
		toolStrip = new ToolStrip();
		statusStrip.SuspendLayout();
		splitContainer.Panel1.SuspendLayout();
		splitContainer.Panel2.SuspendLayout();
		splitContainer.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)ResultGrid).BeginInit();
		menuStrip.SuspendLayout();
		resultContextMenu.SuspendLayout();
		toolStrip.SuspendLayout();
		SuspendLayout();
		statusStrip.Items.AddRange(new ToolStripItem[1] { StatusLabel });
		statusStrip.Location = new System.Drawing.Point(0, 444);
		statusStrip.Name = StringTable.ResolveString(1331107182);
		statusStrip.Size = new Size(806, 22);
		statusStrip.TabIndex = 1;
		statusStrip.Text = StringTable.ResolveString(1331107182);
		StatusLabel.Name = StringTable.ResolveString(1331107225);
		StatusLabel.Size = new Size(52, 17);
		StatusLabel.Text = StringTable.ResolveString(1331107225);
		DriveImages.ColorDepth = ColorDepth.Depth32Bit;
		DriveImages.ImageSize = new Size(16, 16);
		DriveImages.TransparentColor = Color.Transparent;
		timer.Tick += timer_Tick;
		FileImages.ColorDepth = ColorDepth.Depth32Bit;
		FileImages.ImageSize = new Size(16, 16);
		FileImages.TransparentColor = Color.Transparent;
		splitContainer.BorderStyle = BorderStyle.FixedSingle;
		splitContainer.Dock = DockStyle.Fill;
		splitContainer.Location = new System.Drawing.Point(0, 49);
		splitContainer.Name = StringTable.ResolveString(1331107209);
		splitContainer.Orientation = Orientation.Horizontal;
		splitContainer.Panel1.Controls.Add(browseFolderLinkLabel);
		splitContainer.Panel1.Controls.Add(driveListView);
		splitContainer.Panel1.Controls.Add(drivesHeaderButton);
		splitContainer.Panel2.Controls.Add(ResultGrid);
		splitContainer.Panel2.Controls.Add(resultsHeaderButton);
		splitContainer.Size = new Size(806, 395);
		splitContainer.SplitterDistance = 121;
		splitContainer.TabIndex = 2;
		browseFolderLinkLabel.AutoSize = true;
		browseFolderLinkLabel.Location = new System.Drawing.Point(3, 5);
		browseFolderLinkLabel.Name = StringTable.ResolveString(1331107255);
		browseFolderLinkLabel.Size = new Size(96, 13);
		browseFolderLinkLabel.TabIndex = 9;
		browseFolderLinkLabel.TabStop = true;
		browseFolderLinkLabel.Text = StringTable.ResolveString(1331107293);
		browseFolderLinkLabel.LinkClicked += browseFolderLinkLabel_LinkClicked;
		driveListView.CheckBoxes = true;
		driveListView.Columns.AddRange(new ColumnHeader[6] { driveColumn, typeColumn, labelColumn, formatColumn, sizeColumn, freeSpaceColumn });
		driveListView.Dock = DockStyle.Fill;
		driveListView.FullRowSelect = true;
		driveListView.Location = new System.Drawing.Point(0, 23);
		driveListView.MultiSelect = false;
		driveListView.Name = StringTable.ResolveString(1331107271);
		driveListView.Size = new Size(804, 96);
		driveListView.SmallImageList = DriveImages;
		driveListView.TabIndex = 7;
		driveListView.UseCompatibleStateImageBehavior = false;
		driveListView.View = View.Details;
		driveListView.ItemChecked += driveListView_ItemChecked;
		driveColumn.Text = StringTable.ResolveString(1331107318);
		driveColumn.Width = 80;
		typeColumn.Text = StringTable.ResolveString(1331107305);
		typeColumn.Width = 80;
		labelColumn.Text = StringTable.ResolveString(1331106844);
		labelColumn.Width = 109;
		formatColumn.Text = StringTable.ResolveString(1331106831);
		formatColumn.Width = 77;
		sizeColumn.Text = StringTable.ResolveString(1331106873);
		freeSpaceColumn.Text = StringTable.ResolveString(1331106856);
		freeSpaceColumn.Width = 100;
		drivesHeaderButton.Dock = DockStyle.Top;
		drivesHeaderButton.Enabled = false;
		drivesHeaderButton.FlatStyle = FlatStyle.Popup;
		drivesHeaderButton.Location = new System.Drawing.Point(0, 0);
		drivesHeaderButton.Name = StringTable.ResolveString(1331106905);
		drivesHeaderButton.Size = new Size(804, 23);
		drivesHeaderButton.TabIndex = 8;
		drivesHeaderButton.Text = StringTable.ResolveString(1331106895);
		drivesHeaderButton.UseVisualStyleBackColor = true;
		ResultGrid.AllowUserToAddRows = false;
		ResultGrid.AllowUserToDeleteRows = false;
		ResultGrid.AllowUserToOrderColumns = true;
		ResultGrid.AllowUserToResizeRows = false;
		ResultGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
		ResultGrid.BackgroundColor = SystemColors.Control;
		ResultGrid.BorderStyle = BorderStyle.None;
		ResultGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		ResultGrid.Columns.AddRange(new DataGridViewColumn[6] { checkColumn, fileNameColumn, filePathColumn, fileSizeColumn, creationDateColumn, groupColumn });
		ResultGrid.Dock = DockStyle.Fill;
		ResultGrid.Location = new System.Drawing.Point(0, 23);
		ResultGrid.MultiSelect = false;
		ResultGrid.Name = StringTable.ResolveString(1331106930);
		ResultGrid.ReadOnly = true;
		ResultGrid.RowHeadersVisible = false;
		ResultGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
		ResultGrid.ShowCellErrors = false;
		ResultGrid.ShowEditingIcon = false;
		ResultGrid.ShowRowErrors = false;
		ResultGrid.Size = new Size(804, 245);
		ResultGrid.TabIndex = 2;
		ResultGrid.MouseDown += ResultGrid_MouseDown;
		ResultGrid.KeyDown += ResultGrid_KeyDown;
		checkColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
		checkColumn.FillWeight = 56.85279f;
		checkColumn.Frozen = true;
		checkColumn.HeaderText = string.Empty;
		checkColumn.MinimumWidth = 20;
		checkColumn.Name = StringTable.ResolveString(1331106972);
		checkColumn.ReadOnly = true;
		checkColumn.Width = 20;
		fileNameColumn.FillWeight = 114.3941f;
		fileNameColumn.HeaderText = StringTable.ResolveString(1331106962);
		fileNameColumn.Name = StringTable.ResolveString(1331106945);
		fileNameColumn.ReadOnly = true;
		fileNameColumn.Resizable = DataGridViewTriState.True;
		filePathColumn.FillWeight = 113.5838f;
		filePathColumn.HeaderText = StringTable.ResolveString(1331106999);
		filePathColumn.Name = StringTable.ResolveString(1331106986);
		filePathColumn.ReadOnly = true;
		fileSizeColumn.FillWeight = 114.4305f;
		fileSizeColumn.HeaderText = StringTable.ResolveString(1331107032);
		fileSizeColumn.Name = StringTable.ResolveString(1331107027);
		fileSizeColumn.ReadOnly = true;
		creationDateColumn.FillWeight = 113.6127f;
		creationDateColumn.HeaderText = StringTable.ResolveString(1331107009);
		creationDateColumn.Name = StringTable.ResolveString(1331107053);
		creationDateColumn.ReadOnly = true;
		groupColumn.FillWeight = 114.4539f;
		groupColumn.HeaderText = StringTable.ResolveString(1331107043);
		groupColumn.Name = StringTable.ResolveString(1331107605);
		groupColumn.ReadOnly = true;
		groupColumn.Visible = false;
		resultsHeaderButton.Dock = DockStyle.Top;
		resultsHeaderButton.Enabled = false;
		resultsHeaderButton.FlatStyle = FlatStyle.Popup;
		resultsHeaderButton.Location = new System.Drawing.Point(0, 0);
		resultsHeaderButton.Name = StringTable.ResolveString(1331107595);
		resultsHeaderButton.Size = new Size(804, 23);
		resultsHeaderButton.TabIndex = 1;
		resultsHeaderButton.Text = StringTable.ResolveString(1331107641);
		resultsHeaderButton.UseVisualStyleBackColor = true;
		menuStrip.Items.AddRange(new ToolStripItem[4] { fileMenuItem, actionsMenuItem, toolsMenuItem, helpMenuItem });
		menuStrip.Location = new System.Drawing.Point(0, 0);
		menuStrip.Name = StringTable.ResolveString(1331107620);
		menuStrip.Size = new Size(806, 24);
		menuStrip.TabIndex = 3;
		menuStrip.Text = StringTable.ResolveString(1331107620);
		fileMenuItem.DropDownItems.AddRange(new ToolStripItem[1] { exitMenuItem });
		fileMenuItem.Name = StringTable.ResolveString(1331107669);
		fileMenuItem.Size = new Size(37, 20);
		fileMenuItem.Text = StringTable.ResolveString(1331107705);
		exitMenuItem.Name = StringTable.ResolveString(1331107693);
		exitMenuItem.Size = new Size(152, 22);
		exitMenuItem.Text = StringTable.ResolveString(1331107743);
		exitMenuItem.Click += exitMenuItem_Click;
		actionsMenuItem.DropDownItems.AddRange(new ToolStripItem[6] { searchMenuItem, actionsSeparator1, selectAllMenuItem, unselectAllMenuItem, actionsSeparator2, deleteSelectedMenuItem });
		actionsMenuItem.Name = StringTable.ResolveString(1331107731);
		actionsMenuItem.Size = new Size(59, 20);
		actionsMenuItem.Text = StringTable.ResolveString(1331107762);
		searchMenuItem.Name = StringTable.ResolveString(1331107745);
		searchMenuItem.Size = new Size(244, 22);
		searchMenuItem.Text = StringTable.ResolveString(1331107790);
		searchMenuItem.Click += searchMenuItem_Click;
		actionsSeparator1.Name = StringTable.ResolveString(1331107822);
		actionsSeparator1.Size = new Size(241, 6);
		selectAllMenuItem.Name = StringTable.ResolveString(1331107344);
		selectAllMenuItem.Size = new Size(244, 22);
		selectAllMenuItem.Text = StringTable.ResolveString(1331107386);
		selectAllMenuItem.Click += selectAllMenuItem_Click;
		unselectAllMenuItem.Name = StringTable.ResolveString(1331107412);
		unselectAllMenuItem.Size = new Size(244, 22);
		unselectAllMenuItem.Text = StringTable.ResolveString(1331107448);
		unselectAllMenuItem.Click += unselectAllMenuItem_Click;
		actionsSeparator2.Name = StringTable.ResolveString(1331107476);
		actionsSeparator2.Size = new Size(241, 6);
		deleteSelectedMenuItem.Name = StringTable.ResolveString(1331107518);
		deleteSelectedMenuItem.Size = new Size(244, 22);
		deleteSelectedMenuItem.Text = StringTable.ResolveString(1331107549);
		deleteSelectedMenuItem.Click += deleteSelectedMenuItem_Click;
		toolsMenuItem.DropDownItems.AddRange(new ToolStripItem[3] { drivesMenuItem, preferencesMenuItem, optionsMenuItem });
		toolsMenuItem.Name = StringTable.ResolveString(1331107568);
		toolsMenuItem.Size = new Size(61, 20);
		toolsMenuItem.Text = StringTable.ResolveString(1331106071);
		drivesMenuItem.Name = StringTable.ResolveString(1331106054);
		drivesMenuItem.Size = new Size(154, 22);
		drivesMenuItem.Text = StringTable.ResolveString(1331106084);
		drivesMenuItem.Click += drivesMenuItem_Click;
		preferencesMenuItem.Name = StringTable.ResolveString(1331106131);
		preferencesMenuItem.Size = new Size(154, 22);
		preferencesMenuItem.Text = StringTable.ResolveString(1331106167);
		preferencesMenuItem.Click += preferencesMenuItem_Click;
		optionsMenuItem.Name = StringTable.ResolveString(1331106147);
		optionsMenuItem.Size = new Size(154, 22);
		optionsMenuItem.Text = StringTable.ResolveString(1331106187);
		optionsMenuItem.Click += optionsMenuItem_Click;
		helpMenuItem.DropDownItems.AddRange(new ToolStripItem[1] { aboutMenuItem });
		helpMenuItem.Name = StringTable.ResolveString(1331106234);
		helpMenuItem.Size = new Size(44, 20);
		helpMenuItem.Text = StringTable.ResolveString(1331106270);
		aboutMenuItem.Name = StringTable.ResolveString(1331106258);
		aboutMenuItem.Size = new Size(152, 22);
		aboutMenuItem.Text = StringTable.ResolveString(1331106301);
		aboutMenuItem.Click += aboutMenuItem_Click;
		resultContextMenu.Items.AddRange(new ToolStripItem[7] { deleteContextMenuItem, contextSeparator1, checkContextMenuItem, uncheckContextMenuItem, contextSeparator2, openFolderContextMenuItem, openFileContextMenuItem });
		resultContextMenu.Name = StringTable.ResolveString(1331106290);
		resultContextMenu.Size = new Size(128, 126);
		deleteContextMenuItem.Name = StringTable.ResolveString(1331105820);
		deleteContextMenuItem.Size = new Size(127, 22);
		deleteContextMenuItem.Text = StringTable.ResolveString(1331105797);
		deleteContextMenuItem.Click += deleteContextMenuItem_Click;
		contextSeparator1.Name = StringTable.ResolveString(1331105850);
		contextSeparator1.Size = new Size(124, 6);
		checkContextMenuItem.Name = StringTable.ResolveString(1331105885);
		checkContextMenuItem.Size = new Size(127, 22);
		checkContextMenuItem.Text = StringTable.ResolveString(1331105862);
		checkContextMenuItem.Click += checkContextMenuItem_Click;
		uncheckContextMenuItem.Name = StringTable.ResolveString(1331105915);
		uncheckContextMenuItem.Size = new Size(127, 22);
		uncheckContextMenuItem.Text = StringTable.ResolveString(1331105950);
		uncheckContextMenuItem.Click += uncheckContextMenuItem_Click;
		contextSeparator2.Name = StringTable.ResolveString(1331105933);
		contextSeparator2.Size = new Size(124, 6);
		openFolderContextMenuItem.Name = StringTable.ResolveString(1331105968);
		openFolderContextMenuItem.Size = new Size(127, 22);
		openFolderContextMenuItem.Text = StringTable.ResolveString(1331106015);
		openFolderContextMenuItem.Click += openFolderContextMenuItem_Click;
		openFileContextMenuItem.Name = StringTable.ResolveString(1331106002);
		openFileContextMenuItem.Size = new Size(127, 22);
		openFileContextMenuItem.Text = StringTable.ResolveString(1331106039);
		openFileContextMenuItem.Click += openFileContextMenuItem_Click;
		searchToolButton.Image = (Image)resources.GetObject(StringTable.ResolveString(1331106016));
		searchToolButton.ImageTransparentColor = Color.Magenta;
		searchToolButton.Name = StringTable.ResolveString(1331106574);
		searchToolButton.Size = new Size(146, 22);
		searchToolButton.Text = StringTable.ResolveString(1331107790);
		searchToolButton.Click += searchToolButton_Click;
		toolSeparator1.Name = StringTable.ResolveString(1331106622);
		toolSeparator1.Size = new Size(6, 25);
		selectAllToolButton.Image = (Image)resources.GetObject(StringTable.ResolveString(1331106592));
		selectAllToolButton.ImageTransparentColor = Color.Magenta;
		selectAllToolButton.Name = StringTable.ResolveString(1331106635);
		selectAllToolButton.Size = new Size(149, 22);
		selectAllToolButton.Text = StringTable.ResolveString(1331107386);
		selectAllToolButton.Click += selectAllToolButton_Click;
		unselectAllToolButton.Image = (Image)resources.GetObject(StringTable.ResolveString(1331106672));
		unselectAllToolButton.ImageTransparentColor = Color.Magenta;
		unselectAllToolButton.Name = StringTable.ResolveString(1331106709);
		unselectAllToolButton.Size = new Size(162, 22);
		unselectAllToolButton.Text = StringTable.ResolveString(1331106748);
		unselectAllToolButton.Click += unselectAllToolButton_Click;
		toolSeparator2.Name = StringTable.ResolveString(1331106776);
		toolSeparator2.Size = new Size(6, 25);
		deleteSelectedToolButton.Image = (Image)resources.GetObject(StringTable.ResolveString(1331106754));
		deleteSelectedToolButton.ImageTransparentColor = Color.Magenta;
		deleteSelectedToolButton.Name = StringTable.ResolveString(1331106794);
		deleteSelectedToolButton.Size = new Size(197, 22);
		deleteSelectedToolButton.Text = StringTable.ResolveString(1331106324);
		deleteSelectedToolButton.Click += deleteSelectedToolButton_Click;
		toolStrip.Items.AddRange(new ToolStripItem[6] { searchToolButton, toolSeparator1, selectAllToolButton, unselectAllToolButton, toolSeparator2, deleteSelectedToolButton });
		toolStrip.Location = new System.Drawing.Point(0, 24);
		toolStrip.Name = StringTable.ResolveString(1331106351);
		toolStrip.Size = new Size(806, 25);
		toolStrip.TabIndex = 0;
		toolStrip.Text = StringTable.ResolveString(1331106351);
		AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(806, 466);
		Controls.Add(splitContainer);
		Controls.Add(statusStrip);
		Controls.Add(toolStrip);
		Controls.Add(menuStrip);
		MainMenuStrip = menuStrip;
		Name = StringTable.ResolveString(1331106392);
		StartPosition = FormStartPosition.CenterScreen;
		Text = StringTable.ResolveString(1331106382);
		Load += MainForm_Load;
		statusStrip.ResumeLayout(false);
		statusStrip.PerformLayout();
		splitContainer.Panel1.ResumeLayout(false);
		splitContainer.Panel1.PerformLayout();
		splitContainer.Panel2.ResumeLayout(false);
		splitContainer.ResumeLayout(false);
		((System.ComponentModel.ISupportInitialize)ResultGrid).EndInit();
		menuStrip.ResumeLayout(false);
		menuStrip.PerformLayout();
		resultContextMenu.ResumeLayout(false);
		toolStrip.ResumeLayout(false);
		toolStrip.PerformLayout();
		ResumeLayout(false);
		PerformLayout();
	}
}
