' A multi-page wizard that collects a project title, an author name and a storage folder on
' successive tabs, then hides itself with DialogResult OK so the caller can read the entered
' values. CurrentPage decides which tab is shown. Next runs ConfirmPageOK on the current page
' before it advances. DisplayCurrentPage clamps the index and sets the buttons, focus and summary
' labels. Typing a title rebuilds the suggested folder from DefaultPath plus a cleaned name. The
' last page previews the resulting .yw7 file path.
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

Friend Class frmProjectWizard
    ''' <summary>
    ''' Zero-based index of the visible tab. DisplayCurrentPage keeps it in range, and the tab
    ''' control is forced back to it whenever the user clicks a tab header.
    ''' </summary>
    Private CurrentPage As Integer
    ''' <summary>
    ''' Base folder under which a subfolder named after the title is suggested. It is set on load
    ''' and replaced by the folder picker.
    ''' </summary>
    Private DefaultPath As String

    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click

        ' A negative value cannot stick because DisplayCurrentPage clamps it back to 0.
        CurrentPage -= 1
        DisplayCurrentPage()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        cLog.AddAction("User clicked cancel")
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click

        Try
            ' On page 3 validation may create the folder or rethrow an error. A rethrown error
            ' lands in the Catch below and is shown to the user.
            If ConfirmPageOK() Then
                ' On the last tab Next acts as Finish. The form is hidden rather than closed, so
                ' its text boxes stay readable after ShowDialog returns.
                If CurrentPage = (TabControl1.TabPages.Count - 1) Then
                    cLog.AddAction("Project wizard complete")

                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Hide()
                Else
                    cLog.AddAction("Showing next page")

                    CurrentPage += 1
                    DisplayCurrentPage()
                End If
            End If
        Catch exp As Exception
            cLog.AddAction(exp, Reflection.MethodInfo.GetCurrentMethod())
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub cmdPickPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPickPath.Click
        Dim sPath As String

        Try
            sPath = cFileSel.GetPath(DefaultPath, True)
            If sPath <> "" Then
                ' The trailing slash lets txtProjTitle_TextChanged append a subfolder directly.
                ' The path box loses any title-derived subfolder until the title is edited again.
                DefaultPath = cFile.AddSlashIfMissing(sPath)
                txtProjectpath.Text = DefaultPath
            End If

        Catch exp As Exception
            cLog.AddAction(exp, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub frmProjectWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter7ico
        Try
            If cFile.FolderExists(cSpecialFolders.MyDocsFolder) Then
                DefaultPath = IO.Path.Combine(cSpecialFolders.MyDocsFolder, "yWriter Projects")
            Else
                cLog.AddAction("User's Documents folder not defined or does not exist. Using the local app folder instead.")
                ' The local app folder is used when the Documents folder is missing.
                DefaultPath = IO.Path.Combine(cSpecialFolders.LocalAppFolderNoVersion(), "yWriter Projects")
            End If
            cLog.AddAction("Saving to " & DefaultPath)

            txtProjectpath.Text = DefaultPath
            ' The default folder is created up front, so it exists even if the user never picks
            ' one.
            cFile.MkMissingDir((txtProjectpath.Text))

            cTheme.SetTheme(Me)

        Catch exp As Exception
            cLog.AddAction(exp, Reflection.MethodInfo.GetCurrentMethod())
        End Try

        ' This sits outside the Try, so the wizard still opens on its first page even if path or
        ' theme setup failed.
        CurrentPage = 0
        DisplayCurrentPage()

        'Translate the form
        Try
            If cLang.CurrentLanguage <> "English" Then
                Me.Text = cLang.GetTranslation((Me.Text))
                cLang.TranslateForm(Me)
            End If
        Catch exp As Exception
            cLog.AddAction(exp, Reflection.MethodInfo.GetCurrentMethod())
        End Try

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

    End Sub

    Private Sub DisplayCurrentPage()

        If CurrentPage < 0 Then CurrentPage = 0
        If CurrentPage >= TabControl1.TabPages.Count Then CurrentPage = TabControl1.TabPages.Count - 1
        cmdNext.Text = "Next >>"

        ' Page 0 hides Back and middle pages show it. On the last page Back keeps whatever
        ' visibility it had from the page before.
        If CurrentPage = 0 Then
            cmdBack.Visible = False
        ElseIf CurrentPage = TabControl1.TabPages.Count - 1 Then
            cmdNext.Text = "Finish"
        Else
            cmdBack.Visible = True
        End If
        TabControl1.SelectTab(CurrentPage)

        Select Case CurrentPage
            Case 1
                txtProjTitle.Focus()
            Case 2
                txtAuthor.Focus()
            Case 3
                txtProjectpath.Focus()
            ' The summary page refreshes its labels and file preview from the current entries each
            ' time it is shown.
            Case 4
                lblAuthor.Text = "Author: " & txtAuthor.Text
                lblTitle.Text = "Title: " & txtProjTitle.Text
                DisplayProjectFile()
        End Select
        cDelay.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns True unless the current page's required entry is empty or invalid. Page 0 and pages
    ''' after 3 have no checks.
    ''' </summary>
    Private Function ConfirmPageOK() As Boolean

        Try
            ConfirmPageOK = True

            Select Case CurrentPage
                Case 1
                    If Trim(txtProjTitle.Text) = "" Then
                        ConfirmPageOK = False
                        cLang.TransMsgBox("Please specify a project title")
                    End If

                Case 2
                    If Trim(txtAuthor.Text) = "" Then
                        ConfirmPageOK = False
                        cLang.TransMsgBox("Please specify the author's name")
                    End If

                Case 3
                    If txtProjectpath.Text.Trim() = "" Then
                        ConfirmPageOK = False
                        cLang.TransMsgBox("Please specify a path to store the project in")
                    ElseIf txtProjectpath.Text.Length <= 3 Then
                        ConfirmPageOK = False
                        cLang.TransMsgBox("Please specify a path to store the project in (E.g. C:\My Documents\New Project\")
                    ElseIf txtProjectpath.Text.StartsWith("\") And Not txtProjectpath.Text.StartsWith("\\") Then
                        ConfirmPageOK = False
                        cLang.TransMsgBox("You must specify the FULL path. E.g. 'C:\yWriter Projects\My Project\', not just '\My Project\'")
                    ElseIf Not cFile.FolderExists(txtProjectpath.Text) Then
                        ' Answering No keeps the user on page 3. Answering Yes creates the folder
                        ' and appends the trailing slash.
                        If cLang.TransMsgBox("The project path does not exist. Do you want to create it?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            ConfirmPageOK = False
                        Else
                            cLog.AddAction("Creating " & txtProjectpath.Text)
                            cFile.MkMissingDir((txtProjectpath.Text))
                            txtProjectpath.Text = cFile.AddSlashIfMissing(txtProjectpath.Text)
                        End If
                    Else
                        txtProjectpath.Text = cFile.AddSlashIfMissing(txtProjectpath.Text)
                    End If
                Case 0
            End Select

        Catch exp As Exception
            cLog.AddAction(exp, Reflection.MethodInfo.GetCurrentMethod())
            ConfirmPageOK = False
            ' Only page 3 errors, such as a failed folder creation, are rethrown so cmdNext_Click
            ' can display them. Errors on other pages just block advancing.
            If CurrentPage = 3 Then Throw exp
        End Try

    End Function

    Private Sub frmProjectWizard_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            cLog.AddAction("Wizard form closed")
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Reasserting the index stops a click on a tab header from skipping validation.
        TabControl1.SelectedIndex = CurrentPage
    End Sub

    ''' <summary>
    ''' Derives a name from the title: it strips characters cFile rejects, trims, and caps the
    ''' length at 30 characters. Only an empty title gives "NewProject". A title made entirely of
    ''' stripped characters yields an empty string.
    ''' </summary>
    Private Function CleanFile() As String
        Dim sFile As String

        ' Set defaults
        sFile = "NewProject"
        If txtProjTitle.Text.Length = 0 Then Return sFile

        Try
            sFile = cFile.StripBadFileChar(txtProjTitle.Text).Trim
            If Len(sFile) > 30 Then
                ' Cutting after the trim can leave a trailing space, which is why callers trim
                ' again.
                sFile = Microsoft.VisualBasic.Left(sFile, 30)
            End If
        Catch exp As Exception
        End Try
        Return sFile
    End Function

    Private Sub txtProjTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjTitle.TextChanged
        Try
            ' Example: a DefaultPath of "D:\Docs\yWriter Projects" and the title "My Novel" give
            ' "D:\Docs\yWriter Projects\My Novel\". Any manual edit to the path box is
            ' overwritten.
            txtProjectpath.Text = cFile.AddSlashIfMissing(DefaultPath) & cFile.AddSlashIfMissing(CleanFile.Trim)
        Catch exp As Exception

        End Try
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DisplayProjectFile()
    End Sub

    Private Sub DisplayProjectFile()
        ' The cleaned title is used twice, once as the folder and once as the file name, e.g.
        ' "...\My Novel\My Novel.yw7".
        lblPath.Text = cFile.AddSlashIfMissing(txtProjectpath.Text) & CleanFile.Trim & ".yw7"
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DisplayProjectFile()
    End Sub
End Class
