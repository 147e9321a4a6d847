Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

''' <summary>
''' Page 2 of the work-in-progress import: the chapter heading text and the scene divider. The
''' caller reads txtChapterTitle and txtSceneBreak after OK; Cancel goes back to page 1.
''' </summary>
Friend Class frmImportWIP2
    Inherits System.Windows.Forms.Form

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' A chapter is found only where this text is followed by a number, so it cannot be blank.
        If txtChapterTitle.Text.Trim = "" Then
            cLang.TransMsgBox("Please enter the text that starts each chapter heading, e.g. Chapter")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmImportWIP2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = Global.yWriter7.My.Resources.yWriter7ico

        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        cTheme.SetTheme(Me)

    End Sub

End Class
