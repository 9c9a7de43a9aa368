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

  Private Sub InitializeComponent()
    Me.ButtonLogo = New System.Windows.Forms.Button()
    Me.LabelProduct = New System.Windows.Forms.Label()
    Me.LabelCompany = New System.Windows.Forms.LinkLabel()
    Me.LabelDefra = New System.Windows.Forms.Label()
    Me.LabelVersion = New System.Windows.Forms.Label()
    Me.LabelVersionNumber = New System.Windows.Forms.TextBox()
    Me.LabelDate = New System.Windows.Forms.Label()
    Me.LabelDateDate = New System.Windows.Forms.TextBox()
    Me.LabelBuild = New System.Windows.Forms.Label()
    Me.TextBoxBuild = New System.Windows.Forms.TextBox()
    Me.GroupBoxCopyright = New System.Windows.Forms.GroupBox()
    Me.LabelCopyright = New System.Windows.Forms.Label()
    Me.RichTextBoxCopyright = New System.Windows.Forms.TextBox()
    Me.ButtonOK = New System.Windows.Forms.Button()
    Me.GroupBoxCopyright.SuspendLayout()
    Me.SuspendLayout()
    '
    'ButtonLogo
    '
    Me.ButtonLogo.Location = New System.Drawing.Point(12, 12)
    Me.ButtonLogo.Name = "ButtonLogo"
    Me.ButtonLogo.Size = New System.Drawing.Size(64, 64)
    Me.ButtonLogo.TabIndex = 0
    '
    'LabelProduct
    '
    Me.LabelProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
    Me.LabelProduct.Location = New System.Drawing.Point(90, 12)
    Me.LabelProduct.Name = "LabelProduct"
    Me.LabelProduct.Size = New System.Drawing.Size(298, 20)
    Me.LabelProduct.TabIndex = 1
    '
    'LabelCompany
    '
    Me.LabelCompany.Location = New System.Drawing.Point(90, 36)
    Me.LabelCompany.Name = "LabelCompany"
    Me.LabelCompany.Size = New System.Drawing.Size(298, 16)
    Me.LabelCompany.TabIndex = 2
    Me.LabelCompany.TabStop = True
    '
    'LabelDefra
    '
    Me.LabelDefra.Location = New System.Drawing.Point(90, 56)
    Me.LabelDefra.Name = "LabelDefra"
    Me.LabelDefra.Size = New System.Drawing.Size(298, 16)
    Me.LabelDefra.TabIndex = 3
    '
    'LabelVersion
    '
    Me.LabelVersion.Location = New System.Drawing.Point(90, 84)
    Me.LabelVersion.Name = "LabelVersion"
    Me.LabelVersion.Size = New System.Drawing.Size(70, 16)
    Me.LabelVersion.TabIndex = 4
    Me.LabelVersion.Text = "Version:"
    '
    'LabelVersionNumber
    '
    Me.LabelVersionNumber.Location = New System.Drawing.Point(170, 81)
    Me.LabelVersionNumber.Name = "LabelVersionNumber"
    Me.LabelVersionNumber.ReadOnly = True
    Me.LabelVersionNumber.Size = New System.Drawing.Size(218, 20)
    Me.LabelVersionNumber.TabIndex = 5
    '
    'LabelDate
    '
    Me.LabelDate.Location = New System.Drawing.Point(90, 110)
    Me.LabelDate.Name = "LabelDate"
    Me.LabelDate.Size = New System.Drawing.Size(70, 16)
    Me.LabelDate.TabIndex = 6
    Me.LabelDate.Text = "Date:"
    '
    'LabelDateDate
    '
    Me.LabelDateDate.Location = New System.Drawing.Point(170, 107)
    Me.LabelDateDate.Name = "LabelDateDate"
    Me.LabelDateDate.ReadOnly = True
    Me.LabelDateDate.Size = New System.Drawing.Size(218, 20)
    Me.LabelDateDate.TabIndex = 7
    '
    'LabelBuild
    '
    Me.LabelBuild.Location = New System.Drawing.Point(90, 136)
    Me.LabelBuild.Name = "LabelBuild"
    Me.LabelBuild.Size = New System.Drawing.Size(70, 16)
    Me.LabelBuild.TabIndex = 8
    Me.LabelBuild.Text = "Build:"
    '
    'TextBoxBuild
    '
    Me.TextBoxBuild.Location = New System.Drawing.Point(170, 133)
    Me.TextBoxBuild.Name = "TextBoxBuild"
    Me.TextBoxBuild.ReadOnly = True
    Me.TextBoxBuild.Size = New System.Drawing.Size(218, 20)
    Me.TextBoxBuild.TabIndex = 9
    '
    'GroupBoxCopyright
    '
    Me.GroupBoxCopyright.Controls.Add(Me.LabelCopyright)
    Me.GroupBoxCopyright.Controls.Add(Me.RichTextBoxCopyright)
    Me.GroupBoxCopyright.Location = New System.Drawing.Point(12, 166)
    Me.GroupBoxCopyright.Name = "GroupBoxCopyright"
    Me.GroupBoxCopyright.Size = New System.Drawing.Size(376, 84)
    Me.GroupBoxCopyright.TabIndex = 10
    Me.GroupBoxCopyright.TabStop = False
    Me.GroupBoxCopyright.Text = "Copyright"
    '
    'LabelCopyright
    '
    Me.LabelCopyright.Location = New System.Drawing.Point(8, 20)
    Me.LabelCopyright.Name = "LabelCopyright"
    Me.LabelCopyright.Size = New System.Drawing.Size(360, 16)
    Me.LabelCopyright.TabIndex = 0
    '
    'RichTextBoxCopyright
    '
    Me.RichTextBoxCopyright.Location = New System.Drawing.Point(8, 40)
    Me.RichTextBoxCopyright.Multiline = True
    Me.RichTextBoxCopyright.Name = "RichTextBoxCopyright"
    Me.RichTextBoxCopyright.ReadOnly = True
    Me.RichTextBoxCopyright.Size = New System.Drawing.Size(360, 36)
    Me.RichTextBoxCopyright.TabIndex = 1
    '
    'ButtonOK
    '
    Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.ButtonOK.Location = New System.Drawing.Point(313, 260)
    Me.ButtonOK.Name = "ButtonOK"
    Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
    Me.ButtonOK.TabIndex = 11
    Me.ButtonOK.Text = "OK"
    '
    'AboutBox
    '
    Me.AcceptButton = Me.ButtonOK
    Me.CancelButton = Me.ButtonOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(400, 295)
    Me.Controls.Add(Me.ButtonLogo)
    Me.Controls.Add(Me.LabelProduct)
    Me.Controls.Add(Me.LabelCompany)
    Me.Controls.Add(Me.LabelDefra)
    Me.Controls.Add(Me.LabelVersion)
    Me.Controls.Add(Me.LabelVersionNumber)
    Me.Controls.Add(Me.LabelDate)
    Me.Controls.Add(Me.LabelDateDate)
    Me.Controls.Add(Me.LabelBuild)
    Me.Controls.Add(Me.TextBoxBuild)
    Me.Controls.Add(Me.GroupBoxCopyright)
    Me.Controls.Add(Me.ButtonOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "AboutBox"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "About"
    Me.GroupBoxCopyright.ResumeLayout(False)
    Me.GroupBoxCopyright.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()
  End Sub

End Class
