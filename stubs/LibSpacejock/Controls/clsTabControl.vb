' Replacement for the maker's support library (stubs/LibSpacejock): clsTabControl, the tab control of the program's forms.
Namespace LibSpacejockControls

    ''' <summary>A TabControl that draws its own tab captions when DrawMode is OwnerDrawFixed.</summary>
    Public Class clsTabControl
        Inherits TabControl

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            If e.Index >= 0 AndAlso e.Index < TabPages.Count Then
                Dim Page As TabPage = TabPages(e.Index)
                Dim Selected As Boolean = (e.Index = SelectedIndex)
                Using bg As New SolidBrush(If(Selected, SystemColors.Window, SystemColors.Control))
                    e.Graphics.FillRectangle(bg, e.Bounds)
                End Using
                Using f As New Font(Font, If(Selected, FontStyle.Bold, FontStyle.Regular))
                    TextRenderer.DrawText(e.Graphics, Page.Text, f, e.Bounds, SystemColors.ControlText,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                End Using
            End If
            MyBase.OnDrawItem(e)
        End Sub

    End Class

End Namespace
