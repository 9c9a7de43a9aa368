using System;
using System.Windows.Forms;

namespace JunkFilesCleaner
{
	/// <summary>
	/// The about dialog: the about panel (005's AboutControl) and a button to close it.
	/// </summary>
	public class frmAbout : Form
	{
		private AboutControl aboutControl;
		private Button btnOK;

		public frmAbout()
		{
			this.aboutControl = new AboutControl();
			this.btnOK = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.aboutControl.Location = new System.Drawing.Point(0, 0);
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(217, 90);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.Text = "&OK";
			this.AcceptButton = this.btnOK;
			this.ClientSize = new System.Drawing.Size(304, 125);
			this.Controls.Add(this.aboutControl);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmAbout";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "About " + Application.ProductName;
			this.ResumeLayout(false);
		}
	}
}
