Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    Private Versioning_lb As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer = Nothing

    'Overrides
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        Return
    End Sub
    'Initialization
    Private Sub InitializeComponent()
        Me.Versioning_lb = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Versioning_lb
        '
        Me.Versioning_lb.AutoSize = True
        Me.Versioning_lb.Location = New System.Drawing.Point(103, 28)
        Me.Versioning_lb.Name = "Label1"
        Me.Versioning_lb.Size = New System.Drawing.Size(210, 13)
        Me.Versioning_lb.TabIndex = 0
        Me.Versioning_lb.Text = "Hi, this form is not available non Beta releases."
        '
        'AboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 68)
        Me.Controls.Add(Me.Versioning_lb)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AboutBox"
        AddHandler Load, New EventHandler(AddressOf Me.AboutBox_Load)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
