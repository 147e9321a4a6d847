' Edits one named e-book exporter profile for the current project: its metadata, cover, output
' formats, converter command lines and tag lists. The constructor either starts a blank profile
' (NewExporter) or reads one from the project's e-book folder (LoadExporter); both end in
' DataToForm, which fills the controls. Saving runs the opposite way: FormToData copies the
' controls back into cExporter, which is then written to a file named from the cleaned exporter
' name. Tags live in two lists, the project-wide list and the profile's active list, and are moved
' between them by drag and drop.
Imports System.IO
Imports LibSpacejock.SJFile
Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.modMy
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7

Public Class frmMobiEpub
    ''' <summary>
    ''' Holds the per-profile settings; tool paths and the remembered picker folders go to the
    ''' global cSettings instead.
    ''' </summary>
    Private cExporter As clsSettings = New clsSettings
    Private cProjectLocal As clsProject
    Private CurrentExporterName As String = ""

    ''' <summary>
    ''' An empty ExporterName starts a new profile; any other value loads the saved profile with
    ''' that name from the project's e-book folder.
    ''' </summary>
    Public Sub New(ByRef cProject As clsProject, ExporterName As String)
        InitializeComponent()
        cProjectLocal = cProject
        If ExporterName = "" Then
            NewExporter()
        Else
            LoadExporter(ExporterName)
        End If
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles txtBlurb.TextChanged

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim tmp As String = txtExportName.Text
        ' The typed name is passed through cFile.CleanString before use; if nothing remains, the
        ' user is asked for a name and nothing is saved.
        cFile.CleanString(tmp)
        If tmp.Length = 0 Then
            MsgBox("Please specify a name for this exporter")
        Else
            SaveExporter(tmp)
        End If
    End Sub

    Private Sub SaveExporter(ExporterName As String)
        ' The controls are copied into cExporter only after the target path is built, and the
        ' settings are written straight after, so the file always reflects the current form.
        Dim FilePath As String = clsEpub.CreateFilenameFromExportName(cProjectLocal.EBKFolder, ExporterName)
        FormToData()
        cExporter.SaveSettings(FilePath)
    End Sub

    Private Sub NewExporter()
        ' Clearing every setting makes DataToForm fall back to its defaults; the title, author and
        ' blurb defaults are then replaced by the project's own values.
        cExporter.DeleteAllSettings()
        DataToForm()
        txtBlurb.Text = cProjectLocal.DescText
        txtAuthor.Text = cProjectLocal.AuthorName
        txtTitle.Text = cProjectLocal.Title
        ' The sort name is derived from the project author rather than taken from the "Last,First"
        ' placeholder.
        txtAuthorSort.Text = cText.NameToSurnameFirst(txtAuthor.Text)
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        cWWW.WebSiteVisit("https://calibre-ebook.com/")
    End Sub

    Private Sub cmdTitleToSort_Click(sender As Object, e As EventArgs) Handles cmdTitleToSort.Click
        txtTitleSort.Text = txtTitle.Text
    End Sub


    Private Sub cmdAuthorToSort_Click(sender As Object, e As EventArgs) Handles cmdAuthorToSort.Click
        Dim tmp As String = txtAuthor.Text.Trim
        ' A single-word name has no surname to move, so it is copied as it stands; longer names
        ' are reordered by cText.NameToSurnameFirst.
        If tmp.Contains(" ") Then
            txtAuthorSort.Text = cText.NameToSurnameFirst(tmp)
        Else
            txtAuthorSort.Text = tmp
        End If
    End Sub

    Private Sub cmdPickCover_Click(sender As Object, e As EventArgs) Handles cmdPickCover.Click
        Dim sFile As String = ""
        ' The picker opens in the folder last used for a cover, or in My Documents the first time.
        Dim sDir = cSettings.sGet("CoverPathPrevious", MyComputer.FileSystem.SpecialDirectories.MyDocuments)
        sFile = cFileSel.GetFileWithFilter(sDir, "Coverfile.jpg", "Select a cover file (jpg, png)", "*.jpg|*.png", "Image Files|*.jpg;*.png")
        If sFile.Length > 0 Then
            txtCoverFile.Text = sFile
            ' The cover box keeps the full file path, while only its folder is remembered for the
            ' next pick.
            cSettings.sSet("CoverPathPrevious", cFile.PathOnly(sFile))
        End If

    End Sub

    Private Sub cmdCalibrePath_Click(sender As Object, e As EventArgs) Handles cmdCalibrePath.Click

        Dim sDir = cSettings.sGet("CalibrePathPrevious", MyComputer.FileSystem.SpecialDirectories.MyDocuments)
        Dim tmp As String = cFileSel.GetFileWithFilter(sDir, "Calibre.exe", "Locate Calibre.exe", "Calibre.exe", "Calibre exe file|Calibre.exe")
        If tmp.Length > 0 Then
            ' Only the folder of the chosen executable is kept, both in the text box and as the
            ' next starting folder.
            txtCalibrePath.Text = cFile.PathOnly(tmp)
            cSettings.sSet("CalibrePathPrevious", cFile.PathOnly(tmp))
        End If

    End Sub

    Private Sub FormToData()
        'copy controls to exporter settings
        cExporter.sSet("Title", txtTitle.Text)
        cExporter.sSet("TitleSort", txtTitleSort.Text)
        ' Check-box states are stored as booleans and read back in DataToForm with boolean
        ' defaults.
        cExporter.sSet("ExportToEpub", chkExportToEpub.Checked)
        cExporter.sSet("ExportToMobi", chkExportToMobi.Checked)

        cExporter.sSet("Author", txtAuthor.Text)
        cExporter.sSet("AuthorSort", txtAuthorSort.Text)
        cExporter.sSet("Publisher", txtPublisher.Text)
        cExporter.sSet("MobiISBN", txtMobiISBN.Text)
        cExporter.sSet("EpubISBN", txtEpubISBN.Text)
        cExporter.sSet("Blurb", txtBlurb.Text)
        cExporter.sSet("EpubParam", txtEpubParam.Text)
        cExporter.sSet("MobiParam", txtMobiParam.Text)
        cExporter.sSet("PubDate", dtPubDate.Value)
        cExporter.sSet("CoverFile", txtCoverFile.Text)
        cExporter.sSet("Language", txtLanguage.Text)
        cExporter.sSet("SeriesName", txtSeriesName.Text)
        cExporter.sSet("SeriesNumber", txtSeriesNumber.Text)
        cExporter.sSet("Tags", txtTags.Text)
        cExporter.sSet("MobiVarPrefix", txtMobiPrefix.Text)
        cExporter.sSet("EpubVarPrefix", txtEpubPrefix.Text)
        cExporter.sSet("ExcludeMobiTags", txtMobiExclude.Text)
        cExporter.sSet("ExcludeEpubTags", txtEpubExclude.Text)
        cExporter.sSet("OverrideMobiCMDLine", chkOverrideMobi.Checked)
        cExporter.sSet("OverrideEpubCMDLine", chkOverrideEpub.Checked)

        ' The stored tag set is deleted and rebuilt, so tags removed from the active list also
        ' vanish from the saved profile.
        cExporter.DeleteASet("ExporterTags")
        For Each strTag As String In ListActiveTags.Items
            cExporter.AddToSet("ExporterTags", strTag)
        Next

        ' Tool paths and the check option are global and shared by all profiles, not kept in the
        ' exporter file.
        cSettings.sSet("CalibrePath", txtCalibrePath.Text)
        cSettings.sSet("EpubCheckPath", txtEpubCheckPath.Text)
        cSettings.sSet("DoEpubCheck", chkRunEpubCheck.Checked)
        ' The project's tag list is replaced by the contents of the all-tags box every time a
        ' profile is saved.
        UpdateProjectTags()
        ' Stores the name as typed, while the file name uses the cleaned name.
        cProjectLocal.PreviousExporterName = txtExportName.Text
    End Sub

    Private Sub DataToForm()
        'copy exporter settings to controls
        Dim strTag As String
        Try
            ' Blank for a new profile, so the user has to type a name before saving.
            txtExportName.Text = CurrentExporterName
            'first, all global tags
            ListAllTags.Items.Clear()
            For Each strTag In cProjectLocal.AllExporterTags
                ListAllTags.Items.Add(strTag)
            Next
            'Now the specific tags for this project
            For i As Integer = 1 To cExporter.SetCount("ExporterTags")
                strTag = cExporter.ReadFromSet("ExporterTags", i).ToString
                ListActiveTags.Items.Add(strTag)
            Next

            chkExportToEpub.Checked = cExporter.sGet("ExportToEpub", True)
            chkExportToMobi.Checked = cExporter.sGet("ExportToMobi", True)

            txtTitle.Text = cExporter.sGet("Title", "The Book Title")
            txtTitleSort.Text = cExporter.sGet("TitleSort", "Book Title,The")
            txtAuthor.Text = cExporter.sGet("Author", "First Last")
            txtAuthorSort.Text = cExporter.sGet("AuthorSort", "Last,First")
            ' Reads the author box set one line earlier, so an unset publisher defaults to the
            ' loaded author name.
            txtPublisher.Text = cExporter.sGet("Publisher", txtAuthor.Text)
            txtMobiISBN.Text = cExporter.sGet("MobiISBN", "")
            txtEpubISBN.Text = cExporter.sGet("EpubISBN", "")
            txtBlurb.Text = cExporter.sGet("Blurb", "")
            txtEpubParam.Text = cExporter.sGet("EpubParam", clsEpub.strDefaultEpubParam)
            txtMobiParam.Text = cExporter.sGet("MobiParam", clsEpub.strDefaultMobiParam)
            dtPubDate.Value = cExporter.sGet("PubDate", Now.Date)
            txtCoverFile.Text = cExporter.sGet("CoverFile", "")
            txtLanguage.Text = cExporter.sGet("Language", "English")
            txtSeriesName.Text = cExporter.sGet("SeriesName", "")
            txtSeriesNumber.Text = cExporter.sGet("SeriesNumber", "")
            txtTags.Text = cExporter.sGet("Tags", "")
            txtMobiExclude.Text = cExporter.sGet("ExcludeMobiTags", "")
            txtEpubExclude.Text = cExporter.sGet("ExcludeEpubTags", "")
            chkOverrideMobi.Checked = cExporter.sGet("OverrideMobiCMDLine", False)
            chkOverrideEpub.Checked = cExporter.sGet("OverrideEpubCMDLine", False)
            txtMobiPrefix.Text = cExporter.sGet("MobiVarPrefix", "MOBI_")
            txtEpubPrefix.Text = cExporter.sGet("EpubVarPrefix", "EPUB_")

            ' Any failure in this block is logged, and the controls not yet reached keep their
            ' designer values.
            txtCalibrePath.Text = cSettings.sGet("CalibrePath", "C:\Program Files (x86)\Calibre2\")
            txtEpubCheckPath.Text = cSettings.sGet("EpubCheckPath", "")
            chkRunEpubCheck.Checked = cSettings.sGet("DoEpubCheck", False)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub LoadExporter(ExportName As String)
        CurrentExporterName = ExportName
        ' A fresh settings object ensures that values from an earlier profile don't carry over
        ' into the loaded one.
        cExporter = New clsSettings 'To clear out any cruft
        Dim FilePath As String = clsEpub.CreateFilenameFromExportName(cProjectLocal.EBKFolder, ExportName)
        cExporter.LoadSettings(FilePath)
        DataToForm()
    End Sub


    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Try
            Dim tmp As String = txtExportName.Text
            cFile.CleanString(tmp)
            ' With an empty cleaned name the dialog closes without saving anything.
            If tmp.Length > 0 Then
                SaveExporter(tmp)
            End If
            DialogResult = DialogResult.OK
            ' Hide, rather than Close, leaves the form and its DialogResult available to the
            ' caller; if saving throws, the message is shown and the dialog stays open.
            Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FrmMobiEpub_Load(sender As Object, e As EventArgs) Handles Me.Load
        Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        ' Translation runs only for languages other than English, and the theme is applied after
        ' it.
        If cLang.CurrentLanguage <> "English" Then
            Text = cLang.GetTranslation(Text)
            cLang.TranslateForm(Me)
        End If

        cTheme.SetTheme(Me)

    End Sub


    Private Sub cmdMobiDefault_Click(sender As Object, e As EventArgs) Handles cmdMobiDefault.Click
        txtMobiParam.Text = clsEpub.strDefaultMobiParam
    End Sub

    Private Sub cmdEpubDefault_Click(sender As Object, e As EventArgs) Handles cmdEpubDefault.Click
        txtEpubParam.Text = clsEpub.strDefaultEpubParam
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub cmdAddUpdate_Click(sender As Object, e As EventArgs) Handles cmdAddUpdate.Click
        Dim strTag As String = txtTag.Text
        ' A tag made only of spaces is refused as well as an empty one.
        If strTag.Trim.Length = 0 Then
            'empty tags are a no no
            MsgBox("Please supply a tag first")
            Exit Sub
        End If
        ' The Tag property holds the original text of a tag picked from the all-tags list. For
        ' example, picking "Draft" and changing the text to "Final" removes "Draft" and appends
        ' "Final". No duplicate check is made when a new tag is added.
        If txtTag.Tag IsNot Nothing Then
            Dim strOldTag As String = txtTag.Tag.ToString
            If strOldTag.Length > 0 Then
                'We are editing a tag, and need to delete the old one
                Dim index As Integer = ListAllTags.FindStringExact(strOldTag)
                If index >= 0 Then
                    ListAllTags.Items.RemoveAt(index)
                End If
            End If
        End If
        ListAllTags.Items.Add(strTag)
        txtTag.Text = ""
        ' Resetting the Tag makes the next press a plain add rather than an edit.
        txtTag.Tag = ""


    End Sub

    Private Sub cmdDeleteSelected_Click(sender As Object, e As EventArgs) Handles cmdDeleteSelected.Click
        Try
            ' Removing from the highest selected index downward keeps the lower selected indices
            ' pointing at the right items.
            For index As Integer = ListAllTags.SelectedIndices.Count - 1 To 0 Step -1
                ListAllTags.Items.RemoveAt(ListAllTags.SelectedIndices(index))
            Next
        Catch ex As Exception
            ' did we delete the project tag?
        End Try
    End Sub

    Private Sub UpdateProjectTags()
        Try
            ' The list is cleared first, so the project ends up with exactly the items in the box.
            cProjectLocal.ClearAllExporterTags()
            For Each strTag As String In ListAllTags.Items
                cProjectLocal.AddToAllExporters(strTag)
            Next
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ListTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListAllTags.SelectedIndexChanged

    End Sub

    Private Sub ListTags_SelectedValueChanged(sender As Object, e As EventArgs) Handles ListAllTags.SelectedValueChanged
        Try
            ' Loading the selection into the edit box also records it in the Tag, which turns the
            ' next Add/Update into a replace.
            If ListAllTags.SelectedItem IsNot Nothing Then
                txtTag.Text = ListAllTags.SelectedItem.ToString
                txtTag.Tag = ListAllTags.SelectedItem.ToString
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListActiveTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListActiveTags.SelectedIndexChanged

    End Sub

    Private Sub ListBoxTags_KeyUp(sender As Object, e As KeyEventArgs) Handles ListActiveTags.KeyUp
        If e.KeyCode = Keys.Delete Then
            ' Only the selection is cleared; the items stay in the list.
            ListActiveTags.SelectedItems.Clear()
        End If
    End Sub

    Private Sub ListActiveTags_DragDrop(sender As Object, e As DragEventArgs) Handles ListActiveTags.DragDrop

        'Add a string to the list

        Dim dragString As String = CStr(e.Data.GetData(DataFormats.StringFormat))

        'See if the item is already in the list, if not then add it

        If dragString IsNot Nothing AndAlso ListActiveTags.FindStringExact(dragString) < 0 Then
            ' The DragEnter check is repeated here, so a string already present is never added
            ' twice.
            ListActiveTags.Items.Add(dragString)
        End If
    End Sub

    Private Sub ListActiveTags_MouseDown(sender As Object, e As MouseEventArgs) Handles ListActiveTags.MouseDown
        'Define the box as a drag source and allow dragndrop between the two listboxes

        If ListActiveTags.Items.Count = 0 Then Exit Sub
        Dim index As Integer

        index = ListActiveTags.IndexFromPoint(e.X, e.Y)

        If index < 0 Then Exit Sub

        Dim dragString As String = ListActiveTags.Items(index).ToString

        ' DoDragDrop blocks until the drop ends. Only the all-tags box answers with Move, so
        ' dragging an active tag there removes it from this list. Dropping it back on this list
        ' gives Copy or None, and it stays.
        If DoDragDrop(dragString, DragDropEffects.Move) = DragDropEffects.Move Then
            ListActiveTags.Items.RemoveAt(ListActiveTags.IndexFromPoint(e.X, e.Y))
        End If
    End Sub

    Private Sub ListAllTags_DragEnter(sender As Object, e As DragEventArgs) Handles ListAllTags.DragEnter
        'Allow the items to be dragged onto the listbox

        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListAllTags_DragDrop(sender As Object, e As DragEventArgs) Handles ListAllTags.DragDrop
        ' The drop adds nothing to this list; the tag being moved back is already in the
        ' project-wide list.
        Dim effect As DragDropEffects = e.Effect
    End Sub

    Private Sub ListActiveTags_DragEnter(sender As Object, e As DragEventArgs) Handles ListActiveTags.DragEnter
        'Allow the item to dragged only if the item is not in the listbox

        Dim dragString As String = CStr(e.Data.GetData(DataFormats.StringFormat))
        ' A tag already present gets no drop effect, so the user sees the drop refused.
        If ListActiveTags.FindStringExact(dragString) < 0 Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub ListAllTags_MouseDown(sender As Object, e As MouseEventArgs) Handles ListAllTags.MouseDown
        'Define the box as a drag source and allow dragndrop between the two listboxes

        If ListAllTags.Items.Count = 0 Then Exit Sub

        Dim index As Integer = ListAllTags.IndexFromPoint(e.X, e.Y)
        If index < 0 Then Exit Sub

        Dim dragString As String = ListAllTags.Items(index).ToString
        ' Copy leaves the tag in the project-wide list while adding it to the active list.
        DoDragDrop(dragString, DragDropEffects.Copy)

    End Sub

    Private Sub chkOverrideMobi_CheckedChanged(sender As Object, e As EventArgs) Handles chkOverrideMobi.CheckedChanged
        ' The command-line box and its reset button are shown only while the override is checked;
        ' otherwise the stored or default parameters are left hidden.
        If chkOverrideMobi.Checked Then
            txtMobiParam.Visible = True
            cmdMobiDefault.Visible = True
        Else
            txtMobiParam.Visible = False
            cmdMobiDefault.Visible = False
        End If
    End Sub

    Private Sub chkOverrideEpub_CheckedChanged(sender As Object, e As EventArgs) Handles chkOverrideEpub.CheckedChanged
        If chkOverrideEpub.Checked Then
            txtEpubParam.Visible = True
            cmdEpubDefault.Visible = True
        Else
            txtEpubParam.Visible = False
            cmdEpubDefault.Visible = False
        End If
    End Sub

    Private Sub cmdEpubCheckPath_Click(sender As Object, e As EventArgs) Handles cmdEpubCheckPath.Click
        Dim sDir = cSettings.sGet("EpubCheckPathPrevious", MyComputer.FileSystem.SpecialDirectories.MyDocuments)
        Dim tmp As String = cFileSel.GetFileWithFilter(sDir, "EpubCheck.jar", "Locate EpubCheck.jar", "EpubCheck.jar", "EpubCheck jar file|EpubCheck.jar")
        If tmp.Length > 0 Then
            ' As with the converter path, only the folder of the selected jar is kept.
            txtEpubCheckPath.Text = cFile.PathOnly(tmp)
            cSettings.sSet("EpubCheckPathPrevious", cFile.PathOnly(tmp))
        End If

    End Sub

End Class
