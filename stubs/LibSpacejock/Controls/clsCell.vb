' Replacement for the maker's support library (stubs/LibSpacejock): clsCell, one cell of an SJList row.
Namespace LibSpacejockControls.CustomControls

    Public Class clsCell

        ''' <summary>The text shown in the cell.</summary>
        Public Property Text As String = ""

        ''' <summary>Name of the icon drawn before the text, looked up in the list's IconResource ("" for none).</summary>
        Public Property IconName As String = ""

        ''' <summary>Alignment; on a header cell it aligns the whole column.</summary>
        Public Property Alignment As modGridGlobals.CellAlignment = modGridGlobals.CellAlignment.LeftAdjust

        ''' <summary>Text colour of this cell; Color.Empty takes the row's colour.</summary>
        Public Property FG As Color = Color.Empty

        ''' <summary>Column width in pixels, set on header cells (0 = not set).</summary>
        Friend Width As Integer

    End Class

End Namespace
