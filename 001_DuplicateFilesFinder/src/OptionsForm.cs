using System;
using System.Drawing;
using System.Windows.Forms;
using DuplicateFilesFinder;

/// <summary>
/// Tools → Options: what happens to the checked duplicates (AppContext.DeleteType) and the folder
/// they are moved to (AppContext.MoveFolder; empty means the folder under the program's own folder).
/// </summary>
public sealed class OptionsForm : Form
{
  private RadioButton deleteRadio = new RadioButton();
  private RadioButton recycleRadio = new RadioButton();
  private RadioButton moveRadio = new RadioButton();
  private TextBox moveFolderTextBox = new TextBox();
  private Button browseButton = new Button();
  private Button okButton = new Button();
  private Button cancelButton = new Button();
  private FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();

  public OptionsForm()
  {
    deleteRadio.Text = "Delete permanently";
    deleteRadio.SetBounds(12, 12, 300, 20);
    recycleRadio.Text = "Move to the Recycle Bin";
    recycleRadio.SetBounds(12, 36, 300, 20);
    moveRadio.Text = "Move to this folder:";
    moveRadio.SetBounds(12, 60, 300, 20);
    moveFolderTextBox.SetBounds(30, 84, 250, 20);
    browseButton.Text = "...";
    browseButton.SetBounds(286, 83, 26, 22);
    browseButton.Click += browseButton_Click;
    okButton.Text = "OK";
    okButton.SetBounds(156, 118, 75, 23);
    okButton.Click += okButton_Click;
    cancelButton.Text = "Cancel";
    cancelButton.DialogResult = DialogResult.Cancel;
    cancelButton.SetBounds(237, 118, 75, 23);
    Controls.AddRange(new Control[] { deleteRadio, recycleRadio, moveRadio, moveFolderTextBox, browseButton, okButton, cancelButton });
    AcceptButton = okButton;
    CancelButton = cancelButton;
    ClientSize = new Size(324, 153);
    FormBorderStyle = FormBorderStyle.FixedDialog;
    MaximizeBox = false;
    MinimizeBox = false;
    ShowInTaskbar = false;
    StartPosition = FormStartPosition.CenterParent;
    Text = "Options";

    deleteRadio.Checked = AppContext.Instance.DeleteType == DupDeleteType.Delete;
    recycleRadio.Checked = AppContext.Instance.DeleteType == DupDeleteType.Recycle;
    moveRadio.Checked = AppContext.Instance.DeleteType == DupDeleteType.MoveToFolder;
    moveFolderTextBox.Text = AppContext.Instance.MoveFolder;
  }

  private void browseButton_Click(object sender, EventArgs e)
  {
    if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
    {
      moveFolderTextBox.Text = folderBrowserDialog.SelectedPath;
      moveRadio.Checked = true;
    }
  }

  private void okButton_Click(object sender, EventArgs e)
  {
    if (deleteRadio.Checked)
    {
      AppContext.Instance.DeleteType = DupDeleteType.Delete;
    }
    else if (recycleRadio.Checked)
    {
      AppContext.Instance.DeleteType = DupDeleteType.Recycle;
    }
    else if (moveRadio.Checked)
    {
      AppContext.Instance.DeleteType = DupDeleteType.MoveToFolder;
    }
    AppContext.Instance.MoveFolder = moveFolderTextBox.Text;
    AppContext.Save();
    DialogResult = DialogResult.OK;
  }
}
