Imports System.Text
Imports LibSpacejock.SJFile
Imports LibSpacejock
Imports LibSpacejockWin.Globals
Imports System.IO
Imports LibYW7

Public Class frmLatexProfile

    ''' <summary>
    ''' Project whose LaTeX exporter list, current exporter and exporter tag list this dialog reads
    ''' and changes directly.
    ''' </summary>
    Private cProject As clsProject

    Public Sub New(ByVal ProjectClass As clsProject)

        ' This call is required by the designer.
        InitializeComponent()

        cProject = ProjectClass

        ' The combo is filled here, so a later DataToForm call can set its text to an entry
        ' already listed.
        FillLatexExporterCombo()

    End Sub

    ''' <summary>
    ''' Loads a profile XML fragment into the controls and returns False if any step throws, in
    ''' which case the controls may be only partly filled.
    ''' </summary>
    Public Function DataToForm(ByVal strXML As String) As Boolean
        Try

            Me.txtTitle.Text = cFile.StripBadFileChar(cXML.Extract(strXML, "Title"))
            Me.txtISBNVar.Text = cXML.Extract(strXML, "ISBNVar")
            Me.txtPubVar.Text = cXML.Extract(strXML, "PubVar")

            ' The combo text holds the stored header path as written, while the label beside it
            ' shows only the file name.
            cmbLatexExporters.Text = cXML.Extract(strXML, "LatexFile")
            Me.lblLatexFile.Text = cFile.FileOnly(cmbLatexExporters.Text)

            Dim strTags As String = cXML.Extract(strXML, "Tags")
            ' FormToData writes each tag followed by a comma, so "a,b," splits into "a", "b" and
            ' "". The length check below drops that trailing empty piece.
            Dim sTags() As String = Split(strTags, ",")

            ' The all-tags list is rebuilt from the project's tag list on every load. The active
            ' tags come from this profile's own XML.
            ListAllTags.Items.Clear()
            'List of all project tags
            For Each strTag As String In cProject.AllExporterTags
                ListAllTags.Items.Add(strTag)
            Next


            'And the active tags
            For Each sTag As String In sTags
                If sTag.Length > 0 Then
                    Me.ListActiveTags.Items.Add(sTag)
                End If
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the profile XML from the controls. As a side effect, it replaces the project's tag
    ''' list with the all-tags list, and it rethrows any error to the caller.
    ''' </summary>
    Public Function FormToData() As String
        Try

            Dim sbXML As New StringBuilder
            sbXML.AppendLine(cXML.Enclose(Me.txtTitle.Text, "Title"))
            sbXML.AppendLine(cXML.Enclose(Me.txtISBNVar.Text, "ISBNVar"))
            sbXML.AppendLine(cXML.Enclose(Me.txtPubVar.Text, "PubVar"))
            sbXML.AppendLine(cXML.Enclose(cmbLatexExporters.Text, "LatexFile"))

            Dim strTags As String = ""
            'And the active tags
            For Each strTag As String In Me.ListActiveTags.Items
                ' Each tag gets a trailing comma, so two tags "a" and "b" give "a,b,". DataToForm
                ' relies on skipping the empty last piece.
                strTags = strTags & strTag & ","
            Next

            sbXML.AppendLine(cXML.Enclose(strTags, "Tags"))

            'Update the project tag list
            UpdateProjectTags()


            Return sbXML.ToString

        Catch ex As Exception
            Throw

        End Try
    End Function


    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The title is cleaned of bad file characters before the blank check, so a title made only
        ' of such characters counts as blank.
        Me.txtTitle.Text = cFile.StripBadFileChar(Me.txtTitle.Text)
        Try

            If txtTitle.Text.Trim.Length = 0 Then
                MsgBox("Please specify a valid title for this profile")
                txtTitle.Focus()
                Exit Sub
            End If

            ' The header path is accepted either as it stands or relative to the project folder.
            ' Save is refused only if neither path exists.
            If cFile.FileExists(Me.cmbLatexExporters.Text) = False Then
                'Try whacking the project path onn the front
                If cFile.FileExists(Path.Combine(cProject.ProjectPath(), Me.cmbLatexExporters.Text)) = False Then
                    MsgBox("Latex header file does not exist.")
                    cmbLatexExporters.Focus()
                    Exit Sub
                End If
            End If

            ' The form is hidden rather than closed, so the caller can still read the controls
            ' through FormToData after the dialog returns OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub cmbLatexExporters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLatexExporters.SelectedIndexChanged
        Try
            lblLatexFile.Text = cFile.FileOnly(cmbLatexExporters.Text)

            ToolTip1.SetToolTip(lblLatexFile, cFile.FileOnly(cmbLatexExporters.Text))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdAddLatex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddLatex.Click
        ' An empty result is treated as no file chosen. The combo is refilled either way, which
        ' resets its text to the project's current exporter.
        Dim strFile As String = cFileSel.GetFile(cProject.ProjectPath(), "LatexHeader.txt", "Choose an existing Latex header file", "*.txt")
        If strFile <> "" Then cProject.AddToLatexExporters(strFile)
        FillLatexExporterCombo()
    End Sub


    ''' <summary>
    ''' Rebuilds the combo from the project's exporter list and selects the current exporter. Any
    ''' error is logged instead of shown.
    ''' </summary>
    Private Sub FillLatexExporterCombo()
        Me.cmbLatexExporters.Items.Clear()
        Try
            For Each strItem As String In cProject.LatexExporters
                Me.cmbLatexExporters.Items.Add(strItem)
            Next
            Me.cmbLatexExporters.Text = cProject.CurrentLatexExporter
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub


    Private Sub frmLatexProfile_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The label texts carry placeholders, which are replaced with the tag names the user must
        ' put in the header file.
        lblLatexTag.Text = Replace(lblLatexTag.Text, "@@@", "Latex_ISBN")
        lblPubYearTag.Text = Replace(lblPubYearTag.Text, "XXX", "PubYear")

        Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        ' Translation runs only when the language is not English. The theme is applied last, after
        ' fonts and text are set.
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        cTheme.SetTheme(Me)
    End Sub

    Private Sub cmdRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemove.Click
        Try

            Dim strProfile As String = cmbLatexExporters.Text
            ' The current exporter is cleared after the removal, so the refilled combo comes up
            ' with empty text.
            If strProfile.Length > 0 Then
                cProject.RemoveFromLatexExporters(strProfile)
                cProject.CurrentLatexExporter = ""
                FillLatexExporterCombo()
            End If


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try

    End Sub


