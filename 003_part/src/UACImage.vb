Imports System.Windows.Forms

Partial Public NotInheritable Class UACImage
  Inherits Panel
  Public Sub New()
    ' The image is set up in the constructor, before the panel is added anywhere.
    InitializeImage()
  End Sub

  Private _width As Integer = 18
  Private _index As Integer
  Private _item As ListViewItem

End Class
