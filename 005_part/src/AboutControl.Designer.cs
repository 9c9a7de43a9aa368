using System.ComponentModel;
using System.Windows.Forms;

public sealed partial class AboutControl : UserControl {
    Label Label3;
    PictureBox Picture1;
    private System.ComponentModel.IContainer components = null;

    public AboutControl() : base() {
        InitializeComponent();
    }

    //UserControl overrides dispose to clean up the component list.
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
        return;
    }
}
