using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Resource = Zenlazo.AppResources.Resource;
using System.Resources;
using SO = Zenlazo.AppResources.Resource;

public sealed class RegistrationForm : Form {
    Label labelNew;
    Button buttonRetrieve;
    LinkLabel LinkLabel1;
    Label Label3;

    GroupBox GroupBox1;
    Button buttonAction;
    Label labelPassword;
    TextBox textBoxPassword;
    Label labelOR;
    Label Label2;
    TextBox textBoxAddress3;
    TextBox textBoxAddress1;
    Label Label1;
    TextBox textBoxAddress2;
    Button buttonCancel;
    public ActivationResult result = ActivationResult.None;
    private System.ComponentModel.IContainer components = null;


    public RegistrationForm() : base() {
        InitializeComponent();

        //Add any initialization after the InitializeComponent() call
        Form_Load();
    }
    void Form_Load() {
        Text = BuildInfo.GetApplicationName();
        Icon = ImageResources.GetSoicon();
        labelNew.Text = SO.msg_id_10044 + BuildInfo.GetApplicationName() + SO.msg_id_10045;
        LinkLabel1.Text = StringTable.WebsiteUrl;

    }
    void buttonAction_Click(object eventSender, EventArgs eventArgs) {
        string UserName = textBoxPassword.Text.Trim();

        if (UserName.Trim().Length == 0) {
            MessageBox.Show(this, SO.msg_id_10046, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        } else {
            string Password = textBoxAddress1.Text.Trim() + textBoxAddress3.Text.Trim() + textBoxAddress2.Text.Trim();
            if (Password.Length != 12) {
                MessageBox.Show(this, SO.msg_id_10047, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            } else {
                if (JunkFilesCleaner.Registration.IsKeyValid(UserName, Password)) {
                    JunkFilesCleaner.Registration.Register(UserName, Password);
                    MessageBox.Show(this, SO.msg_id_10048, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    Close();
                } else {
                    MessageBox.Show(this, SO.msg_id_10049, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
        return;
    }
    void LinkLabel1_LinkClicked(object eventSender, LinkLabelLinkClickedEventArgs eventArgs) {

        string Destination = StringTable.WebsiteUrl;

        try {
            Process.Start(Destination);
        } catch {
            MessageBox.Show(this, SO.msg_id_128 + Destination, BuildInfo.GetApplicationName(),
                MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
    }
    void buttonActionClose_Click(object eventSender, EventArgs eventArgs) {
        this.result = ActivationResult.None;
        Close();
    }
    void buttonCancel_Click(object eventSender, EventArgs eventArgs) {
        this.result = ActivationResult.Continue;
        Close();
    }

    //Form overrides dispose to clean up the component list.
    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
        return;
    }

    void InitializeComponent() {
        this.labelNew = new System.Windows.Forms.Label();
        this.buttonCancel = new System.Windows.Forms.Button();
        this.buttonAction = new System.Windows.Forms.Button();
        this.LinkLabel1 = new System.Windows.Forms.LinkLabel();
        this.Label3 = new System.Windows.Forms.Label();
        this.GroupBox1 = new System.Windows.Forms.GroupBox();
        this.textBoxAddress2 = new System.Windows.Forms.TextBox();
        this.buttonRetrieve = new System.Windows.Forms.Button();
        this.labelOR = new System.Windows.Forms.Label();
        this.textBoxPassword = new System.Windows.Forms.TextBox();
        this.labelPassword = new System.Windows.Forms.Label();
        this.Label2 = new System.Windows.Forms.Label();
        this.Label1 = new System.Windows.Forms.Label();
        this.textBoxAddress3 = new System.Windows.Forms.TextBox();
        this.textBoxAddress1 = new System.Windows.Forms.TextBox();
        this.GroupBox1.SuspendLayout();
        this.SuspendLayout();
        this.labelNew.Location = new System.Drawing.Point(13, 12);
        this.labelNew.Name = "labelNew";
        this.labelNew.Size = new System.Drawing.Size(370, 56);
        this.labelNew.TabIndex = 0;
        this.labelNew.Text = "labelNew";
        this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.buttonCancel.Location = new System.Drawing.Point(226, 229);
        this.buttonCancel.Name = "_Button2_2";
        this.buttonCancel.Size = new System.Drawing.Size(75, 23);
        this.buttonCancel.TabIndex = 2;
        this.buttonCancel.Text = "Button2";
        this.buttonCancel.UseVisualStyleBackColor = true;
        this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
        this.LinkLabel1.AutoSize = true;
        this.LinkLabel1.Location = new System.Drawing.Point(12, 204);
        this.LinkLabel1.Name = "_LinkLabel1_0";
        this.LinkLabel1.Size = new System.Drawing.Size(220, 13);
        this.LinkLabel1.TabIndex = 6;
        this.LinkLabel1.TabStop = true;
        this.LinkLabel1.Text = "LinkLabel1";
        this.LinkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.LinkLabel1_LinkClicked);
        this.Label3.Location = new System.Drawing.Point(11, 167);
        this.Label3.Name = "_Label3_4";
        this.Label3.Size = new System.Drawing.Size(370, 28);
        this.Label3.TabIndex = 7;
        this.Label3.Text = SO.msg_id_10052;
        this.GroupBox1.Controls.Add(this.textBoxAddress2);
        this.GroupBox1.Controls.Add(this.buttonRetrieve);
        this.GroupBox1.Controls.Add(this.labelOR);
        this.GroupBox1.Controls.Add(this.textBoxPassword);
        this.GroupBox1.Controls.Add(this.labelPassword);
        this.GroupBox1.Controls.Add(this.Label2);
        this.GroupBox1.Controls.Add(this.textBoxAddress1);
        this.GroupBox1.Controls.Add(this.Label1);
        this.GroupBox1.Controls.Add(this.textBoxAddress3);
        this.GroupBox1.Location = new System.Drawing.Point(14, 71);
        this.GroupBox1.Name = "_GroupBox1_5";
        this.GroupBox1.Size = new System.Drawing.Size(367, 83);
        this.GroupBox1.TabIndex = 16;
        this.GroupBox1.TabStop = false;
        this.textBoxAddress2.Location = new System.Drawing.Point(225, 51);
        this.textBoxAddress2.MaxLength = 4;
        this.textBoxAddress2.Name = "_textBoxAddress2_0";
        this.textBoxAddress2.Size = new System.Drawing.Size(43, 20);
        this.textBoxAddress2.TabIndex = 5;
        this.buttonRetrieve.Location = new System.Drawing.Point(280, 49);
        this.buttonRetrieve.Name = "_buttonRetrieve_1";
        this.buttonRetrieve.Size = new System.Drawing.Size(75, 23);
        this.buttonRetrieve.TabIndex = 14;
        this.buttonRetrieve.Text = SO.msg_id_10061;
        this.buttonRetrieve.UseVisualStyleBackColor = true;
        this.buttonRetrieve.Click += new System.EventHandler(this.buttonAction_Click);
        this.labelOR.AutoSize = true;
        this.labelOR.Location = new System.Drawing.Point(38, 22);
        this.labelOR.Name = "_labelOR_9";
        this.labelOR.Size = new System.Drawing.Size(61, 13);
        this.labelOR.TabIndex = 1;
        this.labelOR.Text = "labelOR";
        this.textBoxPassword.Location = new System.Drawing.Point(105, 19);
        this.textBoxPassword.Name = "_textBoxPassword_9";
        this.textBoxPassword.Size = new System.Drawing.Size(250, 20);
        this.textBoxPassword.TabIndex = 2;
        this.labelPassword.AutoSize = true;
        this.labelPassword.Location = new System.Drawing.Point(6, 54);
        this.labelPassword.Name = "_labelPassword_6";
        this.labelPassword.Size = new System.Drawing.Size(93, 13);
        this.labelPassword.TabIndex = 3;
        this.labelPassword.Text = "labelPassword";
        this.Label2.AutoSize = true;
        this.Label2.Location = new System.Drawing.Point(209, 50);
        this.Label2.Name = "_Label2_7";
        this.Label2.Size = new System.Drawing.Size(13, 13);
        this.Label2.TabIndex = 8;
        this.Label2.Text = "-";
        this.Label1.AutoSize = true;
        this.Label1.Location = new System.Drawing.Point(150, 50);
        this.Label1.Name = "_Label1_8";
        this.Label1.Size = new System.Drawing.Size(13, 13);
        this.Label1.TabIndex = 7;
        this.Label1.Text = "-";
        this.textBoxAddress3.Location = new System.Drawing.Point(164, 51);
        this.textBoxAddress3.MaxLength = 4;
        this.textBoxAddress3.Name = "_textBoxAddress3_1";
        this.textBoxAddress3.Size = new System.Drawing.Size(43, 20);
        this.textBoxAddress3.TabIndex = 4;
        this.textBoxAddress1.Location = new System.Drawing.Point(105, 51);
        this.textBoxAddress1.MaxLength = 4;
        this.textBoxAddress1.Name = "_textBoxAddress1_1";
        this.textBoxAddress1.Size = new System.Drawing.Size(43, 20);
        this.textBoxAddress1.TabIndex = 3;
        this.buttonAction.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.buttonAction.Location = new System.Drawing.Point(308, 229);
        this.buttonAction.Name = "_buttonAction_2";
        this.buttonAction.Size = new System.Drawing.Size(75, 23);
        this.buttonAction.TabIndex = 17;
        this.buttonAction.Text = "Button1";
        this.buttonAction.UseVisualStyleBackColor = true;
        this.buttonAction.Click += new System.EventHandler(this.buttonActionClose_Click);
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(395, 261);
        this.ControlBox = false;
        this.Controls.Add(this.buttonAction);
        this.Controls.Add(this.GroupBox1);
        this.Controls.Add(this.Label3);
        this.Controls.Add(this.LinkLabel1);
        this.Controls.Add(this.buttonCancel);
        this.Controls.Add(this.labelNew);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "SOEmailForm";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
        this.Text = "Zenlazo Optimizer License Code";
        this.GroupBox1.ResumeLayout(false);
        this.GroupBox1.PerformLayout();
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
