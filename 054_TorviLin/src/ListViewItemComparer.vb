''' <summary>
''' Sorts ListView items by the text of one sub-item column, column 0 by default, using
''' String.Compare, which is case- and culture-sensitive.
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Public Sub New()
        col = 0
    End Sub
    Public Sub New(column As Integer)
        col = column
    End Sub
    Public Function Compare(x As [Object], y As [Object]) As Integer Implements IComparer.Compare
        Return [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
    End Function
End Class
