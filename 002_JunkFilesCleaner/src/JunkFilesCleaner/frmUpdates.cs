/*
 * Small dialog that shows a read-only message and a link; the caller fills both in through the
 * Comment and UrlLink properties before showing it.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace JunkFilesCleaner
{
	public class frmUpdates : Form
	{
		#region Private Members

		private IContainer components = null;
		private TextBox tbComment;
		private LinkLabel lnkUrl;
		private Button btnCancel;

		#endregion

		#region Constructors

		public frmUpdates()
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

		private void InitializeComponent()
		{
			this.tbComment = new System.Windows.Forms.TextBox();
			this.lnkUrl = new System.Windows.Forms.LinkLabel();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// tbComment
			// 
			this.tbComment.Location = new System.Drawing.Point(12, 12);
			this.tbComment.Multiline = true;
			this.tbComment.Name = "tbComment";
			this.tbComment.ReadOnly = true;
			this.tbComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.tbComment.Size = new System.Drawing.Size(384, 56);
			this.tbComment.TabIndex = 0;
			// 
			// lnkUrl
			// 
			this.lnkUrl.AutoSize = true;
			this.lnkUrl.Location = new System.Drawing.Point(9, 82);
			this.lnkUrl.Name = "lnkUrl";
			this.lnkUrl.Size = new System.Drawing.Size(34, 13);
			this.lnkUrl.TabIndex = 2;
			this.lnkUrl.TabStop = true;
			this.lnkUrl.Text = "lnkUrl";
			this.lnkUrl.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.lnkUrl_LinkClicked);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(321, 104);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "&Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// frmUpdates
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(408, 138);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.lnkUrl);
			this.Controls.Add(this.tbComment);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmUpdates";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "frmUpdates";
			this.Load += new System.EventHandler(this.frmUpdates_Load);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		#region Private Methods

		private void Initialize()
		{
			Icon = JunkFilesCleaner.Properties.Resources.ICO_APPLICATION;
			Text = "Updates";
		}

		#endregion

		#region Event Handlers

		/// <summary>
		/// Puts focus on the link rather than on the text box.
		/// </summary>
		private void frmUpdates_Load(object sender, EventArgs e)
		{
			lnkUrl.Select();
		}

		#endregion

		#region Public Properties

		public string Comment
		{
			set
			{
				tbComment.Text = value;
			}
		}

		public string UrlLink
		{
			get
			{
				return lnkUrl.Text;
			}
			set
			{
				lnkUrl.Text = value;
			}
		}

		#endregion

		/// <summary>
		/// The link's own text is passed to Process.Start as the target, so UrlLink must hold the
		/// address itself. Any failure to start it is ignored.
		/// </summary>
		private void lnkUrl_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			try
			{
				Process.Start(UrlLink);
			}
			catch{}
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			Close();
		}
	}
}
