/*
 * Dialog for editing the junk file masks. It copies Config.Instance.JunkFileTypes into a grid and
 * lets the user toggle, add and delete rows; only Save rebuilds the shared list from the rows and
 * writes the settings. Cancel closes without touching the shared list. Because the grid is
 * read-only, check boxes change only through the MouseDown handler or the Enable All and Disable
 * All buttons, and each change is followed by UpdateControls.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Snippets.System.Utils;

namespace JunkFilesCleaner
{
	public class frmJunkFilesMasks : Form
	{
		#region Private Members

		private IContainer components = null;
		private Button btnDelete;
		private Button btnAdd;
		private Button btnDisableAll;
		private Button btnEnableAll;
		private Button btnClose;
		private DataGridView dgvJunkFileMasks;
		private DataGridViewCheckBoxColumn Column1;
		private DataGridViewTextBoxColumn Column2;
		private DataGridViewTextBoxColumn Column3;
		private Button btnSave;

		#endregion

		#region Constructors

		public frmJunkFilesMasks()
		{
			InitializeComponent();
			Initialize();
		}

		#endregion

		#region Overrided Methods

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#endregion

		#region Windows Forms Designer generated code

		/// <summary>
		/// The grid and all its columns are read-only. Column1 holds the enable flag that every
		/// handler reads as Cells[0].
		/// </summary>
		private void InitializeComponent()
		{
			this.btnDelete = new System.Windows.Forms.Button();
			this.btnAdd = new System.Windows.Forms.Button();
			this.btnDisableAll = new System.Windows.Forms.Button();
			this.btnEnableAll = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.dgvJunkFileMasks = new System.Windows.Forms.DataGridView();
			this.Column1 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
			this.Column2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.Column3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.btnSave = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.dgvJunkFileMasks)).BeginInit();
			this.SuspendLayout();
			// 
			// btnDelete
			// 
			this.btnDelete.Location = new System.Drawing.Point(347, 307);
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.Size = new System.Drawing.Size(75, 23);
			this.btnDelete.TabIndex = 9;
			this.btnDelete.Text = "De&lete";
			this.btnDelete.UseVisualStyleBackColor = true;
			this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
			// 
			// btnAdd
			// 
			this.btnAdd.Location = new System.Drawing.Point(347, 278);
			this.btnAdd.Name = "btnAdd";
			this.btnAdd.Size = new System.Drawing.Size(75, 23);
			this.btnAdd.TabIndex = 8;
			this.btnAdd.Text = "&Add";
			this.btnAdd.UseVisualStyleBackColor = true;
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			// 
			// btnDisableAll
			// 
			this.btnDisableAll.Location = new System.Drawing.Point(347, 249);
			this.btnDisableAll.Name = "btnDisableAll";
			this.btnDisableAll.Size = new System.Drawing.Size(75, 23);
			this.btnDisableAll.TabIndex = 7;
			this.btnDisableAll.Text = "&Disable All";
			this.btnDisableAll.UseVisualStyleBackColor = true;
			this.btnDisableAll.Click += new System.EventHandler(this.btnDisableAll_Click);
			// 
			// btnEnableAll
			// 
			this.btnEnableAll.Location = new System.Drawing.Point(347, 220);
			this.btnEnableAll.Name = "btnEnableAll";
			this.btnEnableAll.Size = new System.Drawing.Size(75, 23);
			this.btnEnableAll.TabIndex = 6;
			this.btnEnableAll.Text = "&Enable All";
			this.btnEnableAll.UseVisualStyleBackColor = true;
			this.btnEnableAll.Click += new System.EventHandler(this.btnEnableAll_Click);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(347, 340);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 10;
			this.btnClose.Text = "&Cancel";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// dgvJunkFileMasks
			// 
			this.dgvJunkFileMasks.AllowUserToAddRows = false;
			this.dgvJunkFileMasks.AllowUserToDeleteRows = false;
			this.dgvJunkFileMasks.AllowUserToOrderColumns = true;
			this.dgvJunkFileMasks.AllowUserToResizeRows = false;
			this.dgvJunkFileMasks.BackgroundColor = System.Drawing.SystemColors.Control;
			this.dgvJunkFileMasks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvJunkFileMasks.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
                                                                                                     	this.Column1,
                                                                                                     	this.Column2,
                                                                                                     	this.Column3
                                                                                                     });
			this.dgvJunkFileMasks.Location = new System.Drawing.Point(12, 12);
			this.dgvJunkFileMasks.MultiSelect = false;
			this.dgvJunkFileMasks.Name = "dgvJunkFileMasks";
			this.dgvJunkFileMasks.ReadOnly = true;
			this.dgvJunkFileMasks.RowHeadersVisible = false;
			this.dgvJunkFileMasks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvJunkFileMasks.ShowEditingIcon = false;
			this.dgvJunkFileMasks.Size = new System.Drawing.Size(325, 318);
			this.dgvJunkFileMasks.TabIndex = 11;
			this.dgvJunkFileMasks.MouseDown += new System.Windows.Forms.MouseEventHandler(this.dgvJunkFileMasks_MouseDown);
			// 
			// Column1
			// 
			this.Column1.HeaderText = "";
			this.Column1.MinimumWidth = 20;
			this.Column1.Name = "Column1";
			this.Column1.ReadOnly = true;
			this.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			this.Column1.Width = 20;
			// 
			// Column2
			// 
			this.Column2.HeaderText = "File Mask";
			this.Column2.Name = "Column2";
			this.Column2.ReadOnly = true;
			this.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.Column2.Width = 140;
			// 
			// Column3
			// 
			this.Column3.HeaderText = "Description";
			this.Column3.Name = "Column3";
			this.Column3.ReadOnly = true;
			this.Column3.Width = 140;
			// 
			// btnSave
			// 
			this.btnSave.Location = new System.Drawing.Point(262, 340);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(75, 23);
			this.btnSave.TabIndex = 12;
			this.btnSave.Text = "&Save";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// frmJunkFilesMasks
			// 
			this.AcceptButton = this.btnSave;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnClose;
			this.ClientSize = new System.Drawing.Size(430, 371);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.dgvJunkFileMasks);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnDelete);
			this.Controls.Add(this.btnAdd);
			this.Controls.Add(this.btnDisableAll);
			this.Controls.Add(this.btnEnableAll);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmJunkFilesMasks";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "frmJunkFilesMasks";
			this.Load += new System.EventHandler(this.frmJunkFilesMasks_Load);
			((System.ComponentModel.ISupportInitialize)(this.dgvJunkFileMasks)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion

		#region Private Methods

		private void Initialize()
		{
			Text = AppInfo.ProductName() + " - Edit Custom Junk File Masks";
			Icon = JunkFilesCleaner.Properties.Resources.ICO_APPLICATION;
		}

		/// <summary>
		/// Builds the cells in the order enable, mask, description; the handlers read them back by
		/// positions 0, 1 and 2.
		/// </summary>
		private void InsertJunkFileType(JunkFileType file)
		{
			DataGridViewRow row = new DataGridViewRow();
			DataGridViewCheckBoxCell enableCell = new DataGridViewCheckBoxCell();
			enableCell.Value = file.Enable;
			row.Cells.Add(enableCell);
			DataGridViewTextBoxCell maskCell = new DataGridViewTextBoxCell();
			maskCell.Value = file.Mask;
			row.Cells.Add(maskCell);
			DataGridViewTextBoxCell descrCell = new DataGridViewTextBoxCell();
			descrCell.Value = file.Descr;
			row.Cells.Add(descrCell);
			dgvJunkFileMasks.Rows.Add(row);
		}

		/// <summary>
		/// DoEvents after each row keeps the window responsive while a long list loads. The buttons
		/// are set once, after all rows exist.
		/// </summary>
		private void frmJunkFilesMasks_Load(object sender, EventArgs e)
		{
			foreach (JunkFileType file in Config.Instance.JunkFileTypes)
			{
				InsertJunkFileType(file);
				Application.DoEvents();
			}
			UpdateControls();
		}

		private ArrayList GetCheckedJunkFileMasks()
		{
			ArrayList list = new ArrayList();
			foreach (DataGridViewRow row in dgvJunkFileMasks.Rows)
			{
				DataGridViewCheckBoxCell cell = (DataGridViewCheckBoxCell)row.Cells[0];
				if (Boolean.Parse(cell.Value.ToString()))
					list.Add(row);
			}
			return list;
		}

		/// <summary>
		/// Enable All is on while some row is unchecked, and Disable All while some row is checked.
		/// For example, 5 rows with 2 checked enables both, while 5 with 5 checked enables only
		/// Disable All. Add and Save are never changed here.
		/// </summary>
		private void UpdateControls()
		{
			ArrayList checkedMasks = GetCheckedJunkFileMasks();
			int checkedCount = checkedMasks.Count;

			int count = dgvJunkFileMasks.Rows.Count;
			if (count == 0)
			{
				btnEnableAll.Enabled = false;
				btnDisableAll.Enabled = false;
				btnDelete.Enabled = false;
				return;
			}
			if (count > 0)
			{
				btnDelete.Enabled = true;
				if (checkedCount == 0)
				{
					btnEnableAll.Enabled = true;
					btnDisableAll.Enabled = false;
					return;
				}
				if (count > checkedCount)
				{
					btnEnableAll.Enabled = true;
					btnDisableAll.Enabled = true;
					return;
				}
				if (count == checkedCount)
				{
					btnEnableAll.Enabled = false;
					btnDisableAll.Enabled = true;
					return;
				}
			}
		}

		private void SelectAllJunkFiles(bool value)
		{
			foreach (DataGridViewRow row in dgvJunkFileMasks.Rows)
			{
				DataGridViewCheckBoxCell cell = (DataGridViewCheckBoxCell)row.Cells[0];
				cell.Value = value;
			}

			UpdateControls();
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Any mouse button selects the row under the pointer, but only a left click in column 0
		/// flips its check box. Clicks on headers or empty space give RowIndex -1 and are ignored.
		/// </summary>
		private void dgvJunkFileMasks_MouseDown(object sender, MouseEventArgs e)
		{
			DataGridView.HitTestInfo info = dgvJunkFileMasks.HitTest(e.X, e.Y);
			if (info.RowIndex != -1)
			{
				DataGridViewRow row = dgvJunkFileMasks.Rows[info.RowIndex];
				row.Selected = true;
				// With MultiSelect off, selecting the row above leaves it as the only selected
				// row, so SelectedRows[0] is the clicked row.
				DataGridViewCheckBoxCell cell = (DataGridViewCheckBoxCell)dgvJunkFileMasks.SelectedRows[0].Cells[0];
				bool value = Boolean.Parse(cell.Value.ToString());
				if (e.Button == MouseButtons.Left && info.ColumnIndex == 0)
				{
					cell.Value = !value;
					UpdateControls();
				}
			}
		}

		private void btnEnableAll_Click(object sender, EventArgs e)
		{
			SelectAllJunkFiles(true);
			UpdateControls();
		}

		private void btnDisableAll_Click(object sender, EventArgs e)
		{
			SelectAllJunkFiles(false);
			UpdateControls();
		}

		/// <summary>
		/// The mask is trimmed, then rejected if it is empty, exactly "*.*", or equal to an
		/// existing row's mask. The comparison is case-sensitive, so "*.TMP" is accepted next to
		/// "*.tmp". New rows start enabled.
		/// </summary>
		private void btnAdd_Click(object sender, EventArgs e)
		{
			frmAddJunkFileMask dlg = new frmAddJunkFileMask();
			if (DialogResult.OK == dlg.ShowDialog(this))
			{
				string mask = dlg.FileMask.Trim();
				string descr = dlg.FileDescr.Trim();
				if (mask == "")
				{
					MessageBox.Show(this, "You must specified file mask.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return;
				}
				if (mask == "*.*")
				{
					MessageBox.Show(this, "The file maks is invalid.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return;
				}
				// Checked against the rows, not the saved list: Save turns the rows into the list.
				bool listed = false;
				foreach (DataGridViewRow row in dgvJunkFileMasks.Rows)
					listed |= row.Cells[1].Value.ToString() == mask;
				if (listed)
				{
					MessageBox.Show(this, "This file maks exists.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
					return;
				}
				JunkFileType file = new JunkFileType(mask, descr, true);
				InsertJunkFileType(file);
				UpdateControls();
			}
		}

		/// <summary>
		/// Removes the one selected row; the list in Config changes only on Save.
		/// </summary>
		private void btnDelete_Click(object sender, EventArgs e)
		{
			if (dgvJunkFileMasks.SelectedRows.Count > 0)
			{
				dgvJunkFileMasks.Rows.Remove(dgvJunkFileMasks.SelectedRows[0]);
				UpdateControls();
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Clears the shared list and refills it in the grid's row order. Cells are read by column
		/// index, so columns the user dragged into another order still map correctly. The form
		/// closes even if saving fails, since Save reports its own errors.
		/// </summary>
		private void btnSave_Click(object sender, EventArgs e)
		{
			Config.Instance.JunkFileTypes.Clear();
			foreach (DataGridViewRow row in dgvJunkFileMasks.Rows)
			{
				DataGridViewCheckBoxCell enableCell = (DataGridViewCheckBoxCell)row.Cells[0];
				bool enabled = Boolean.Parse(enableCell.Value.ToString());

				DataGridViewTextBoxCell maskCell = (DataGridViewTextBoxCell)row.Cells[1];
				string mask = maskCell.Value.ToString();

				DataGridViewTextBoxCell descrCell = (DataGridViewTextBoxCell)row.Cells[2];
				string descr = descrCell.Value.ToString();

				Config.Instance.JunkFileTypes.Add(new JunkFileType(mask, descr, enabled));
			}
			try
			{
				Config.Save();
			}
			catch {}
			Close();
		}

		#endregion
	}
}
