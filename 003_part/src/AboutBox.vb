Partial Public NotInheritable Class AboutBox

  Public Sub New()
    InitializeComponent()
    ' InitializeApp runs after InitializeComponent, once the designer-created controls exist.
    InitializeApp()
  End Sub

  ''' <summary>
  ''' Fills the dialog from the executable's version info.
  ''' </summary>
  Private Sub InitializeApp()
    Me.Text = "About " + ProductInfo.ProductName()
    Me.LabelProduct.Text = ProductInfo.ProductName()
    Me.LabelCompany.Text = ProductInfo.CompanyName()
    Me.LabelVersionNumber.Text = BuildStamp.Version()
    Me.LabelDateDate.Text = IO.File.GetLastWriteTime(Application.ExecutablePath).ToShortDateString()
    Me.TextBoxBuild.Text = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion
    Me.LabelCopyright.Text = "Copyright (C) " + ProductInfo.CompanyName()
    Me.RichTextBoxCopyright.Text = ProductInfo.ProductName() + " " + BuildStamp.Version()
  End Sub

End Class
