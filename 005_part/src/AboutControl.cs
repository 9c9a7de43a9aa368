using System.Windows.Forms;

public sealed partial class AboutControl : UserControl {
    // The panel shows the program's picture and its name, version and company.
    void InitializeComponent() {
        this.Picture1 = new System.Windows.Forms.PictureBox();
        this.Label3 = new System.Windows.Forms.Label();
        this.SuspendLayout();
        this.Picture1.Location = new System.Drawing.Point(12, 12);
        this.Picture1.Name = "Picture1";
        this.Picture1.Size = new System.Drawing.Size(32, 32);
        this.Label3.Location = new System.Drawing.Point(56, 12);
        this.Label3.Name = "Label3";
        this.Label3.Size = new System.Drawing.Size(236, 60);
        this.Label3.Text = Application.ProductName + "\r\nVersion " + Application.ProductVersion + "\r\n" + Application.CompanyName;
        this.Controls.Add(this.Picture1);
        this.Controls.Add(this.Label3);
        this.Name = "AboutControl";
        this.Size = new System.Drawing.Size(304, 84);
        this.ResumeLayout(false);
    }
}
