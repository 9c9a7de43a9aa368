' Entry point that allows one running copy per product name, using a named mutex, then runs the
' main form and shows any unhandled startup or UI exception in a message box.
Imports System.Threading

Friend Module AppLauncher
  Public Caption As String = "Caption"
  Public Title As String = "Title"
  Public Heading As String = "Caption"
  Public Message As String = "Message"
  Public Footer As String = "Footer"

  <STAThread()> _
  Public Sub Main()
    Dim instanceMutex As Mutex = Nothing
    Dim createdNew As Boolean
    Dim name As String = ProductInfo.ProductName()
    Try
      Try
        Try
          ' If a mutex with the product name already exists, another copy is running and this one
          ' exits; a missing mutex makes OpenExisting throw, moving control to the Catch.
          instanceMutex = Mutex.OpenExisting(name)
          MessageBox.Show("An instance of " + ProductInfo.ProductName() + " is already running.")
          Environment.Exit(0)
        Catch
          instanceMutex = New Mutex(True, name, createdNew)
          ' Another copy made the mutex since OpenExisting failed, so this copy does not own it.
          If Not createdNew Then
            MessageBox.Show("An instance of " + ProductInfo.ProductName() + " is already running.")
            Environment.Exit(0)
          End If
        End Try
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New MainForm())
      Catch ex As Exception
        MessageBox.Show(ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
      End Try
    Finally
      If instanceMutex IsNot Nothing Then instanceMutex.ReleaseMutex()
    End Try
  End Sub
End Module
