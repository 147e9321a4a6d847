' Keeps the main window's menus in step with the open project and runs the commands behind several
' menu items. Each DropDownOpening handler first disables its whole menu through
' cMenuSubs.DisableDropdownItems, then re-enables items in tiers: some always, some once a project
' is open, and some only when the project has scenes, chapters, characters, locations or items, or
' when a scene is current. The other handlers print reports, write the language template file,
' copy the selected scenes into a new project file, turn txt/rtf files into scenes of a chapter,
' and save scene fields typed into the side panels. They share the open cProject, the current
' scene IDs (CurrentScID, TabDisplayedScID) and colEditors, the scenes open in editor windows.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.SJFile
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.App
Imports LibSpacejockWin.clsMenuSubs
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.MainFormSubs

Partial Class frmMain
    Inherits Form


#Region "Subs"





    ''' <summary>
    ''' Disabling everything first means each item's state is rebuilt from the project every time
    ''' the menu opens, so an item enabled for an earlier project cannot stay enabled after that
    ''' project is closed.
    ''' </summary>
    Private Sub mnuChar_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuChar.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuChar)

        ' With no project open, every item of the Characters menu stays disabled.
        If cProject.IsEmpty Then Return

        mnuEditChar.Enabled = True
        AddNewCharToolStripMenuItem.Enabled = True
        ' These reports count words or scenes per character, so they need at least one scene.
        If cProject.SceneCount > 0 Then
            mnuWordsPerCharacter.Enabled = True
            mnuScenesPerCharacter.Enabled = True
            PrintScenesPerCharacterToolStripMenuItem.Enabled = True
        End If
        If cProject.ChapterCount > 0 Then mnuPrintChapterNotes.Enabled = True
        If cProject.CharCount > 0 Then
            tsmCharReportsToolStripMenuItem.Enabled = True
            mnuPrintChar.Enabled = True
            AutomaticallyAddCharactersToScenesToolStripMenuItem.Enabled = True
            PrintCharactersPerTagToolStripMenuItem.Enabled = True
        End If
        ' CurrentScID above 0 means a scene is selected, which adding a character to a scene
        ' needs.
        If CurrentScID > 0 Then mnuAddCharToScene.Enabled = True
    End Sub

    Private Sub mnuLocations_Click(sender As Object, e As EventArgs) Handles mnuLocations.Click

    End Sub

    ''' <summary>
    ''' Follows the same disable-then-enable pattern as the Characters menu. Adding a location needs
    ''' only an open project, while the reports and the automatic add need at least one location.
    ''' </summary>
    Private Sub mnuLocations_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuLocations.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuLocations)

        If cProject.IsEmpty Then Return

        AddNewLocToolStripMenuItem.Enabled = True
        mnuAddLocation.Enabled = True
        If cProject.LocationCount > 0 Then
            tsmLocReportsToolStripMenuItem.Enabled = True
            mnuPrintLocationList.Enabled = True
            PrintScenesPerLocationToolStripMenuItem.Enabled = True
            AutomaticallyAddLocationsToScenesToolStripMenuItem.Enabled = True
            PrintLocationsPerTagToolStripMenuItem.Enabled = True
        End If
        If CurrentScID > 0 Then mnuAddLocToCurrentScene.Enabled = True
    End Sub

    Private Sub mnuItems_Click(sender As Object, e As EventArgs) Handles mnuItems.Click

    End Sub

    ''' <summary>
    ''' Follows the same pattern for items. The item reports need at least one item, and adding an
    ''' item to the current scene needs a selected scene.
    ''' </summary>
    Private Sub mnuItems_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuItems.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuItems)

        If cProject.IsEmpty Then Return

        mnuAddItem.Enabled = True
        AddNewItemToolStripMenuItem.Enabled = True
        If cProject.ItemCount > 0 Then
            tsmItemReportsToolStripMenuItem.Enabled = True
            mnuPrintItemList.Enabled = True
            PrintScenesPerItemToolStripMenuItem.Enabled = True
            AutomaticallyAddItemsToScenesToolStripMenuItem.Enabled = True
            PrintItemsPerTagToolStripMenuItem.Enabled = True
        End If
        If CurrentScID > 0 Then
            mnuAddItemToCurrentScene.Enabled = True
        End If

    End Sub

    Private Sub mnuProject_Click(sender As Object, e As EventArgs) Handles mnuProject.Click

    End Sub

    Private Sub mnuProject_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuProject.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuProject)
        ' While the project is saving or loading, the handler returns before anything is
        ' re-enabled, so even New and Load stay disabled and no other project operation can start
        ' part-way through.
        If cProject.Saving Then Return
        If cProject.Loading Then Return

        ' These items work without an open project, so they are enabled before the empty-project
        ' check.
        mnuNewProj.Enabled = True
        mnuLoadProj.Enabled = True
        mnuOpenRecent.Enabled = True
        mnuConfirmExit.Enabled = True
        tsmLoadPrevProject.Enabled = True
        ImportFileToolStripMenuItem.Enabled = True
        mnuProjectWizard.Enabled = True

        If cProject.IsEmpty Then Return

        DisableDragOperationsToolStripMenuItem.Enabled = True
        OpenProjectFolderToolStripMenuItem.Enabled = True
        ImportDataToolStripMenuItem.Enabled = True

        mnuSaveAs.Enabled = True
        mnuSaveProj.Enabled = True
        mnuCloseProject.Enabled = True
        mnuSettings.Enabled = True
        ApplyOutlineToolStripMenuItem.Enabled = True

        ' Printing and every export need at least one chapter.
        If cProject.ChapterCount > 0 Then
            ToEbookToolStripMenuItem.Enabled = True
            mnuExportData.Enabled = True
            mnuPrintProject.Enabled = True
            tsbExportToLaTeX.Enabled = True
            mnuExportProj.Enabled = True
        End If

        ' Exporting selected scenes needs at least one scene selected in the main window, the same
        ' selection the export handler reads.
        Dim SceneIDs = GetSelectedSceneIDs(Me)
        If SceneIDs.Count > 0 Then ExportSelectedScenesToolStripMenuItem.Enabled = True
    End Sub

    Private Sub mnuTools_Click(sender As Object, e As EventArgs) Handles mnuTools.Click

    End Sub

    Private Sub mnuTools_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuTools.DropDownOpening
        cMenuSubs.DisableDropdownItems(mnuTools)

        ' The scene grid is hidden each time the menu opens and shown again only at the end, when
        ' cSubs.InIDE is true.
        mnuSceneGrid.Visible = False

        mnuDebugMenu.Enabled = True
        mnuUIFont.Enabled = True
        mnuUIFontSize.Enabled = True
        mnuCheckVersion.Enabled = True
        CheckForBETAVersionToolStripMenuItem.Enabled = True
        GlobalVariablesToolStripMenuItem.Enabled = True
        EditCustomDictionaryToolStripMenuItem.Enabled = True
        tsmyWriterSettings.Enabled = True
        ThemeToolStripMenuItem.Enabled = True
        EnableExtraLoggingToolStripMenuItem.Enabled = True
        ' The explanatory tooltip is set on every opening and cleared only when the storyboard is
        ' enabled, so it stays while the storyboard is unavailable.
        mnuStoryboard.ToolTipText = "Your project must contain at least one scene and one character"

        If cProject.IsEmpty Then
            mnuCreateDebug.Enabled = False
            Return
        End If

        tsmDailyLog.Enabled = True
        mnuBackupMenu.Enabled = True
        mnuCreateDebug.Enabled = True
        ProjectVariablesToolStripMenuItem.Enabled = True

        ' The storyboard needs both a scene and a character, so its check sits inside the scene
        ' check.
        If cProject.SceneCount > 0 Then
            ForceWordcountToolStripMenuItem.Enabled = True
            mnuChart.Enabled = True
            mnuSceneList.Enabled = True
            mnuSceneGrid.Enabled = True
            mnuWordUsageCount.Enabled = True
            If cProject.CharCount > 0 Then
                mnuStoryboard.Enabled = True
                mnuStoryboard.ToolTipText = ""
            End If
        End If

        If cProject.ChapterCount > 0 Then mnuWordTarget.Enabled = True

        If cSubs.InIDE Then mnuSceneGrid.Visible = True

    End Sub

    ''' <summary>
    ''' Fills the three all-records lists from the project. The character fill passes extra
    ''' arguments the other two do not. An exception is logged and also skips every fill after the
    ''' one that failed.
    ''' </summary>
    Private Sub FillSceneCharItemLocLists()
        Try
            cFill.FillAll(cProject, eRecord.Chars, SJLCharAll, False, True, True)
            cFill.FillAll(cProject, eRecord.Items, SJLItemsAll)
            cFill.FillAll(cProject, eRecord.Locs, SJLLocAll)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Sub MainMenu1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked
    End Sub



    ''' <summary>
    ''' Builds the chapter notes report and hands it to DoReport with default pick options. Any
    ''' exception is logged rather than shown.
    ''' </summary>
    Private Sub mnuPrintChapterNotes_Click(sender As Object, e As EventArgs) Handles mnuPrintChapterNotes.Click
        Try
            Dim ChapterNotes As New clsPrintChapterNotes(cProject)
            DoReport(ChapterNotes, New clsPickOpts, True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub DailyWritingTargetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuDailyWritingTargetToolStripMenuItem.Click
        Try
            Dim DailyWritingTarget As New clsPrintDailyWritingTarget(cProject)
            Dim PickOpts As New clsPickOpts

            DoReport(DailyWritingTarget, PickOpts, False)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a daily word total, words per hour and a start time, then prints the one-day
    ''' worksheet. Any exception from the checks below is caught at the end and logged, and no
    ''' worksheet is produced.
    ''' </summary>
    Private Sub OneDayWritingWorksheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OneDayWritingWorksheetToolStripMenuItem.Click
        Try
            Dim OneDayWorksheet As New clsPrintOneDayWorksheet(cProject)
            Dim PickOpts As New clsPickOpts

            Try
                ' If this conversion throws (for example when the prompt is cancelled), the
                ' worksheet is not produced. A value of 0 also cancels.
                PickOpts.TotalWords = InputBox("How many words do you want to write today?", Default:="3000")
                If PickOpts.TotalWords = 0 Then Return
            Catch ex As Exception
                Return
            End Try

            Try
                ' A failed conversion here is ignored, so PerHour keeps the value it already had
                ' in the new clsPickOpts. An answer of 0 cancels.
                PickOpts.PerHour = InputBox("How many words per hour?", Default:="500")
                If PickOpts.PerHour = 0 Then Return
            Catch ex As Exception
            End Try

            ' Rejects plans that need more than 24 hours. For example 3000 words at 500 per hour
            ' gives 6 and goes ahead, while 13000 at 500 gives 26 and throws.
            If CDbl(PickOpts.TotalWords) / CDbl(PickOpts.PerHour) > 24 Then Throw New Exception("Words per hour x 24 is less than the words you want to write in one day. Please try again with a higher words per hour or a lower total words.")

            Try
                ' Offers 9:00 as the default start time. If GetTime throws, StartTime keeps its
                ' previous value and the worksheet is still printed.
                PickOpts.StartTime = cGetTime.GetTime(New Date(1, 1, 1, 9, 0, 0), False, "Starting time")
            Catch ex As Exception
            End Try

            DoReport(OneDayWorksheet, PickOpts, False)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Writes the template file and then opens the languages folder so the result can be seen.
    ''' </summary>
    Private Sub CreateTemplatetxtFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateTemplatetxtFileToolStripMenuItem.Click
        CreateLanguageTemplateFile()
        cFile.RunFile(cLang.LanguagesFolder)
    End Sub

    Private Sub RewriteAllLanguageFilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RewriteAllLanguageFilesToolStripMenuItem.Click
        ' The template is rewritten before ForceConformLanguageFiles runs, and the folder opens
        ' only after both steps.
        CreateLanguageTemplateFile()
        cLang.ForceConformLanguageFiles()
        cFile.RunFile(cLang.LanguagesFolder)
    End Sub

    ''' <summary>
    ''' Writes Template.txt in the Languages folder under the application path, creating the folder
    ''' if it is missing. The main form is written first with True and every other form after it
    ''' with False. Each other form is built with placeholder arguments only to pass it to
    ''' FormToTemplateFile. An exception from any form is logged and stops the forms after it.
    ''' </summary>
    Private Sub CreateLanguageTemplateFile()
        Try

            Dim Folder = Path.Combine(LibSpacejockWin.App.App.Path, "Languages")

            cFile.MkMissingDir(Folder)

            Dim filename = Path.Combine(Folder, "Template.txt")

            cLang.FormToTemplateFile(Me, filename, True)

            cLang.FormToTemplateFile(New frmBackupViewer(cProject), filename, False)
            cLang.FormToTemplateFile(New frmChart(cProject), filename, False)
            cLang.FormToTemplateFile(New frmEditChapter(cProject, "1"), filename, False)
            cLang.FormToTemplateFile(New frmEditCharacter(cProject, 1, 1), filename, False)
            cLang.FormToTemplateFile(New frmEditItem, filename, False)
            cLang.FormToTemplateFile(New frmEditLocation, filename, False)
            cLang.FormToTemplateFile(New frmEditor(cProject, 0), filename, False)
            cLang.FormToTemplateFile(New frmEditorSettings, filename, False)
            cLang.FormToTemplateFile(New frmGlobalReplace(cProject), filename, False)
            cLang.FormToTemplateFile(New frmHighlightColours, filename, False)
            cLang.FormToTemplateFile(New frmImportWIP, filename, False)
            cLang.FormToTemplateFile(New frmListRecords(cProject, eRecord.Chars), filename, False)
            cLang.FormToTemplateFile(New frmStoryBoard(cProject), filename, False)
            cLang.FormToTemplateFile(New frmPickChapters(cProject, New clsPickOpts), filename, False)
            cLang.FormToTemplateFile(New frmPickFont("", ""), filename, False)
            cLang.FormToTemplateFile(New frmProblemWords, filename, False)
            cLang.FormToTemplateFile(New frmProjectWizard, filename, False)
            cLang.FormToTemplateFile(New frmProjectSettings(cProject), filename, False)
            cLang.FormToTemplateFile(New frmSceneList(cProject), filename, False)
            cLang.FormToTemplateFile(New frmWordCount, filename, False)
            cLang.FormToTemplateFile(New frmWordTarget(cProject), filename, False)

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ExportSelectedScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportSelectedScenesToolStripMenuItem.Click
        ' The export does not run while EditorWindowsOpenWarning returns true.
        If EditorWindowsOpenWarning() Then Exit Sub
        Dim exportProject As New clsProject, projectData As String = ""
        Dim outputFolder As String = cProject.ExportFolder

        cFile.MkMissingDir(outputFolder)

        ' Seeds from the current time, so the suffix in the file name below changes between
        ' runs. It starts at Int(Rnd * 100) formatted "000" and counts up past any file that
        ' already exists in the export folder.
        Randomize(Now.ToOADate)
        ' For example Rnd returning 0.427 gives 42 and the name ExportedScenes_042.yw7. If that
        ' file exists, the loop tries 043, and so on.
        Dim fileSuffix As Integer = CInt(Int(Rnd() * 100))
        Dim filename As String = Path.Combine(outputFolder, "ExportedScenes_" & Format(fileSuffix, "000") & ".yw7")
        Do While File.Exists(filename)
            fileSuffix += 1
            filename = Path.Combine(outputFolder, "ExportedScenes_" & Format(fileSuffix, "000") & ".yw7")
        Loop
        Dim locationsUsed As New clsCollection(Of Integer)()
        Dim itemsUsed As New clsCollection(Of Integer)()
        Dim charactersUsed As New clsCollection(Of Integer)()
        Dim WIPItemID As String = ""
        Dim sceneIDs As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)

        ' The whole project is serialized to XML and loaded into a separate clsProject whose path
        ' is the new file, so the deletions below change only the copy and never the open project.
        projectData = cProject.EntireProjectAsXML()
        exportProject.FileWithPath = filename
        exportProject.LoadProjectFromXML(exportProject.ProjectPath(), projectData)

        ' If the first save of the copy fails, the handler stops before any trimming.
        If Not exportProject.CriticalSave Then Exit Sub

        Dim ChapterID As Integer
        'Delete the scenes not selected
        Dim SceneID As Integer
        ' sceneIDs comes from the main window's selection, so only scenes selected there
        ' survive in the copy.
        ' Every removal loop runs from the highest index down to 1. Removing by index shifts
        ' the later entries, so a forward loop would skip records.
        For ExpSceneIndex = exportProject.SceneCount To 1 Step -1
            SceneID = exportProject.Scenes.SceneByIndex(ExpSceneIndex).ID
            ' The first delete moves a scene to the Trash, the second removes it from there.
            If Not sceneIDs.Contains(SceneID) Then
                exportProject.DeleteSceneByID(SceneID)
                If exportProject.Scenes.IDUsed(SceneID) Then exportProject.DeleteSceneByID(SceneID)
            End If
        Next

        ' Only chapters left without scenes (the Trash among them) are removed.
        For SelChapIndex = exportProject.ChapterCount To 1 Step -1
            ChapterID = exportProject.Chapters.ByIndex(SelChapIndex).ID
            If exportProject.Chapters.ByIndex(SelChapIndex).SceneCount = 0 Then exportProject.RemoveChapterOnlyByID(ChapterID)
        Next

        'Collect the characters, locations and items used by the remaining scenes
        For Each x As clsScene In exportProject.Scenes
            Dim Count As Integer = x.CharCount
            For CharIndex = 1 To Count
                WIPItemID = x.CharIDByIndex(CharIndex)
                If Not charactersUsed.Contains(WIPItemID) Then charactersUsed.Add(WIPItemID, WIPItemID, Nothing, Nothing)
            Next
            Count = x.LocationCount
            For LocIndex = 1 To Count
                WIPItemID = x.LocationIDByIndex(LocIndex)
                If Not locationsUsed.Contains(WIPItemID) Then locationsUsed.Add(WIPItemID, WIPItemID, Nothing, Nothing)
            Next
            Count = x.ItemCount
            For ItemIndex = 1 To Count
                WIPItemID = x.ItemIDByIndex(ItemIndex)
                If Not itemsUsed.Contains(WIPItemID) Then itemsUsed.Add(WIPItemID, WIPItemID, Nothing, Nothing)
            Next
        Next

        'Delete the unused characters, locations and items
        For CharIndex = exportProject.CharCount To 1 Step -1
            ' SceneID is reused here to hold character, location and item IDs. Any record that no
            ' remaining scene refers to is deleted, again walking indexes from the highest down.
            SceneID = exportProject.Chars.CharByIndex(CharIndex).ID
            If Not charactersUsed.Contains(SceneID) Then exportProject.DeleteCharByID(SceneID)
        Next

        For LocIndex = exportProject.LocationCount To 1 Step -1
            SceneID = exportProject.Locations.ByIndex(LocIndex).ID
            If Not locationsUsed.Contains(SceneID) Then exportProject.DeleteLocationByID(SceneID)
        Next

        For ItemIndex = exportProject.ItemCount To 1 Step -1
            SceneID = exportProject.Items.ByIndex(ItemIndex).ID
            If Not itemsUsed.Contains(SceneID) Then exportProject.DeleteItemByID(SceneID)
        Next

        ' The copy's word logs are cleared before the final save.
        exportProject.ClearWordLogs()

        exportProject.CriticalSave()

        ' Both last-project settings are set to the main project's file.
        cSettings.sSet("LastProjectFileV7", cProject.FileWithPath)
        cSettings.sSet("LastProjectLoadedV7", cProject.FileWithPath)

        ' The @1@ marker in the message is filled with the export file name and a line break.
        cLang.TransMsgBox("Your exported scenes are contained in this file: @1@You can now import this file into another project.", MsgBoxStyle.OkOnly, "", filename & vbCrLf)

    End Sub

    Private Sub RefreshChapterList2()
        RefreshChapterListNew2()
    End Sub

    ''' <summary>
    ''' The refresh flag is cleared before the work starts, so it stays cleared even if an update
    ''' fails. Any exception is swallowed without logging.
    ''' </summary>
    Private Sub RefreshChapterListNew2()
        modMainDisplay.ChapterListNeedsRefreshing = False

        Try
            Dim ChapterID As Integer
            Dim item As clsRow
            For Each item In SJLChapters.Items
                ' Each chapter row keeps its chapter ID in Tag, and that ID drives the update of
                ' the row.
                ChapterID = CInt(item.Tag)
                UpdateListItemFromChapterNew(item, ChapterID)
            Next

            ' The list is redrawn once, after every row has been updated, not once per row.
            SJLChapters.RedrawBody()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Copies the Goal, Conflict and Outcome boxes into the scene shown on the tab and saves it. It
    ''' refuses when no valid scene ID is shown or when colEditors shows the scene open in an editor
    ''' window, so the side panel does not write to a scene that an editor is also changing.
    ''' </summary>
    Private Sub cmdSaveGoals_Click(sender As Object, e As EventArgs) Handles cmdSaveGoals.Click
        Dim sceneID As Integer = TabDisplayedScID
        If sceneID <= 0 Then Exit Sub
        If colEditors.Contains(sceneID) Then
            cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
            Exit Sub
        End If

        Dim scene = cProject.SceneByID(sceneID)
        If scene Is Nothing Then Exit Sub

        scene.Goal = txtGoal.Text
        scene.Conflict = txtConflict.Text
        scene.Outcome = txtOutcome.Text
        scene.Save()

    End Sub

    ''' <summary>
    ''' Saves the notes box to the displayed scene, with the same checks as the goals save: a
    ''' positive scene ID, the scene not open in an editor, and the scene found in the project.
    ''' </summary>
    Private Sub cmdSaveSceneNotes_Click(sender As Object, e As EventArgs)
        Dim sceneID As Integer = TabDisplayedScID
        If sceneID <= 0 Then Exit Sub
        If colEditors.Contains(sceneID) Then
            cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
            Exit Sub
        End If

        Dim scene = cProject.SceneByID(sceneID)
        If scene Is Nothing Then Exit Sub

        scene.Notes = txtSceneNotes.Text
        scene.Save()
    End Sub

    ''' <summary>
    ''' Saves the description box to the displayed scene, with the same checks as the goals save.
    ''' </summary>
    Private Sub cmdSaveSceneDesc_Click(sender As Object, e As EventArgs)
        Dim sceneID As Integer = TabDisplayedScID
        If sceneID <= 0 Then Exit Sub
        If colEditors.Contains(sceneID) Then
            cLang.TransMsgBox("This scene is already being edited. Cannot save changes.")
            Exit Sub
        End If

        Dim scene = cProject.SceneByID(sceneID)
        If scene Is Nothing Then Exit Sub

        scene.DescText = txtDesc.Text
        scene.Save()

    End Sub

    Private Sub tabSceneNotes_Click(sender As Object, e As EventArgs) Handles tabSceneNotes.Click
    End Sub

    ''' <summary>
    ''' Makes the scene text boxes read-only. Of the save buttons, only the goals button is disabled
    ''' here. Any exception is logged and shown.
    ''' </summary>
    Private Sub LockSceneEdits()
        Try
            txtSceneNotes.ReadOnly = True

            txtDesc.ReadOnly = True

            txtSceneTitle.ReadOnly = True

            txtGoal.ReadOnly = True
            txtConflict.ReadOnly = True
            txtOutcome.ReadOnly = True
            cmdSaveGoals.Enabled = False
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub mnuLocalise_Click(sender As Object, e As EventArgs) Handles mnuLocalise.Click

    End Sub

