' Replacement for the maker's support library (stubs/LibSpacejock): SJFind.modDoReplace, Replace and Replace All in a
' rich text box for the find dialog.
Imports System.Text.RegularExpressions

Namespace LibSpacejock.SJFind

    Public Module modDoReplace

        ''' <summary>
        ''' When the selection is a match of Options, it is replaced with the dialog's replacement text (regex groups
        ''' such as $1 are expanded) and True is returned, so the caller moves on to the next match. Otherwise the next
        ''' match from the caret is selected and False is returned, so the next Replace replaces it.
        ''' </summary>
        Public Function DoReplace(ByVal Dialog As LibSpacejockWin.frmFind, ByVal Finder As clsFind, ByVal Box As RichTextBox, ByVal Options As FindOptions) As Boolean
            Finder.CurrentFind.CopyFrom(Options)
            Dim rx As Regex = Finder.BuildRegex()
            If rx Is Nothing Then Return False

            If Box.SelectionLength > 0 AndAlso Finder.IsMatch(Box.SelectedText) Then
                Dim Start As Integer = Box.SelectionStart
                Dim NewText As String = ReplacementFor(rx, Box.SelectedText, Dialog.ReplaceString, Options)
                Box.SelectedText = NewText
                ' The caret goes after the new text, so the next search starts behind it.
                Box.Select(Start + NewText.Length, 0)
                Return True
            End If

            Finder.SetText(Box.Text)
            Finder.SetStartFrom(Box.SelectionStart)
            Dim i As Integer = Finder.Find(False)
            If i >= 0 Then Box.Select(i, Finder.MatchValue.Length)
            Return False
        End Function

        ''' <summary>
        ''' Replaces every match of Options in the box (last to first, so the formatting around each match stays) and
        ''' says how many were replaced.
        ''' </summary>
        Public Sub DoReplaceAll(ByVal Dialog As LibSpacejockWin.frmFind, ByVal Finder As clsFind, ByVal Box As RichTextBox, ByVal Options As FindOptions)
            Finder.CurrentFind.CopyFrom(Options)
            Dim rx As Regex = Finder.BuildRegex()
            If rx Is Nothing Then Exit Sub

            Dim Found As New List(Of Match)
            For Each m As Match In rx.Matches(Box.Text)
                If m.Length > 0 Then Found.Add(m)
            Next
            For i As Integer = Found.Count - 1 To 0 Step -1
                Box.Select(Found(i).Index, Found(i).Length)
                Box.SelectedText = ReplacementFor(rx, Found(i).Value, Dialog.ReplaceString, Options)
            Next
            Box.Select(0, 0)
            MessageBox.Show(Dialog, Found.Count & " replacement(s) made", "Replace All")
        End Sub

        Private Function ReplacementFor(ByVal rx As Regex, ByVal Matched As String, ByVal Replacement As String, ByVal Options As FindOptions) As String
            If Replacement Is Nothing Then Replacement = ""
            If Options.UseRegex Then Return rx.Replace(Matched, Replacement, 1)
            Return Replacement
        End Function
    End Module

End Namespace
