using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DuplicateFilesFinder;

/// <summary>
/// Tools → Preferences: what a scan takes (AppContext.Mode: all files, or only the checked file
/// types of AppContext.FileTypes, each a mask matched against the extension and a description) and
/// the folders it passes over (AppContext.SkipFolders, full paths).
/// </summary>
public sealed class PreferencesForm : Form
{
  private RadioButton allFilesRadio = new RadioButton();
  private RadioButton fileTypesRadio = new RadioButton();
  private CheckedListBox fileTypeList = new CheckedListBox();
  private TextBox maskTextBox = new TextBox();
  private TextBox descriptionTextBox = new TextBox();
  private Button addTypeButton = new Button();
  private Button removeTypeButton = new Button();
  private Label skipFoldersLabel = new Label();
  private ListBox skipFolderList = new ListBox();
  private Button addFolderButton = new Button();
  private Button removeFolderButton = new Button();
  private Button okButton = new Button();
  private Button cancelButton = new Button();
  private FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();
  private List<FolderPair> fileTypes = new List<FolderPair>();

  public PreferencesForm()
  {
    allFilesRadio.Text = "Scan all files";
    allFilesRadio.SetBounds(12, 12, 400, 20);
    fileTypesRadio.Text = "Scan only the checked file types:";
    fileTypesRadio.SetBounds(12, 36, 400, 20);
    fileTypeList.CheckOnClick = true;
    fileTypeList.SetBounds(30, 60, 382, 120);
    maskTextBox.SetBounds(30, 186, 100, 20);
    descriptionTextBox.SetBounds(136, 186, 150, 20);
    addTypeButton.Text = "Add";
    addTypeButton.SetBounds(292, 185, 58, 22);
    addTypeButton.Click += addTypeButton_Click;
    removeTypeButton.Text = "Remove";
    removeTypeButton.SetBounds(354, 185, 58, 22);
    removeTypeButton.Click += removeTypeButton_Click;
    skipFoldersLabel.Text = "Skip these folders:";
    skipFoldersLabel.SetBounds(12, 216, 400, 16);
    skipFolderList.SetBounds(30, 234, 382, 80);
    addFolderButton.Text = "Add...";
    addFolderButton.SetBounds(292, 318, 58, 22);
    addFolderButton.Click += addFolderButton_Click;
    removeFolderButton.Text = "Remove";
    removeFolderButton.SetBounds(354, 318, 58, 22);
    removeFolderButton.Click += removeFolderButton_Click;
    okButton.Text = "OK";
    okButton.SetBounds(256, 352, 75, 23);
    okButton.Click += okButton_Click;
    cancelButton.Text = "Cancel";
    cancelButton.DialogResult = DialogResult.Cancel;
    cancelButton.SetBounds(337, 352, 75, 23);
    Controls.AddRange(new Control[] { allFilesRadio, fileTypesRadio, fileTypeList, maskTextBox, descriptionTextBox, addTypeButton, removeTypeButton,
      skipFoldersLabel, skipFolderList, addFolderButton, removeFolderButton, okButton, cancelButton });
    CancelButton = cancelButton;
    ClientSize = new Size(424, 387);
    FormBorderStyle = FormBorderStyle.FixedDialog;
    MaximizeBox = false;
    MinimizeBox = false;
    ShowInTaskbar = false;
    StartPosition = FormStartPosition.CenterParent;
    Text = "Preferences";

    allFilesRadio.Checked = AppContext.Instance.Mode == ScanMode.ScanAllFiles;
    fileTypesRadio.Checked = AppContext.Instance.Mode == ScanMode.ScanOnlyUserDefindFiles;
    foreach (FolderPair fileType in AppContext.Instance.FileTypes)
    {
      AddFileType(fileType);
    }
    foreach (SerializableText folder in AppContext.Instance.SkipFolders)
    {
      skipFolderList.Items.Add(folder.Value);
    }
  }

  private void AddFileType(FolderPair fileType)
  {
    fileTypes.Add(fileType);
    fileTypeList.Items.Add(fileType.Mask + "  " + fileType.Description, fileType.Enabled);
  }

  private void addTypeButton_Click(object sender, EventArgs e)
  {
    if (maskTextBox.Text.Length > 0)
    {
      AddFileType(new FolderPair(maskTextBox.Text, descriptionTextBox.Text, true));
      maskTextBox.Text = string.Empty;
      descriptionTextBox.Text = string.Empty;
    }
  }

  private void removeTypeButton_Click(object sender, EventArgs e)
  {
    int index = fileTypeList.SelectedIndex;
    if (index >= 0)
    {
      fileTypes.RemoveAt(index);
      fileTypeList.Items.RemoveAt(index);
    }
  }

  private void addFolderButton_Click(object sender, EventArgs e)
  {
    if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
    {
      skipFolderList.Items.Add(folderBrowserDialog.SelectedPath);
    }
  }

  private void removeFolderButton_Click(object sender, EventArgs e)
  {
    if (skipFolderList.SelectedIndex >= 0)
    {
      skipFolderList.Items.RemoveAt(skipFolderList.SelectedIndex);
    }
  }

  private void okButton_Click(object sender, EventArgs e)
  {
    AppContext.Instance.Mode = fileTypesRadio.Checked ? ScanMode.ScanOnlyUserDefindFiles : ScanMode.ScanAllFiles;
    AppContext.Instance.FileTypes.Clear();
    for (int i = 0; i < fileTypes.Count; i++)
    {
      AppContext.Instance.FileTypes.Add(new FolderPair(fileTypes[i].Mask, fileTypes[i].Description, fileTypeList.GetItemChecked(i)));
    }
    AppContext.Instance.SkipFolders.Clear();
    foreach (string folder in skipFolderList.Items)
    {
      AppContext.Instance.SkipFolders.Add(new SerializableText(folder));
    }
    AppContext.Save();
    DialogResult = DialogResult.OK;
  }
}
