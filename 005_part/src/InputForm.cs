using System.Drawing;
using System.Windows.Forms;

public sealed partial class InputForm : Form {
    // Four labelled text boxes in a group, and three buttons below it.
    void InitializeComponent() {
        this.GroupBox1 = new GroupBox();
        this.Label1 = new Label();
        this.TextBox1 = new TextBox();
        this.Label2 = new Label();
        this.TextBox2 = new TextBox();
        this.Label3 = new Label();
        this.TextBox3 = new TextBox();
        this.Label4 = new Label();
        this.TextBox4 = new TextBox();
        this.Button1 = new Button();
        this.Button2 = new Button();
        this.Button3 = new Button();
        this.SuspendLayout();
        Label[] labels = { this.Label1, this.Label2, this.Label3, this.Label4 };
        TextBox[] boxes = { this.TextBox1, this.TextBox2, this.TextBox3, this.TextBox4 };
        for (int i = 0; i < 4; i++) {
            labels[i].Name = labels[i].Text = "Label" + (i + 1);
            labels[i].Location = new Point(12, 25 + i * 28);
            labels[i].Size = new Size(90, 20);
            boxes[i].Name = "TextBox" + (i + 1);
            boxes[i].Location = new Point(108, 22 + i * 28);
            boxes[i].Size = new Size(220, 20);
            this.GroupBox1.Controls.Add(labels[i]);
            this.GroupBox1.Controls.Add(boxes[i]);
        }
        this.GroupBox1.Name = this.GroupBox1.Text = "GroupBox1";
        this.GroupBox1.Location = new Point(12, 12);
        this.GroupBox1.Size = new Size(340, 140);
        Button[] buttons = { this.Button1, this.Button2, this.Button3 };
        for (int i = 0; i < 3; i++) {
            buttons[i].Name = buttons[i].Text = "Button" + (i + 1);
            buttons[i].Location = new Point(115 + i * 81, 162);
            buttons[i].Size = new Size(75, 23);
            this.Controls.Add(buttons[i]);
        }
        this.Controls.Add(this.GroupBox1);
        this.ClientSize = new Size(364, 197);
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.Name = "InputForm";
        this.ResumeLayout(false);
    }

    void InitializeForm() {
        Text = BuildInfo.GetApplicationName();
    }
}
