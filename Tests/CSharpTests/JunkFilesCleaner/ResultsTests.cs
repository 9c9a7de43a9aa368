using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using JunkFilesCleaner;
using Xunit;

namespace CSharpTests.JunkFilesCleaner
{
    public class ResultsTests
    {
        [Fact]
        public void SelectAllDeselectAllOneItemSpaceAndClickSetTheRowsChecks()
        {
            Fresh.Settings();
            using (frmMain form = new frmMain())
            {
                form.Show();
                ScanTests.Scan(form, ScanTests.MakeJunkFolder());
                DataGridView grid = form.dgvScanFile;
                Func<string> checks = () => string.Concat(grid.Rows.Cast<DataGridViewRow>().Select(row => (bool)row.Cells[0].Value ? "x" : "-"));
                Assert.Equal("xxxx", checks());

                Reflect.Call(form, "tsBtnDeselectAll_Click", null, EventArgs.Empty);
                Assert.Equal("----", checks());
                Assert.False(Reflect.Get<ToolStripButton>(form, "tsBtnDelete").Enabled);
                Reflect.Call(form, "miSelectAllJunkFiles_Click", null, EventArgs.Empty);
                Assert.Equal("xxxx", checks());

                grid.Rows[1].Selected = true;
                Reflect.Call(form, "cmsScanResults_DeselectThisFile_Click", null, EventArgs.Empty);
                Assert.Equal("x-xx", checks());
                Reflect.Call(form, "dgvScanFile_KeyDown", null, new KeyEventArgs(Keys.Space));
                Assert.Equal("xxxx", checks());
                Rectangle cell = grid.GetCellDisplayRectangle(0, 2, false);
                Reflect.Call(form, "dgvScanFile_MouseDown", null, new MouseEventArgs(MouseButtons.Left, 1, cell.X + 3, cell.Y + 3, 0));
                Assert.Equal("xx-x", checks());
                Assert.True(Reflect.Get<ToolStripButton>(form, "tsBtnSelectAll").Enabled);
            }
        }
    }
}
