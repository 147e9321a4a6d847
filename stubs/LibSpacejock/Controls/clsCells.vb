' Replacement for the maker's support library (stubs/LibSpacejock): clsCells, the cells of an SJList row (0-based).
Namespace LibSpacejockControls.CustomControls

    Public Class clsCells

        Private ReadOnly mCells As New List(Of clsCell)

        ''' <summary>The cell at a 0-based column index.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As clsCell
            Get
                Return mCells(Index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mCells.Count
            End Get
        End Property

        Public Sub Add(ByVal Cell As clsCell)
            mCells.Add(Cell)
        End Sub

    End Class

End Namespace
