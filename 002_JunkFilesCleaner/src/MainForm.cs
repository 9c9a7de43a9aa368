/*
 * Lets the user edit two skip lists, one of folders and one of files, held in
 * CleanerSettings.Current. The constructor builds the controls, then LoadSettings copies each
 * saved entry into a one-column grid. The add and remove buttons change only the grids. The
 * settings lists are replaced from the grid rows and saved only when OK is pressed, while Cancel
 * closes the form and leaves them untouched.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

public sealed class MainForm : Form
{
	private DataGridView skipFoldersGrid;

	private Button cancelButton;

	private Button removeFileButton;

	private Button addFileButton;

	private DataGridView skipFilesGrid;

	private Button addFolderButton;

	private Button removeFolderButton;

	private FolderBrowserDialog folderBrowserDialog;

	private OpenFileDialog openFileDialog;

	private Button okButton;

	private DataGridViewTextBoxColumn folderColumn;

	private DataGridViewTextBoxColumn fileColumn;

	private IContainer components = null;

	public MainForm()
	{
		this.InitializeComponent();
		this.LoadSettings();
	}

	private void LoadSettings()
	{
		// Replaces the title that InitializeComponent set, because the constructor calls this
		// method afterward.
		this.Text = "ฝฆ!๗๗\n\u0011F้{&v_ๅ7Yh\u001BI\u0004:\f็E\u007F[๛\u0010Kว๖ๅ\u0002l^dA]>๑Hฏ";
		this.Icon = AppIcons.cb();
		foreach (SerializableText folder in CleanerSettings.Current.SkipFolders)
		{
			this.AddFolderRow(folder);
			// Lets pending window messages run between rows while the grids fill.
			System.Windows.Forms.Application.DoEvents();
		}
		foreach (SerializedText file in CleanerSettings.Current.SkipFiles)
		{
			this.AddFileRow(file);
			System.Windows.Forms.Application.DoEvents();
		}
	}

	private void AddFolderRow(SerializableText folder)
	{
		DataGridViewRow dataGridViewRow = new DataGridViewRow();
		DataGridViewTextBoxCell dataGridViewTextBoxCell = new DataGridViewTextBoxCell()
		{
			Value = folder.Value
		};
		dataGridViewRow.Cells.Add(dataGridViewTextBoxCell);
		this.skipFoldersGrid.Rows.Add(dataGridViewRow);
	}

	private void AddFileRow(SerializedText file)
	{
		DataGridViewRow dataGridViewRow = new DataGridViewRow();
		DataGridViewTextBoxCell dataGridViewTextBoxCell = new DataGridViewTextBoxCell()
		{
			Value = file.Text
		};
		dataGridViewRow.Cells.Add(dataGridViewTextBoxCell);
		this.skipFilesGrid.Rows.Add(dataGridViewRow);
	}

	private void AddFolderButton_Click(object sender, EventArgs e)
	{
		if (this.folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
		{
			string selectedPath = this.folderBrowserDialog.SelectedPath;
			// The duplicate test looks at the settings list, which only OK rewrites, not at rows
			// already added in this dialog.
			if (CleanerSettings.Current.SkipFolders.Contains(selectedPath))
			{
				System.Windows.Forms.MessageBox.Show(this, "\\@H௺๓ำ$\":ๅ|ๅ)ޟ_{b~dy>.\u0002GC!]{o$\u0004\u0007?cGrM]m?Lb:|ᬂ ԡࢩܳᾬยฒ'O\u0011ศ_zzf)ް=r\b\u0018ܡِሩร*S\u0006'P<oฐเ\u001CE\tp+ฑ๘ๆษฑๆDC\u0015G?ு๐", "mbHก๔#", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
			}
			else
			{
				SerializableText folder = new SerializableText(selectedPath);
				this.AddFolderRow(folder);
			}
		}
	}

	private void RemoveFolderButton_Click(object sender, EventArgs e)
	{
		// MultiSelect is off and whole rows are selected, so at most one row is removed; with
		// nothing selected the click does nothing.
		if (this.skipFoldersGrid.SelectedRows.Count > 0)
		{
			DataGridViewRow item = this.skipFoldersGrid.SelectedRows[0];
			this.skipFoldersGrid.Rows.Remove(item);
		}
	}

	private void AddFileButton_Click(object sender, EventArgs e)
	{
		if (this.openFileDialog.ShowDialog(this) == DialogResult.OK)
		{
			// Multiselect is on, so every selected file is checked and added.
			foreach (string fileName in this.openFileDialog.FileNames)
			{
				// As with folders, each chosen file is checked against the saved list, so one pick
				// can add some files and report others.
				if (CleanerSettings.Current.SkipFiles.Contains(fileName))
				{
					System.Windows.Forms.MessageBox.Show(this, "{ฆ)צ๛G๒<तोภPl=EอO\u0003G:s\u000Bฏthaพe\u001A\u001F\u0001ๅฆ Mty๏\u0010฼&ฯื]\u007Fฺ\u001Eอ้\f>ษz8/ฬxn075nAฏ", "mbHก๔#", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
				}
				else
				{
					SerializedText file = new SerializedText(fileName);
					this.AddFileRow(file);
				}
			}
		}
	}

	private void RemoveFileButton_Click(object sender, EventArgs e)
	{
		if (this.skipFilesGrid.SelectedRows.Count > 0)
		{
			DataGridViewRow item = this.skipFilesGrid.SelectedRows[0];
			this.skipFilesGrid.Rows.Remove(item);
		}
	}

	private void CancelButton_Click(object sender, EventArgs e)
	{
		this.Close();
	}

	private void OkButton_Click(object sender, EventArgs e)
	{
		try
		{
			// Clearing first and then re-adding every row in grid order makes the saved lists
			// mirror the grids exactly, including their order.
			CleanerSettings.Current.SkipFolders.Clear();
			foreach (DataGridViewRow row in this.skipFoldersGrid.Rows)
			{
				DataGridViewCell cell = row.Cells[0];
				SerializableText folder = new SerializableText(((DataGridViewTextBoxCell)cell).Value.ToString());
				CleanerSettings.Current.SkipFolders.Add(folder);
			}
			CleanerSettings.Current.SkipFiles.Clear();
			foreach (DataGridViewRow dataGridViewRow in this.skipFilesGrid.Rows)
			{
				DataGridViewCell dataGridViewCell = dataGridViewRow.Cells[0];
				SerializedText file = new SerializedText(((DataGridViewTextBoxCell)dataGridViewCell).Value.ToString());
				CleanerSettings.Current.SkipFiles.Add(file);
			}
			CleanerSettings.Save();
		}
		catch
		{
		}
		// Runs whether or not saving succeeded; an exception is swallowed with no message to the
		// user.
		this.Close();
	}

	/// <summary>
	/// Releases designer components if any exist; components stays null here because
	/// InitializeComponent never assigns it.
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Two read-only 314x154 grids sit at the left, at y 12 and y 180, with the buttons in a column
	/// at x 332. AcceptButton and CancelButton make Enter click OK and Escape click Cancel.
	/// </summary>
	private void InitializeComponent()
	{
		this.skipFoldersGrid = new DataGridView();
		this.folderColumn = new DataGridViewTextBoxColumn();
		this.cancelButton = new Button();
		this.removeFileButton = new Button();
		this.addFileButton = new Button();
		this.skipFilesGrid = new DataGridView();
		this.fileColumn = new DataGridViewTextBoxColumn();
		this.addFolderButton = new Button();
		this.removeFolderButton = new Button();
		this.folderBrowserDialog = new FolderBrowserDialog();
		this.openFileDialog = new OpenFileDialog();
		this.okButton = new Button();
		((System.ComponentModel.ISupportInitialize)this.skipFoldersGrid).BeginInit();
		((System.ComponentModel.ISupportInitialize)this.skipFilesGrid).BeginInit();
		this.SuspendLayout();
		this.skipFoldersGrid.AllowUserToAddRows = false;
		this.skipFoldersGrid.AllowUserToDeleteRows = false;
		this.skipFoldersGrid.AllowUserToOrderColumns = true;
		this.skipFoldersGrid.AllowUserToResizeRows = false;
		this.skipFoldersGrid.BackgroundColor = SystemColors.Control;
		this.skipFoldersGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		DataGridViewColumnCollection columns = this.skipFoldersGrid.Columns;
		DataGridViewColumn[] dataGridViewColumnArray = new DataGridViewColumn[] { this.folderColumn };
		columns.AddRange(dataGridViewColumnArray);
		this.skipFoldersGrid.Location = new Point(12, 12);
		this.skipFoldersGrid.MultiSelect = false;
		this.skipFoldersGrid.Name = "\u0017H>\u000F$\n4LN\b";
		this.skipFoldersGrid.ReadOnly = true;
		this.skipFoldersGrid.RowHeadersVisible = false;
		this.skipFoldersGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
		this.skipFoldersGrid.ShowEditingIcon = false;
		this.skipFoldersGrid.Size = new System.Drawing.Size(314, 154);
		this.skipFoldersGrid.TabIndex = 17;
		this.folderColumn.HeaderText = "X_yMa#JjAทQ\rU\u0017p\nF';ฬัO+หะ\u001FUCx\u007F}";
		this.folderColumn.MinimumWidth = 100;
		this.folderColumn.Name = "࿸!l\\;2-U<";
		this.folderColumn.ReadOnly = true;
		this.folderColumn.Resizable = DataGridViewTriState.True;
		this.folderColumn.Width = 290;
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(332, 347);
		this.cancelButton.Name = "\u0017T$\u000E8_#o";
		this.cancelButton.Size = new System.Drawing.Size(86, 23);
		this.cancelButton.TabIndex = 16;
		this.cancelButton.Text = "ࢪź';@rJ+ߑኋຓeGd\"xไ\u0014ก9vฬ\u0017qé\u0017P";
		this.cancelButton.UseVisualStyleBackColor = true;
		this.cancelButton.Click += new EventHandler(this.CancelButton_Click);
		this.removeFileButton.Location = new Point(332, 208);
		this.removeFileButton.Name = "'侩^V9\u001D\"";
		this.removeFileButton.Size = new System.Drawing.Size(86, 23);
		this.removeFileButton.TabIndex = 15;
		this.removeFileButton.Text = "fฮ\u0006>RBO/ꑠ5>\u0019fE`";
		this.removeFileButton.UseVisualStyleBackColor = true;
		this.removeFileButton.Click += new EventHandler(this.RemoveFileButton_Click);
		this.addFileButton.Location = new Point(332, 179);
		this.addFileButton.Name = "좬~\u001CivfE0";
		this.addFileButton.Size = new System.Drawing.Size(86, 23);
		this.addFileButton.TabIndex = 14;
		this.addFileButton.Text = "E8ฤc8>ey&J6:(";
		this.addFileButton.UseVisualStyleBackColor = true;
		this.addFileButton.Click += new EventHandler(this.AddFileButton_Click);
		this.skipFilesGrid.AllowUserToAddRows = false;
		this.skipFilesGrid.AllowUserToDeleteRows = false;
		this.skipFilesGrid.AllowUserToOrderColumns = true;
		this.skipFilesGrid.AllowUserToResizeRows = false;
		this.skipFilesGrid.BackgroundColor = SystemColors.Control;
		this.skipFilesGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		DataGridViewColumnCollection dataGridViewColumnCollections = this.skipFilesGrid.Columns;
		dataGridViewColumnArray = new DataGridViewColumn[] { this.fileColumn };
		dataGridViewColumnCollections.AddRange(dataGridViewColumnArray);
		this.skipFilesGrid.Location = new Point(12, 180);
		this.skipFilesGrid.MultiSelect = false;
		this.skipFilesGrid.Name = "!\r;އ๽t\u001Fem㹝&X\u007F\u000E\"h.\u0000";
		this.skipFilesGrid.ReadOnly = true;
		this.skipFilesGrid.RowHeadersVisible = false;
		this.skipFilesGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
		this.skipFilesGrid.ShowEditingIcon = false;
		this.skipFilesGrid.Size = new System.Drawing.Size(314, 154);
		this.skipFilesGrid.TabIndex = 18;
		this.fileColumn.HeaderText = "vฐwpࢩ?/Nv\n\u0003Uw^II*ޖH7dܗcO(φUpปH\u000E";
		this.fileColumn.MinimumWidth = 100;
		this.fileColumn.Name = "yR'6֯`\u0017:\\";
		this.fileColumn.ReadOnly = true;
		this.fileColumn.Resizable = DataGridViewTriState.True;
		this.fileColumn.Width = 290;
		this.addFolderButton.Location = new Point(332, 10);
		this.addFolderButton.Name = "1Y 7\u0010Zf\u001B";
		this.addFolderButton.Size = new System.Drawing.Size(86, 23);
		this.addFolderButton.TabIndex = 21;
		this.addFolderButton.Text = "T\u0002\rQV!Kj0T\u0002,C\u0018fܺ\b@:+೾\u001Efฯ\u001D࿿\u0003r = ยผ9\u0014wxH\b";
		this.addFolderButton.UseVisualStyleBackColor = true;
		this.addFolderButton.Click += new EventHandler(this.AddFolderButton_Click);
		this.removeFolderButton.Location = new Point(332, 39);
		this.removeFolderButton.Name = "v:พฅ,b{+#ꈱU<9\u0000\'?y";
		this.removeFolderButton.Size = new System.Drawing.Size(86, 23);
		this.removeFolderButton.TabIndex = 22;
		this.removeFolderButton.Text = "XF ^OY)\u007F\u001Aตt\u0013*,X+ձࡩใ๑\u0016ç";
		this.removeFolderButton.UseVisualStyleBackColor = true;
		this.removeFolderButton.Click += new EventHandler(this.RemoveFolderButton_Click);
		this.openFileDialog.FileName = "nFc%!\u001A!=\u0019\u0007K)ñ\nqac6[l]Gน4 jฯ{T\u001Eବ.Fฤo";
		this.openFileDialog.Multiselect = true;
		this.okButton.Location = new Point(240, 347);
		this.okButton.Name = "4)ฆ\b.๡#ಟ\0067หQ:N\"GQ-5";
		this.okButton.Size = new System.Drawing.Size(86, 23);
		this.okButton.TabIndex = 23;
		this.okButton.Text = "'B7G/qIlA?a\f๙atC+";
		this.okButton.UseVisualStyleBackColor = true;
		this.okButton.Click += new EventHandler(this.OkButton_Click);
		this.AcceptButton = this.okButton;
		this.AutoScaleDimensions = new SizeF(6f, 13f);
		this.AutoScaleMode = AutoScaleMode.Font;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new System.Drawing.Size(425, 378);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.removeFolderButton);
		this.Controls.Add(this.addFolderButton);
		this.Controls.Add(this.skipFilesGrid);
		this.Controls.Add(this.skipFoldersGrid);
		this.Controls.Add(this.cancelButton);
		this.Controls.Add(this.removeFileButton);
		this.Controls.Add(this.addFileButton);
		this.FormBorderStyle = FormBorderStyle.FixedSingle;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "\u0010\t;>๑{z%*Pl\u0014W+\u0011ࡡଷฑำฟแ";
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "\u0010\t;>๑{z%*Pl\u0014W+\u0011ࡡଷฑำฟแ";
		((System.ComponentModel.ISupportInitialize)this.skipFoldersGrid).EndInit();
		((System.ComponentModel.ISupportInitialize)this.skipFilesGrid).EndInit();
		this.ResumeLayout(false);
	}
}
