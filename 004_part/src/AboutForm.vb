Public NotInheritable Class AboutForm

    Public Shared MainFormRef As MainForm

    'Constructors
    Public Sub New()
        'This call is required by the windows form designer.
        InitializeComponent()
        'Add any constructor code after InitializeComponent() returns.

        InitializeApp()
    End Sub
    'Private Sub-procedures
    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    'Sub-procedures
    Private Sub InitializeApp()
        ' The title here is fixed text and does not use the product name.
        Me.Text = "About BETA"

        Me.Icon = LocalizedResources.GetIcon2()

    End Sub
End Class
