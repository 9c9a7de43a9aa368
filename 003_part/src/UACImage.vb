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

  ''' <summary>
  ''' A blank placeholder image of the panel's size.
  ''' </summary>
  Private Sub InitializeImage()
    Me.Size = New System.Drawing.Size(_width, _width)
    Me.BackgroundImage = New System.Drawing.Bitmap(_width, _width)
  End Sub

End Class
