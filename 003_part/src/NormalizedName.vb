''' <summary>
''' Class to represent a key
''' </summary>
Public NotInheritable Class NormalizedName
  Public ReadOnly Original As String
  Public ReadOnly Key As String

  ''' <summary>
  ''' Original keeps name as given; Key is built from lowerCaseName, lowered, and cut at the first
  ''' null character, so "Run" followed by a null and "x" gives "run".
  ''' </summary>
  Public Sub New(ByVal name As String, ByVal lowerCaseName As String)
    Me.Original = name
    Me.Key = lowerCaseName.ToLower()
    ' Handle malformed registry key names that contain a binary zero
    Dim i As Integer = 0
    Do Until i >= Me.Key.Length
      If Me.Key.Substring(i, 1)(0) = ControlChars.NullChar Then
        Me.Key = If(i > 0, Me.Key.Substring(0, i), String.Empty)
        Exit Do
      End If
      i += 1
    Loop
  End Sub
End Class
