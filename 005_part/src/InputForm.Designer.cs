using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class InputForm : Form {
    Button Button1;
    GroupBox GroupBox1;
    Button Button2;
    Button Button3;
    TextBox TextBox1;
    Label Label1;
    TextBox TextBox2;
    Label Label2;
    Label Label3;
    TextBox TextBox3;
    Label Label4;
    TextBox TextBox4;
    private System.ComponentModel.IContainer components = null;

    public InputForm() : base() {
        InitializeComponent();

        //Add any initialization after the InitializeComponent() call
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
