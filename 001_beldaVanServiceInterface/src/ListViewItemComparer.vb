' Sorters of the pack and unpack list views: by the text of one column, or by its number (ListViewItemComparerInt).
Friend Class ListViewItemComparer
    Implements IComparer

    Private _Column As Integer

    Public Sub New(ByVal column As Integer)
        _Column = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(ColumnText(CType(x, ListViewItem), _Column), ColumnText(CType(y, ListViewItem), _Column))
    End Function

    ' A row with fewer cells than the column sorts as empty text.
    Friend Shared Function ColumnText(ByVal item As ListViewItem, ByVal column As Integer) As String
        If column < item.SubItems.Count Then Return item.SubItems(column).Text
        Return ""
    End Function
End Class

Friend Class ListViewItemComparerInt
    Implements IComparer

    Private _Column As Integer

    Public Sub New(ByVal column As Integer)
        _Column = column
    End Sub

    ' Text that is not a number sorts as 0.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return ColumnValue(CType(x, ListViewItem)).CompareTo(ColumnValue(CType(y, ListViewItem)))
    End Function

    Private Function ColumnValue(ByVal item As ListViewItem) As Double
        Dim aValue As Double
        Double.TryParse(ListViewItemComparer.ColumnText(item, _Column), aValue)
        Return aValue
    End Function
End Class
