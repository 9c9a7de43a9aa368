''' <summary>
''' The company and product names under which the last export/import folder is kept in HKCU; both
''' come from the executable's version info.
''' </summary>
Public NotInheritable Class RegistryPaths
    Public Shared ReadOnly CompanyName As String = AppInfo.GetCompanyName()
    Public Shared ReadOnly ProductName As String = AppInfo.GetProductName()
End Class