#Region "Tag Editor"

    Private Sub cmdDeleteSelected_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeleteSelected.Click
        Try
            ' Indices are removed from highest to lowest so each removal leaves the earlier
            ' indices unchanged. For example, with items 1 and 3 selected, 3 goes first and 1
            ' still points at the right item.
            For n As Integer = ListAllTags.SelectedIndices.Count - 1 To 0 Step -1
                ListAllTags.Items.RemoveAt(ListAllTags.SelectedIndices(n))
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdAddUpdate_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddUpdate.Click
        Dim strNew As String = txtTag.Text
        If strNew.Trim.Length = 0 Then

            MsgBox("Please supply a tag first")

            Exit Sub
        End If


        ' The tag box's Tag property holds the list entry selected when editing began, set in
        ' ListTags_SelectedValueChanged. When it is set, that entry is removed, so editing "Draft"
        ' into "Final" replaces it, and the new entry goes to the end of the list.
        If txtTag.Tag IsNot Nothing Then
            Dim strOriginalTag As String = txtTag.Tag.ToString

            If strOriginalTag.Length > 0 Then
                'Remove original tag from list
                Dim n As Integer = ListAllTags.FindStringExact(strOriginalTag)
                If n >= 0 Then
                    ListAllTags.Items.RemoveAt(n)
                End If
            End If
        End If

        ListAllTags.Items.Add(strNew)
        'Clear textbox and tag
        txtTag.Text = ""
        ' Resetting the stored original makes the next click add a new tag instead of replacing
        ' one.
        txtTag.Tag = ""


    End Sub


    ''' <summary>
    ''' Replaces the project's tag list with the all-tags list in its current order. Errors are
    ''' ignored, which can leave the project's tag list partly rebuilt.
    ''' </summary>
    Private Sub UpdateProjectTags()
        Try
            cProject.ClearAllExporterTags()

            For Each strTag As String In ListAllTags.Items
                cProject.AddToAllExporters(strTag)
            Next
        Catch ex As Exception
        End Try

    End Sub


    Private Sub ListTags_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListAllTags.SelectedIndexChanged
    End Sub

    Private Sub ListTags_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles ListAllTags.SelectedValueChanged
        Try
            If ListAllTags.SelectedItem IsNot Nothing Then
                txtTag.Text = ListAllTags.SelectedItem.ToString
                txtTag.Tag = ListAllTags.SelectedItem.ToString
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ListActiveTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListActiveTags.SelectedIndexChanged

    End Sub

    Private Sub ListBoxTags_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListActiveTags.KeyUp
        ' The Delete key only clears the selection; the items themselves stay in the list.
        If e.KeyCode = Keys.Delete Then
            ListActiveTags.SelectedItems.Clear()

        End If
    End Sub

    Private Sub ListActiveTags_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListActiveTags.DragDrop
        ' Dropped data is a single tag string. It is added only if the active list lacks an exact
        ' match, so the same tag is never listed twice.
        Dim items As String = e.Data.GetData(DataFormats.StringFormat)

        If Me.ListActiveTags.FindStringExact(items) < 0 Then
            Me.ListActiveTags.Items.Add(items)
        End If

    End Sub

    Private Sub ListActiveTags_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListActiveTags.MouseDown

        If ListActiveTags.Items.Count = 0 Then _
            Exit Sub

        ' Starts a Move drag. ListAllTags_DragEnter answers with Move, so dropping an active tag
        ' onto the all-tags list removes it from the active list.
        Dim index As Integer = ListActiveTags.IndexFromPoint(e.X, e.Y)
        If index >= 0 Then
            Dim items As String = ListActiveTags.Items.Item(index).ToString
            If DoDragDrop(items, DragDropEffects.Move) = DragDropEffects.Move Then _
              ListActiveTags.Items.RemoveAt(ListActiveTags.IndexFromPoint(e.X, e.Y))
        End If
    End Sub

    Private Sub ListAllTags_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListAllTags.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListAllTags_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListAllTags.DragDrop
        If Not e.Effect = DragDropEffects.Copy Then Exit Sub

    End Sub

    Private Sub ListActiveTags_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListActiveTags.DragEnter
        Dim strData As String = e.Data.GetData(DataFormats.StringFormat)
        ' Copy is offered only for tags not yet active. An already active tag, including one
        ' dragged within this list, gets no drop effect.
        If Me.ListActiveTags.FindStringExact(strData) < 0 Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub
    Private Sub ListAllTags_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListAllTags.MouseDown
        If ListAllTags.Items.Count = 0 Then _
            Exit Sub

        Dim index As Integer = ListAllTags.IndexFromPoint(e.X, e.Y)
        If index >= 0 Then
            Dim items As String = ListAllTags.Items.Item(index).ToString
            ' Copy leaves the tag in the all-tags list while ListActiveTags_DragDrop adds it to
            ' the active list.
            DoDragDrop(items, DragDropEffects.Copy)
        End If
    End Sub
#End Region


End Class
