''' <summary>
''' The settings of a MainContext; its callers only create it.
''' </summary>
Public NotInheritable Class AppConfig
End Class
