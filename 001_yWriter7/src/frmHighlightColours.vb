Imports LibSpacejock.modMarkupRoutines
Imports LibSpacejockWin.Globals.modGlobals

Public Class frmHighlightColours

    ''' <summary>
    ''' Translation runs only for a non-English UI, and the list is filled only after the form font
    ''' and captions are set.
    ''' </summary>
    Private Sub frmHighlightColours_Load(sender As Object, e As EventArgs) Handles MyBase.Load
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
        Dim i As Integer
        For i = 0 To HighlightColors.Length - 1
            AddColourToList(HighlightColors(i))
        Next
        ' The form font is applied again after filling so the newly added list items pick it up as
        ' well.
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        ' The dialog is hidden rather than closed, and DialogResult is set first so the caller can
        ' read it.
        Me.Hide()
        Application.DoEvents()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        SaveHighlightColours()
        Me.Hide()
        Application.DoEvents()
    End Sub

    Private Sub SaveHighlightColours()
        ' Old keys are removed first, so a shorter list leaves no stale numbered entries behind.
        cSettings.DeleteSettingsStartingWith("HighlightColour")
        Dim i As Integer = 0
        For Each lvi As ListViewItem In ListView1.Items
            ' Keys start at 1 and follow list order, so three items save as HighlightColour1 to
            ' HighlightColour3.
            i += 1
            cSettings.sSet("HighlightColour" & i, lvi.BackColor)
        Next
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim c As Color = ColorDialog1.Color
            AddColourToList(c)
        End If
    End Sub
    Private Sub AddColourToList(NewColour As Color)
        ' The caption number is the item count plus one at the moment of adding, and captions are
        ' not renumbered after later deletes or edits.
        Dim lvi As ListViewItem = ListView1.Items.Add("Highlight Colour " & ListView1.Items.Count + 1)
        lvi.BackColor = NewColour
        lvi.Tag = NewColour.ToArgb
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        If ListView1.FocusedItem Is Nothing Then Exit Sub
        ColorDialog1.Color = ListView1.FocusedItem.BackColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The edited colour is removed and re-added, so it moves to the end of the list and is
            ' saved in the last slot.
            ListView1.Items.RemoveAt(ListView1.FocusedItem.Index)
            Dim c As Color = ColorDialog1.Color
            AddColourToList(c)
        End If
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If ListView1.FocusedItem Is Nothing Then Exit Sub
        ListView1.Items.RemoveAt(ListView1.FocusedItem.Index)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub frmHighlightColours_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the title bar counts as Cancel, and other close reasons leave DialogResult
        ' unchanged.
        If e.CloseReason = CloseReason.UserClosing Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
