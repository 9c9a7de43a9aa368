using System;
using System.Linq;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class SettingsTests
    {
        [Fact]
        public void TheCheckedDrivesAreSavedAtExitAndReadBackAtTheNextStart()
        {
            Fresh.Settings();
            // The user checks the first drive and leaves through File > Exit.
            EventHandler user = null;
            user = (sender, e) =>
            {
                frmMain main = Application.OpenForms.OfType<frmMain>().FirstOrDefault();
                if (main != null && main.Visible)
                {
                    Application.Idle -= user;
                    Reflect.Get<ListView>(main, "livDrive").Items[0].Checked = true;
                    Reflect.Call(main, "miExit_Click", null, EventArgs.Empty);
                }
            };
            Application.Idle += user;
            typeof(frmMain).Assembly.GetType("JunkFilesCleaner.Program").GetMethod("Main", Reflect.Any).Invoke(null, new object[] { new string[0] });

            Fresh.Restart();
            Assert.Equal(new[] { DriveOf("/") }, Config.Instance.JunkSelectedDrives.Cast<JunkSelectedDrive>().Select(drive => drive.Drive));
        }

        private static string DriveOf(string path)
        {
            return System.IO.Path.GetPathRoot(path);
        }
    }
}
