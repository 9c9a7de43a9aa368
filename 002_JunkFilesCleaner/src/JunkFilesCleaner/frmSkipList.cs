/*
 * Edits the folders and files that the scan skips. Initialize loads
 * Config.Instance.JunkSkipFolders and JunkSkipFiles into two single-column grids. The add and
 * delete buttons change only the grid rows. btnSave_Click clears both config lists, rebuilds them
 * from the rows and saves, so until then the grids are a working copy.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace JunkFilesCleaner
{
	public class frmSkipList : Form
	{
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// Read-only with no user-added rows, so every row comes from InsertSkipFolder and cell 0
		/// holds the folder path.
		/// </summary>
		private DataGridView dgvSkipFolders;
		private Button btnClose;
		private Button btnDeleteFile;
		private Button btnAddFile;
		/// <summary>
		/// Same layout as dgvSkipFolders, holding file paths filled by InsertSkipFile.
		/// </summary>
		private DataGridView dgvSkipFiles;
		private DataGridViewTextBoxColumn Column2;
		private Button btnAddFolder;
		private Button btnDeleteFolder;
		private FolderBrowserDialog fbdSkipFolder;
		/// <summary>
		/// Multiselect is on, so one Add File click can insert several paths.
		/// </summary>
		private OpenFileDialog ofdSkipFile;
		private Button btnSave;
		private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;

		protected override void Dispose(bool disposing)
		{
			if ( disposing ) {
			if (components != null) {
					components.Dispose();
					}}
			
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.dgvSkipFolders = new System.Windows.Forms.DataGridView();
			this.Column2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnDeleteFile = new System.Windows.Forms.Button();
			this.btnAddFile = new System.Windows.Forms.Button();
			this.dgvSkipFiles = new System.Windows.Forms.DataGridView();
			this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.btnAddFolder = new System.Windows.Forms.Button();
			this.btnDeleteFolder = new System.Windows.Forms.Button();
			this.fbdSkipFolder = new System.Windows.Forms.FolderBrowserDialog();
			this.ofdSkipFile = new System.Windows.Forms.OpenFileDialog();
			this.btnSave = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.dgvSkipFolders)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dgvSkipFiles)).BeginInit();
			this.SuspendLayout();
			// 
			// dgvSkipFolders
			// 
			this.dgvSkipFolders.AllowUserToAddRows = false;
			this.dgvSkipFolders.AllowUserToDeleteRows = false;
			this.dgvSkipFolders.AllowUserToOrderColumns = true;
			this.dgvSkipFolders.AllowUserToResizeRows = false;
			this.dgvSkipFolders.BackgroundColor = System.Drawing.SystemColors.Control;
			this.dgvSkipFolders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvSkipFolders.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
									this.Column2});
			this.dgvSkipFolders.Location = new System.Drawing.Point(12, 12);
			this.dgvSkipFolders.MultiSelect = false;
			this.dgvSkipFolders.Name = "dgvSkipFolders";
			this.dgvSkipFolders.ReadOnly = true;
			this.dgvSkipFolders.RowHeadersVisible = false;
			this.dgvSkipFolders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvSkipFolders.ShowEditingIcon = false;
			this.dgvSkipFolders.Size = new System.Drawing.Size(314, 154);
			this.dgvSkipFolders.TabIndex = 17;
			// 
			// Column2
			// 
			this.Column2.HeaderText = "Skip Folders";
			this.Column2.MinimumWidth = 100;
			this.Column2.Name = "Column2";
			this.Column2.ReadOnly = true;
			this.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.Column2.Width = 290;
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(332, 347);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(86, 23);
			this.btnClose.TabIndex = 16;
			this.btnClose.Text = "&Cancel";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnDeleteFile
			// 
			this.btnDeleteFile.Location = new System.Drawing.Point(332, 208);
			this.btnDeleteFile.Name = "btnDeleteFile";
			this.btnDeleteFile.Size = new System.Drawing.Size(86, 23);
			this.btnDeleteFile.TabIndex = 15;
			this.btnDeleteFile.Text = "Delete Fil&e";
			this.btnDeleteFile.UseVisualStyleBackColor = true;
			this.btnDeleteFile.Click += new System.EventHandler(this.btnDeleteFile_Click);
			// 
			// btnAddFile
			// 
			this.btnAddFile.Location = new System.Drawing.Point(332, 179);
			this.btnAddFile.Name = "btnAddFile";
			this.btnAddFile.Size = new System.Drawing.Size(86, 23);
			this.btnAddFile.TabIndex = 14;
			this.btnAddFile.Text = "Add F&ile";
			this.btnAddFile.UseVisualStyleBackColor = true;
			this.btnAddFile.Click += new System.EventHandler(this.btnAddFile_Click);
			// 
			// dgvSkipFiles
			// 
			this.dgvSkipFiles.AllowUserToAddRows = false;
			this.dgvSkipFiles.AllowUserToDeleteRows = false;
			this.dgvSkipFiles.AllowUserToOrderColumns = true;
			this.dgvSkipFiles.AllowUserToResizeRows = false;
			this.dgvSkipFiles.BackgroundColor = System.Drawing.SystemColors.Control;
			this.dgvSkipFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvSkipFiles.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
									this.dataGridViewTextBoxColumn1});
			this.dgvSkipFiles.Location = new System.Drawing.Point(12, 180);
			this.dgvSkipFiles.MultiSelect = false;
			this.dgvSkipFiles.Name = "dgvSkipFiles";
			this.dgvSkipFiles.ReadOnly = true;
			this.dgvSkipFiles.RowHeadersVisible = false;
			this.dgvSkipFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvSkipFiles.ShowEditingIcon = false;
			this.dgvSkipFiles.Size = new System.Drawing.Size(314, 154);
			this.dgvSkipFiles.TabIndex = 18;
			// 
			// dataGridViewTextBoxColumn1
			// 
			this.dataGridViewTextBoxColumn1.HeaderText = "Skip Files";
			this.dataGridViewTextBoxColumn1.MinimumWidth = 100;
			this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
			this.dataGridViewTextBoxColumn1.ReadOnly = true;
			this.dataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.dataGridViewTextBoxColumn1.Width = 290;
			// 
			// btnAddFolder
			// 
			this.btnAddFolder.Location = new System.Drawing.Point(332, 10);
			this.btnAddFolder.Name = "btnAddFolder";
			this.btnAddFolder.Size = new System.Drawing.Size(86, 23);
			this.btnAddFolder.TabIndex = 21;
			this.btnAddFolder.Text = "&Add Folder";
			this.btnAddFolder.UseVisualStyleBackColor = true;
			this.btnAddFolder.Click += new System.EventHandler(this.btnAddFolder_Click);
			// 
			// btnDeleteFolder
			// 
			this.btnDeleteFolder.Location = new System.Drawing.Point(332, 39);
			this.btnDeleteFolder.Name = "btnDeleteFolder";
			this.btnDeleteFolder.Size = new System.Drawing.Size(86, 23);
			this.btnDeleteFolder.TabIndex = 22;
			this.btnDeleteFolder.Text = "Delete F&older";
			this.btnDeleteFolder.UseVisualStyleBackColor = true;
			this.btnDeleteFolder.Click += new System.EventHandler(this.btnDeleteFolder_Click);
			// 
			// ofdSkipFile
			// 
			this.ofdSkipFile.FileName = "*.*";
			this.ofdSkipFile.Multiselect = true;
			// 
			// btnSave
			// 
			this.btnSave.Location = new System.Drawing.Point(240, 347);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(86, 23);
			this.btnSave.TabIndex = 23;
			this.btnSave.Text = "&Save";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// frmSkipList
			// 
			this.AcceptButton = this.btnSave;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnClose;
			this.ClientSize = new System.Drawing.Size(425, 378);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.btnDeleteFolder);
			this.Controls.Add(this.btnAddFolder);
			this.Controls.Add(this.dgvSkipFiles);
			this.Controls.Add(this.dgvSkipFolders);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnDeleteFile);
			this.Controls.Add(this.btnAddFile);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmSkipList";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "frmSkipList";
			((System.ComponentModel.ISupportInitialize)(this.dgvSkipFolders)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dgvSkipFiles)).EndInit();
			this.ResumeLayout(false);
		}
		public frmSkipList()
		{
			InitializeComponent();
			Initialize();
		}
		
		/// <summary>
		/// DoEvents after each row lets the form keep handling messages while a long list loads.
		/// </summary>
		private void Initialize()
		{
			Text = "Edit Files and Folders to be skipped in scan";
			Icon = Properties.Resources.ICO_APPLICATION;

			foreach (JunkSkipFolder folder in Config.Instance.JunkSkipFolders)
			{
				InsertSkipFolder(folder);
				System.Windows.Forms.Application.DoEvents();
			}
			
			foreach (JunkSkipFile file in Config.Instance.JunkSkipFiles)
			{
				InsertSkipFile(file);
				System.Windows.Forms.Application.DoEvents();
			}
		}

		/// <summary>
		/// Adds a skip folder to datagrid view
		/// </summary>
		void InsertSkipFolder(JunkSkipFolder folder) {
			// A single text cell matches the grid's one column; the add and save handlers read it
			// back as Cells[0].
			DataGridViewRow dgr = new DataGridViewRow();
			DataGridViewTextBoxCell cell = new DataGridViewTextBoxCell();
			cell.Value = folder.FolderName;
			dgr.Cells.Add(cell);
			dgvSkipFolders.Rows.Add(dgr);
		}
		
		/// <summary>
		/// Adds a skip file to datagridview
		/// </summary>
		void InsertSkipFile(JunkSkipFile file) {
			DataGridViewRow dgr = new DataGridViewRow();
			DataGridViewTextBoxCell cell = new DataGridViewTextBoxCell();
			cell.Value = file.FileName;
			dgr.Cells.Add(cell);
			dgvSkipFiles.Rows.Add(dgr);
		}

		
		void btnAddFolder_Click(object sender, EventArgs e)
		{
			const string duplicateFolder = "There is such folder in skip list.";
			const string caption = "Information";
			if (fbdSkipFolder.ShowDialog(this) == DialogResult.OK) {
				string folder = fbdSkipFolder.SelectedPath;
				// Checked against the rows, not the saved list: Save turns the rows into the list.
				JunkSkipFolders listed = new JunkSkipFolders();
				foreach (DataGridViewRow dgr in dgvSkipFolders.Rows)
					listed.Add(new JunkSkipFolder(dgr.Cells[0].Value.ToString()));
				// A duplicate only shows a message; nothing is added.
				if (listed.Contains(folder)) {
					MessageBox.Show(this, duplicateFolder, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
					return;
				}
				JunkSkipFolder skipFolder = new JunkSkipFolder(folder);
				InsertSkipFolder(skipFolder);
			}
		}
		
		void btnDeleteFolder_Click(object sender, EventArgs e)
		{
			// MultiSelect is off, so at most one row is selected and only that row is removed.
			if (dgvSkipFolders.SelectedRows.Count > 0) {
				DataGridViewRow dgr = dgvSkipFolders.SelectedRows[0];
				DataGridViewTextBoxCell cell =  (DataGridViewTextBoxCell)dgr.Cells[0];
				string folder = cell.Value.ToString();
				dgvSkipFolders.Rows.Remove(dgr);
			}
		}
		
		void btnAddFile_Click(object sender, EventArgs e)
		{
			if (ofdSkipFile.ShowDialog(this) == DialogResult.OK) {             
				JunkSkipFiles listed = new JunkSkipFiles();
				foreach (DataGridViewRow dgr in dgvSkipFiles.Rows)
					listed.Add(new JunkSkipFile(dgr.Cells[0].Value.ToString()));
				// Each picked path is checked against the rows present before this click. Picking
				// three files where one is listed shows one message and adds two.
				foreach (string path in ofdSkipFile.FileNames) {
					if (listed.Contains(path)) {
						MessageBox.Show(this , "There is such file in skip list."
						                , "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
						// continue, so one duplicate does not stop the remaining picks.
						continue;
					}
					JunkSkipFile file = new JunkSkipFile(path);
					InsertSkipFile(file);
				}
			}
		}
		
		void btnDeleteFile_Click(object sender, EventArgs e)
		{
			if (dgvSkipFiles.SelectedRows.Count > 0) {
				DataGridViewRow dgr = dgvSkipFiles.SelectedRows[0];
				DataGridViewTextBoxCell cell =  (DataGridViewTextBoxCell)dgr.Cells[0];
				string file = cell.Value.ToString();
				dgvSkipFiles.Rows.Remove(dgr);
			}
		}
		
		/// <summary>
		/// Closing without Save discards every grid edit, since the config lists are written only
		/// in btnSave_Click.
		/// </summary>
		void btnClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}
		
		void btnSave_Click(object sender, EventArgs e)
		{                                 
			try
			{
				// Clearing and then rebuilding makes each config list match its grid row for row,
				// order included; removing a row is how an entry leaves the config.
				Config.Instance.JunkSkipFolders.Clear();
				
				foreach (DataGridViewRow dgr in dgvSkipFolders.Rows) {
					DataGridViewTextBoxCell cell =  (DataGridViewTextBoxCell)dgr.Cells[0];
					JunkSkipFolder folder = new JunkSkipFolder(cell.Value.ToString());
					Config.Instance.JunkSkipFolders.Add(folder);
				}
				
				Config.Instance.JunkSkipFiles.Clear();
				
				foreach (DataGridViewRow dgr in dgvSkipFiles.Rows) {
					DataGridViewTextBoxCell cell =  (DataGridViewTextBoxCell)dgr.Cells[0];
					JunkSkipFile file = new JunkSkipFile(cell.Value.ToString());
					Config.Instance.JunkSkipFiles.Add(file);
				}
				
				// Config.Save tells the user of a failed save. Any exception while rebuilding is
				// swallowed, and the dialog closes either way.
				Config.Save();
			}
			catch
			{
			}
			
			this.Close();
		}
	}
}
