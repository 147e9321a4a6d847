' Replacement for the maker's support library (stubs/LibSpacejock): clsFonts (global cFonts), the installed fonts.
Namespace LibSpacejockWin

    Public Class clsFonts

        ''' <summary>Adds the name of every installed font family to the combo box items.</summary>
        Public Sub FillCombo(ByVal Items As ComboBox.ObjectCollection)
            For Each f As FontFamily In FontFamily.Families
                Items.Add(f.Name)
            Next
        End Sub

    End Class

End Namespace
