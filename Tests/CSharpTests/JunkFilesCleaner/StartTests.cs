using System.Linq;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class StartTests
    {
        [Fact]
        public void MainWindowListsDrivesWithSizesAndTheScanOptions()
        {
            using (frmMain form = new frmMain())
            {
                form.Show();
                Application.DoEvents();
                ListView drives = Reflect.Get<ListView>(form, "livDrive");
                Assert.NotEmpty(drives.Items);
                Assert.EndsWith(" GB", drives.Items[0].SubItems[4].Text);
                TreeNode options = form.tvSearchOptions.Nodes[0];
                Assert.Equal(9, options.Nodes.Count);
                Assert.All(options.Nodes.Cast<TreeNode>(), node => Assert.True(node.Checked));
            }
        }
    }
}
