' Reads the entry assembly's file version info once, on first use, and serves names, file version
' parts and a process-name-based single-instance check.
Imports System.Threading

Public NotInheritable Class ProductInfo

  Private Shared versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetEntryAssembly().Location)
  ''' <summary>
  ''' Kept for the whole run: once collected, the mutex closes and its name is free for the next copy.
  ''' </summary>
  Private Shared instanceMutex As Mutex

  Public Shared Function CompanyName() As String
    Return versionInfo.CompanyName
  End Function

  Public Shared Function ProductName() As String
    Return versionInfo.ProductName
  End Function

  Public Shared Function FileMajor() As Integer
    Return versionInfo.FileMajorPart
  End Function

  Public Shared Function FileMinor() As Integer
    Return versionInfo.FileMinorPart
  End Function

  Public Shared Function ProcessName() As String
    Return Process.GetCurrentProcess().ProcessName
  End Function

  Public Shared Function IsAnotherInstanceRunning() As Boolean
    Dim createdNew As Boolean
    ' The mutex is not taken on creation; createdNew is False when a mutex with this name already
    ' exists, meaning another process with the same process name holds it open.
    instanceMutex = New Mutex(False, "InstanceMutex_" + ProcessName(), createdNew)
    If Not createdNew Then
      Return True
    Else
      Return False
    End If
  End Function

End Class
