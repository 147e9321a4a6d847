' Edits the ebook export and includes paths held in cSettings. Load fills the text boxes from the
' stored values, or empty when unset. OK writes both values back, and Cancel leaves them as they
' were. Both buttons hide the form instead of closing it, so the caller can read DialogResult
' afterwards.
Imports LibSpacejockWin.Globals

Public Class frmSettings

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdOk.Click
        DialogResult = Windows.Forms.DialogResult.OK

        cSettings.sSet("EbookExportPath", txtEbookExportPath.Text)
        cSettings.sSet("IncludesPath", txtIncludesPath.Text)
        Me.Hide()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub FrmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Me.Load
        ' This is cleared here so that no result stands until a button is pressed.
        DialogResult = Windows.Forms.DialogResult.None
        txtIncludesPath.Text = cSettings.sGet("IncludesPath", "")
        txtEbookExportPath.Text = cSettings.sGet("EbookExportPath", "")


        Me.Icon = My.Resources.yWriter7ico

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cTheme.SetTheme(Me)
    End Sub
End Class
