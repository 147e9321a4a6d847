' Replacement for the maker's support library (stubs/LibSpacejock): clsFormFont (global cFormFont), giving a form the user interface font.
Namespace LibSpacejockWin

    Public Class clsFormFont

        ''' <summary>
        ''' Gives the form TheFont (its controls follow unless they have a font of their own). With AllControls, every
        ''' control with a font of its own takes the font's family and size too, keeping its style (rich text boxes,
        ''' which show the user's text, keep theirs).
        ''' </summary>
        Public Sub SetFormFont(ByVal Frm As Form, ByVal TheFont As Font, Optional ByVal AllControls As Boolean = False)
            If Frm Is Nothing OrElse TheFont Is Nothing Then Exit Sub
            Frm.Font = TheFont
            If AllControls Then SetControlFonts(Frm.Controls, TheFont)
        End Sub

        Private Sub SetControlFonts(ByVal Controls As Control.ControlCollection, ByVal TheFont As Font)
            For Each c As Control In Controls
                If TypeOf c Is RichTextBox Then Continue For
                If c.Font.FontFamily.Name <> TheFont.FontFamily.Name OrElse c.Font.SizeInPoints <> TheFont.SizeInPoints Then
                    c.Font = New Font(TheFont.FontFamily, TheFont.SizeInPoints, c.Font.Style, GraphicsUnit.Point)
                End If
                If c.HasChildren Then SetControlFonts(c.Controls, TheFont)
            Next
        End Sub

    End Class

End Namespace
