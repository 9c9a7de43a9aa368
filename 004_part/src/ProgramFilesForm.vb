Partial Public NotInheritable Class ProgramFilesForm
    Inherits System.Windows.Forms.Form

    Sub New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        Me.InitializeApp()
    End Sub
    Private Sub InitializeApp()
        Me.Text = AppInfo.GetProductName()
        Me.Icon = LocalizedResources.GetIcon2()
    End Sub
    Private Sub ProgramFilesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub ListView1_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        If e.CurrentValue <> CheckState.Checked Then
            CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count + 1)
        Else
            CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count - 1)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.ListView1.SelectedItems.Count <= 0 Then
            Me.btDeleteInfo.Enabled = False
        Else
            Me.btDeleteInfo.Enabled = True
        End If
    End Sub
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ListSorter.SortList(ListView1, e)
    End Sub
    Private Sub CheckedChanged(ByVal lwCount As Integer, ByVal chCount As Integer)
        If lwCount <> 0 Then
            If chCount <> 0 Then
                If lwCount = chCount Then
                    Me.btReg.Enabled = False
                    Me.bAll.Enabled = True
                    Me.btDeleteShortcut.Enabled = True
                Else
                    Me.btReg.Enabled = True
                    Me.bAll.Enabled = True
                    Me.btDeleteShortcut.Enabled = True
                End If
            Else
                Me.btReg.Enabled = True
                Me.bAll.Enabled = False
                Me.btDeleteShortcut.Enabled = False
            End If
        Else
            Me.btReg.Enabled = False
            Me.bAll.Enabled = False
            Me.btDeleteShortcut.Enabled = False
        End If
    End Sub
    Private Sub btDeleteShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim progress As New ProgressDialog
        Dim checkedItems As ListView.CheckedListViewItemCollection = Me.ListView1.CheckedItems
        If MessageBox.Show("Delete the checked items?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If
        progress.Start(ProgressDialog.DialogFlags.Default)
        progress.SetText(0, "Deleting", "Please wait...")
        Application.DoEvents()
        Dim item As ListViewItem
        Dim index As Integer = 0
        For Each item In checkedItems
            If progress.UpdateAndCheckCancel(index, checkedItems.Count, "Deleting " & item.Text) Then
                progress.Dispose()
                Me.Enabled = True
                Exit Sub
            End If
            Try
                ShellFileOperations.DeleteFile(item.Text, False)
            Catch ex As Exception
            End Try
            item.Remove()
            ListRefresher.RefreshList(Me.ListView1)
            index += 1
            Application.DoEvents()
        Next
        progress.Dispose()
        Application.DoEvents()
        Me.ToolStripStatusLabel1.Text = "Done."
        ListView1_SelectedIndexChanged(Nothing, Nothing)
        CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count)
    End Sub
    Private Sub bAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As ListViewItem
        For Each item In Me.ListView1.Items
            item.Checked = False
        Next
        CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count)
    End Sub
    Private Sub btCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        ListView1.Items.Clear()
        Dim location As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
        ProgramScanner.GetBrokenPrograms(location, Me.ListView1, Me.ToolStripStatusLabel1)
        Me.Cursor = Cursors.Default
        ListView1_SelectedIndexChanged(Nothing, Nothing)
        CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count)
    End Sub
    Private Sub btDeleteInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim browser As String = "iexplore.exe"
            Dim info As String = "http://www.google.com/search?hl=en&source=hp&btnI=745&q="
            Process.Start(browser, info & Uri.EscapeDataString(Me.ListView1.SelectedItems.Item(0).Text))
        Catch ex As Exception
        End Try

    End Sub
    Private Sub btReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim item As ListViewItem
        For Each item In Me.ListView1.Items
            item.Checked = True
        Next
        CheckedChanged(Me.ListView1.Items.Count, Me.ListView1.CheckedItems.Count)
    End Sub
End Class
