' Replacement for the maker's support library (stubs/LibSpacejock): modGridGlobals, the cell alignment of the SJList grid.
Namespace LibSpacejockControls.CustomControls

    Public Module modGridGlobals

        ''' <summary>How a cell's text sits in its column (a header cell's alignment sets its column's).</summary>
        Public Enum CellAlignment
            LeftAdjust = 0
            CenterAdjust = 1
            alignCenter = 1
        End Enum

    End Module

End Namespace
