' Replacement for the maker's support library (stubs/LibSpacejock): modApplyColoursToRTB, colouring found words in a rich text box.
Namespace LibSpacejockWin

    Public Module modApplyColoursToRTB

        ''' <summary>
        ''' Gives the text of each match (0-based place and length in RTB.Text) the colour; the user's selection and
        ''' scroll position are kept.
        ''' </summary>
        Public Sub ApplyColourToRTB(ByVal RTB As RichTextBox, ByVal Matches As LibSpacejock.clsCollection(Of LibSpacejock.clsTextMatch), ByVal Colour As Color)
            If Matches Is Nothing OrElse Matches.Count = 0 Then Exit Sub
            Dim SelStart As Integer = RTB.SelectionStart
            Dim SelLength As Integer = RTB.SelectionLength
            Dim TextLength As Integer = RTB.TextLength
            RTB.SuspendLayout()
            Try
                For Each m As LibSpacejock.clsTextMatch In Matches
                    If m.Loc < 0 OrElse m.Len <= 0 OrElse m.Loc + m.Len > TextLength Then Continue For
                    RTB.Select(m.Loc, m.Len)
                    RTB.SelectionColor = Colour
                Next
            Finally
                RTB.Select(SelStart, SelLength)
                RTB.ResumeLayout()
            End Try
        End Sub

    End Module

End Namespace
