Partial Public NotInheritable Class AboutBox
  Inherits System.Windows.Forms.Form

  Private components As System.ComponentModel.IContainer = Nothing

  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing AndAlso Not (components Is Nothing) Then
      components.Dispose()
    End If
    MyBase.Dispose(Disposing)
  End Sub

  Private LabelProduct As System.Windows.Forms.Label
  Private ButtonLogo As System.Windows.Forms.Button
  Private LabelCompany As System.Windows.Forms.LinkLabel
  Private LabelDefra As System.Windows.Forms.Label
  Private GroupBoxCopyright As System.Windows.Forms.GroupBox
  Private RichTextBoxCopyright As System.Windows.Forms.TextBox
  Private ButtonOK As System.Windows.Forms.Button
  Private LabelVersion As System.Windows.Forms.Label
  Private LabelVersionNumber As System.Windows.Forms.TextBox
  Private LabelCopyright As System.Windows.Forms.Label
  Private LabelDate As System.Windows.Forms.Label
  Private LabelDateDate As System.Windows.Forms.TextBox
  Private LabelBuild As System.Windows.Forms.Label
  Private TextBoxBuild As System.Windows.Forms.TextBox

End Class
