extern alias dff;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace CSharpTests.DuplicateFilesFinder
{
    using AppContext = dff::AppContext;
    using MainForm = dff::MainForm;

    public class StartTests
    {
        [Fact]
        public void WindowListsTheDrivesWithTheirSizesAndChecksTheRootWhenNoneIsSaved()
        {
            AppContext.Instance.Drives.Clear();
            using (MainForm form = new MainForm())
            {
                form.Show();
                ListViewItem root = Reflect.Get<ListView>(form, "driveListView").Items.Cast<ListViewItem>().Single(item => item.Text == "/");
                Assert.True(root.Checked);
                Assert.Equal(dff::SizeFormatter.FormatGigabytes(new DriveInfo("/").TotalSize) + "1331109513", root.SubItems[4].Text);
            }
        }

        [Fact]
        public void MainRunsTheWindowWhoseAboutOpensAndWhoseExitSavesTheSettings()
        {
            // The settings file is named by a hidden string: its stand-in, a number, in the current folder.
            File.Delete("1331101916");
            AppContext.Instance.MoveFolder = "saved";
            List<string> opened = new List<string>();
            Timer timer = new Timer { Interval = 300 };
            timer.Tick += (sender, e) =>
            {
                timer.Stop();
                MainForm form = Application.OpenForms.OfType<MainForm>().Single();
                Reflect.Get<ToolStripMenuItem>(form, "aboutMenuItem").PerformClick();
                Reflect.Get<ToolStripMenuItem>(form, "exitMenuItem").PerformClick();
            };
            using (Dialogs dialogs = new Dialogs())
            {
                dialogs.Other = dialog =>
                {
                    opened.Add(dialog.GetType().Name);
                    dialog.Close();
                };
                timer.Start();
                typeof(MainForm).Assembly.GetType("Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
            }
            Assert.Equal(new[] { "frmAbout" }, opened);
            AppContext.Instance.MoveFolder = string.Empty;
            typeof(AppContext).TypeInitializer.Invoke(null, null);
            Assert.Equal("saved", AppContext.Instance.MoveFolder);
        }
    }
}
