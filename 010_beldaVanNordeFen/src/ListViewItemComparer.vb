''' <summary>
''' Sorts the rows of a list view by the text of one column, as the QuickPack lists do when a
''' column header is clicked.
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer

    Private _Column As Integer

    Public Sub New(ByVal column As Integer)
        _Column = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(ColumnText(CType(x, ListViewItem)), ColumnText(CType(y, ListViewItem)))
    End Function

    ' A row with fewer cells than the column sorts as empty text.
    Private Function ColumnText(ByVal item As ListViewItem) As String
        If _Column < item.SubItems.Count Then Return item.SubItems(_Column).Text
        Return ""
    End Function
End Class
