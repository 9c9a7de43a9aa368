''' <summary>
''' Sorts a list view on the clicked column; a second click on the same column reverses the order.
''' Texts that start with a number (sizes, versions) compare by that number first.
''' </summary>
Public NotInheritable Class ListSorter
    Implements IComparer

    Private ReadOnly Column As Integer
    Private ReadOnly Order As SortOrder

    Private Sub New(ByVal column As Integer, ByVal order As SortOrder)
        Me.Column = column
        Me.Order = order
    End Sub

    Public Shared Sub SortList(ByVal lv As ListView, ByVal e As ColumnClickEventArgs)
        Dim last As ListSorter = TryCast(lv.ListViewItemSorter, ListSorter)
        Dim order As SortOrder = SortOrder.Ascending
        If last IsNot Nothing AndAlso last.Column = e.Column AndAlso last.Order = SortOrder.Ascending Then
            order = SortOrder.Descending
        End If
        ' Setting the sorter sorts the list at once.
        lv.ListViewItemSorter = New ListSorter(e.Column, order)
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CType(x, ListViewItem).SubItems(Column).Text
        Dim b As String = CType(y, ListViewItem).SubItems(Column).Text
        Dim result As Integer = Val(a).CompareTo(Val(b))
        If result = 0 Then result = String.Compare(a, b, True)
        Return If(Order = SortOrder.Descending, -result, result)
    End Function
End Class
