' Keeps a list of problem words and their replacements in settings as numbered BadWord and
' BadWordReplacement key pairs. FillList loads the pairs into a two-column ListView when the form
' loads. Every add, edit or delete writes the whole list back through SaveWords at once, so the
' settings follow the list. OK saves again and hides the form. Window and column layout are read
' on load and stored when the form closes.
Option Strict Off
Option Explicit On

Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

Friend Class frmProblemWords
	Inherits System.Windows.Forms.Form


    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Try

            ' A new row is refused once 30 rows exist, and 30 is also passed in as the @1@ value
            ' of the message.
            If ListView1.Items.Count >= 30 Then
                cLang.TransMsgBox("Only @1@ words allowed.", MsgBoxStyle.Exclamation, "", 30)
                Return
            End If

            Dim newWordForm As New frmProblemWord
            If newWordForm.ShowDialog() = DialogResult.OK Then
                ' A blank problem word adds nothing, but the replacement may be blank. SubItems(1)
                ' is the replacement column that edit and save read back.
                If newWordForm.txtProblemWord.Text <> "" Then
                    Dim listItem As ListViewItem = ListView1.Items.Add(newWordForm.txtProblemWord.Text)
                    listItem.SubItems.Add(newWordForm.txtReplacement.Text)
                    SaveWords()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		' The row acted on is the focused one, not the selection; with no focused row nothing
		' happens.
		If ListView1.FocusedItem Is Nothing Then Exit Sub

		Try

			ListView1.FocusedItem.Remove()
			SaveWords()
		Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub
	
	Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
		Dim problem As String
		Dim replacement As String

		If ListView1.FocusedItem Is Nothing Then Exit Sub

		Dim editWordform As New frmProblemWord

		Try

			problem = ListView1.FocusedItem.Text
			replacement = ListView1.FocusedItem.SubItems(1).Text

			editWordform.DataToForm(problem, replacement)

			If editWordform.ShowDialog() = DialogResult.OK Then
				problem = editWordform.txtProblemWord.Text
				replacement = editWordform.txtReplacement.Text
				' A blank problem word keeps the old text, yet the replacement is still
				' overwritten, even with a blank.
				If problem <> "" Then
					ListView1.FocusedItem.Text = problem
				End If
				ListView1.FocusedItem.SubItems(1).Text = replacement

				SaveWords()
			End If
		Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		SaveWords()
		' Hide does not close the form, so FormClosing and its layout storage do not run here.
		Me.Hide()
        cDelay.DoEvents()
    End Sub

    Private Sub frmProblemWords_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cSettingsW.StoreWindowSettings("ProblemWords", Me)
        cSettingsW.StoreColumnSettings("ProblemWords", ListView1)
    End Sub

    Private Sub frmProblemWords_Load( _
        ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs _
    ) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter7ico

        cSettingsW.ReadWindowSettings("ProblemWords", Me, True)
        cSettingsW.ReadColumnSettings("ProblemWords", ListView1)

        FillList()
        If cLang.CurrentLanguage <> "English" Then
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub

    Private Sub FillList()
        ListView1.Items.Clear()
        Try
            Dim wd As String
            ' Blank slots are skipped, so gaps in the stored numbering close up: if only slots 1
            ' and 3 hold words, they load as rows 0 and 1.
            For i As Integer = 1 To MAXPROBLEMWORDS
                wd = cSettings.sGet("BadWord" & i, "")
                If wd <> "" Then
                    Dim listItem As ListViewItem = ListView1.Items.Add(wd)
                    listItem.SubItems.Add(cSettings.sGet("BadWordReplacement" & i, ""))
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

	Private Sub SaveWords()

		Try

			' Setting keys start at 1 and list rows at 0, so row i-1 goes to slot i. Slots past
			' the last row are blanked so deleted words do not come back on the next FillList.
			' With 3 rows, slots 1 to 3 are written and slots 4 to MAXPROBLEMWORDS are cleared.
			For i As Integer = 1 To MAXPROBLEMWORDS
				If i <= ListView1.Items.Count Then
					cSettings.sSet("BadWord" & i, ListView1.Items.Item(i - 1).Text)
					cSettings.sSet("BadWordReplacement" & i, ListView1.Items.Item(i - 1).SubItems(1).Text)
				Else
					cSettings.sSet("BadWord" & i, "")
					cSettings.sSet("BadWordReplacement" & i, "")
				End If
			Next
		Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
