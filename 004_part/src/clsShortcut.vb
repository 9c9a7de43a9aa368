Imports System.IO
Imports System.Text

Namespace clsShortcut

    ''' <summary>
    ''' Reads a shortcut (.lnk) file: its working folder, target path and icon file. It reads the
    ''' shell-link file itself (002's ShellShortcut, in 002_JunkFilesCleaner/src/ShellShortcut.cs, is
    ''' the C# twin that asks the shell's COM object). A path that is empty or missing gives empty
    ''' strings.
    ''' </summary>
    Public NotInheritable Class ShellShortcut
        Public ReadOnly WorkingDirectory As String = String.Empty
        Public ReadOnly Path As String = String.Empty
        Public ReadOnly IconPath As String = String.Empty

        Public Sub New(ByVal linkPath As String)
            If Not File.Exists(linkPath) Then Exit Sub
            Dim data As Byte() = File.ReadAllBytes(linkPath)
            ' The header is 76 bytes; its flags say which parts follow.
            Dim flags As Integer = BitConverter.ToInt32(data, 20)
            Dim pos As Integer = 76
            If (flags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos)
            If (flags And 2) <> 0 Then
                ' The link info holds the local base path and the common path suffix of the target.
                If (BitConverter.ToInt32(data, pos + 8) And 1) <> 0 Then
                    Path = ReadAnsi(data, pos + BitConverter.ToInt32(data, pos + 16)) & ReadAnsi(data, pos + BitConverter.ToInt32(data, pos + 24))
                End If
                pos += BitConverter.ToInt32(data, pos)
            End If
            ' The strings follow in this order: name, relative path, working folder, arguments, icon.
            Dim unicode As Boolean = (flags And &H80) <> 0
            For Each bit As Integer In New Integer() {&H4, &H8, &H10, &H20, &H40}
                If (flags And bit) = 0 Then Continue For
                Dim count As Integer = BitConverter.ToUInt16(data, pos)
                Dim text As String = If(unicode, Encoding.Unicode.GetString(data, pos + 2, count * 2), Encoding.Default.GetString(data, pos + 2, count))
                pos += 2 + If(unicode, count * 2, count)
                If bit = &H10 Then WorkingDirectory = text
                If bit = &H40 Then IconPath = text
            Next
        End Sub

        Private Shared Function ReadAnsi(ByVal data As Byte(), ByVal start As Integer) As String
            Dim finish As Integer = Array.IndexOf(data, CByte(0), start)
            Return Encoding.Default.GetString(data, start, finish - start)
        End Function
    End Class

End Namespace
