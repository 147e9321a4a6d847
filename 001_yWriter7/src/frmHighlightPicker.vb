Imports LibSpacejock.modMarkupRoutines
Imports LibSpacejockWin.Globals.modGlobals

''' <summary>
''' Lists the highlight colours, in the order of HighlightColors, with a tick box each. The caller
''' reads the ticked rows of ListView1 after OK.
''' </summary>
Public Class frmHighlightPicker

    Private Sub frmHighlightPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        FillList()
    End Sub

    Private Sub FillList()
        ListView1.Items.Clear()
        For i As Integer = 0 To HighlightColors.Length - 1
            Dim lvi As ListViewItem = ListView1.Items.Add("Highlight Colour " & i + 1)
            lvi.BackColor = HighlightColors(i)
        Next
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

End Class
