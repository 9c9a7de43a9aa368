''' <summary>
''' Shows details for one entry in the main window's results list. A combo box lists every result's
''' text and starts on the current selection; choosing an entry fills a preview icon, three link
''' labels and a detail list from ShortcutManager, keyed by that item's fifth subitem. ListWindow
''' must be set before the form loads, because the load handler reads its list and image list.
''' </summary>
Public NotInheritable Class DetailsForm
    Public Shared ListWindow As MainForm
    Private Manager As ShortcutManager

    'Constructors
    Public Sub New()
        MyBase.New()
        Me.components = Nothing

        'This call is required by the windows form designer.
        InitializeComponent()
        'Add any constructor code after InitializeComponent() returns.

        Call InitializeApp()
    End Sub
    'Sub procedures
    Private Sub InitializeApp()
        Me.Text = AppInfo.GetProductName()

        Me.Icon = LocalizedResources.GetIcon2()
    End Sub

    Private Sub CustomUninstall_Form_Load(ByVal sender As Object, ByVal e As EventArgs)
        Me.PreviewIcon_Label.ImageList = ListWindow.LargeImageList

        For i As Integer = 0 To ListWindow.ResultsListView.Items.Count - 1
            Me.Method_CB.Items.Add(ListWindow.ResultsListView.Items(i).Text)
        Next

        ' At least one result must be selected, or Item(0) throws. Setting SelectedIndex fires
        ' Method_CB_SelectedIndexChanged, which fills the rest of the form.
        Me.Method_CB.SelectedIndex = ListWindow.ResultsListView.SelectedItems.Item(0).Index

        Application.DoEvents()
    End Sub
    'Private SubProcedures
    Private Sub Close_Btn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Method_CB_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' Combo and list indexes match because the load handler added the texts in list order.
            Dim Item As ListViewItem = ListWindow.ResultsListView.Items.Item(Me.Method_CB.SelectedIndex)

            Me.PreviewIcon_Label.ImageIndex = Item.ImageIndex
            Manager = New ShortcutManager()
            ' At least three strings are needed below; any failure lands in the message box.
            Dim NeededInfo As String() = Manager.GetUninstallInfo(Item.SubItems(4).Text)

            LinkLabel1.Text = NeededInfo(0)
            LinkLabel2.Text = NeededInfo(1)
            LinkLabel3.Text = NeededInfo(2)

            Me.ListView1.Items.Clear()
            Manager.PopulateDetailItems(Item.SubItems(4).Text, ListView1)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub LinkLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Try
            ' The clicked label's text is opened as-is, and failures are ignored.
            Process.Start(sender.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        LinkLabel_LinkClicked(sender, e)
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        LinkLabel_LinkClicked(sender, e)
    End Sub

End Class
