using System.ComponentModel;
using System.Windows.Forms;
using GDRSolutions.Controls;

public sealed partial class ShellForm : Form {
    StatusStrip StatusBar1;
    MenuStrip MainMenu1;
    ToolStripMenuItem mnuFile;
    ToolStripMenuItem mnuFileSetPath;
    ToolStripMenuItem mnuModule;
    ToolStripMenuItem mnuModuleEC;
    ToolStripMenuItem mnuHelp;
    ToolStripMenuItem mnuHelpOptions;
    ToolStripMenuItem mnuModuleEW;
    ToolStripSeparator mnuFileSep2;
    ToolStripMenuItem mnuFileExit;
    Toolbox tb;
    Panel toolStripContainer1_cliPannel_Panel;
    private System.ComponentModel.IContainer components = null;

    public ShellForm() : base() {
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
