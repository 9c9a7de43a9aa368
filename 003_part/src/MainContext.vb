''' <summary>
''' Holds a public EntryList and a private AppConfig, both created with each instance.
''' </summary>
Public NotInheritable Class MainContext
  Public Entries As New EntryList()
  Private Config As New AppConfig()
End Class
