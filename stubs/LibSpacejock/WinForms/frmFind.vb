' Replacement for the maker's support library (stubs/LibSpacejock): frmFind – the find / replace dialog. It only
' collects the options (LibSpacejock.SJFind.FindOptions) and raises FindEvent or ReplaceEvent; the window that owns
' it does the searching.
Imports LibSpacejock.SJFind

Namespace LibSpacejockWin

    Public Class frmFind
        Inherits Form

        Public Event FindEvent(ByVal Options As FindOptions)
        Public Event ReplaceEvent(ByVal Options As FindOptions)

        Public WithEvents cmbFind As New ComboBox
        Private ReadOnly cmbReplace As New ComboBox
        Private ReadOnly lblReplace As New Label
        Private ReadOnly chkCase As New CheckBox
        Private ReadOnly chkWholeWord As New CheckBox
        Private ReadOnly chkRegex As New CheckBox
        Private ReadOnly optUp As New RadioButton
        Private ReadOnly optDown As New RadioButton
        Private WithEvents cmdFindNext As New Button
        Private WithEvents cmdReplace As New Button
        Private WithEvents cmdReplaceAll As New Button
        Private WithEvents cmdClose As New Button

        Public Sub New()
            Text = "Find"
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(470, 150)

            Dim lblFind As New Label With {.Text = "Find what:", .Location = New Point(8, 12), .AutoSize = True}
            cmbFind.SetBounds(95, 8, 260, 21)
            lblReplace.Text = "Replace with:"
            lblReplace.Location = New Point(8, 40)
            lblReplace.AutoSize = True
            cmbReplace.SetBounds(95, 36, 260, 21)

            chkCase.Text = "Match case"
            chkCase.SetBounds(8, 68, 120, 20)
            chkWholeWord.Text = "Whole word"
            chkWholeWord.SetBounds(8, 90, 120, 20)
            chkRegex.Text = "Regular expression"
            chkRegex.SetBounds(8, 112, 140, 20)

            Dim grpDir As New GroupBox With {.Text = "Direction", .Bounds = New Rectangle(160, 66, 150, 48)}
            optUp.Text = "Up"
            optUp.SetBounds(10, 18, 50, 22)
            optDown.Text = "Down"
            optDown.SetBounds(70, 18, 70, 22)
            optDown.Checked = True
            grpDir.Controls.Add(optUp)
            grpDir.Controls.Add(optDown)

            cmdFindNext.Text = "Find Next"
            cmdFindNext.SetBounds(365, 7, 95, 24)
            cmdReplace.Text = "Replace"
            cmdReplace.SetBounds(365, 35, 95, 24)
            cmdReplaceAll.Text = "Replace All"
            cmdReplaceAll.SetBounds(365, 63, 95, 24)
            cmdClose.Text = "Close"
            cmdClose.SetBounds(365, 91, 95, 24)

            Controls.AddRange(New Control() {lblFind, cmbFind, lblReplace, cmbReplace, chkCase, chkWholeWord, chkRegex,
                                             grpDir, cmdFindNext, cmdReplace, cmdReplaceAll, cmdClose})
            AcceptButton = cmdFindNext
            CancelButton = cmdClose
        End Sub

        ''' <summary>The text to replace matches with (read by SJFind.modDoReplace).</summary>
        Public ReadOnly Property ReplaceString As String
            Get
                Return cmbReplace.Text
            End Get
        End Property

        ''' <summary>
        ''' Sets the dialog up for a new search. FindOnly hides the replace controls (find only) or shows them
        ''' (find and replace); NewSearch also puts the direction back to Down and selects the search text.
        ''' </summary>
        Public Sub ResetControls(ByVal FindOnly As Boolean, ByVal NewSearch As Boolean)
            lblReplace.Visible = Not FindOnly
            cmbReplace.Visible = Not FindOnly
            cmdReplace.Visible = Not FindOnly
            cmdReplaceAll.Visible = Not FindOnly
            Text = If(FindOnly, "Find", "Find and Replace")
            If NewSearch Then
                optDown.Checked = True
                cmbFind.SelectAll()
            End If
        End Sub

        Private Function CurrentOptions(ByVal What As FindType) As FindOptions
            Dim o As New FindOptions
            o.EnteredSearchString = cmbFind.Text
            o.Sensitive = chkCase.Checked
            o.WholeWord = chkWholeWord.Checked
            o.UseRegex = chkRegex.Checked
            o.Direction = If(optUp.Checked, SearchDirection.Backward, SearchDirection.Forward)
            o.FindType = What
            Return o
        End Function

        Private Shared Sub Remember(ByVal cmb As ComboBox)
            Dim s As String = cmb.Text
            If s = "" Then Exit Sub
            Dim i As Integer = cmb.Items.IndexOf(s)
            If i = 0 Then Exit Sub
            If i > 0 Then cmb.Items.RemoveAt(i)
            cmb.Items.Insert(0, s)
            cmb.Text = s
        End Sub

        Private Sub cmdFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFindNext.Click
            Remember(cmbFind)
            RaiseEvent FindEvent(CurrentOptions(FindType.Find))
        End Sub

        Private Sub cmdReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReplace.Click
            Remember(cmbFind)
            Remember(cmbReplace)
            RaiseEvent ReplaceEvent(CurrentOptions(FindType.Replace))
        End Sub

        Private Sub cmdReplaceAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReplaceAll.Click
            Remember(cmbFind)
            Remember(cmbReplace)
            RaiseEvent ReplaceEvent(CurrentOptions(FindType.ReplaceAll))
        End Sub

        Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
            Hide()
        End Sub

        ' The owner keeps one dialog and shows it again, so closing it only hides it.
        Private Sub frmFind_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
        End Sub

    End Class

End Namespace
