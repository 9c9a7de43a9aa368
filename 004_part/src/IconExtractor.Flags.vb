Partial Public NotInheritable Class IconExtractor

    ''' <summary>
    ''' SHGetFileInfo flags that ExtractIconToFile combines.
    ''' </summary>
    Public Enum ShellIconFlags As Integer
        SHGFI_USEFILEATTRIBUTES = &H10
        SHGFI_ICON = &H100
    End Enum

    ''' <summary>
    ''' Extra SHGetFileInfo flags a caller adds; None keeps the shell's default (large) icon.
    ''' </summary>
    Public Enum IconOptions As Integer
        None = 0
    End Enum

    Partial Private Structure ShellFileInfo
        ''' <summary>
        ''' The flag is never read; a structure cannot declare a parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal initialize As Boolean)
            IconHandle = IntPtr.Zero
            IconIndex = 0
            Attributes = 0
            DisplayName = String.Empty
            TypeName = String.Empty
        End Sub
    End Structure

End Class
