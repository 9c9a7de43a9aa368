using System.Windows.Forms;
using GDRSolutions.Controls;

public sealed partial class ShellForm : Form {
    // The File, Module and Help menus, the toolbox on the left of the client panel and the status bar.
    void InitializeComponent() {
        this.MainMenu1 = new MenuStrip();
        this.mnuFile = new ToolStripMenuItem("File");
        this.mnuFileSetPath = new ToolStripMenuItem("mnuFileSetPath");
        this.mnuFileSep2 = new ToolStripSeparator();
        this.mnuFileExit = new ToolStripMenuItem("mnuFileExit");
        this.mnuModule = new ToolStripMenuItem("Module");
        this.mnuModuleEC = new ToolStripMenuItem("mnuModuleEC");
        this.mnuModuleEW = new ToolStripMenuItem("mnuModuleEW");
        this.mnuHelp = new ToolStripMenuItem("Help");
        this.mnuHelpOptions = new ToolStripMenuItem("mnuHelpOptions");
        this.StatusBar1 = new StatusStrip();
        this.tb = new Toolbox();
        this.toolStripContainer1_cliPannel_Panel = new Panel();
        this.SuspendLayout();
        this.mnuFile.DropDownItems.AddRange(new ToolStripItem[] { this.mnuFileSetPath, this.mnuFileSep2, this.mnuFileExit });
        this.mnuModule.DropDownItems.AddRange(new ToolStripItem[] { this.mnuModuleEC, this.mnuModuleEW });
        this.mnuHelp.DropDownItems.Add(this.mnuHelpOptions);
        this.MainMenu1.Items.AddRange(new ToolStripItem[] { this.mnuFile, this.mnuModule, this.mnuHelp });
        this.tb.Dock = DockStyle.Left;
        this.tb.Width = 160;
        this.toolStripContainer1_cliPannel_Panel.Dock = DockStyle.Fill;
        this.toolStripContainer1_cliPannel_Panel.Controls.Add(this.tb);
        this.Controls.Add(this.toolStripContainer1_cliPannel_Panel);
        this.Controls.Add(this.StatusBar1);
        this.Controls.Add(this.MainMenu1);
        this.MainMenuStrip = this.MainMenu1;
        this.ClientSize = new System.Drawing.Size(640, 480);
        this.Name = "ShellForm";
        this.ResumeLayout(false);
        this.PerformLayout();
    }

    void InitializeForm() {
        Text = BuildInfo.GetApplicationName();
    }
}
