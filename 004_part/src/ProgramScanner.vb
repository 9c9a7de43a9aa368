Imports System.IO

''' <summary>
''' Finds the broken programs under a Program Files folder: program folders that hold no program
''' file (.exe) anywhere inside, as a removed program leaves them. Each row gives the folder's path,
''' the first file version found in it and its size in KB; the status line gives the count.
''' </summary>
Public NotInheritable Class ProgramScanner
    Public Shared Sub GetBrokenPrograms(ByVal location As String, ByVal lv As ListView, ByVal status As ToolStripStatusLabel)
        If Not Directory.Exists(location) Then
            status.Text = "No Program Files folder."
            Exit Sub
        End If
        For Each folder As String In Directory.GetDirectories(location)
            Try
                Dim files As String() = Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                If Array.Exists(files, Function(f) f.EndsWith(".exe", StringComparison.OrdinalIgnoreCase)) Then Continue For
                Dim version As String = String.Empty
                Dim size As Long = 0
                For Each f As String In files
                    size += New FileInfo(f).Length
                    If version = String.Empty Then version = FileVersionInfo.GetVersionInfo(f).FileVersion
                Next
                lv.Items.Add(New ListViewItem(New String() {folder, version, CStr(Math.Ceiling(size / 1024)) & " KB"}))
            Catch ex As UnauthorizedAccessException
                ' A folder that cannot be read is not listed.
            End Try
        Next
        status.Text = lv.Items.Count & " broken programs found."
    End Sub
End Class
