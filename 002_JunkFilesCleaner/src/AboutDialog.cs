/*
 * A settings form that chooses how junk files are removed: deleted, sent to the recycle bin, or
 * moved to a folder. The constructor builds the controls, then LoadSettings fills them from
 * CleanerSettings.Current, and the mode buttons enable the folder box and Browse only for the move
 * mode. OK writes the chosen mode, plus the folder for the move mode, back to
 * CleanerSettings.Current and saves; Cancel closes without writing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using JunkFilesCleaner;

public sealed class AboutDialog : Form
{
    private IContainer components = null;
    private Button browseButton;
    private TextBox folderTextBox;
    private RadioButton recycleRadioButton;
    private RadioButton moveRadioButton;
    private RadioButton deleteRadioButton;
    private Label descriptionLabel;
    private Button okButton;
    private Button cancelButton;
    private FolderBrowserDialog folderBrowserDialog;

    /// <summary>
    /// LoadSettings must run after InitializeComponent, since it writes into the controls created
    /// there.
    /// </summary>
    public AboutDialog()
    {
        this.InitializeComponent();
        this.LoadSettings();
    }

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.browseButton = new Button();
        this.folderTextBox = new TextBox();
        this.recycleRadioButton = new RadioButton();
        this.moveRadioButton = new RadioButton();
        this.deleteRadioButton = new RadioButton();
        this.descriptionLabel = new Label();
        this.okButton = new Button();
        this.cancelButton = new Button();
        this.folderBrowserDialog = new FolderBrowserDialog();
        this.SuspendLayout();
        this.browseButton.Location = new Point(309, 105);
        this.browseButton.Name = ResourceStrings.LoadString(0x12348B6);
        this.browseButton.Size = new Size(75, 23);
        this.browseButton.TabIndex = 15;
        this.browseButton.Text = ResourceStrings.LoadString(0x12348A5);
        this.browseButton.UseVisualStyleBackColor = true;
        this.browseButton.Click += new EventHandler(this.BrowseButton_Click);
        this.folderTextBox.Location = new Point(12, 107);
        this.folderTextBox.Name = ResourceStrings.LoadString(0x12348DB);
        this.folderTextBox.ReadOnly = true;
        this.folderTextBox.Size = new Size(291, 20);
        this.folderTextBox.TabIndex = 14;
        this.recycleRadioButton.AutoSize = true;
        this.recycleRadioButton.Location = new Point(12, 61);
        this.recycleRadioButton.Name = ResourceStrings.LoadString(0x12348C7);
        this.recycleRadioButton.Size = new Size(145, 17);
        this.recycleRadioButton.TabIndex = 13;
        this.recycleRadioButton.Text = ResourceStrings.LoadString(0x12348F7);
        this.recycleRadioButton.UseVisualStyleBackColor = true;
        this.recycleRadioButton.CheckedChanged += new EventHandler(this.ModeRadioButton_CheckedChanged);
        this.moveRadioButton.AutoSize = true;
        this.moveRadioButton.Location = new Point(12, 84);
        this.moveRadioButton.Name = ResourceStrings.LoadString(0x1234817);
        this.moveRadioButton.Size = new Size(138, 17);
        this.moveRadioButton.TabIndex = 12;
        this.moveRadioButton.Text = ResourceStrings.LoadString(0x1234803);
        this.moveRadioButton.UseVisualStyleBackColor = true;
        this.moveRadioButton.CheckedChanged += new EventHandler(this.ModeRadioButton_CheckedChanged);
        this.deleteRadioButton.AutoSize = true;
        this.deleteRadioButton.Checked = true;
        this.deleteRadioButton.Location = new Point(12, 38);
        this.deleteRadioButton.Name = ResourceStrings.LoadString(0x1234824);
        this.deleteRadioButton.Size = new Size(235, 17);
        this.deleteRadioButton.TabIndex = 11;
        this.deleteRadioButton.TabStop = true;
        this.deleteRadioButton.Text = ResourceStrings.LoadString(0x123484F);
        this.deleteRadioButton.UseVisualStyleBackColor = true;
        this.deleteRadioButton.CheckedChanged += new EventHandler(this.ModeRadioButton_CheckedChanged);
        this.descriptionLabel.AutoSize = true;
        this.descriptionLabel.Location = new Point(9, 9);
        this.descriptionLabel.Name = ResourceStrings.LoadString(0x12366F8);
        this.descriptionLabel.Size = new Size(361, 13);
        this.descriptionLabel.TabIndex = 16;
        this.descriptionLabel.Text = ResourceStrings.LoadString(0x123479C);
        this.okButton.Location = new Point(229, 134);
        this.okButton.Name = ResourceStrings.LoadString(0x123697D);
        this.okButton.Size = new Size(75, 23);
        this.okButton.TabIndex = 17;
        this.okButton.Text = ResourceStrings.LoadString(0x123696F);
        this.okButton.UseVisualStyleBackColor = true;
        this.okButton.Click += new EventHandler(this.OkButton_Click);
        this.cancelButton.DialogResult = DialogResult.Cancel;
        this.cancelButton.Location = new Point(309, 134);
        this.cancelButton.Name = ResourceStrings.LoadString(0x12369FD);
        this.cancelButton.Size = new Size(76, 23);
        this.cancelButton.TabIndex = 18;
        this.cancelButton.Text = ResourceStrings.LoadString(0x12369EE);
        this.cancelButton.UseVisualStyleBackColor = true;
        this.cancelButton.Click += new EventHandler(this.CancelButton_Click);
        this.AcceptButton = okButton;
        this.AutoScaleDimensions = new SizeF(6f, 13f);
        this.AutoScaleMode = AutoScaleMode.Font;
        this.CancelButton = cancelButton;
        this.ClientSize = new Size(397, 169);
        this.Controls.Add(cancelButton);
        this.Controls.Add(okButton);
        this.Controls.Add(descriptionLabel);
        this.Controls.Add(browseButton);
        this.Controls.Add(folderTextBox);
        this.Controls.Add(recycleRadioButton);
        this.Controls.Add(moveRadioButton);
        this.Controls.Add(deleteRadioButton);
        this.FormBorderStyle = FormBorderStyle.FixedSingle;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = ResourceStrings.LoadString(0x12347CA);
        this.StartPosition = FormStartPosition.CenterParent;
        this.Text = ResourceStrings.LoadString(0x12347CA);
        this.Load += new EventHandler(this.AboutDialog_Load);
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    /// <summary>
    /// Maps the saved delete mode onto one radio button; any other enum value leaves the designer
    /// default, the delete button, checked.
    /// </summary>
    public void LoadSettings()
    {
        this.Text = ResourceStrings.LoadString(0x12347F9);
        this.Icon = AppIcons.cb();
        JunkDeleteType deleteMode = CleanerSettings.Current.DeleteMode;
        switch (deleteMode)
        {
            case JunkDeleteType.Recycle:
                this.recycleRadioButton.Checked = true;
                break;
            case JunkDeleteType.Delete:
                this.deleteRadioButton.Checked = true;
                break;
            case JunkDeleteType.MoveToFolder:
                this.moveRadioButton.Checked = true;
                this.folderTextBox.Text = CleanerSettings.Current.ProfileName;
                this.moveRadioButton.Enabled = true;
                break;
        }
        // The delete button starts checked, so a saved delete mode raises no change event; the
        // folder controls are set here for every mode.
        this.ModeRadioButton_CheckedChanged(this, EventArgs.Empty);
        // The box is read-only, so when no move folder was saved it shows a default under the
        // program's start folder, which OK uses if the move mode is picked without browsing.
        if (this.folderTextBox.Text.Length == 0)
        {
            this.folderTextBox.Text = Application.StartupPath + ResourceStrings.LoadString(0x1237BA6);
        }
    }

    private void AboutDialog_Load(object sender, EventArgs e)
    {
    }

    private void OkButton_Click(object sender, EventArgs e)
    {
        if (this.deleteRadioButton.Checked)
        {
            CleanerSettings.Current.DeleteMode = JunkDeleteType.Delete;
        }
        else if (this.recycleRadioButton.Checked)
        {
            CleanerSettings.Current.DeleteMode = JunkDeleteType.Recycle;
        }
        else
        {
            // The folder is created before the mode is stored; if creating it throws, neither
            // DeleteMode nor ProfileName changes.
            try
            {
                if (!Directory.Exists(this.folderTextBox.Text))
                {
                    Directory.CreateDirectory(this.folderTextBox.Text);
                }
                CleanerSettings.Current.DeleteMode = JunkDeleteType.MoveToFolder;
                CleanerSettings.Current.ProfileName = this.folderTextBox.Text;
            }
            catch
            {
                MessageBox.Show(this, ResourceStrings.LoadString(0x123470C), ResourceStrings.LoadString(0x12364B8), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                this.folderTextBox.Focus();
                this.Cursor = Cursors.Default;
                // Returning here keeps the dialog open so another folder can be picked.
                return;
            }
        }
        // A failed save is ignored and the dialog still closes; the in-memory settings keep the
        // new values.
        try
        {
            CleanerSettings.Save();
        }
        catch { }
        this.Close();
    }

    private void CancelButton_Click(object sender, EventArgs e)
    {
        this.Close();
    }

    private void BrowseButton_Click(object sender, EventArgs e)
    {
        if (folderBrowserDialog.ShowDialog() == DialogResult.OK)
        {
            this.folderTextBox.Text = folderBrowserDialog.SelectedPath;
        }
    }

    /// <summary>
    /// Shared by all three radio buttons, so it runs for both the button being cleared and the one
    /// being checked.
    /// </summary>
    private void ModeRadioButton_CheckedChanged(object sender, EventArgs e)
    {
        if (this.moveRadioButton.Checked)
        {
            this.folderTextBox.Enabled = true;
            this.browseButton.Enabled = true;
        }
        else
        {
            this.folderTextBox.Enabled = false;
            this.browseButton.Enabled = false;
        }
    }
}
