' Wraps shell32 and user32 icon calls to turn icons embedded in files, or the shell's icon for a
' file type, into managed Icon and Bitmap objects, and can also save an icon to disk. The
' extractors map an index of -1 to 0 and return Nothing on an exception instead of throwing.
' Bitmaps are copied from native handles, and those handles are then destroyed. ParseIconLocation
' splits "path,index" strings for callers.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Reflection
Imports System.IO

Partial Public NotInheritable Class IconExtractor
    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Integer

    Private Declare Function ExtractIconA Lib "shell32.dll" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr

    Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer

    Public Declare Unicode Function GetIconFilePath Lib "shell32.dll" Alias "#62" (ByVal hwndOwner As IntPtr, ByVal lpstrFile As StringBuilder, ByVal nMaxFile As Integer, ByRef lpdwIconIndex As Integer) As Integer

    Private Declare Auto Function SHGetFileInfo Lib "shell32" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As ShellFileInfo, ByVal cbFileInfo As Integer, ByVal uFlags As ShellIconFlags) As Integer

    Public Shared Function LoadBitmapResource(ByVal filename As String, ByVal index As Integer) As Bitmap
        Try
            ' ExtractIcon treats -1 as a request for the icon count, so it is mapped to the first
            ' icon.
            If (index = -1) Then
                index = 0
            End If

            Dim iconHandle As IntPtr = ExtractIconA(Marshal.GetHINSTANCE(Assembly.GetExecutingAssembly().GetModules()(0)), filename, index)

            ' The bitmap keeps its own copy of the image, so the icon is destroyed once it is made.
            Dim bp As Bitmap = System.Drawing.Bitmap.FromHicon(iconHandle)
            DestroyIcon(iconHandle)
            Return bp
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function LoadIconResource(ByVal filename As String, ByVal index As Integer) As Icon
        Try
            If (index = -1) Then
                index = 0
            End If

            Dim iconHandle As IntPtr = ExtractIconA(Marshal.GetHINSTANCE(Assembly.GetExecutingAssembly().GetModules()(0)), filename, index)

            ' FromHandle does not take ownership, so the native icon stays alive for the returned
            ' Icon to use.
            Return Icon.FromHandle(iconHandle)
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function ExtractIconToFile(ByVal path As String, ByVal mode As IconOptions, ByVal SavePath As String) As System.Drawing.Icon

        Try
            Dim fileInfo = New ShellFileInfo(True)
            Dim cbfileinfo As Integer = Marshal.SizeOf(fileInfo)
            Dim flags As ShellIconFlags

            ' With SHGFI_USEFILEATTRIBUTES, the shell picks the icon from the path and the
            ' attribute value passed, without reading the file, so the path need not exist. The
            ' mode flags come from the caller.
            flags = ShellIconFlags.SHGFI_ICON Or ShellIconFlags.SHGFI_USEFILEATTRIBUTES
            flags = flags Or mode
            SHGetFileInfo(path, 256, fileInfo, cbfileinfo, flags)

            Dim icon As Icon = Icon.FromHandle(fileInfo.IconHandle)

            ' An empty SavePath skips writing. FileMode.Create overwrites an existing file.
            If SavePath <> String.Empty Then
                Dim iconFile As New FileStream(SavePath, FileMode.Create)
                icon.Save(iconFile)

                iconFile.Close()
            End If

            Return icon
        Catch
            Return Nothing
        End Try

    End Function

    Public Shared Function ExtractShellBitmap(ByVal path As String, ByVal index As Short, ByVal largeSize As Boolean) As Bitmap

        Try

            Dim largeIcon As IntPtr = IntPtr.Zero
            Dim smallIcon As IntPtr = IntPtr.Zero
            Dim iconToExtract As IntPtr = IntPtr.Zero

            If index = -1 Then
                index = 0
            End If

            ' Asks for a single icon; both the large and small handles are filled, and the result
            ' counts the icons extracted.
            Dim iResult As Integer = ExtractIconEx(path, index, largeIcon, smallIcon, 1)

            If iResult > 0 Then

                If largeSize Then
                    iconToExtract = largeIcon
                Else
                    iconToExtract = smallIcon
                End If

                Dim bp As Bitmap = Bitmap.FromHicon(iconToExtract)

                ' Both handles are destroyed whichever size was used, since the bitmap already
                ' holds its own copy.
                If largeIcon <> IntPtr.Zero Then
                    DestroyIcon(largeIcon)
                End If

                If smallIcon <> IntPtr.Zero Then
                    DestroyIcon(smallIcon)
                End If

                Return bp
            Else
                Return Nothing

            End If
        Catch
            Return Nothing

        End Try

    End Function

    Public Shared Function ConvertToIcon(ByVal image As System.Drawing.Image) As Icon
        ' Copying into a new Bitmap makes GetHicon available for any Image type.
        Dim oBMP As New System.Drawing.Bitmap(image)
        Dim hIcon As IntPtr = oBMP.GetHicon
        ' The clone owns a copy of the icon, so the handle from GetHicon is destroyed here.
        Dim oReturnIcon As System.Drawing.Icon = _
            CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)
        oBMP.Dispose()
        Return oReturnIcon
    End Function

    Public Shared Function ParseIconLocation(ByVal location As String) As String()
        ' For "shell32.dll,4" the result is {"shell32.dll","4"}. If the second part starts with
        ' the table's marker character, the marker is dropped and the number lowered by one, so
        ' the marker followed by 5 becomes "4".
        Dim parts As String() = location.Split(","c)
        If parts.Length = 2 Then
            If parts(1)(0) = EmbeddedStringTable.GetString(496043122) Then
                parts(1) = CStr(CDbl(parts(1).Remove(0, 1)) - 1)
            End If
            Return parts
        Else
            ' A location without a comma is grown to two parts. With more than two parts the
            ' extras remain, but parts(1) is still replaced by the table value.
            If parts.Length < 2 Then
                ReDim Preserve parts(1)
            End If
            parts(1) = EmbeddedStringTable.GetString(496057816)
            Return parts
        End If
    End Function

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Partial Private Structure ShellFileInfo
        ''' <summary>
        ''' The sequential layout mirrors the native shell structure, so the field order and the
        ''' fixed sizes 260 and 80 must stay as they are for Marshal.SizeOf and the field offsets to
        ''' match.
        ''' </summary>
        Public IconHandle As IntPtr
        Public IconIndex As Integer
        Public Attributes As Integer

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public DisplayName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public TypeName As String
    End Structure

End Class
