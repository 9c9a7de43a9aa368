' Shows product, company, version and build details; the constructor runs InitializeComponent
' before InitializeApp so the labels exist when they are filled.
Partial Public NotInheritable Class AboutBox

  Public Sub New()
    InitializeComponent()
    InitializeApp()
  End Sub

  ''' <summary>
  ''' Fills the dialog from the executable's version info.
  ''' </summary>
  Private Sub InitializeApp()
    Me.Text = "About " + AppInfo.GetProductName()
    Me.LabelProduct.Text = AppInfo.GetProductName()
    Me.LabelCompany.Text = AppInfo.GetCompanyName()
    Me.LabelVersionNumber.Text = BuildStamp.Version()
    ' The date shown is the executable file's last write time in short date form.
    Me.LabelDateDate.Text = IO.File.GetLastWriteTime(Application.ExecutablePath).ToShortDateString()
    Me.TextBoxBuild.Text = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion
    Me.LabelCopyright.Text = "Copyright (C) " + AppInfo.GetCompanyName()
    Me.RichTextBoxCopyright.Text = AppInfo.GetProductName() + " " + BuildStamp.Version()
  End Sub

End Class
