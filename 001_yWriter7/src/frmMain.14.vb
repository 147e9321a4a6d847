' Main-form event handlers that refresh location views after a save, move characters, locations
' and items in and out of XML files, run HTML reports, back projects up to FTP sites, open scenes
' in an external RTF editor and bring them back, and set which menu items are enabled. Most
' handlers read and change the shared cProject, persist flags through cSettings, and update the
' SJL grids. The menu-opening handlers follow one pattern: disable every drop-down item first,
' then enable each item whose conditions hold, so nothing stays enabled from an earlier state.
' External editing is a two-step round trip: OpenRTFWithDefaultEditor marks the scene and writes
' or opens its RTF file, and FinishedWithExternalEditor reads the same path back only once the
' file is closed. Exceptions are mostly caught and logged, and some handlers also show them to the
' user.
Imports yWriter7.MainFormSubs
Imports System.ComponentModel
Imports System.Reflection
Imports System.Web
Imports LibSpacejockControls
Imports LibSpacejockControls.CustomControls
Imports LibSpacejock.Globals
Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibSpacejock.SJFile
Imports LibYW7
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every view that shows the saved location: its rows in the used and all-locations
    ''' lists, each scene row that references it, the project location list when that tab is
    ''' showing, and the description box when it holds this location. Errors are logged and not
    ''' shown.
    ''' </summary>
    Private Sub SavedLocation(ByVal ID As Integer)
        Try
            Dim loc As clsLocation = cProject.LocationByID(ID)
            ' The integer ID is implicitly converted to text because the grid rows are keyed by
            ' string, so ID 7 becomes key "7".
            Dim locKey As String = ID

            ' The used-locations list is checked for the key before writing, while the
            ' all-locations list below is indexed without a check.
            If SJLLocUsed.items.ContainsKey(locKey) Then
                SJLLocUsed.items(locKey).Text = loc.Title
                ' Cells(1) holds the AKA column, next to the title in the row's main text.
                SJLLocUsed.items(locKey).Cells(1).Text = loc.AKA
            End If
            SJLLocAll.items(locKey).Text = loc.Title
            SJLLocAll.items(locKey).Cells(1).Text = loc.AKA

            'If required, update scene list on scene tab
            For Each crow As clsRow In SJLScenes.items
                ' Each scene row's key is resolved back to its scene, and only scenes containing
                ' this location ID are rewritten; the grid is redrawn once after the loop rather
                ' than per row.
                Dim cScene As clsScene = cProject.SceneByID(crow.Key)
                If cScene.ContainsLocID(ID) Then
                    UpdateListItemFromSceneNew(crow, cScene.ID, False)
                End If
            Next
            SJLScenes.DrawGrid()

            ' The project location list is refilled only when that tab is the selected one.
            If TabControlMain.SelectedIndex = TabProjectLoc.TabIndex Then
                FillProjectLocSJList()
            End If

            ' txtLocDesc.Tag holds the ID of the location currently shown in the description box,
            ' so the text is reloaded only when the saved location is the one displayed.
            If CInt(txtLocDesc.Tag) = ID Then
                FillLocDescText(ID)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub
    ''' <summary>
    ''' When the font dialog returns OK, cUIFont.UIFont is applied to every open form, not just this
    ''' one; cancelling leaves all fonts unchanged.
    ''' </summary>
    Private Sub SetUserInterfaceFontSizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUIFontSize.Click
        Try
            Dim setFontForm As New frmSetFontSize
            If setFontForm.ShowDialog() = DialogResult.OK Then
                For Each frm As Form In Application.OpenForms
                    cFormFont.SetFormFont(frm, cUIFont.UIFont, True)
                Next
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the version label runs an update check with both flags passed as False.
    ''' </summary>
    Private Sub tssVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tssVersion.Click
        CheckForUpdate(False, False)
    End Sub
    ''' <summary>
    ''' When the storyboard window raises ClosedForm, its resources are released through
    ''' DisposeOfStoryBoard.
    ''' </summary>
    Public Sub StoryBoard_ClosedForm() Handles Storyboard.ClosedForm
        DisposeOfStoryBoard()
    End Sub
    ''' <summary>
    ''' Export handlers share one flow: create the export folder if missing, write a fixed file name
    ''' inside it, and open the folder only when the export reports success. Exceptions here are
    ''' shown as a plain message box.
    ''' </summary>
    Private Sub tsmExportChar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmExportChar.Click
        Try
            Dim Folder As String = cProject.ExportFolder
            cFile.MkMissingDir(Folder)
            Dim Filename As String = IO.Path.Combine(Folder, "ExportedCharacters.xml")

            ' ExportCharacters returns False on failure; the message then points the user to the
            ' log, and the folder is not opened.
            If ExportCharacters(cProject, Filename) Then
                cFile.RunFile(Folder)
                MsgBox("Your characters have been exported to ExportedCharacters.xml")
            Else
                MsgBox("Export failed. Check the program's log file for more.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the character export, writing ExportedLocations.xml.
    ''' </summary>
    Private Sub tsmExportLocations_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmExportLocations.Click
        Try
            Dim Folder As String = cProject.ExportFolder
            cFile.MkMissingDir(Folder)
            Dim Filename As String = IO.Path.Combine(Folder, "ExportedLocations.xml")

            If ExportLocations(cProject, Filename) Then
                cFile.RunFile(Folder)
                MsgBox("Your locations have been exported to ExportedLocations.xml")
            Else
                MsgBox("Export failed. Check the program's log file for more.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the other exports, writing ExportedItems.xml.
    ''' </summary>
    Private Sub tsmExportItems_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmExportItems.Click
        Dim Folder As String = cProject.ExportFolder
        cFile.MkMissingDir(Folder)

        Dim Filename As String = IO.Path.Combine(Folder, "ExportedItems.xml")

        If ExportItems(cProject, Filename) Then
            cFile.RunFile(Folder)
            MsgBox("Your items have been exported to ExportedItems.xml")
        Else
            MsgBox("Export failed. Check the program's log file for more.")
        End If
    End Sub
    ''' <summary>
    ''' Imports start in the export folder, where the exports write, and run only when the picker
    ''' returns a non-empty filename.
    ''' </summary>
    Private Sub ImportCharactersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportCharactersToolStripMenuItem.Click
        Dim filename As String = cFileSel.AskForFilename("Select the Characters file you want to import", cProject.ExportFolder, "*.xml")
        If filename <> "" Then
            ImportCharacters(cProject, filename)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the character import, passing the chosen file to ImportLocations.
    ''' </summary>
    Private Sub ImportLocationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportLocationsToolStripMenuItem.Click
        Dim filename As String = cFileSel.AskForFilename("Select the Locations file you want to import", cProject.ExportFolder, "*.xml")
        If filename <> "" Then
            ImportLocations(cProject, filename)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the character import, passing the chosen file to ImportItems.
    ''' </summary>
    Private Sub ImportItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportItemsToolStripMenuItem.Click
        Dim filename As String = cFileSel.AskForFilename("Select the Items file you want to import", cProject.ExportFolder, "*.xml")
        If filename <> "" Then
            ImportItems(cProject, filename)
        End If
    End Sub
    ''' <summary>
    ''' Runs the scene notes report with default pick options, and passes True so the user chooses
    ''' chapters first.
    ''' </summary>
    Private Sub SceneTitlesNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintSceneNotes.Click
        Try
            Dim report As New clsPrintSceneNotes(cProject)
            DoReport(report, New clsPickOpts, True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Runs a report filtered by tags: it needs at least one tag, lets the user pick some, and
    ''' passes them to DoReport without the chapter picker. RecName only fills the error text.
    ''' </summary>
    Private Sub DoTagReport(ByVal cReport As IReport, ByVal colTags As clsCollection(Of String), ByVal RecName As String)
        Try
            'Check that there is at least one tag
            If colTags.Count() = 0 Then
                ' Throwing sends control to the catch block, where LogAndShow both logs and
                ' displays this text.
                Throw New Exception("This report only works if you specify tags for one or more " & RecName & ".")
            End If

            'Ask user to select a tag
            Dim frmTAgs As New frmPickTags(colTags)
            frmTAgs.ShowDialog()
            ' Only the picked tags are checked, not the dialog result, so closing the dialog with
            ' nothing picked prints nothing.
            If frmTAgs.colPickedTags.Count() = 0 Then Exit Sub
            Dim cPickOpts As New clsPickOpts
            cPickOpts.colTags = frmTAgs.colPickedTags
            DoReport(cReport, cPickOpts, False)

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Writes the report as HTML into the export folder, named from the report name after
    ''' CleanStringF and followed by ".html", then prints with the given options. ShowSecondTabFirst
    ''' is set for every report.
    ''' </summary>
    Private Sub DoReport(ByVal cReport As IReport, ByVal cOpt As clsPickOpts, ByVal RequestChapters As Boolean)
        Try
            Dim reportfile As String = IO.Path.Combine(cProject.ExportFolder, cFile.CleanStringF(cReport.ReportName) & ".html")
            cOpt.ReportFile = reportfile
            cOpt.ShowSecondTabFirst = True
            If RequestChapters Then
                Dim frmPickChapters As New frmPickChapters(cProject, cOpt)
                ' Cancelling the chapter picker returns before the progress handler is attached or
                ' anything is printed.
                If frmPickChapters.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
            End If

            ' The handler is attached just around Print so PrintProgress receives this report's
            ' progress events, then detached so later reports don't double-subscribe.
            AddHandler cReport.PrintProgress, AddressOf PrintProgress

            cReport.Print(cOpt)

            RemoveHandler cReport.PrintProgress, AddressOf PrintProgress
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteNoteToolStripMenuItem.Click
        DeleteSelectedNotes()
    End Sub
    Private Sub ConfigureFTPSitesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureFTPSitesToolStripMenuItem.Click
        ' The FTP site drop-downs are rebuilt only when the configuration dialog returns OK.
        Dim DR As DialogResult = cUploader.ShowMainForm
        If DR = Windows.Forms.DialogResult.OK Then FillFTPDropDowns()
    End Sub
    ''' <summary>
    ''' Rebuilds the backup submenu with one item per configured FTP site. The site name goes in
    ''' both Text and Tag, and every item shares the BackupToFTP handler, which reads the Tag.
    ''' </summary>
    Private Sub FillFTPDropDowns()
        Try
            ' Clearing first keeps repeated calls from adding duplicate site entries.
            BackupToFTPToolStripMenuItem.DropDownItems.Clear()

            'Fill backup menu
            Dim FTPSites As Collection = cUploader.FTPSites
            For Each SiteToAdd As FTPUpload.clsSite In FTPSites
                Dim TSMI As New ToolStripMenuItem
                TSMI.Text = SiteToAdd.Name
                TSMI.Tag = SiteToAdd.Name
                BackupToFTPToolStripMenuItem.DropDownItems.Add(TSMI)
                AddHandler TSMI.Click, AddressOf BackupToFTP
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Saves the project when it is not blank, makes a full backup, and uploads the file named by
    ''' LastFullBackupFilename to the site stored in the clicked item's Tag. Only the upload result
    ''' is reported to the user here.
    ''' </summary>
    Private Sub BackupToFTP(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim FTPSiteName As String = CType(sender, ToolStripMenuItem).Tag

            ' Saving first puts the current edits into the backup.
            If cProject.NotBlank Then SaveProject(True)

            cSubs.BusyMouse()
            Dim cBackup As New clsBackupProject
            If cBackup.BackupProject(cProject, cSettings.CurrentSettingsFile) Then
                Dim Filename As String = cProject.LastFullBackupFilename
                ' The upload runs only after BackupProject returns True; the third argument is
                ' passed as False.
                If cUploader.UploadFile(FTPSiteName, Filename, False) Then
                    ' @1@ and @2@ are placeholders filled with the file name and the site name
                    ' after translation.
                    cLang.TransMsgBox("@1@ successfully uploaded to FTP site @2@", , , Filename, FTPSiteName)
                Else
                    cLang.TransMsgBox("Upload to @1@ failed.", MsgBoxStyle.Exclamation, "", FTPSiteName)
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Starts with every context item disabled. New chapter needs a non-empty project, text paste
    ''' needs text on the clipboard, and the remaining items need a focused chapter (ID above 0).
    ''' </summary>
    Private Sub ctxChapters_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxChapters.Opening
        Dim chapID As Integer = FocusedChapterID()

        cMenuSubs.DisableDropdownItems(ctxChapters)

        If Not cProject.IsEmpty Then
            ctxChapNew.Enabled = True
        End If
        If Clipboard.ContainsText Then
            tsmPasteChapters.Enabled = True
        End If

        If chapID > 0 Then
            ctxChapEdit.Enabled = True

            Dim chapter As clsChapter = cProject.ChapterByID(chapID)

            ChapterTypeToolStripMenuItem.Enabled = True
            mnuExportSelectedChapters.Enabled = True

            ctxSetChapterTypeNormal.Enabled = True
            ctxSetChapterTypeNotes.Enabled = True
            ctxSetChapterTypeTodo.Enabled = True
            ctxSetChapterTypeUnused.Enabled = True
            ' All four type checks are cleared before at most one is set, so the menu never shows
            ' two types ticked.
            ctxSetChapterTypeNormal.Checked = False
            ctxSetChapterTypeNotes.Checked = False
            ctxSetChapterTypeTodo.Checked = False
            ctxSetChapterTypeUnused.Checked = False

            If chapter.Type = ChapterOrSceneType.Notes Then
                ctxSetChapterTypeNotes.Checked = True
            ElseIf chapter.Type = ChapterOrSceneType.Todo Then
                ctxSetChapterTypeTodo.Checked = True
            ElseIf chapter.Unused Then
                ctxSetChapterTypeUnused.Checked = True
            ElseIf chapter.Type = ChapterOrSceneType.Normal Then
                ctxSetChapterTypeNormal.Checked = True
            End If

            ctxChapMarkStart.Enabled = True
            ctxChapMarkEnd.Enabled = True
            ctxChapMarkMiddle.Enabled = True
            ctxRemoveSelectedChapters.Enabled = True
            ctxCutChapters.Enabled = True
            tsmNewSection.Enabled = True

            ' The item toggles: its text reads Unmark when this chapter is the recorded end of
            ' front matter, and Mark otherwise.
            If cProject.EndFrontMatterChID = chapter.ID Then
                ctxEndFrontmatter.Text = cLang.GetTranslation("Unmark as last chapter of frontmatter")
            Else
                ctxEndFrontmatter.Text = cLang.GetTranslation("Mark as last chapter of frontmatter")
            End If
            tsmMarkAs.Enabled = True
            ctxEndFrontmatter.Enabled = True
            ctxStartBackmatter.Enabled = True

            tsmCopyChapters.Enabled = True
            ' Pasting chapters from the context menu is enabled only while a cut of chapters is
            ' pending.
            If Cutting And CurrentCut = CuttingWhat.Chapter Then ctxPasteChapters.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Refuses scenes locked in an editor or already opened externally, then marks the scene as
    ''' externally edited. Version 5 projects open the scene's own RTF file. Others write a
    ''' temporary file in the export folder named by scene ID, so scene 12 gives
    ''' RTF_Temp_SCID_12.rtf, and store that path in TempRTFFile for the finishing step.
    ''' </summary>
    Private Sub OpenRTFWithDefaultEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenRTFWithDefaultEditorToolStripMenuItem.Click
        Try
            Dim ID As Integer = TabDisplayedSCID
            If ID <= 0 Then Exit Sub

            Dim Scene As clsScene = cProject.SceneByID(ID)

            Dim RtfPath As String = ""
            If Scene.Locked Then
                cLang.TransMsgBox("Scene Is already open in a yWriter editor.")
                Exit Sub
            End If
            If Scene.EditingExternal Then
                cLang.TransMsgBox("Scene Is already open in an external editor.")
                Exit Sub
            End If

            ' The mark is set before the file is opened, and UpdateSceneListEntry then refreshes
            ' the scene's row.
            Scene.MarkExternalEditing()

            If cProject.LoadedProjectVersion = 5 Then
                RtfPath = IO.Path.Combine(RTFPathV5(cProject.ProjectPath), Scene.RTFFilename)
            Else
                RtfPath = IO.Path.Combine(cProject.ExportFolder, "RTF_Temp_SCID_" & Scene.ID & ".rtf")
                ' The scene content, rendered in the current editor font, is passed through a
                ' RichTextBox before being written.
                Dim MSG As String = RTF_Handler.PassThroughRichTextBox(cProject.SceneContentAsRTF(Scene.ID, CurrentEditorFont))
                cFile.WriteAsciiForced(RtfPath, MSG)
                Scene.TempRTFFile = RtfPath
            End If
            cFile.RunFile(RtfPath)
            UpdateSceneListEntry(ID)
            ' The warning appears once: the ShownExternalWarning flag is saved right after the
            ' first display.
            If Not cSettings.sGet("ShownExternalWarning", False) Then
                ' @1@ is filled with vbCrLf, so each sentence starts on its own line.
                cLang.TransMsgBox("External Scene Editing Is Not RECOMMENDED.@1@It's easy to lose data - e.g. by clicking 'Finished with external editor' when you haven't.@1@You must right-click the scene and click 'Finished with External Editor' to reload the scene AFTER you close the external RTF editor", MsgBoxStyle.Exclamation, , vbCrLf)
                cSettings.sSet("ShownExternalWarning", True)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the scene only when the file opened by the external-editing step is closed, checking
    ''' the same path that step used. If the file is still open, the user is told and the scene
    ''' stays marked as externally edited.
    ''' </summary>
    Private Sub FinishedWithExternalEditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishedWithExternalEditorToolStripMenuItem.Click
        Try
            Dim ID As Integer = TabDisplayedSCID
            If ID <= 0 Then Exit Sub
            Dim Scene As clsScene = cProject.SceneByID(ID)

            Dim FileClosed As Boolean
            If cProject.LoadedProjectVersion = 5 Then
                FileClosed = (cFile.FileIsClosed(IO.Path.Combine(RTFPathV5(cProject.ProjectPath), Scene.RTFFilename)))
            Else
                FileClosed = cFile.FileIsClosed(Scene.TempRTFFile)
            End If

            If FileClosed Then
                '==============================================
                ' Scene.MarkNotExternalEditing
                '==============================================
                Scene.MarkNotExternalEditing()

                ' Read the RTF from the file
                ' and convert it to Markup prior to 
                ' adding it to the database
                If cProject.LoadedProjectVersion = 5 Then
                    ' Version 5 scenes reload from their own RTF file; other projects read the
                    ' temporary file, pass it through a RichTextBox and convert it to markup.
                    Scene.LoadRTFV5(cProject.ProjectPath)

                Else
                    Dim ScContents As String = ""
                    cFile.ReadAsciiForced(Scene.TempRTFFile, ScContents)
                    ScContents = cRTF.PassThroughRichTextBox(ScContents)
                    Scene.Markup = cRTF.RTFToMarkup(ScContents)

                End If

                'Force an update in the current word count
                Scene.ForceWordcount()

                ' Saved after the markup and word count are refreshed, then ProcessQueueIfIdle
                ' runs.
                Scene.Save()
                ProcessQueueIfIdle()
            Else
                MsgBox("The scene file is still open. Please ensure you close the file in your external editor before you try again.")
            End If

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Disables all items, then enables them by state: adding scenes needs a focused chapter,
    ''' reports and bulk tools need at least one project scene, renumbering needs rows in the scene
    ''' grid, and edit or remove needs a current scene that is neither locked nor externally edited.
    ''' </summary>
    Private Sub mnuScene_DropDownOpening(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuScene.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuScene)

        Try
            If FocusedChapterID() > 0 Then
                mnuAddScene.Enabled = True
                mnuAddMultiScenes.Enabled = True
            End If

            If cProject.SceneCount > 0 Then
                mnuCopyFirstLineToSceneTitle.Enabled = True
                mnuCopyFirstLineToDesc.Enabled = True

                tsmSceneReportsToolStripMenuItem.Enabled = True
                mnuPrintScene.Enabled = True
                mnuPrintSceneCards.Enabled = True
                ShowAllSpellingMistakesToolStripMenuItem.Enabled = True
                RemoveBlankLinesToolStripMenuItem.Enabled = True
                PrintsScenesPerTagToolStripMenuItem.Enabled = True
                mnuPrintSceneNotes.Enabled = True
                RemoveFormattingFromAllScenesToolStripMenuItem.Enabled = True

                PrintSceneListToolStripMenuItem.Enabled = True
            End If

            If SceneListItems() > 0 Then
                RenumberScenesToolStripMenuItem.Enabled = True

            End If

            Dim SceneID As Integer = CurrentScID
            ' AndAlso keeps SceneByID from being called when there is no current scene (ID 0 or
            ' below).
            If SceneID > 0 AndAlso (Not Locked(SceneID) And Not cProject.SceneByID(SceneID).EditingExternal) Then
                mnuRemoveScene.Enabled = True
                mnuEditScene.Enabled = True
                mnuSetAllSceneFont.Enabled = True
                DeleteDuplicateScenesToolStripMenuItem.Enabled = True
                ' Combining requires at least one selected scene.
                If GetSelectedSceneIDs(Me).Count > 0 Then CombineSelectedScenesToolStripMenuItem.Enabled = True
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Counts rows in the scene grid rather than scenes in the project.
    ''' </summary>
    Private Function SceneListItems() As Integer
        Return SJLScenes.items.Count
    End Function
    ''' <summary>
    ''' Counts rows in the chapter grid; mnuSearch uses it to decide on enabling.
    ''' </summary>
    Private Function ChapterListItems() As Integer
        Return SJLChapters.items.Count
    End Function
    ''' <summary>
    ''' The writing worksheet is enabled before the project check, so it is available even with no
    ''' project loaded.
    ''' </summary>
    Private Sub mnuPrint_DropDownOpening(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuPrint)
        OneDayWritingWorksheetToolStripMenuItem.Enabled = True

        If cProject Is Nothing Then Exit Sub
        Try
            If cProject.WordTarget > 0 Then
                ' The daily target item is enabled only when a word target is set and both target
                ' dates have been set. The tooltip explains the case where the
                ' start date is missing.
                If cProject.WordTargetEndDate > Date.MinValue Then
                    If cProject.WordTargetStartDate > Date.MinValue Then
                        mnuDailyWritingTargetToolStripMenuItem.Enabled = True
                        mnuDailyWritingTargetToolStripMenuItem.ToolTipText = ""
                    Else
                        mnuDailyWritingTargetToolStripMenuItem.ToolTipText = "Please click Tools - Daily Word Target to set up this item."
                    End If
                End If
            End If

            ' Synopsis and report width need at least one chapter; the work schedule also needs at
            ' least one scene.
            If cProject.ChapterCount > 0 Then
                SynopsisToolStripMenuItem.Enabled = True
                SetReportWidthToolStripMenuItem.Enabled = True

                If cProject.SceneCount > 0 Then
                    mnuPrintWorkSched.Enabled = True
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Flips the check mark by hand, then stores the new state, so the setting always matches what
    ''' the menu shows.
    ''' </summary>
    Private Sub LoadPreviousProjectOnStartupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmLoadPrevProject.Click
        If tsmLoadPrevProject.Checked Then
            tsmLoadPrevProject.Checked = False
        Else
            tsmLoadPrevProject.Checked = True
        End If
        cSettings.sSet("LoadPreviousProjectOnStartup", tsmLoadPrevProject.Checked)
    End Sub
    ''' <summary>
    ''' Same toggle pattern, stored under the AlwaysFullBackup setting.
    ''' </summary>
    Private Sub DailyBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DailyBackupToolStripMenuItem.Click
        If DailyBackupToolStripMenuItem.Checked Then
            DailyBackupToolStripMenuItem.Checked = False
        Else
            DailyBackupToolStripMenuItem.Checked = True
        End If
        cSettings.sSet("AlwaysFullBackup", DailyBackupToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' Drops the reference after hiding, so any later use must create a new scene list form.
    ''' </summary>
    Private Sub CloseSceneListIfOpen()
        'Close scene list form, if open.
        If ExternalSceneList IsNot Nothing Then
            ExternalSceneList.Hide()
            ExternalSceneList = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Single-chapter items need a focused chapter, batch items need at least one selected chapter,
    ''' combining needs two or more, and adding chapters needs a non-empty project.
    ''' </summary>
    Private Sub mnuChapters_DropDownOpening(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuChapters.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuChapters)

        If FocusedChapterID() > 0 Then
            AddChapterAfterSelectedToolStripMenuItem.Enabled = True
            tsmExportSingleChapter.Enabled = True
            mnuEditChapter.Enabled = True
            mnuRemoveChapter.Enabled = True
        End If

        If GetSelectedChapterIDs(Me).Count > 0 Then
            tsmChapterReportsToolStripMenuItem.Enabled = True
            mnuRenumber.Enabled = True
            ImportProofedChaptersMenuItem.Enabled = True
            ExportForProofingMenuItem.Enabled = True
            mnuPrintChapterNotes.Enabled = True
            mnuPrintSelectedChapters.Enabled = True
        End If

        If GetSelectedChapterIDs(Me).Count > 1 Then CombineSelectedChaptersToolStripMenuItem.Enabled = True


        If Not cProject.IsEmpty Then
            mnuChapterNew.Enabled = True
            mnuChapterMultiNew.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Clicking the Scene menu header does nothing; its items are enabled in
    ''' mnuScene_DropDownOpening.
    ''' </summary>
    Private Sub mnuScene_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScene.Click

    End Sub

    ''' <summary>
    ''' Search items are switched all on or all off together, depending only on whether the chapter
    ''' grid has any rows.
    ''' </summary>
    Private Sub mnuSearch_DropDownOpened(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch.DropDownOpened
        If ChapterListItems() = 0 Then
            cMenuSubs.DisableDropdownItems(mnuSearch)
        Else
            cMenuSubs.EnableDropdownItems(mnuSearch)
        End If
    End Sub
    ''' <summary>
    ''' Clicking the Chapters menu header does nothing; its items are set in
    ''' mnuChapters_DropDownOpening.
    ''' </summary>
    Private Sub mnuChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChapters.Click

    End Sub
    Private Sub mnuChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChar.Click

    End Sub
End Class
