''' <summary>
''' The plainest progress dialog: a small window with a text line, a bar and a Cancel button, shown
''' by Start and updated between the steps of a long job.
''' </summary>
Public NotInheritable Class ProgressDialog
    Inherits System.Windows.Forms.Form

    Public Enum DialogFlags
        [Default] = 0
    End Enum

    Private TextLabel As New Label()
    Private Bar As New ProgressBar()
    Private CancelButton1 As New Button()
    Private Cancelled As Boolean

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 100)
        Me.TextLabel.SetBounds(12, 12, 336, 20)
        Me.Bar.SetBounds(12, 36, 336, 20)
        Me.CancelButton1.SetBounds(273, 66, 75, 23)
        Me.CancelButton1.Text = "Cancel"
        AddHandler Me.CancelButton1.Click, AddressOf Me.CancelButton1_Click
        Me.Controls.AddRange(New Control() {Me.TextLabel, Me.Bar, Me.CancelButton1})
    End Sub

    Public Sub Start(ByVal flags As DialogFlags)
        Me.Show()
    End Sub

    ''' <summary>
    ''' Sets the bar's value, the window's title and its text line.
    ''' </summary>
    Public Sub SetText(ByVal value As Integer, ByVal title As String, ByVal text As String)
        Me.Bar.Value = value
        Me.Text = title
        Me.TextLabel.Text = text
    End Sub

    ''' <summary>
    ''' Shows step value of count with its text; True once the user has pressed Cancel.
    ''' </summary>
    Public Function UpdateAndCheckCancel(ByVal value As Integer, ByVal count As Integer, ByVal text As String) As Boolean
        Me.Bar.Maximum = count
        Me.Bar.Value = value
        Me.TextLabel.Text = text
        Application.DoEvents()
        Return Cancelled
    End Function

    Private Sub CancelButton1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Cancelled = True
    End Sub
End Class
