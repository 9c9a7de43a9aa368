using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class UpdatesTests
    {
        /// <summary>
        /// Asks the stand-in updates server (stubs/updates-server.py), set as the proxy, for an updates
        /// file naming the given version; gives the texts that the check shows.
        /// </summary>
        private static string CheckFor(int major, int minor)
        {
            string dir = Fresh.Settings();
            File.WriteAllText(Path.Combine(dir, "updates.xml"), "<Updates><LastVersion major=\"" + major + "\" minor=\"" + minor +
                "\"/><Url>http://www.vendor.example/get</Url><Comment>What is new</Comment></Updates>");
            string server = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(UpdatesTests).Assembly.Location), "../../../../../stubs/updates-server.py"));
            using (Process process = Process.Start(new ProcessStartInfo("python3", server + " updates.xml 0") { UseShellExecute = false, RedirectStandardOutput = true }))
            using (frmMain form = new frmMain())
            using (Dialogs dialogs = new Dialogs())
            {
                WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + process.StandardOutput.ReadLine());
                string shown = null;
                dialogs.Other = updates =>
                {
                    shown = Reflect.Get<TextBox>(updates, "tbComment").Text + " " + ((frmUpdates)updates).UrlLink;
                    updates.Close();
                };
                Reflect.Call(form, "miHelp_CheckUpdates_Click", null, EventArgs.Empty);
                process.Kill();
                return shown ?? string.Join("|", dialogs.Texts);
            }
        }

        [Fact]
        public void ANewerVersionIsShownWithItsLinkAndTheSameVersionIsUpToDate()
        {
            Assert.Equal("What is new http://www.vendor.example/get", CheckFor(AppInfo.FileMajorPart(), AppInfo.FileMinorPart() + 1));
            Assert.Equal("Your program is up to date. Please check for updates later.", CheckFor(AppInfo.FileMajorPart(), AppInfo.FileMinorPart()));
        }
    }
}
