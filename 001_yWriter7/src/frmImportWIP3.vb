Imports System.Text.RegularExpressions
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

''' <summary>
''' Page 3 of the work-in-progress import: a preview of the content with the number of chapter
''' headings and scene dividers the import will find. OK imports; Cancel goes back to page 2.
''' </summary>
Friend Class frmImportWIP3
    Inherits System.Windows.Forms.Form

    Private PreviewMarkup As String = ""

    ''' <summary>
    ''' Chapters are counted with the same pattern the import splits on: the heading text followed by
    ''' spaces and a number.
    ''' </summary>
    Public Sub DataToForm(ByVal ContentMarkup As String, ByVal ChapterHeader As String, ByVal SceneDivider As String)
        Try
            Dim Chapters As Integer = Regex.Matches(ContentMarkup, Regex.Escape(ChapterHeader) & "[ ]+\d+").Count
            Dim Dividers As Integer = 0
            If SceneDivider <> "" Then
                Dividers = Regex.Matches(ContentMarkup, Regex.Escape(SceneDivider)).Count
            End If
            lblChapters.Text = cLang.GetTranslation("Chapter headings found") & ": " & Chapters
            lblScenes.Text = cLang.GetTranslation("Scene dividers found") & ": " & Dividers

            PreviewMarkup = ContentMarkup
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmImportWIP3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = Global.yWriter7.My.Resources.yWriter7ico

        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        cTheme.SetTheme(Me)

        ' The preview is filled once the form's font is set, which would otherwise drop its bold and italic.
        RichTextBox1.Rtf = cRTF.MarkupToRTF(PreviewMarkup)

    End Sub

End Class
