' Lets the user edit a collection of project variables: a sorted list of entries, a rich-text
' value box, a conditional checkbox with an export-condition combo, and a text box of
' semicolon-joined export tags. DisplayVar must run before the form is shown, because it stores
' the collection, fills the list and combo, and builds the tag menu from the project's exporter
' tags. Selecting an entry copies its fields into the editors, and Add/Update or OK writes them
' back to a matching entry or to a new one. Delete, copy and paste work on the selected entries,
' and copy and paste pass them through the clipboard as XML. OK and Cancel only hide the form.
Imports LibSpacejockWin.Globals
Imports LibYW7

Public Class frmProjectVar

    ''' <summary>
    ''' The collection being edited. Add, delete and paste change it in place, so the caller sees
    ''' the edits through its own reference.
    ''' </summary>
    Dim cVars As clsVars


    Public Sub DisplayVar(ByVal cProject As clsProject, ByVal VarClass As clsVars, ByVal Title As String)
        Me.Text = Title
        cVars = VarClass
        FillList()
        ' Clearing first keeps repeated DisplayVar calls from stacking duplicate tag items.
        Me.ctxExportTags.Items.Clear()
        For Each t As String In cProject.AllExporterTags
            Dim tsm As New ToolStripMenuItem(t)
            AddHandler tsm.Click, AddressOf CM_Click
            Me.ctxExportTags.Items.Add(tsm)
        Next
    End Sub

    Private Sub CM_Click(sender As [Object], e As EventArgs)
        Try
            ' Adds the separator only when the box already has text. With "ebook" present,
            ' clicking "print" gives "ebook;print".
            If TextBox1.TextLength > 0 Then
                TextBox1.Text &= ";"
            End If
            TextBox1.Text &= DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FillList()
        ListVar.Items.Clear()
        ' Both controls are cleared and reloaded, so this can run again after a delete or paste.
        For Each cString As clsVar In cVars
            ListVar.Items.Add(cString)
        Next
        cmbCond.Items.Clear()
        ' Saved AKA values are matched exactly against these strings, so changing their wording
        ' stops earlier values from being reselected.
        cmbCond.Items.Add("N/A")
        cmbCond.Items.Add("Only for custom exports")
        cmbCond.Items.Add("Only when exporting to ebook")
        cmbCond.Items.Add("Only when exporting to LaTeX")
        cmbCond.Items.Add("Only when exporting to Html")
        cmbCond.Items.Add("Only when exporting to Rtf")
        cmbCond.Items.Add("Only when exporting to DocX")
    End Sub


    Private Sub ListVar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListVar.SelectedIndexChanged
        Try
            If ListVar.SelectedItem Is Nothing Then Exit Sub
            Dim cVar As clsVar = CType(ListVar.SelectedItem, clsVar)
            txtVariable.Text = cVar.Title
            Try
                ' Assigning text that is not valid RTF to a RichTextBox's Rtf property throws, so
                ' the value is shown as plain text instead.
                txtValue.Rtf = cVar.Value
            Catch ex As Exception
                txtValue.Text = cVar.Value
            End Try
            TextBox1.Text = cVar.ImageFile
            If cVar.Conditional Then
                chkConditional.Checked = True
                ' FindStringExact returns -1 when nothing matches, and the combo then keeps its
                ' previous selection.
                Dim i As Int32 = cmbCond.FindStringExact(cVar.AKA)
                If i >= 0 Then
                    cmbCond.SelectedIndex = i
                End If

            Else
                chkConditional.Checked = False
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub cmdAddUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddUpdate.Click
        Call AddUpdate()
    End Sub

    Private Sub AddUpdate()
        Dim blnExisting As Boolean
        If txtVariable.Text.Trim = "" Then Exit Sub
        ' Compares the untrimmed title exactly, so every entry with that title gets the editor
        ' values.
        For Each cVar As clsVar In ListVar.Items
            If cVar.Title = txtVariable.Text Then
                SaveVar(cVar)
                blnExisting = True
            End If
        Next
        If blnExisting Then Exit Sub
        Dim xVar As New clsVar
        xVar.Title = txtVariable.Text
        SaveVar(xVar)
        ' The list shows the new entry only when Added returns True.
        If cVars.Added(xVar) Then
            ListVar.Items.Add(xVar)
        End If
    End Sub

    Private Sub SaveVar(ByVal cVar As clsVar)
        ' Saves the value box as RTF markup even when it was loaded as plain text.
        cVar.DescText = txtValue.Rtf
        If chkConditional.Checked Then
            cVar.Tags = "1"
        Else
            cVar.Tags = "0"
        End If
        ' Saves the combo text whether or not the checkbox is ticked.
        cVar.AKA = cmbCond.Text
        cVar.ImageFile = TextBox1.Text
    End Sub

    Private Sub frmVar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ListVar.DisplayMember = "Title"
        ' Because the list is sorted, its positions do not follow the collection's order, so the
        ' code works with items rather than indexes.
        Me.ListVar.Sorted = True
        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        cTheme.SetTheme(Me)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Entries are removed from the collection by ID, and FillList then rebuilds the list from
        ' it.
        For i As Int32 = 0 To ListVar.SelectedItems.Count - 1
            Dim cVar As clsVar = CType(ListVar.SelectedItems(i), clsVar)
            cVars.RemoveByID(cVar.ID)
        Next
        ClearFields()
        FillList()
    End Sub

    Private Sub ClearFields()
        txtVariable.Clear()
        txtValue.Clear()
        chkConditional.Checked = False
        TextBox1.Clear()
    End Sub

    Private Sub cmdOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkay.Click
        ' Saves the editor contents before hiding, so pending edits are kept.
        Call AddUpdate()
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub chkConditional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConditional.CheckedChanged
        If chkConditional.Checked Then
            Me.cmbCond.Enabled = True
        Else
            Me.cmbCond.Enabled = False
        End If
    End Sub

    Private Sub cmdTagHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTagHelp.Click
        MsgBox("If you define one or more tags here, the variable will ONLY be used in exports using that tag. Otherwise it will be hidden.")
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' A separate collection lets DataAsXML serialize only the selected entries.
        Dim copyVars As New clsVars
        For Each cVar As clsVar In ListVar.SelectedItems
            copyVars.Added(cVar)
        Next
        Clipboard.SetText(copyVars.DataAsXML)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Dim pasteVars As New clsVars
        pasteVars.CreateFromXML(Clipboard.GetText)
        For Each cVar As clsVar In pasteVars
            ' Pasted entries go straight into the edited collection, and the result of Added is
            ' ignored.
            Me.cVars.Added(cVar)
        Next
        ClearFields()
        FillList()
    End Sub

    Private Sub ctxExportTags_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxExportTags.Opening

    End Sub

    Private Sub ctxList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxList.Opening
        PasteToolStripMenuItem.Enabled = False
        CopyToolStripMenuItem.Enabled = False
        If ListVar.SelectedItems.Count > 0 Then
            CopyToolStripMenuItem.Enabled = True
        End If
        ' Paste is offered only when the clipboard text contains the "<PROJECTVARS>" marker.
        If Clipboard.ContainsText AndAlso Clipboard.GetText().Contains("<PROJECTVARS>") Then
            PasteToolStripMenuItem.Enabled = True
        End If

    End Sub
End Class
