Partial Class ProgramFilesForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgramFilesForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.btCheckAll = New System.Windows.Forms.Button
        Me.btReg = New System.Windows.Forms.Button
        Me.bAll = New System.Windows.Forms.Button
        Me.btDeleteInfo = New System.Windows.Forms.Button
        Me.btDeleteShortcut = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(42, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(512, 50)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 445)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(645, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2, Me.columnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(38, 84)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(561, 303)
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        AddHandler Me.ListView1.SelectedIndexChanged, AddressOf Me.ListView1_SelectedIndexChanged
        AddHandler Me.ListView1.ItemCheck, AddressOf Me.ListView1_ItemChecked
        AddHandler Me.ListView1.ColumnClick, AddressOf Me.ListView1_ColumnClick
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "Name"
        Me.columnHeader1.Width = 320
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Version"
        Me.columnHeader2.Width = 95
        '
        'columnHeader3
        '
        Me.columnHeader3.Text = "Size"
        Me.columnHeader3.Width = 119
        '
        'btCheckAll
        '
        Me.btCheckAll.Location = New System.Drawing.Point(38, 410)
        Me.btCheckAll.Name = "btCheckAll"
        Me.btCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.btCheckAll.TabIndex = 3
        Me.btCheckAll.Text = "Check All"
        Me.btCheckAll.UseVisualStyleBackColor = True
        AddHandler Me.btCheckAll.Click, AddressOf Me.btCheckAll_Click
        '
        'btReg
        '
        Me.btReg.Enabled = False
        Me.btReg.Location = New System.Drawing.Point(266, 410)
        Me.btReg.Name = "btReg"
        Me.btReg.Size = New System.Drawing.Size(75, 23)
        Me.btReg.TabIndex = 4
        Me.btReg.Text = "Registry"
        Me.btReg.UseVisualStyleBackColor = True
        AddHandler Me.btReg.Click, AddressOf Me.btReg_Click
        '
        'bAll
        '
        Me.bAll.Enabled = False
        Me.bAll.Location = New System.Drawing.Point(347, 410)
        Me.bAll.Name = "bAll"
        Me.bAll.Size = New System.Drawing.Size(75, 23)
        Me.bAll.TabIndex = 5
        Me.bAll.Text = "Delete All"
        Me.bAll.UseVisualStyleBackColor = True
        AddHandler Me.bAll.Click, AddressOf Me.bAll_Click
        '
        'btDeleteInfo
        '
        Me.btDeleteInfo.Enabled = False
        Me.btDeleteInfo.Location = New System.Drawing.Point(443, 410)
        Me.btDeleteInfo.Name = "btDeleteInfo"
        Me.btDeleteInfo.Size = New System.Drawing.Size(75, 23)
        Me.btDeleteInfo.TabIndex = 6
        Me.btDeleteInfo.Text = "Info"
        Me.btDeleteInfo.UseVisualStyleBackColor = True
        AddHandler Me.btDeleteInfo.Click, AddressOf Me.btDeleteInfo_Click
        '
        'btDeleteShortcut
        '
        Me.btDeleteShortcut.Enabled = False
        Me.btDeleteShortcut.Location = New System.Drawing.Point(534, 410)
        Me.btDeleteShortcut.Name = "btDeleteShortcut"
        Me.btDeleteShortcut.Size = New System.Drawing.Size(75, 23)
        Me.btDeleteShortcut.TabIndex = 7
        Me.btDeleteShortcut.Text = "Shortcut"
        Me.btDeleteShortcut.UseVisualStyleBackColor = True
        AddHandler Me.btDeleteShortcut.Click, AddressOf Me.btDeleteShortcut_Click
        '
        'ProgramFilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 467)
        Me.Controls.Add(Me.btDeleteShortcut)
        Me.Controls.Add(Me.btDeleteInfo)
        Me.Controls.Add(Me.bAll)
        Me.Controls.Add(Me.btReg)
        Me.Controls.Add(Me.btCheckAll)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgramFilesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ProgramFilesForm"
        AddHandler Me.Load, AddressOf Me.ProgramFilesForm_Load
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private Label1 As System.Windows.Forms.Label
    Private StatusStrip1 As System.Windows.Forms.StatusStrip
    Private ListView1 As System.Windows.Forms.ListView
    Private columnHeader1 As System.Windows.Forms.ColumnHeader
    Private columnHeader2 As System.Windows.Forms.ColumnHeader
    Private columnHeader3 As System.Windows.Forms.ColumnHeader
    Private btCheckAll As System.Windows.Forms.Button
    Private btReg As System.Windows.Forms.Button
    Private bAll As System.Windows.Forms.Button
    Private btDeleteInfo As System.Windows.Forms.Button
    Private btDeleteShortcut As System.Windows.Forms.Button
    Private ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Public Shared _instance As MainForm
End Class
