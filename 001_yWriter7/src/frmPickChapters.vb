' Runs a modal dialog that lets the user choose which chapters to export, or one or all saved
' presets, and writes the choice into the clsPickOpts object handed to the constructor. The
' constructor fills the chapter, preset, exporter and viewpoint lists, then ProcessPickOpts shows
' or hides controls according to the flags already set in that options object. OK or All turns the
' on-screen choices into a 1-based chapter range, a list of chapter IDs, tags and a viewpoint ID,
' then hides the form. Ebook exporter choices are also written back to the project, so they
' persist between uses.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports LibSpacejockWin.Globals
Friend Class frmPickChapters
    Inherits System.Windows.Forms.Form

    Private cProject As LibYW7.clsProject
    Private cPickOpts As New LibYW7.clsPickOpts
    Private MobiExpID As Integer
    Private EpubExpID As Integer
    Private ExporterNameID As Integer
    Private ExpEnabledID As Integer

    ''' <summary>
    ''' Both flags start True so that exporter combo changes during construction are not written
    ''' back to the project; FillFiles clears the ebook flag only after the combo has been filled.
    ''' </summary>
    Private SuppressEbookExporterUpdate As Boolean = True
    Private SuppressLatexExporterUpdate As Boolean = True

    ''' <summary>
    ''' Filled from the chosen preset in UsePreset and cleared on each OK, so the caller reads these
    ''' values after the dialog closes.
    ''' </summary>
    Public ExportEpubOverride As Boolean
    Public ExportMobiOverride As Boolean

    Private Sub EnableTagFilter()
        lblTags.Visible = True
        txtTags.Visible = True
    End Sub

    Private Sub DisableTagFilter()
        lblTags.Visible = False
        txtTags.Visible = False
    End Sub

    Private Sub EnableVPFilter()
        lblVP.Visible = True
        cmbVP.Visible = True
    End Sub

    Private Sub EnableAllPresets()
        optAllPresets.Visible = True
    End Sub

    Private Sub DisableAllPresets()
        optAllPresets.Visible = False
    End Sub

    Private Sub DisableComments()
        chkIncludeComments.Checked = False
        chkIncludeComments.Visible = False
    End Sub

    Private Sub EnableComments()
        chkIncludeComments.Visible = True
    End Sub

    Private Sub DisableSceneSummaries()
        chkIncludeSceneSummaries.Checked = False
        chkIncludeSceneSummaries.Visible = False
    End Sub

    Private Sub EnableSceneSummaries()
        chkIncludeSceneSummaries.Visible = True
    End Sub

    Private Sub DisableVPFilter()
        lblVP.Visible = False
        cmbVP.Visible = False
    End Sub

    Private Sub EnablePrinterSelect()
        lblPrinter.Visible = True
        lblPrinterPrompt.Visible = True
    End Sub

    Private Sub DisablePrinterSelect()
        lblPrinter.Visible = False
        lblPrinterPrompt.Visible = False
    End Sub

    Private Sub DisableMobiEpubSelect()
        chkShowMobiEpubSelect.Visible = False
    End Sub

    Private Sub EnableMobiEpubSelect()
        chkShowMobiEpubSelect.Visible = True
        InitChapterExporter()
    End Sub
    ''' <summary>
    ''' Moves the LaTeX frame into the chapters group box at the checkbox's position, so it takes
    ''' the place of the mobi/epub checkbox, which ProcessPickOpts hides whenever LaTeX selection is
    ''' on.
    ''' </summary>
    Private Sub EnableLatexSelect()
        fraLatex.Parent = GroupBoxChapters
        fraLatex.Left = chkShowMobiEpubSelect.Left
        fraLatex.Top = chkShowMobiEpubSelect.Top
        fraLatex.Visible = True
    End Sub

    Private Sub DisableLatexSelect()
        fraLatex.Visible = False
    End Sub

    ''' <summary>
    ''' The order matters: the lists must be filled before ProcessPickOpts, because SetCurrentPreset
    ''' searches cmbPresets and InitChapterExporter selects inside cmbEbookExporters. Errors are
    ''' only logged, so the dialog still opens, possibly half filled.
    ''' </summary>
    Public Sub New(ByVal ProjectClass As LibYW7.clsProject, ByVal PickOpts As LibYW7.clsPickOpts)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            cProject = ProjectClass
            cPickOpts = PickOpts
            FillFiles()
            FillVP()
            DisplayPrinter()
            ProcessPickOpts()
        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The LaTeX block runs after the mobi/epub block, so if both options are set, LaTeX wins and
    ''' the mobi/epub checkbox ends up hidden.
    ''' </summary>
    Private Sub ProcessPickOpts()
        If cPickOpts.ShowSecondTabFirst Then
            TabControl1.TabPages(1).TabIndex = 1
            TabControl1.TabPages(0).TabIndex = 2
        Else
            TabControl1.TabPages(1).TabIndex = 2
            TabControl1.TabPages(0).TabIndex = 1
        End If

        If cPickOpts.EnableAllPresets Then
            EnableAllPresets()
        Else
            DisableAllPresets()
        End If

        If cPickOpts.EnableMobiEpubSelect Then
            EnableMobiEpubSelect()

            DisableLatexSelect()

        Else
            DisableMobiEpubSelect()
        End If

        If cPickOpts.EnableLatexSelect Then
            EnableLatexSelect()

            DisableMobiEpubSelect()

        Else
            DisableLatexSelect()
        End If

        If cPickOpts.EnablePrinterSelect Then
            EnablePrinterSelect()
        Else
            DisablePrinterSelect()
        End If

        If cPickOpts.EnableTagFilter Then
            EnableTagFilter()
        Else
            DisableTagFilter()
        End If

        If cPickOpts.EnableVPFilter Then
            EnableVPFilter()
        Else
            DisableVPFilter()
        End If

        ' Shows the all-presets option again even when EnableAllPresets was False, because a
        ' preselected preset needs the preset view.
        If cPickOpts.UsePreset Then
            SetCurrentPreset(cPickOpts.SelectedEbookPreset)
            optPresets.Checked = True
            EnableAllPresets()
        End If

        ' The Disable helpers also untick their checkbox, so a hidden option can never be saved as
        ' True in cmdOK_Click.
        If cPickOpts.EnableSceneSummaries Then
            EnableSceneSummaries()
        Else
            DisableSceneSummaries()
        End If

        If cPickOpts.EnableComments Then
            EnableComments()
        Else
            DisableComments()
        End If

    End Sub

    ''' <summary>
    ''' Exports every chapter without running the OK validation. With 5 chapters the combos go to
    ''' indexes 0 and 4, and FirstFile and LastFile become 1 and 5.
    ''' </summary>
    Private Sub cmdAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAll.Click
        SaveChapterExporter()
        cmbFirstChapter.SelectedIndex = 0
        cmbLastChapter.SelectedIndex = cmbLastChapter.Items.Count - 1
        cPickOpts.FirstFile = 1
        cPickOpts.LastFile = cmbLastChapter.Items.Count
        cPickOpts.WithUnused = chkUnused.Checked
        cPickOpts.PickedFilename = ""
        cPickOpts.UsePreset = False
        cPickOpts.UseAllPresets = False
        FillSelectedIDs()
        ' Tags are the tag box text split on each space character.
        cPickOpts.colTags = LibSpacejockWin.Globals.modGlobals.cCol.ArrayToCollection(txtTags.Text.Split(" "c))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        cPickOpts.PickedFilename = ""
    End Sub

    ''' <summary>
    ''' A missing LaTeX profile exits while the dialog stays open so the user can pick one. A
    ''' missing ebook exporter, or a reversed range, instead sets DialogResult to Cancel, which ends
    ''' a modal dialog.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Runs before any validation, so the mobi/epub checkbox state and exporter name are saved
        ' to the project even if OK is then refused.
        SaveChapterExporter()
        cPickOpts.WithUnused = chkUnused.Checked

        If cPickOpts.EnableLatexSelect Then
            If cmbLatexExporters.Text.Length = 0 Then
                MsgBox("Please select a latex export profile, or create one if necessary.")
                Exit Sub
            Else
                cProject.CurrentLatexExporter = cmbLatexExporters.Text
                cPickOpts.SelectedLatexProfile = cmbLatexExporters.Text
            End If
        End If

        cPickOpts.SaveSummaries = chkIncludeSceneSummaries.Checked
        cPickOpts.SaveComments = chkIncludeComments.Checked
        ExportEpubOverride = False
        ExportMobiOverride = False
        If optPresets.Checked Then
            cPickOpts.PauseBatch = False
            cPickOpts.UsePreset = True
            cPickOpts.UseAllPresets = False
            ' The chapter IDs come from the preset rather than the combos, so FirstFile and
            ' LastFile keep their earlier values for the range check below.
            UsePreset(cmbPresets.Text)

        ElseIf optAllPresets.Checked Then
            cPickOpts.PauseBatch = False
            cPickOpts.UsePreset = True
            cPickOpts.UseAllPresets = True
        Else
            cPickOpts.PickedFilename = ""
            cPickOpts.UsePreset = False
            cPickOpts.UseAllPresets = False
            ' Combo indexes are 0-based and the range is 1-based: picking the third and fifth
            ' entries gives FirstFile 3 and LastFile 5.
            cPickOpts.FirstFile = cmbFirstChapter.SelectedIndex + 1
            cPickOpts.LastFile = cmbLastChapter.SelectedIndex + 1
            cPickOpts.RunCalibre = chkShowMobiEpubSelect.Checked
            If cPickOpts.RunCalibre Then
                If cmbEbookExporters.Text = "" Then
                    MsgBox("Please select an ebook exporter before trying to create mobi/epub files.")
                    cPickOpts.RunCalibre = False
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Else
                    cPickOpts.EbookExporterName = cmbEbookExporters.Text
                    cPickOpts.PauseBatch = chkPause.Checked
                    If chkPause.Checked Then
                        MsgBox("With Pause checked, yWriter will not respond until you close the Calibre command windows.")
                    End If
                End If

            Else
                cPickOpts.RunCalibre = False
                cPickOpts.EbookExporterName = ""
            End If

            FillSelectedIDs()
        End If


        ' With presets chosen, the range check still uses the FirstFile and LastFile values set
        ' earlier, as this branch does not change them.
        If cPickOpts.LastFile < cPickOpts.FirstFile Then
            LibSpacejockWin.Globals.modGlobals.cLang.TransMsgBox("Last file must come after first file. Please change one or the other.")
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If
        cPickOpts.colTags = LibSpacejockWin.Globals.modGlobals.cCol.ArrayToCollection(txtTags.Text.Split(" "c))
        ' The first viewpoint entry is the "All" placeholder built in FillVP, so choosing it gives
        ' VPID -1.
        cPickOpts.VPID = DirectCast(cmbVP.SelectedItem, LibYW7.clsCharacter).ID
        Me.Hide()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Rebuilds colPickedChIDs from the 1-based range, keeping unused chapters only when WithUnused
    ''' is set. For example, range 2 to 4 with chapter 3 unused and WithUnused False gives the IDs
    ''' of chapters 2 and 4. A reversed range leaves the list empty.
    ''' </summary>
    Private Sub FillSelectedIDs()
        cPickOpts.colPickedChIDs.Clear()
        Dim strID As String
        For i As Integer = cPickOpts.FirstFile To cPickOpts.LastFile
            strID = cProject.Chapters.ChapterByIndex(i).ID
            If cPickOpts.WithUnused Or Not cProject.ChapterByID(CInt(strID)).Unused Then
                cPickOpts.colPickedChIDs.Add(strID)
            End If
        Next i
    End Sub

    Private Sub frmPickChapters_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Icon = My.Resources.yWriter7ico
        ' Translation is skipped for English, because the designer text is already English.
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        cTheme.SetTheme(Me)
    End Sub

    ''' <summary>
    ''' Each combo entry is numbered from 1 in project order, so entry index plus one matches the
    ''' index used by ChapterByIndex in FillSelectedIDs.
    ''' </summary>
    Private Sub FillFiles()
        Try

            Dim i As Integer
            Dim Chapter As LibYW7.clsChapter

            i = 0
            cmbFirstChapter.Items.Clear()
            cmbLastChapter.Items.Clear()
            For Each Chapter In cProject.Chapters
                i = i + 1

                cmbFirstChapter.Items.Add(i & " - " & Chapter.Title)
                cmbLastChapter.Items.Add(i & " - " & Chapter.Title)

            Next
            ' With no chapters, neither combo gets a selection, and cmdOK_Click would then compute
            ' FirstFile and LastFile as 0.
            If cmbFirstChapter.Items.Count > 0 Then
                cmbFirstChapter.SelectedIndex = 0
                cmbLastChapter.SelectedIndex = cmbLastChapter.Items.Count - 1
            End If

            LoadPresets()

            ' Selection changes while the combo is filled would otherwise run
            ' cmbExporters_SelectedIndexChanged and overwrite PreviousExporterName with an interim
            ' value.
            SuppressEbookExporterUpdate = True
            yWriter7.YWSubs.modSubs.FillEbookExporterCombo(cProject, cmbEbookExporters)
            SuppressEbookExporterUpdate = False

            SuppressLatexExporterUpdate = True
            FillLatexExporterCombo()
            SuppressLatexExporterUpdate = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every .ybtex file in the project's EBK folder by bare name, then reselects the
    ''' project's current LaTeX exporter. If that name is not found, FindStringExact returns -1,
    ''' which leaves nothing selected.
    ''' </summary>
    Private Sub FillLatexExporterCombo()
        Dim lngSelectedID As Integer

        cmbLatexExporters.Items.Clear()
        Try
            Dim strFilenames() As String
            Dim strFilename As String

            strFilenames = cFile.FilesInFolder(cProject.EBKFolder, False, "*.ybtex")
            For Each strFilename In strFilenames
                cmbLatexExporters.Items.Add(cFile.FileOnly(cFile.FileWithoutExt(strFilename)))
            Next
            lngSelectedID = cmbLatexExporters.FindStringExact(cProject.CurrentLatexExporter)
            cmbLatexExporters.SelectedIndex = lngSelectedID
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the combo as it is when no exporter was used before.
    ''' </summary>
    Private Sub SelectCurrentExporter()
        If cProject.PreviousExporterName <> "" Then
            yWriter7.YWSubs.modSubs.SetExporterIndex(cProject.PreviousExporterName, cmbEbookExporters)
        End If
    End Sub

    ''' <summary>
    ''' Scene counts per character are refreshed first, so VPSceneCount reflects the current scenes.
    ''' Only characters with at least one viewpoint scene are listed, after the "All" entry with ID
    ''' -1. DisplayMember makes the combo show each character's Title.
    ''' </summary>
    Private Sub FillVP()
        cmbVP.Items.Clear()

        Dim ch As LibYW7.clsCharacter

        Try

            LibYW7.modCharCounts.UpdateScenesPerChar(cProject)

            cmbVP.DisplayMember = "Title"

            ch = New LibYW7.clsCharacter
            ch.ID = -1
            ch.Title = "All"

            cmbVP.Items.Add(ch)
            For Each ch In cProject.Chars
                If ch.VPSceneCount > 0 Then
                    cmbVP.Items.Add(ch)
                End If
            Next
            cmbVP.SelectedIndex = 0

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' This one print dialog is shared by the label, the click handler and PrintSettings, so the
    ''' printer the user picks is the one the caller gets.
    ''' </summary>
    Dim cP As New PrintDialog
    Private Sub DisplayPrinter()
        Try
            ' Any error reading the printer name is ignored, and the label keeps its designer
            ' text.
            lblPrinter.Text = cP.PrinterSettings.PrinterName
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPrinter.Click
        Try
            cP.ShowDialog()
            lblPrinter.Text = cP.PrinterSettings.PrinterName
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the caller read the printer chosen here after the dialog has closed.
    ''' </summary>
    Public ReadOnly Property PrintSettings() As System.Drawing.Printing.PrinterSettings
        Get
            Try

                Return cP.PrinterSettings


            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
    ' Load the list of presets.
    Private Sub LoadPresets()
        Try
            cmbPresets.Items.Clear()

            For Each ep As LibYW7.clsExport In cProject.cExports
                cmbPresets.Items.Add(ep.Title)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub SetCurrentPreset(ByVal strPresetName As String)
        Try
            Dim lngSelectedID As Integer


            ' An unknown name gives -1, which clears the preset selection instead of keeping the
            ' old one.
            lngSelectedID = cmbPresets.FindStringExact(strPresetName)
            cmbPresets.SelectedIndex = lngSelectedID
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub cmbPresets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPresets.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Swaps which group box is visible. The preset option handlers also set these boxes, depending
    ''' on which radio button changes last.
    ''' </summary>
    Private Sub optChapters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optChapters.CheckedChanged
        If optChapters.Checked Then
            GroupBoxChapters.Visible = True
            GroupBoxPresets.Visible = False
        Else
            GroupBoxChapters.Visible = False
            GroupBoxPresets.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The All button is hidden while presets are used, because cmdAll_Click always clears the
    ''' preset flags.
    ''' </summary>
    Private Sub optPresets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPresets.CheckedChanged
        If optPresets.Checked Then

            cmdAll.Visible = False
            GroupBoxChapters.Visible = False
            GroupBoxPresets.Visible = True
        Else
            cmdAll.Visible = True
            GroupBoxChapters.Visible = True
            GroupBoxPresets.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The preset list is reloaded after editing because presets may have been added, renamed or
    ''' removed. The earlier title is then reselected, and the selection is cleared if that title no
    ''' longer exists.
    ''' </summary>
    Private Sub cmdEditPresets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditPresets.Click
        Try
            Dim frm As New frmPresets(cProject)
            Dim strCurrentTitle As String

            strCurrentTitle = cmbPresets.Text
            frm.SetCurrentPreset(strCurrentTitle)
            frm.ShowDialog()
            LoadPresets()
            SetCurrentPreset(strCurrentTitle)
        Catch ex As Exception
            LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The preset is looked up by cmbPresets.Text, not by the parameter. Its chapter IDs are
    ''' filtered by the same unused rule as FillSelectedIDs. Errors are shown to the user, while
    ''' cmdOK_Click carries on with whatever was filled so far.
    ''' </summary>
    Private Sub UsePreset(ByVal Fileonly As String)
        ' Take the preset given and convert it into a list of chapters and select them.
        Try
            cPickOpts.colPickedChIDs.Clear()
            Dim i As Integer
            Dim ep As LibYW7.clsExport
            Dim AKAarray() As String
            Dim item As String

            i = cProject.cExports.IDByTitle(cmbPresets.Text)
            ep = cProject.cExports.ByID(i)

            ' The AKA array holds chapter IDs as strings. Blank entries are skipped before CInt
            ' converts them.
            AKAarray = ep.AKAArray()
            For Each item In AKAarray

                If item.Trim <> "" Then
                    If cPickOpts.WithUnused Or Not (cProject.ChapterByID(CInt(item)).Unused) Then
                        cPickOpts.colPickedChIDs.Add(item)
                    End If
                End If

            Next

            cPickOpts.PickedFilename = ep.ExporterFilename
            ' Reset first so that a preset without an ebook exporter does not keep the Calibre
            ' settings from an earlier run.
            cPickOpts.RunCalibre = False
            cPickOpts.EbookExporterName = ""

            If ep.EbookExporter.Length > 0 Then
                cPickOpts.RunCalibre = True
                cPickOpts.EbookExporterName = ep.EbookExporter
            End If

            ExportMobiOverride = ep.ExportMobiOverride
            ExportEpubOverride = ep.ExportEpubOverride

            cPickOpts.SelectedEbookPreset = cmbPresets.Text

            ' The LaTeX profile is replaced only when the preset names one, otherwise the earlier
            ' selection stays.
            If ep.LatexExporter.Length > 0 Then
                cPickOpts.SelectedLatexProfile = ep.LatexExporter
            End If
        Catch ex As Exception
            LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Hides both group boxes, because running all presets needs neither a range nor a single
    ''' preset.
    ''' </summary>
    Private Sub optAllPresets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllPresets.CheckedChanged
        If optAllPresets.Checked Then
            GroupBoxChapters.Visible = False
            cmdAll.Visible = False
            GroupBoxPresets.Visible = False
        End If
    End Sub

    Private Sub chkMobiEpub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowMobiEpubSelect.CheckedChanged
        fraMobiEpub.Visible = chkShowMobiEpubSelect.Checked
    End Sub

    ''' <summary>
    ''' The exporter combo is refilled only when the editor returns OK. The suppress flag is False
    ''' here, so a selection change during the refill is written to PreviousExporterName. Dispose is
    ''' called because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub cmdEditMobiEpub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditMobiEpub.Click
        Dim frm As frmMobiEpub

        Try
            frm = New frmMobiEpub(cProject, cmbEbookExporters.Text)

            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                yWriter7.YWSubs.modSubs.FillEbookExporterCombo(cProject, cmbEbookExporters)
            End If
            frm.Dispose()

        Catch ex As Exception
            LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the mobi/epub checkbox and exporter from the project. SaveChapterExporter writes
    ''' the same two values back.
    ''' </summary>
    Private Sub InitChapterExporter()
        Try
            chkShowMobiEpubSelect.Checked = cProject.MobiEpubEnabled
            SelectCurrentExporter()
        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SaveChapterExporter()
        Try
            cProject.MobiEpubEnabled = chkShowMobiEpubSelect.Checked
            cProject.PreviousExporterName = cmbEbookExporters.Text
        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' After loading, each user change of exporter is stored in the project at once, even if the
    ''' dialog is later cancelled.
    ''' </summary>
    Private Sub cmbExporters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEbookExporters.SelectedIndexChanged
        If Not SuppressEbookExporterUpdate Then
            cProject.PreviousExporterName = cmbEbookExporters.Text
        End If
    End Sub

    ''' <summary>
    ''' Closing with the window's close button counts as Cancel, the same as cmdCancel.
    ''' </summary>
    Private Sub frmPickChapters_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' The profile editor opens only if DataToForm accepts the stored profile. After saving, the
    ''' combo is refilled and reselects the project's current LaTeX exporter, which may not be the
    ''' profile just edited.
    ''' </summary>
    Private Sub cmdEditLatex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditLatex.Click
        Try
            Dim frm As frmLatexProfile
            Dim strLatexExporter As String

            frm = New frmLatexProfile(cProject)
            strLatexExporter = LibYW7.modLatex.ReadLatexExporter(cProject, cmbLatexExporters.Text)
            If frm.DataToForm(strLatexExporter) Then

                If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    strLatexExporter = frm.FormToData
                    LibYW7.modLatex.SaveLatexExporter(cProject, strLatexExporter)
                    FillLatexExporterCombo()
                End If
            End If
        Catch ex As Exception
            LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub chkIncludeComments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeComments.CheckedChanged

    End Sub
End Class
