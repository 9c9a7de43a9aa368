''' <summary>
''' The main window: the installed-program entries of ShortcutManager's registry key, their sizes
''' filled in by a WorkerThread, and a menu for the other jobs.
''' </summary>
Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IMainView

    Friend ResultsListView As New ListView()
    Friend LargeImageList As New ImageList()
    Private SmallImageList As New ImageList()
    Private StatusLabel As New ToolStripStatusLabel()
    Private HighlightItem As New ToolStripMenuItem("Highlight new entries")
    Private AdvancedItem As New ToolStripMenuItem("Advanced")
    Private Manager As New ShortcutManager()
    ''' <summary>
    ''' Used by the worker thread alone, for the sizes.
    ''' </summary>
    Private SizeReader As New ShortcutManager()
    Private Context As New MainContext()
    Private NextIndex As Integer
    Private Working As Boolean

    Public Sub New()
        Me.Text = AppInfo.GetProductName()
        Me.Icon = LocalizedResources.GetIcon2()
        Me.ClientSize = New Size(760, 460)
        Me.LargeImageList.ImageSize = New Size(32, 32)
        Me.ResultsListView.View = View.Details
        Me.ResultsListView.FullRowSelect = True
        Me.ResultsListView.MultiSelect = False
        Me.ResultsListView.HideSelection = False
        Me.ResultsListView.Dock = DockStyle.Fill
        Me.ResultsListView.SmallImageList = Me.SmallImageList
        Me.ResultsListView.LargeImageList = Me.LargeImageList
        For Each title As String In New String() {"Name", "Size", "Date", "Uninstall", "Key", "Folder", "Icon"}
            Me.ResultsListView.Columns.Add(title, 105)
        Next
        Me.HighlightItem.CheckOnClick = True
        Me.HighlightItem.Checked = Manager.GetHighlightSetting()
        AddHandler Me.HighlightItem.Click, AddressOf Me.Highlight_Click
        Me.AdvancedItem.CheckOnClick = True
        Me.AdvancedItem.Checked = Manager.GetAdvancedSetting()
        AddHandler Me.AdvancedItem.Click, AddressOf Me.Advanced_Click
        Dim menu As New MenuStrip()
        menu.Items.Add(Submenu("File", Item("Refresh", AddressOf Me.Refresh_Click), Item("Save list", AddressOf Me.SaveList_Click), Item("Export...", AddressOf Me.Export_Click), Item("Import...", AddressOf Me.Import_Click)))
        menu.Items.Add(Submenu("Entry", Item("Details...", AddressOf Me.Details_Click), Item("Remove key", AddressOf Me.RemoveKey_Click)))
        menu.Items.Add(Submenu("Options", Me.HighlightItem, Me.AdvancedItem))
        menu.Items.Add(Submenu("Tools", Item("Program Files...", AddressOf Me.ProgramFiles_Click), Item("Account name of a SID...", AddressOf Me.Account_Click)))
        menu.Items.Add(Submenu("Help", Item("About...", AddressOf Me.About_Click)))
        Dim status As New StatusStrip()
        status.Items.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ResultsListView)
        Me.Controls.Add(menu)
        Me.Controls.Add(status)
        Me.MainMenuStrip = menu
        AddHandler Me.Shown, AddressOf Me.Refresh_Click
    End Sub

    Private Shared Function Item(ByVal text As String, ByVal handler As EventHandler) As ToolStripMenuItem
        Return New ToolStripMenuItem(text, Nothing, handler)
    End Function

    Private Shared Function Submenu(ByVal text As String, ByVal ParamArray items As ToolStripItem()) As ToolStripMenuItem
        Return New ToolStripMenuItem(text, Nothing, items)
    End Function

    ''' <summary>
    ''' Lists the entries again, keeps their key names in the context and sets the worker going on
    ''' their sizes; both image lists start with a blank default image at index 0.
    ''' </summary>
    Private Sub RefreshList()
        Me.ResultsListView.Items.Clear()
        Me.SmallImageList.Images.Clear()
        Me.LargeImageList.Images.Clear()
        Me.SmallImageList.Images.Add(New Bitmap(16, 16))
        Me.LargeImageList.Images.Add(New Bitmap(32, 32))
        Manager.LoadShortcutItems(Me.ResultsListView, Me.SmallImageList, Me.LargeImageList)
        Context.Entries = New EntryList()
        For Each row As ListViewItem In Me.ResultsListView.Items
            Context.Entries.Add(New NormalizedName(row.SubItems(4).Text, row.SubItems(4).Text))
        Next
        Me.StatusLabel.Text = Context.Entries.Count & " entries"
        NextIndex = 0
        ' A running worker goes on from the first entry of the new list.
        If Not Working Then
            Working = True
            Dim worker As New WorkerThread(Me)
            worker.Start()
        End If
    End Sub

    ''' <summary>
    ''' Called by the WorkerThread, off the window's thread: fills in the size of the next entry.
    ''' False after the last one, or once the window is closed.
    ''' </summary>
    Public Function ProcessNextItem() As Boolean Implements IMainView.ProcessNextItem
        Dim row As ListViewItem = Nothing
        Dim name As String = Nothing
        Dim folder As String = Nothing
        If Not OnView(Sub()
                          If NextIndex < Context.Entries.Count Then
                              row = Me.ResultsListView.Items(NextIndex)
                              name = Context.Entries(NextIndex).Original
                              folder = row.SubItems(5).Text
                              NextIndex += 1
                          Else
                              Working = False
                          End If
                      End Sub) OrElse row Is Nothing Then
            Return False
        End If
        Dim size As String = String.Empty
        Try
            size = SizeReader.GetInstallSizeText(name, folder)
        Catch ex As Exception
            ' The entry's key went away meanwhile: its size stays empty.
        End Try
        Return OnView(Sub() row.SubItems(1).Text = size)
    End Function

    Private Function OnView(ByVal action As MethodInvoker) As Boolean
        Try
            Me.Invoke(action)
            Return True
        Catch ex As InvalidOperationException
            Working = False
            Return False
        End Try
    End Function

    Private Sub Refresh_Click(ByVal sender As Object, ByVal e As EventArgs)
        RefreshList()
    End Sub

    Private Sub SaveList_Click(ByVal sender As Object, ByVal e As EventArgs)
        Manager.ExportListToFile(Me.ResultsListView)
        Me.StatusLabel.Text = "List saved."
    End Sub

    Private Sub Export_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            FileDialogHelper.SaveFile(New SaveFileDialog(), Me.StatusLabel, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Import_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If FileDialogHelper.OpenFile(New OpenFileDialog(), Me.StatusLabel) Then RefreshList()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Details_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.ResultsListView.SelectedItems.Count = 0 Then Exit Sub
        DetailsForm.ListWindow = Me
        Using details As New DetailsForm()
            details.ShowDialog(Me)
        End Using
    End Sub

    Private Sub RemoveKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.ResultsListView.SelectedItems.Count = 0 Then Exit Sub
        Dim key As String = Me.ResultsListView.SelectedItems(0).SubItems(4).Text
        If MessageBox.Show("Remove the registry key " & key & "?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
        If Manager.TryRemoveSubKey(key) Then
            RefreshList()
        Else
            Me.StatusLabel.Text = "The key could not be removed."
        End If
    End Sub

    Private Sub Highlight_Click(ByVal sender As Object, ByVal e As EventArgs)
        Manager.SetHighlightSetting(Me.HighlightItem.Checked)
        Manager.HighlightListItems(Me.ResultsListView)
    End Sub

    Private Sub Advanced_Click(ByVal sender As Object, ByVal e As EventArgs)
        Manager.SetAdvancedSetting(Me.AdvancedItem.Checked)
        RefreshList()
    End Sub

    Private Sub ProgramFiles_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using programs As New ProgramFilesForm()
            programs.ShowDialog(Me)
        End Using
    End Sub

    Private Sub Account_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sid As String = InputBox("SID:", Me.Text)
        If sid = String.Empty Then Exit Sub
        Try
            MessageBox.Show(AccountLookup.GetAccountName(sid), sid)
        Catch ex As Exception
            MessageBox.Show(ex.Message, sid, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub About_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using about As New AboutBox()
            about.ShowDialog(Me)
        End Using
    End Sub
End Class
