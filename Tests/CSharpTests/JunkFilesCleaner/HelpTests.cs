using System;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class HelpTests
    {
        [Fact]
        public void HelpContentsSaysTheHelpFileIsMissing()
        {
            using (frmMain form = new frmMain())
            using (Dialogs dialogs = new Dialogs())
            {
                Reflect.Call(form, "miHelp_Contents_Click", null, EventArgs.Empty);
                Assert.Equal(new[] { "Cannot find help file." }, dialogs.Texts);
            }
        }

        private static string Register(string name, string key)
        {
            using (RegistrationForm form = new RegistrationForm())
            using (Dialogs dialogs = new Dialogs())
            {
                form.Show();
                Reflect.Get<TextBox>(form, "textBoxPassword").Text = name;
                Reflect.Get<TextBox>(form, "textBoxAddress1").Text = key.Substring(0, 4);
                Reflect.Get<TextBox>(form, "textBoxAddress3").Text = key.Substring(4, 4);
                Reflect.Get<TextBox>(form, "textBoxAddress2").Text = key.Substring(8);
                Reflect.Get<Button>(form, "buttonRetrieve").PerformClick();
                return string.Join("|", dialogs.Texts);
            }
        }

        [Fact]
        public void RegistrationRefusesAnEmptyNameAShortKeyAndAWrongKey()
        {
            // The dialog's texts are hidden: each message is the stand-in's member name.
            Assert.Equal("msg_id_10046", Register(" ", "ABCDABCDABCD"));
            Assert.Equal("msg_id_10047", Register("User", "ABCDABCDABC"));
            Assert.Equal("msg_id_10049", Register("User", "ABCDABCDABCD"));
            Assert.False(Registration.IsRegistered());
        }

        [Fact]
        public void AboutShowsTheProgramsNameAndVersion()
        {
            using (frmAbout form = new frmAbout())
            {
                form.Show();
                Assert.Contains("Version " + Application.ProductVersion, Reflect.Get<Label>(form.Controls[0], "Label3").Text);
            }
        }
    }
}
