Option Strict Off
Option Explicit On

Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

''' <summary>
''' Edits one user-defined problem word and its replacement. The caller reads txtProblemWord and
''' txtReplacement after OK.
''' </summary>
Friend Class frmProblemWord
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills both boxes with the pair to edit, before the dialog is shown.
    ''' </summary>
    Public Sub DataToForm(ByVal problem As String, ByVal replacement As String)
        txtProblemWord.Text = problem
        txtReplacement.Text = replacement
    End Sub

    ''' <summary>
    ''' Setting DialogResult ends ShowDialog, and Hide leaves the form in place, so the caller can
    ''' still read the edited text in both boxes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The boxes keep whatever was typed; only the Cancel result tells the caller to ignore them.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmProblemWord_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter7ico

        ' With English as the language, the designer's captions are left as they are.
        If cLang.CurrentLanguage <> "English" Then
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub

End Class