#End Region

    ''' <summary>
    ''' Each chosen txt or rtf file becomes a new scene at the end of the focused chapter, so a
    ''' chapter must have focus first.
    ''' </summary>
    Private Sub ScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScenesToolStripMenuItem.Click
        Try
            Dim ChapterID As Integer = FocusedChapterID()
            If ChapterID <= 0 Then
                cLang.TransMsgBox("Select a chapter first")
                Exit Sub
            End If

            cLang.TransMsgBox("Select one or more txt/rtf files, and yWriter will add their content to the selected chapter as new scenes.", , , vbCrLf)
            Dim SceneContent As String = ""
            Dim Scene As clsScene
            Dim txt As String = ""

            Dim files = cFileSel.GetFiles(cProject.ProjectPath, "Select one or more txt/rtf files", "*.TXT;*.RTF")
            ' If no files are picked, nothing is added.
            If files.Count = 0 Then Exit Sub

            For x = 1 To files.Count
                txt = files.Item(x)
                ' Blank entries in the returned list are skipped.
                If txt = "" Then Continue For
                Scene = New clsScene

                ' The title is the file name without folder or extension. For example, a file
                ' named Ch1.rtf gives a scene titled Ch1.
                Scene.Title = cFile.FileOnly(cFile.FileWithoutExt(txt))

                ' The extension test ignores case. RTF files are read as ASCII, passed through a
                ' rich text box and converted to markup, while other files are read as text and
                ' used as markup as they are.
                If txt.ToLower.EndsWith(".rtf") Then
                    SceneContent = cFile.ReadAsciiForcedF(txt)
                    SceneContent = cRTF.PassThroughRichTextBox(SceneContent)
                    Scene.Markup = cRTF.RTFToMarkup(SceneContent)
                Else
                    cFile.ReadTextAuto(txt, SceneContent, False)
                    Scene.Markup = SceneContent
                End If

                ' Each scene is added to the project and chapter before it is saved.
                cProject.AddSceneToProjectAndChapter(Scene, ChapterID)
                Scene.Save()
            Next

            ' The word count log is updated once, after all the files have been added.
            cProject.UpdateWCLog()

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#Region "Chapters"

    ''' <summary>
    ''' Returns the Key of the chapter row at the given position in the chapter list.
    ''' </summary>
    Private Function ChapterListItemID(ListIndex As Integer) As Integer
        Return SJLChapters.Items(ListIndex).Key
    End Function

#End Region

#Region "Scenes"

#End Region

End Class
