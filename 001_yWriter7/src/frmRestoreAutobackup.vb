Imports LibSpacejockWin.Globals

''' <summary>
''' Both buttons only hide the dialog, so the caller reads Cancelled afterwards.
''' </summary>
Public Class frmRestoreAutobackup

    Public Cancelled As Boolean

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Hide()
    End Sub

    Private Sub cmdRestore_Click(sender As Object, e As EventArgs) Handles cmdRestore.Click
        Cancelled = False
        Me.Hide()
    End Sub

    Private Sub frmRestoreAutobackup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close box counts as cancel. Other close reasons keep the last button's choice. Mono raises this
        ' event also when a button's Hide ends the dialog; the form is already hidden then.
        If e.CloseReason = CloseReason.UserClosing AndAlso Visible Then Cancelled = True
        cSettingsW.StoreWindowSettings("RestoreAutobackup", Me)
    End Sub

    Private Sub frmRestoreAutobackup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        ' Same key as the one stored in FormClosing.
        cSettingsW.ReadWindowSettings("RestoreAutobackup", Me, True)
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

    End Sub
End Class
