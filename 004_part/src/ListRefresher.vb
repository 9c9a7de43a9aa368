''' <summary>
''' Redraws a list view after rows were removed from it.
''' </summary>
Public NotInheritable Class ListRefresher
    Public Shared Sub RefreshList(ByVal lv As ListView)
        lv.Refresh()
    End Sub
End Class
