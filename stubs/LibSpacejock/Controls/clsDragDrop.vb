' Replacement for the maker's support library (stubs/LibSpacejock): clsDragDrop, holds the rows being dragged between SJLists.
Namespace LibSpacejockControls.CustomControls

    Public Class clsDragDrop

        Private mRows As clsRow() = New clsRow() {}

        ''' <summary>The list the stored rows were dragged from.</summary>
        Public Property LocalSourceList As SJList

        ''' <summary>Stores the selected rows of the list (an SJList) that a drag starts from, and the list itself.</summary>
        Public Sub StoreDraggingRows(ByVal SourceList As Object)
            Dim L As SJList = CType(SourceList, SJList)
            LocalSourceList = L
            mRows = L.SelectedItems.ToArray()
        End Sub

        ''' <summary>The rows stored by StoreDraggingRows, in list order.</summary>
        Public Function ReadDraggingRows() As clsRow()
            Return mRows
        End Function

    End Class

End Namespace
