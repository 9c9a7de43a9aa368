Partial Public NotInheritable Class AboutBox

  Public Sub New()
    InitializeComponent()
    ' InitializeApp runs after InitializeComponent, once the designer-created controls exist.
    InitializeApp()
  End Sub

End Class
