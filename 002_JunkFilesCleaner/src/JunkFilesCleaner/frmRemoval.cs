/*
 * Lets the user choose how found junk is removed: permanently, to the Recycle Bin, or moved to a
 * folder. Initialize copies the current choice from Config.Instance into the radio buttons.
 * rad_CheckedChanged enables the folder box and browse button only while the move option is
 * checked. btnSave_Click writes the choice back, calls Config.Save and closes the dialog.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

using Snippets.System.Utils;

namespace JunkFilesCleaner
{
	public class frmRemoval : Form
	{
		private System.ComponentModel.IContainer components;
		private Button btnOpenDir;
		/// <summary>
		/// Read-only, so its text comes only from the config, the default path or the browse
		/// dialog.
		/// </summary>
		private TextBox txtMoveFolder;
		private RadioButton radMoveRB;
		private RadioButton radMoveFolder;
		private RadioButton radPermanenlty;
		private Label label1;
		private Button btnSave;
		private Button btnClose;
		private FolderBrowserDialog folderBrowserDialog1;
		public frmRemoval()
		{
			InitializeComponent();
			Initialize();
		}
		/// <summary>
		/// Runs after InitializeComponent, which checks radPermanenlty; a JunkDeleteType matching
		/// none of the cases below leaves that option selected. The path box is filled from the
		/// config only for MoveToFolder.
		/// </summary>
		public void Initialize()
		{
			Text = "Junk Files and Folders Removal Options";
			Icon = Properties.Resources.ICO_APPLICATION;
			switch (Config.Instance.JunkDeleteType)
			{
				case JunkDeleteType.Recycle:
					radMoveRB.Checked = true;
					break;
				case JunkDeleteType.Delete:
					radPermanenlty.Checked = true;
					break;
				case JunkDeleteType.MoveToFolder:
					radMoveFolder.Checked = true;
					this.txtMoveFolder.Text = Config.Instance.JunkDeleteTypeMovePath;
					radMoveFolder.Enabled = true;
					break;
			}
			// Checking the already checked radPermanenlty raises no change event.
			rad_CheckedChanged(this, EventArgs.Empty);
			
			// Default target is JFCRemoval under the startup directory, e.g. "C:\App\JFCRemoval"
			// when StartupPath is "C:\App".
			if (txtMoveFolder.Text.Length == 0)
				txtMoveFolder.Text = System.Windows.Forms.Application.StartupPath + "\\JFCRemoval";
		}
		
		void frmRemoval_Load(object sender, EventArgs e)
		{
			
		}
		
		void btnSave_Click(object sender, EventArgs e)
		{
			const string warningMessage = "Specified folder is invalid!";
			
			// Only the move option touches the disk; the other two just set the enum.
			if (radPermanenlty.Checked)
				Config.Instance.JunkDeleteType = JunkDeleteType.Delete;
			else if (radMoveRB.Checked)
				Config.Instance.JunkDeleteType = JunkDeleteType.Recycle;
			else
			{
				try
				{
					// The folder is created before anything is stored, so an unusable path throws
					// here and the config keeps its old values.
					if (!Directory.Exists(txtMoveFolder.Text))
						Directory.CreateDirectory(txtMoveFolder.Text);
						
					Config.Instance.JunkDeleteType = JunkDeleteType.MoveToFolder;
					Config.Instance.JunkDeleteTypeMovePath = txtMoveFolder.Text;
				}
				catch
				{
					MessageBox.Show(this, warningMessage, "Error", 
					                MessageBoxButtons.OK, MessageBoxIcon.Error);
					txtMoveFolder.Focus();
					
					this.Cursor = Cursors.Default;
					// Returns without closing, so the user can browse to another folder and save
					// again.
					return;
				}
			}
			try {
				// Config.Save tells the user of a failed save, and the dialog closes. The choice
				// already stands in Config.Instance.
				Config.Save();
			}catch{
			}
			this.Close();
		}
		
		void btnClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}
		
		void btnOpenDir_Click(object sender, EventArgs e)
		{
			if (folderBrowserDialog1.ShowDialog() == DialogResult.OK)
			{
				txtMoveFolder.Text = folderBrowserDialog1.SelectedPath;
			}
		}
		
		/// <summary>
		/// Shared CheckedChanged handler for all three radio buttons.
		/// </summary>
		void rad_CheckedChanged(object sender, EventArgs e)
		{
			if (radMoveFolder.Checked)
			{
				txtMoveFolder.Enabled = true;
				btnOpenDir.Enabled = true;
			}
			else
			{
				txtMoveFolder.Enabled = false;
				btnOpenDir.Enabled = false;
			}
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing){
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			this.btnOpenDir = new System.Windows.Forms.Button();
			this.txtMoveFolder = new System.Windows.Forms.TextBox();
			this.radMoveRB = new System.Windows.Forms.RadioButton();
			this.radMoveFolder = new System.Windows.Forms.RadioButton();
			this.radPermanenlty = new System.Windows.Forms.RadioButton();
			this.label1 = new System.Windows.Forms.Label();
			this.btnSave = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.folderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
			this.SuspendLayout();
			// 
			// btnOpenDir
			// 
			this.btnOpenDir.Location = new System.Drawing.Point(309, 105);
			this.btnOpenDir.Name = "btnOpenDir";
			this.btnOpenDir.Size = new System.Drawing.Size(75, 23);
			this.btnOpenDir.TabIndex = 15;
			this.btnOpenDir.Text = "...";
			this.btnOpenDir.UseVisualStyleBackColor = true;
			this.btnOpenDir.Click += new System.EventHandler(this.btnOpenDir_Click);
			// 
			// txtMoveFolder
			// 
			this.txtMoveFolder.Location = new System.Drawing.Point(12, 107);
			this.txtMoveFolder.Name = "txtMoveFolder";
			this.txtMoveFolder.ReadOnly = true;
			this.txtMoveFolder.Size = new System.Drawing.Size(291, 20);
			this.txtMoveFolder.TabIndex = 14;
			// 
			// radMoveRB
			// 
			this.radMoveRB.AutoSize = true;
			this.radMoveRB.Location = new System.Drawing.Point(12, 61);
			this.radMoveRB.Name = "radMoveRB";
			this.radMoveRB.Size = new System.Drawing.Size(145, 17);
			this.radMoveRB.TabIndex = 13;
			this.radMoveRB.Text = "Move files to Recycle Bin";
			this.radMoveRB.UseVisualStyleBackColor = true;
			this.radMoveRB.CheckedChanged += new System.EventHandler(this.rad_CheckedChanged);
			// 
			// radMoveFolder
			// 
			this.radMoveFolder.AutoSize = true;
			this.radMoveFolder.Location = new System.Drawing.Point(12, 84);
			this.radMoveFolder.Name = "radMoveFolder";
			this.radMoveFolder.Size = new System.Drawing.Size(138, 17);
			this.radMoveFolder.TabIndex = 12;
			this.radMoveFolder.Text = "Move to specified folder";
			this.radMoveFolder.UseVisualStyleBackColor = true;
			this.radMoveFolder.CheckedChanged += new System.EventHandler(this.rad_CheckedChanged);
			// 
			// radPermanenlty
			// 
			this.radPermanenlty.AutoSize = true;
			this.radPermanenlty.Checked = true;
			this.radPermanenlty.Location = new System.Drawing.Point(12, 38);
			this.radPermanenlty.Name = "radPermanenlty";
			this.radPermanenlty.Size = new System.Drawing.Size(235, 17);
			this.radPermanenlty.TabIndex = 11;
			this.radPermanenlty.TabStop = true;
			this.radPermanenlty.Text = "Permanently (without placing to Recycle Bin)";
			this.radPermanenlty.UseVisualStyleBackColor = true;
			this.radPermanenlty.CheckedChanged += new System.EventHandler(this.rad_CheckedChanged);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(9, 9);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(361, 13);
			this.label1.TabIndex = 16;
			this.label1.Text = "Select the option how you want your found junk files and folders be deleted";
			// 
			// btnSave
			// 
			this.btnSave.Location = new System.Drawing.Point(229, 134);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(75, 23);
			this.btnSave.TabIndex = 17;
			this.btnSave.Text = "&Save";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(309, 134);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(76, 23);
			this.btnClose.TabIndex = 18;
			this.btnClose.Text = "&Cancel";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// frmRemoval
			// 
			this.AcceptButton = this.btnSave;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnClose;
			this.ClientSize = new System.Drawing.Size(397, 169);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnSave);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btnOpenDir);
			this.Controls.Add(this.txtMoveFolder);
			this.Controls.Add(this.radMoveRB);
			this.Controls.Add(this.radMoveFolder);
			this.Controls.Add(this.radPermanenlty);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmRemoval";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "frmRemoval";
			this.Load += new System.EventHandler(this.frmRemoval_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
