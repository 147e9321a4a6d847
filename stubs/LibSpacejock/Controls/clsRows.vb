' Replacement for the maker's support library (stubs/LibSpacejock): clsRows, the rows of an SJList (Items and SelectedItems).
Imports LibSpacejock

Namespace LibSpacejockControls.CustomControls

    ''' <summary>
    ''' The rows of an SJList: a clsCollection keyed by each row's Key, but indexed from 0 by number, as the list's
    ''' callers index it. SelectedItems is such a collection too; clearing it deselects its rows.
    ''' </summary>
    Public Class clsRows
        Inherits clsCollection(Of clsRow)

        Private ReadOnly mOwner As SJList
        Private ReadOnly mIsSelection As Boolean

        Friend Sub New(ByVal Owner As SJList, ByVal IsSelection As Boolean)
            mOwner = Owner
            mIsSelection = IsSelection
        End Sub

        ''' <summary>A row by 0-based index (a number) or by key (a String).</summary>
        Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As clsRow
            Get
                If TypeOf Index Is String Then Return MyBase.Item(Index)
                Return MyBase.Item(CInt(Index) + 1)
            End Get
        End Property

        ''' <summary>The row at a 0-based index.</summary>
        Public Shadows Function ByIndex(ByVal Index As Integer) As clsRow
            Return Item(Index)
        End Function

        ''' <summary>Adds Row, keyed by Key or, when Key is empty, by Row.Key; Before/After name a 0-based index or a key.</summary>
        Public Shadows Function Add(ByVal Row As clsRow, Optional ByVal Key As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing) As Boolean
            If Key Is Nothing OrElse CStr(Key) = "" Then Key = Row.Key
            If Before IsNot Nothing AndAlso Not TypeOf Before Is String Then Before = CInt(Before) + 1
            If After IsNot Nothing AndAlso Not TypeOf After Is String Then After = CInt(After) + 1
            MyBase.Add(Row, Key, Before, After)
            If Not mIsSelection Then Row.Owner = mOwner
            Return True
        End Function

        ''' <summary>Removes a row by 0-based index (a number) or by key (a String).</summary>
        Public Shadows Sub Remove(ByVal IndexOrKey As Object)
            Dim Row As clsRow = Item(IndexOrKey)
            If TypeOf IndexOrKey Is String Then
                MyBase.Remove(IndexOrKey)
            Else
                MyBase.Remove(CInt(IndexOrKey) + 1)
            End If
            Released(Row)
        End Sub

        Public Shadows Sub RemoveByKey(ByVal Key As String)
            Remove(Key)
        End Sub

        ''' <summary>Empties the rows; on SelectedItems, deselects them instead.</summary>
        Public Shadows Sub Clear()
            If mIsSelection Then
                For Each Row As clsRow In Me
                    Row.Selected = False
                Next
                MyBase.Clear()
                Exit Sub
            End If
            Dim Rows As clsRow() = Me.ToArray()
            MyBase.Clear()
            For Each Row As clsRow In Rows
                Released(Row)
            Next
        End Sub

        ''' <summary>0-based position of Row; -1 when it is not here.</summary>
        Public Function IndexOf(ByVal Row As clsRow) As Integer
            Dim i As Integer = 0
            For Each r As clsRow In Me
                If r Is Row Then Return i
                i += 1
            Next
            Return -1
        End Function

        ''' <summary>Puts the rows in a new order (keys kept).</summary>
        Friend Sub Reorder(ByVal Rows As IEnumerable(Of clsRow))
            Dim NewOrder As clsRow() = Rows.ToArray()
            MyBase.Clear()
            For Each Row As clsRow In NewOrder
                MyBase.Add(Row, Row.Key)
            Next
        End Sub

        Private Sub Released(ByVal Row As clsRow)
            If mIsSelection Then Exit Sub
            Row.Owner = Nothing
            If mOwner IsNot Nothing Then mOwner.RowRemoved(Row)
        End Sub

    End Class

End Namespace
