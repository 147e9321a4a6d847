' Replacement for the maker's support library (stubs/LibSpacejock): clsComboSubs (global cCombo), combo box helpers.
Namespace LibSpacejockWin

    Public Class clsComboSubs

        ''' <summary>Selects the entry (a clsComboItem) of Combo whose ID is ID; the selection stays as it was when there is none.</summary>
        Public Sub FindIDInCombo(ByVal ID As Integer, ByVal Combo As ComboBox)
            For i As Integer = 0 To Combo.Items.Count - 1
                Dim Item As clsComboItem = TryCast(Combo.Items(i), clsComboItem)
                If Item IsNot Nothing AndAlso Item.ID = ID Then
                    Combo.SelectedIndex = i
                    Exit Sub
                End If
            Next
        End Sub

    End Class

End Namespace
