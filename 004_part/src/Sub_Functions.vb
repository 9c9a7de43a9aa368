Imports System.Reflection

Public NotInheritable Class AppInfo
    ''' <summary>
    ''' Read once when the class is first used, so every getter returns this one snapshot of the
    ''' executable's version info.
    ''' </summary>
    Private Shared ThisFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location)
    ''' <summary>
    ''' Kept for the whole run: once collected, the mutex closes and its name is free for the next copy.
    ''' </summary>
    Private Shared appOnlyInstanceMutex As Threading.Mutex
    ''' <summary>
    ''' Returning the app company.
    ''' </summary>
    Public Shared Function GetCompanyName() As String
        Return ThisFileVersionInfo.CompanyName
    End Function
    ''' <summary>
    ''' Returning the application's product name.
    ''' </summary>
    Public Shared Function GetProductName() As String
        Return ThisFileVersionInfo.ProductName
    End Function
    ''' <summary>
    ''' Returning the application's major file version part.
    ''' </summary>
    Public Shared Function GetFileMajorPart() As Integer
        Return ThisFileVersionInfo.FileMajorPart
    End Function
    ''' <summary>
    ''' Returning the application's minor file version part.
    ''' </summary>
    Public Shared Function GetFileMinorPart() As Integer
        Return ThisFileVersionInfo.FileMinorPart
    End Function
    ''' <summary>
    ''' Gets the application's actually executed process name.
    ''' </summary>
    Public Shared Function GetProcessName() As String
        ' This is the executable name without its extension, so renaming the file changes the
        ' mutex name below.
        Return Process.GetCurrentProcess().ProcessName
    End Function
    ' Determines if no other copy of the application is running in the background.
    ' This is done by trying to open a named application mutex.  If the
    ' mutex does not exist, it is created and a value of True is returned.
    ''' <summary>
    ''' Checks for another open instance of the app.
    ''' </summary>
    Public Shared Function IsFirstInstance() As Boolean
        Dim appCreatedNew As Boolean
        ' The name starts with the literal text "COMPUTERNAME", not the machine name. For a
        ' process named "App" the name is "COMPUTERNAME_:App".
        appOnlyInstanceMutex = New Threading.Mutex(False, "COMPUTERNAME" & "_:" & GetProcessName(), appCreatedNew)
        If Not appCreatedNew Then
            Return appCreatedNew
        End If
        ' True only when this call created the mutex; False when it already existed.
        Return appCreatedNew
    End Function
End Class

Friend Module Program
    ''' <summary>
    ''' PrimaryText and FallbackText use the same id, so they hold the same text.
    ''' </summary>
    Public PrimaryText As String = EmbeddedStringTable.GetString(496042731)
    Public SecondaryText As String = EmbeddedStringTable.GetString(496057634)
    Public FallbackText As String = EmbeddedStringTable.GetString(496042731)
    Public TertiaryText As String = EmbeddedStringTable.GetString(496057745)
    Public QuaternaryText As String = EmbeddedStringTable.GetString(496057790)
    ''' <summary>
    ''' Starts the program.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Try
            ' Both calls must run before any form is created; SetCompatibleTextRenderingDefault
            ' throws once a window exists.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Application.Run(New MainForm())
        Catch ex As Exception
            Select Case True
                Case Else
                    ' Shows the full exception text, with its stack trace. Main then returns and
                    ' the process ends.
                    MessageBox.Show(ex.ToString(), EmbeddedStringTable.GetString(496045184), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub
End Module
