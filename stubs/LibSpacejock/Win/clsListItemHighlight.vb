' Replacement for the maker's support library (stubs/LibSpacejock): clsListItemHighlight, marking the drop target while dragging over a ListView.
Namespace LibSpacejockWin

    Public Class clsListItemHighlight

        ''' <summary>
        ''' Draws a frame round the item of List under the mouse of the drag event and returns its bounds in Highlighted
        ''' (the previously marked item is repainted first). Nothing changes when the mouse is over no item.
        ''' </summary>
        Public Sub HighlightTarget(ByVal e As DragEventArgs, ByVal List As ListView, ByRef Highlighted As Rectangle)
            Dim pt As Point = List.PointToClient(New Point(e.X, e.Y))
            Dim Item As ListViewItem = List.GetItemAt(pt.X, pt.Y)
            If Item Is Nothing Then Exit Sub
            Dim r As Rectangle = Item.Bounds
            If r = Highlighted Then Exit Sub
            If Highlighted <> Rectangle.Empty Then
                List.Invalidate(Highlighted)
                List.Update()
            End If
            Using g As Graphics = List.CreateGraphics
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2)
                End Using
            End Using
            Highlighted = r
        End Sub

    End Class

End Namespace
