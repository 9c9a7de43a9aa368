using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class MainForm : Form {
    TextBox TextBox1;
    LinkLabel LinkLabel1;

    Button Button2;
    private System.ComponentModel.IContainer components = null;
    public MainForm() :base() {
        // This call is required by the Windows Form Designer.
        InitializeComponent();

        // Add any initialization after the InitializeComponent() call
        InitializeForm();
    }

    //Form overrides dispose to clean up the component list.
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
        return;
    }

}
