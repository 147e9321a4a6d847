' Replacement for the maker's support library (stubs/LibSpacejock): clsListViewSort, sorting a ListView by a column.
Namespace LibSpacejockWin

    ''' <summary>
    ''' Compares two ListViewItems by the text of column SortColumn (as numbers when both are numbers), in the direction Order.
    ''' </summary>
    Public Class clsListViewSort
        Implements IComparer

        Public Property SortColumn As Integer = 0
        Public Property Order As SortOrder = SortOrder.None

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            If Order = SortOrder.None Then Return 0
            Dim a As String = CellText(CType(x, ListViewItem))
            Dim b As String = CellText(CType(y, ListViewItem))
            Dim Result As Integer = CompareCellText(a, b)
            If Order = SortOrder.Descending Then Result = -Result
            Return Result
        End Function

        ''' <summary>Two cells' texts compared as numbers when both are numbers, else as text ignoring case (SJList too).</summary>
        Friend Shared Function CompareCellText(ByVal a As String, ByVal b As String) As Integer
            Dim na, nb As Double
            If Double.TryParse(a, na) AndAlso Double.TryParse(b, nb) Then Return na.CompareTo(nb)
            Return String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private Function CellText(ByVal Item As ListViewItem) As String
            If SortColumn < Item.SubItems.Count Then Return Item.SubItems(SortColumn).Text
            Return ""
        End Function

        ''' <summary>
        ''' Sorts List by Column: a click on the column already sorted reverses the order, another column sorts ascending.
        ''' </summary>
        Public Sub DoSort(ByVal List As ListView, ByVal Column As Integer)
            If Column = SortColumn AndAlso Order <> SortOrder.None Then
                Order = If(Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Else
                SortColumn = Column
                Order = SortOrder.Ascending
            End If
            If List.ListViewItemSorter IsNot Me Then List.ListViewItemSorter = Me
            List.Sort()
        End Sub
    End Class

End Namespace
