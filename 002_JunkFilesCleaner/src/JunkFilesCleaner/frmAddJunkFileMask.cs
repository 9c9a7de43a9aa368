using System;
using System.Windows.Forms;

namespace JunkFilesCleaner
{
	/// <summary>
	/// Asks for a new custom junk file mask and its description; frmJunkFilesMasks checks them.
	/// </summary>
	public class frmAddJunkFileMask : Form
	{
		private Label lblMask;
		private TextBox tbMask;
		private Label lblDescr;
		private TextBox tbDescr;
		private Button btnOK;
		private Button btnCancel;

		public frmAddJunkFileMask()
		{
			InitializeComponent();
			Icon = JunkFilesCleaner.Properties.Resources.ICO_CUSTOM_FILE_MASK;
		}

		public string FileMask
		{
			get { return tbMask.Text; }
		}

		public string FileDescr
		{
			get { return tbDescr.Text; }
		}

		private void InitializeComponent()
		{
			this.lblMask = new System.Windows.Forms.Label();
			this.tbMask = new System.Windows.Forms.TextBox();
			this.lblDescr = new System.Windows.Forms.Label();
			this.tbDescr = new System.Windows.Forms.TextBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.lblMask.AutoSize = true;
			this.lblMask.Location = new System.Drawing.Point(12, 15);
			this.lblMask.Text = "File mask:";
			this.tbMask.Location = new System.Drawing.Point(90, 12);
			this.tbMask.Name = "tbMask";
			this.tbMask.Size = new System.Drawing.Size(230, 20);
			this.tbMask.TabIndex = 0;
			this.lblDescr.AutoSize = true;
			this.lblDescr.Location = new System.Drawing.Point(12, 41);
			this.lblDescr.Text = "Description:";
			this.tbDescr.Location = new System.Drawing.Point(90, 38);
			this.tbDescr.Name = "tbDescr";
			this.tbDescr.Size = new System.Drawing.Size(230, 20);
			this.tbDescr.TabIndex = 1;
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(164, 70);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "&OK";
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(245, 70);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "&Cancel";
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(332, 105);
			this.Controls.Add(this.lblMask);
			this.Controls.Add(this.tbMask);
			this.Controls.Add(this.lblDescr);
			this.Controls.Add(this.tbDescr);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmAddJunkFileMask";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add junk file mask";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
