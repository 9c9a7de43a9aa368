' Wraps the Windows SHFileOperation call to copy, move or delete files and folders. Each public
' method fills the one shared ShellOperationInfo, sets an operation code, and picks a source
' suffix and flag value from its arguments. It returns the native result converted to Short.
' CopyFolder and MoveFolder first create the destination if needed and trim a trailing separator
' string from both paths.
Imports System.Runtime.InteropServices

Public NotInheritable Class ShellFileOperations

    ''' <summary>
    ''' One instance is reused by every method. Any field a method leaves unassigned keeps the value
    ''' from the previous call.
    ''' </summary>
    Private Shared ActionStruct As ShellOperationInfo

    ''' <summary>
    ''' Uses the ANSI entry point with ANSI marshalling, so paths are passed as single-byte strings.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHFileOperationA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function SHFileOperation(ByRef lpFileOp As ShellOperationInfo) As Integer
    End Function

    Public Shared Function CopyFolder(ByVal pFrom As String, ByVal pTo As String, ByVal ShowStatus As Boolean, ByVal ShowError As Boolean) As Short
        If Not IO.Directory.Exists(pTo) Then
            IO.Directory.CreateDirectory(pTo)
        End If

        Application.DoEvents()

        ' Removes only the last character when the path ends with that string, the same one used
        ' to join the registry key parts.
        If pFrom.EndsWith(EmbeddedStringTable.GetString(496049470)) Then
            pFrom = pFrom.Remove(pFrom.Length - 1, 1)
        End If

        If pTo.EndsWith(EmbeddedStringTable.GetString(496049470)) Then
            pTo = pTo.Remove(pTo.Length - 1, 1)
        End If

        ActionStruct.WindowHandle = 0
        ActionStruct.Function = 2
        ' ShowError chooses which of two suffixes ends the source path.
        If Not ShowError Then
            ActionStruct.SourcePath = pFrom & EmbeddedStringTable.GetString(496042141)
        Else
            ActionStruct.SourcePath = pFrom & EmbeddedStringTable.GetString(496049599)
        End If
        ActionStruct.DestinationPath = pTo
        ' The two flag values differ only by 4. The larger one is used when ShowStatus is False.
        If Not ShowStatus Then
            ActionStruct.Flags = 1044
        Else
            ActionStruct.Flags = 1040
        End If

        Return SHFileOperation(ActionStruct)
    End Function

    ''' <summary>
    ''' pFrom is ByRef, so the caller's variable keeps the appended suffix. Passing the same
    ''' variable twice appends it twice.
    ''' </summary>
    Public Shared Function DeleteFile(ByRef pFrom As String, ByVal ShowStatus As Boolean) As Short
        pFrom = pFrom & EmbeddedStringTable.GetString(496049599)

        ActionStruct.WindowHandle = 0
        ActionStruct.Function = 3
        ActionStruct.SourcePath = pFrom
        If ShowStatus Then
            ActionStruct.Flags = 1104
        Else
            ActionStruct.Flags = 1108
        End If

        Return SHFileOperation(ActionStruct)
    End Function

    Public Shared Function RecycleFile(ByRef pFrom As String, ByVal ShowStatus As Boolean) As Short
        pFrom = pFrom & EmbeddedStringTable.GetString(496049599)

        ' The structure is passed ByRef, so the native call can overwrite this field.
        ActionStruct.AnyOperationsAborted = True
        ActionStruct.Function = 3
        ActionStruct.SourcePath = pFrom
        If ShowStatus Then
            ' 1104 = 1040 + 64, the allow-undo bit, so the items go to the Recycle Bin.
            ActionStruct.Flags = 1104
        Else
            ActionStruct.Flags = 1108
        End If

        Return SHFileOperation(ActionStruct)
    End Function

    ''' <summary>
    ''' Follows the same steps as CopyFolder, but with operation code 1 instead of 2.
    ''' </summary>
    Public Shared Function MoveFolder(ByVal pFrom As String, ByVal pTo As String, ByVal ShowStatus As Boolean, ByVal ShowError As Boolean) As Short
        If Not IO.Directory.Exists(pTo) Then
            IO.Directory.CreateDirectory(pTo)
        End If

        Application.DoEvents()

        If pFrom.EndsWith(EmbeddedStringTable.GetString(496049470)) Then
            pFrom = pFrom.Remove(pFrom.Length - 1, 1)
        End If

        If pTo.EndsWith(EmbeddedStringTable.GetString(496049470)) Then
            pTo = pTo.Remove(pTo.Length - 1, 1)
        End If

        ActionStruct.WindowHandle = 0
        ActionStruct.Function = 1
        If Not ShowError Then
            ActionStruct.SourcePath = pFrom & EmbeddedStringTable.GetString(496042141)
        Else
            ActionStruct.SourcePath = pFrom & EmbeddedStringTable.GetString(496049599)
        End If
        ActionStruct.DestinationPath = pTo
        If Not ShowStatus Then
            ActionStruct.Flags = 1044
        Else
            ActionStruct.Flags = 1040
        End If

        Return SHFileOperation(ActionStruct)
    End Function

    ''' <summary>
    ''' The fields are marshalled in declaration order and passed ByRef to the native call. Their
    ''' order and types must match what that function reads, or the call breaks.
    ''' </summary>
    Private Structure ShellOperationInfo
        Public WindowHandle As Integer
        Public [Function] As Integer
        Public SourcePath As String
        Public DestinationPath As String
        Public Flags As Short
        Public AnyOperationsAborted As Boolean
        Public NameMappings As Integer
        Public ProgressTitle As String
    End Structure

End Class
