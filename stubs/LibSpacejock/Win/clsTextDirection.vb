' Replacement for the maker's support library (stubs/LibSpacejock): clsTextDirection (global cTextDirection), right-to-left forms.
Namespace LibSpacejockWin

    Public Class clsTextDirection

        ''' <summary>Lays the form out right to left (RightToLeft.Yes) or left to right.</summary>
        Public Sub SetTextDirection(ByVal Frm As Form, ByVal Direction As RightToLeft)
            Frm.RightToLeft = Direction
            Frm.RightToLeftLayout = (Direction = RightToLeft.Yes)
        End Sub

    End Class

End Namespace
