' Replacement for the maker's support library (stubs/LibSpacejock): frmLex – editor of the pronunciation list
' (SJLex.clsDict) used by read-aloud.
' Part of the stand-in for an outside service (speech): OK saves the list file and reloads it into the list.
Namespace LibSpacejockWin

    Public Class frmLex
        Inherits Form

        Private ReadOnly mDict As SJLex.clsDict
        Private ReadOnly mDataPath As String
        Private ReadOnly mFilename As String
        Private ReadOnly grid As New DataGridView
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Public Sub New(ByVal Dict As SJLex.clsDict, ByVal DataPath As String, ByVal Filename As String)
            mDict = Dict
            mDataPath = DataPath
            mFilename = Filename
            Text = "Pronunciations"
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            MinimizeBox = False
            ClientSize = New Size(460, 360)

            grid.Dock = DockStyle.Fill
            grid.AllowUserToAddRows = True
            grid.AllowUserToDeleteRows = True
            grid.RowHeadersWidth = 24
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            grid.Columns.Add("Word", "Word")
            grid.Columns.Add("Pronunciation", "Say it as")
            For Each kv As KeyValuePair(Of String, String) In mDict.Words
                grid.Rows.Add(kv.Key, kv.Value)
            Next

            Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .Height = 36}
            cmdCancel.Text = "Cancel"
            cmdOK.Text = "OK"
            buttons.Controls.Add(cmdCancel)
            buttons.Controls.Add(cmdOK)
            Controls.Add(grid)
            Controls.Add(buttons)
            CancelButton = cmdCancel
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            grid.EndEdit()
            mDict.Words.Clear()
            For Each r As DataGridViewRow In grid.Rows
                If r.IsNewRow Then Continue For
                Dim w As String = CStr(If(r.Cells(0).Value, "")).Trim
                If w = "" Then Continue For
                mDict.Words.Add(New KeyValuePair(Of String, String)(w, CStr(If(r.Cells(1).Value, "")).Trim))
            Next
            mDict.SaveWords(mDataPath, mFilename)
            mDict.LoadWords(mDataPath, mFilename)
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace
