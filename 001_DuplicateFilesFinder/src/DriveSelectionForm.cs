using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

/// <summary>
/// Tools → Drives: the drives that a search of the main window scans (AppContext.Drives), out of the
/// ready fixed and removable drives that the main window lists.
/// </summary>
public sealed class DriveSelectionForm : Form
{
  private CheckedListBox driveList = new CheckedListBox();
  private Button okButton = new Button();
  private Button cancelButton = new Button();

  public DriveSelectionForm()
  {
    driveList.CheckOnClick = true;
    driveList.SetBounds(12, 12, 300, 120);
    okButton.Text = "OK";
    okButton.SetBounds(156, 140, 75, 23);
    okButton.Click += okButton_Click;
    cancelButton.Text = "Cancel";
    cancelButton.DialogResult = DialogResult.Cancel;
    cancelButton.SetBounds(237, 140, 75, 23);
    Controls.AddRange(new Control[] { driveList, okButton, cancelButton });
    AcceptButton = okButton;
    CancelButton = cancelButton;
    ClientSize = new Size(324, 175);
    FormBorderStyle = FormBorderStyle.FixedDialog;
    MaximizeBox = false;
    MinimizeBox = false;
    ShowInTaskbar = false;
    StartPosition = FormStartPosition.CenterParent;
    Text = "Drives";

    foreach (DriveInfo driveInfo in DriveInfo.GetDrives())
    {
      if (driveInfo.IsReady && (driveInfo.DriveType == DriveType.Fixed || driveInfo.DriveType == DriveType.Removable))
      {
        driveList.Items.Add(driveInfo.Name, AppContext.Instance.Drives.Contains(driveInfo.Name));
      }
    }
  }

  private void okButton_Click(object sender, EventArgs e)
  {
    AppContext.Instance.Drives.Clear();
    foreach (string drive in driveList.CheckedItems)
    {
      AppContext.Instance.Drives.Add(new ExcludedPath(drive));
    }
    AppContext.Save();
    DialogResult = DialogResult.OK;
  }
}
