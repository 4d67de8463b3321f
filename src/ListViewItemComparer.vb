''' <summary>
''' Sorts ListView rows on the text of one column, ascending or descending as order says.
''' A row that holds only its text so far, or no cell in that column yet, goes last either way: a
''' search adds a row before its cells, then fills the last row.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private col As Integer
    Private order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim sansX As Boolean = CType(x, ListViewItem).SubItems.Count <= Math.Max(col, 1)
        Dim sansY As Boolean = CType(y, ListViewItem).SubItems.Count <= Math.Max(col, 1)
        If sansX Or sansY Then Return sansX.CompareTo(sansY)
        Dim resultat As Integer = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        If order = SortOrder.Descending Then resultat = -resultat
        Return resultat
    End Function
End Class
