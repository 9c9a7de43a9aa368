''' <summary>
''' Stand-in for the hidden string table that this program reads by number; the table is not in the
''' repository and is not decoded. Every lookup gives back its own number written in decimal.
''' </summary>
Public NotInheritable Class EmbeddedStringTable
    Public Shared Function GetString(ByVal id As Integer) As String
        Return CStr(id)
    End Function
End Class
