using System.Drawing;
using System.Windows.Forms;

public sealed partial class MainForm : Form {
    // A text box, a link and a button.
    void InitializeComponent() {
        this.TextBox1 = new TextBox();
        this.LinkLabel1 = new LinkLabel();
        this.Button2 = new Button();
        this.SuspendLayout();
        this.TextBox1.Name = "TextBox1";
        this.TextBox1.Location = new Point(12, 12);
        this.TextBox1.Multiline = true;
        this.TextBox1.Size = new Size(360, 120);
        this.LinkLabel1.Name = this.LinkLabel1.Text = "LinkLabel1";
        this.LinkLabel1.Location = new Point(12, 144);
        this.LinkLabel1.Size = new Size(270, 20);
        this.Button2.Name = this.Button2.Text = "Button2";
        this.Button2.Location = new Point(297, 141);
        this.Button2.Size = new Size(75, 23);
        this.Controls.Add(this.TextBox1);
        this.Controls.Add(this.LinkLabel1);
        this.Controls.Add(this.Button2);
        this.ClientSize = new Size(384, 176);
        this.Name = "MainForm";
        this.ResumeLayout(false);
    }

    void InitializeForm() {
        Text = BuildInfo.GetApplicationName();
    }
}
