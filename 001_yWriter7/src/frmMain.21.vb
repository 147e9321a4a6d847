' Handles several main-form menu commands and refreshes the scene detail tabs for whichever scene
' is shown. The ImportYW2, ImportYW3 and ImportYW4 routines all follow one order: close external
' windows, clear the project, redraw the empty form, convert the file, load the result, save it,
' then reload from the saved path. Ebook export builds a clsEbookExportSettings, turns it into
' clsPickOpts, optionally lets the user adjust it in frmPickChapters, and hands both to
' clsExportToEbook, whose events drive the status bar and batch runs. UpdateSceneTab records which
' scene is displayed, refreshes its title and tab icons, and fills only the controls of the
' currently selected tab. Everything works on the shared cProject, cSettings and the form's
' refresh flags.
#Region " Imports "

Imports System.Collections.Generic
Imports System.IO
Imports LibSpacejock.SJFile
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports Microsoft.VisualBasic.FileIO
Imports yWriter7.modVariables
Imports yWriter7.MainFormSubs.modMainDisplay

#End Region ' Imports 

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region ' Variables 

    '--------------------------------------------------
    'Feature specificity

    Private Sub ToTextIndividualScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ToTextIndividualScenesToolStripMenuItem.Click
        ' Errors from the export are only logged, not shown to the user.
        Dim cIndiv As New clsExportIndividualScenesToText
        Try
            cIndiv.ExportToText(cProject)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the given file with clsImportYW2 into a current-format file, loads that into the
    ''' cleared project, saves it and reloads it.
    ''' </summary>
    Private Sub ImportYW2(Filename As String)
        ' IgnoreProjectEvents stays raised for the whole import and is reset after the Catch, so
        ' it is cleared again when a step throws and is logged.
        IgnoreProjectEvents = True
        Try
            CloseExternalWindows()
            ' Windows are closed before the project is cleared, and DisplayProject then redraws
            ' the form against the empty project before any converted data is loaded.
            cProject.Clear(True, True)

            DisplayProject()

            Dim cImport As New clsImportYW2
            Dim sNewFile As String = cImport.YW2ToCurrent(Filename)
            ' Each stage runs only if the previous one returned True. The reload uses
            ' cProject.FileWithPath rather than the original Filename.
            If cProject.LoadProjectFromXML(cFile.PathOnly(Filename), sNewFile) = True Then
                If SaveProject(True) = True Then
                    Me.LoadProject(Me.cProject.FileWithPath, False)
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        IgnoreProjectEvents = False
    End Sub

    ''' <summary>
    ''' Same sequence as ImportYW2, with clsImportYW3 doing the conversion.
    ''' </summary>
    Private Sub ImportYW3(Filename As String)
        IgnoreProjectEvents = True
        Try
            CloseExternalWindows()
            cProject.Clear(True, True)

            DisplayProject()

            Dim cImport As New clsImportYW3
            Dim sNewFile As String = cImport.YW3ToCurrent(Filename)
            If Me.cProject.LoadProjectFromXML(cFile.PathOnly(Filename), sNewFile) = True Then
                If Me.SaveProject(True) = True Then
                    Me.LoadProject(Me.cProject.FileWithPath, False)
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        IgnoreProjectEvents = False
    End Sub

    ''' <summary>
    ''' Same sequence as ImportYW2, with clsImportYW4 doing the conversion.
    ''' </summary>
    Private Sub ImportYW4(Filename As String)
        IgnoreProjectEvents = True
        Try
            CloseExternalWindows()
            cProject.Clear(True, True)

            DisplayProject()

            Dim cImport As New clsImportYW4
            Dim sNewFile As String = cImport.YW4toCurrent(Filename)
            If Me.cProject.LoadProjectFromXML(cFile.PathOnly(Filename), sNewFile) = True Then
                If Me.SaveProject(True) = True Then
                    Me.LoadProject(Me.cProject.FileWithPath, False)
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        IgnoreProjectEvents = False
    End Sub

    ''' <summary>
    ''' Stores the folder under the "MRUFolder" settings key, which MRUFolder reads back.
    ''' </summary>
    Private Sub SetMRUFolder(strFolder As String)
        cSettings.sSet("MRUFolder", strFolder)
    End Sub

    ''' <summary>
    ''' Falls back to the My Documents folder when "MRUFolder" has never been set.
    ''' </summary>
    Private Function MRUFolder() As String
        Dim strDefault As String = cSpecialFolders.MyDocsFolder

        Return cSettings.sGet("MRUFolder", strDefault)
    End Function

    Private Sub RemoveSelectedChaptersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxRemoveSelectedChapters.Click
        RemoveSelectedChapters()
    End Sub

    Private Sub EditCustomDictionaryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles EditCustomDictionaryToolStripMenuItem.Click
        Try
            ' Opens the dictionary file with its associated program. The message box then waits
            ' until the user is done, and the dictionary is reloaded only when the result is Ok.
            cFile.RunFile(cSpell.CustomDictFile)
            Dim result As MsgBoxResult = MsgBox("Click OK when you're ready to reload the custom dictionary")
            If result = MsgBoxResult.Ok Then
                cSpell.ReloadCustomDict()
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ToEbookchaptersBodyOnlyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ToEbookchaptersBodyOnlyToolStripMenuItem.Click
        Try
            ' This local cSettings shadows the form-level settings object inside this handler. It
            ' asks for one file per chapter with body text only.
            Dim cSettings As New clsEbookExportSettings
            cSettings.ToSingleFiles = True
            cSettings.BodyOnly = True
            ' Clears the status text before the export. Afterwards the progress bar is hidden and
            ' DoEvents lets the status strip repaint.
            tssPrintProgress.Text = ""
            ExportToEbook(cSettings)
            tssProgress.Visible = False
            cDelay.DoEvents()
        Catch ex As Exception
            tssPrintProgress.Text = "Export Failed"
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the export settings to a fresh clsPickOpts with all presets enabled. Unless
    ''' DoNotShowForm is set, it shows the chapter picker, where cancelling exits with nothing
    ''' exported. It then runs the exporter with the project, settings, options and DATAPATH.
    ''' </summary>
    Private Sub ExportToEbook(cExportSettings As clsEbookExportSettings, _
                              Optional ExporterName As String = "")
        Try
            Dim cOpts As New clsPickOpts
            cOpts.EnableAllPresets = True
            cOpts.ApplySettings(cProject, cExportSettings, ExporterName)
            ' Sets the project's MobiEpubEnabled flag before any dialog is shown; nothing here
            ' resets it.
            cProject.MobiEpubEnabled = True
            If cExportSettings.DoNotShowForm = False Then
                Dim fChp As New frmPickChapters(cProject, cOpts)
                If fChp.ShowDialog <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                ' The exporter chosen in the dialog replaces the ExporterName argument.
                ExporterName = fChp.cmbEbookExporters.Text
                If fChp.optPresets.Checked = True Then
                    ' With the presets option checked and neither the Epub nor the Mobi override
                    ' set, RunCalibre is switched off.
                    If fChp.ExportEpubOverride = False And fChp.ExportMobiOverride = False Then
                        cOpts.RunCalibre = False
                    End If
                End If
            End If

            Dim cEbook As New clsExportToEbook
            ' The handlers are attached only around this call, so batch-file requests and progress
            ' reports from this exporter reach the form.
            AddHandler cEbook.RunBat, AddressOf EbookBatchRunner
            AddHandler cEbook.Progress, AddressOf PrintProgressBar
            cEbook.ExportToEbook(cProject, cExportSettings, cOpts, ExporterName, DATAPATH)
            RemoveHandler cEbook.Progress, AddressOf PrintProgressBar
            RemoveHandler cEbook.RunBat, AddressOf EbookBatchRunner
            tssProgress.Visible = False
            tssPrintProgress.Text = "Export Done"
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the batch file and returns only after it exits. A path that does not exist is silently
    ''' skipped.
    ''' </summary>
    Private Sub EbookBatchRunner(BatchFileToRun As String)
        If cFile.FileExists(BatchFileToRun) Then
            cFile.RunFileWithWait(BatchFileToRun, "")
        End If
    End Sub

    Private Sub CommandlineOptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CommandlineOptionsToolStripMenuItem.Click
        ' Lists the two command-line forms, /EBOOK with an exporter name and /PRESET with a preset
        ' name.
        MsgBox(
            "[path to ywriter]\yWriter7.exe [ywriter project file.ywX] /EBOOK [ExporterName] will compile the specified project to ebook" & vbCrLf &
            "[path to ywriter]\yWriter7.exe [ywriter project file] /PRESET [presetname] will export the project using the specified preset." & vbCrLf _
            & "(Remember to enclose all paths, project files and exporter/preset names in double quotes)")
    End Sub

    Private Sub ViewYWriter7SampleProjectZIPFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles ViewYWriter7SampleProjectZIPFileToolStripMenuItem.Click
        Try
            ' The explanation is shown first, then the sample zip is opened from the application
            ' folder.
            MsgBox(
                "When you click Ok, a zip file will be opened. " _
                & "To use the sample project, extract all files in the zip to an empty folder.")
            cFile.RunFile(Path.Combine(LibSpacejockWin.App.App.Path, "yW7 Sample Project.zip"))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MakeAltBackup()
        Try
            Dim cBackup As New clsBackupProject

            ' The backup folder key is specific to each machine, for example "AltBackupFolder_WS1"
            ' on a computer named WS1. It defaults to an empty string.
            Dim strAlt As String = cSettings.sGet("AltBackupFolder_" & LibSpacejockWin.App.App.ComputerName, "")
            cBackup.BackupProjectToAltfolder(
                cProject, cSettings.CurrentSettingsFile, True, strAlt)

            ' Success and failure are both recorded only as log warnings; the exception details
            ' are not kept.
            cLog.AddWarning("Alternate backup succeeded", System.Reflection.MethodBase.GetCurrentMethod)
        Catch ex As Exception
            cLog.AddWarning("Alternate backup failed", System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub AddChapterAfterSelectedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        AddChapterAfterSelectedToolStripMenuItem.Click
        ' An ID of zero or less means no chapter is focused, so nothing is inserted.
        Dim intChapID As Integer = FocusedChapterID()
        If intChapID > 0 Then
            cProject.InsertChapterAfter(intChapID)
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles tsmyWriterSettings.Click
        Dim fSettings As New frmSettings
        ' Only after OK are the includes and ebook export paths copied into the LibYW7 globals and
        ' the theme reapplied. Cancelling leaves them unchanged.
        If fSettings.ShowDialog = Windows.Forms.DialogResult.OK Then
            LibYW7.modGlobals.INCLUDES_PATH = cSettings.sGet("IncludesPath", "")
            LibYW7.modGlobals.EBOOK_EXPORT_PATH = cSettings.sGet("EbookExportPath", "")

            cTheme.SetTheme(Me)
        End If
    End Sub

    Private Sub ShowAllSpellingMistakesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowAllSpellingMistakesToolStripMenuItem.Click
        ' The spelling window is created on first use and then reused.
        If fSpellingMistakes Is Nothing Then
            fSpellingMistakes = New frmSpellingMistakes(cProject)
        End If
        Try
            fSpellingMistakes.Show()
        Catch ex As Exception
            ' If Show fails, for instance because the earlier instance was closed and disposed, a
            ' new window is created and shown. A second failure is ignored.
            Try
                fSpellingMistakes = New frmSpellingMistakes(cProject)
                fSpellingMistakes.Show()
            Catch exx As Exception

            End Try
        End Try
    End Sub

    Private Sub fSpellingMistakes_FindFirst(strFind As String) Handles fSpellingMistakes.FindFirst
        ' Starts a fresh search for the word the spelling window reports.
        StartNewSearch(strFind, True, True, False)
    End Sub

    Private Sub DisableDragOperationsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles DisableDragOperationsToolStripMenuItem.Click
        ' Toggles the menu check, and the project's DragLocked flag mirrors it.
        DisableDragOperationsToolStripMenuItem.Checked = Not DisableDragOperationsToolStripMenuItem.Checked
        cProject.DragLocked = DisableDragOperationsToolStripMenuItem.Checked
    End Sub

    Private Sub ApplyTextDirection()
        ' The project's "RightToLeft" field sets the text direction for the whole form.
        If cProject.cFields.Bool("RightToLeft") = True Then
            cTextDirection.SetTextDirection(Me, RightToLeft.Yes)
        Else
            cTextDirection.SetTextDirection(Me, RightToLeft.No)
        End If
    End Sub

    Private Sub RemoveBlankLinesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        RemoveBlankLinesToolStripMenuItem.Click
        ' Refused while any scene is locked, because the message asks the user to close all editor
        ' windows first.
        If AnyScenesLocked(cProject) = True Then
            MsgBox("Please close all editor windows first")
            Exit Sub
        End If

        Dim result As MsgBoxResult = MsgBox("This will remove ALL blank lines from your scene content. Are you sure?",
                                            MsgBoxStyle.YesNo)
        ' Any answer other than No continues. On the second question, No sets OmitUnused, so only
        ' Yes also cleans unused and other scenes.
        If result <> MsgBoxResult.No Then
            Dim OmitUnused As Boolean = False

            result = MsgBox("Remove lines from unused/other scenes as well?", MsgBoxStyle.YesNo)
            If result = MsgBoxResult.No Then
                OmitUnused = True
            End If

            Try
                cProject.RemoveBlankLines(OmitUnused)
                ' Marks the chapter list, scene list and progressive counts for refresh, because
                ' the scene text has changed.
                ChapterListNeedsRefreshing = True
                ProgressiveNeedsRecount = True
                SceneListNeedsRefreshing = True
            Catch ex As Exception
                LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub ExportContentRTFToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        ExportContentRTFToolStripMenuItem.Click
        Try
            ' Writes the editor box's RTF and plain text into the project temp folder, then opens
            ' that folder. A failed write throws an IOException naming the file, so later steps
            ' are skipped.
            Dim strDir As String = cProject.TempFolder
            Dim strFile As String = Path.Combine(strDir, "ContentBox.rtf")
            If Not cFile.WriteAsciiForced(strFile, txtBody.Rtf) Then Throw New System.IO.IOException("Unable to write " & strFile)

            strFile = Path.Combine(strDir, "ContentBox.txt")
            If Not cFile.WriteAsciiForced(strFile, txtBody.Text) Then Throw New System.IO.IOException("Unable to write " & strFile)
            cFile.RunFile(strDir)
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub TabControlScene_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        TabControlScene.SelectedIndexChanged
        ' Switching tabs refills only the newly selected tab for the current scene.
        UpdateSceneTab(CurrentScID)
    End Sub

    Private Sub FillSceneCharacters(ByVal Scene As clsScene)
        Try
            ' The three Fill methods differ only in record type, target list and the sixth
            ' argument, which is True only for characters. Errors are logged, not shown.
            cFill.FillPresent(cProject, eRecord.Chars, Scene.ID, SJLCharUsed, False, True, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSceneItems(ByVal Scene As clsScene)
        Try
            cFill.FillPresent(cProject, eRecord.Items, Scene.ID, SJLItemsUsed, False, False, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSceneLocations(ByVal Scene As clsScene)
        Try
            cFill.FillPresent(cProject, eRecord.Locations, Scene.ID, SJLLocUsed, False, False, True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#Region " Update "

    ''' <summary>
    ''' This routine will refresh the Edit control tab
    ''' </summary>
    Private Sub UpdateSceneTab(ScID As Integer)
        ' The refresh flag is cleared before anything can fail. TabDisplayedScID is recorded even
        ' for an invalid ID.
        SceneTabsNeedRefresh = False
        Try
            TabDisplayedScID = ScID

            ' An ID of 0 or below, or one not in the project, clears the scene details and stops.
            ' For example, ScID 0 leaves every tab cleared.
            If ScID <= 0 Or cProject.Scenes.Contains(ScID) = False Then
                ClearSceneDetails(True)
                Exit Sub
            End If
            Dim Scene As clsScene = cProject.SceneByID(ScID)

            ' The title and tab icons are refreshed for every tab. Content is filled only for the
            ' selected tab, chosen by its Tag string; a Tag matching no case fills nothing.
            FillSelectedSceneTitle(Scene)
            SetSceneTabIcons(Scene)
            Select Case TabControlScene.SelectedTab.Tag.ToString
                Case "Characters"
                    FillSceneCharacters(Scene)
                Case "Locations"
                    FillSceneLocations(Scene)
                Case "Items"
                    FillSceneItems(Scene)
                Case "Content"
                    FillSceneContent(Scene)
                Case "Description"
                    FillSceneDescription(Scene)
                Case "Goals"
                    FillSceneGoals(Scene)
                Case "Notes"
                    FillSceneNotes(Scene)
            End Select
            ' Lets the form repaint after filling.
            cDelay.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub FillSceneContent(ByVal Scene As clsScene)
        Try
            ' SuspendLayout is paired with ResumeLayout on both the normal path and the error
            ' path.
            txtBody.SuspendLayout()
            txtBody.Clear()
            txtBody.Text = ""

            txtBody.ForeColor = cTheme.Colour(ColourNames.EditorFG)
            txtBody.BackColor = cTheme.Colour(ColourNames.EditorBG)

            Dim strRTF As String = ""
            Dim exRTF As Exception = Nothing
            Try
                ' If the RTF conversion fails, strRTF stays empty and the error is kept.
                strRTF = cProject.SceneContentAsRTF(Scene.ID, CurrentEditorFont)
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                exRTF = ex
            End Try

            ' When the scene has markup, a stored conversion error is rethrown, and that or a
            ' failed Rtf assignment falls back to plain text. An empty scene just shows an empty
            ' box, even if the conversion failed.
            Try
                If Scene.Markup.Length > 0 Then
                    If exRTF IsNot Nothing Then Throw exRTF
                    txtBody.Rtf = strRTF
                Else
                    txtBody.Text = ""
                End If
            Catch ex As Exception
                ' The fallback uses the Windows editor font, since no RTF formatting is applied.
                txtBody.Font = CurrentEditorWindowsFont()
                txtBody.Text = Scene.PlainText
            End Try
            ' Colours and formatting are reapplied whichever path filled the box.
            ApplyColoursToPreviewWindow()
            ApplyFormattingToPreviewWindow()
            txtBody.ResumeLayout()
        Catch ex As Exception
            txtBody.ResumeLayout()
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSelectedSceneTitle(ByVal Scene As clsScene)
        Try
            txtSceneTitle.Text = Scene.Title
            ' Tag keeps a copy of the loaded title next to the editable Text. Locked scenes make
            ' the title read-only.
            txtSceneTitle.Tag = Scene.Title
            txtSceneTitle.ReadOnly = Scene.Locked
            If Scene.Type = ChapterOrSceneType.Notes Then
                txtSceneTitle.ForeColor = cTheme.Colour(ColourNames.Notes)
            ElseIf Scene.Type = ChapterOrSceneType.Todo Then
                txtSceneTitle.ForeColor = cTheme.Colour(ColourNames.Todo)
            Else
                txtSceneTitle.ForeColor = cTheme.Colour(ColourNames.TextFG)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSceneDescription(ByVal Scene As clsScene)
        Try
            ' The text is cleared before it is set. Selecting position 0 and scrolling to the
            ' caret shows the top of the description.
            txtDesc.Text = ""
            txtDesc.Text = Scene.DescText
            txtDesc.Select(0, 0)
            txtDesc.ScrollToCaret()
            txtDesc.ReadOnly = Scene.Locked
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSceneNotes(ByVal Scene As clsScene)
        Try
            txtSceneNotes.Text = ""
            ' Same fill pattern as the description, applied to the scene notes.
            txtSceneNotes.Text = Scene.Notes
            txtSceneNotes.Select(0, 0)
            txtSceneNotes.ScrollToCaret()
            txtSceneNotes.ReadOnly = Scene.Locked
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillSceneGoals(ByVal Scene As clsScene)
        Try
            ' Each Tag holds the loaded value beside its editable Text.
            txtGoal.Text = Scene.Goal
            txtGoal.Tag = Scene.Goal
            txtOutcome.Text = Scene.Outcome
            txtOutcome.Tag = Scene.Outcome
            txtConflict.Text = Scene.Conflict
            txtConflict.Tag = Scene.Conflict
            ' Reaction scenes relabel the same three fields as Reaction, Dilemma and Decision
            ' through the translator; the stored values are unchanged.
            If Scene.ReactionScene = True Then
                lblGoal.Text = cLang.GetTranslation("Reaction")
                lblConflict.Text = cLang.GetTranslation("Dilemma")
                lblOutcome.Text = cLang.GetTranslation("Decision")
            Else
                lblGoal.Text = cLang.GetTranslation("Goal")
                lblConflict.Text = cLang.GetTranslation("Conflict")
                lblOutcome.Text = cLang.GetTranslation("Outcome")
            End If
            ' A locked scene makes all three fields read-only and disables the save button.
            If Scene.Locked = True Then
                txtGoal.ReadOnly = True
                txtConflict.ReadOnly = True
                txtOutcome.ReadOnly = True
                cmdSaveGoals.Enabled = False
            Else
                txtGoal.ReadOnly = False
                txtConflict.ReadOnly = False
                txtOutcome.ReadOnly = False

                cmdSaveGoals.Enabled = True
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SetSceneTabIcons(ByVal Scene As clsScene)
        Try
            ' A locked scene shows the lock icon and an "is being edited" tooltip on the
            ' Description, Notes and Goals tabs, whatever their content. Otherwise each icon shows
            ' only when its field has text.
            If Scene.Locked = True Then
                tabSceneDescription.ImageKey = "New_Ico_Lock_Sml.png"
                tabSceneNotes.ImageKey = "New_Ico_Lock_Sml.png"
                tabSceneGoals.ImageKey = "New_Ico_Lock_Sml.png"

                tabSceneDescription.ToolTipText = "Scene is being edited"
                tabSceneNotes.ToolTipText = "Scene is being edited"
                tabSceneGoals.ToolTipText = "Scene is being edited"
            Else
                tabSceneDescription.ToolTipText = "You can edit this field here"
                tabSceneNotes.ToolTipText = "You can edit this field here"
                tabSceneGoals.ToolTipText = "You can edit these fields here"
                If Scene.DescText.Length = 0 Then
                    tabSceneDescription.ImageKey = ""
                Else
                    tabSceneDescription.ImageKey = "New_Ico_Notepad_Sml.png"
                End If

                If Scene.Notes.Length = 0 Then
                    tabSceneNotes.ImageKey = ""
                Else
                    If Scene.Type = ChapterOrSceneType.Todo Then
                        tabSceneNotes.ImageKey = "New_Ico_Todo_Sml.png"
                    Else
                        tabSceneNotes.ImageKey = "New_Ico_Note_Sml.png"
                    End If

                End If

                ' The Goals icon shows when any of the three fields has text. For example, lengths
                ' 0 + 5 + 0 = 5 shows the icon.
                If Scene.Goal.Length + Scene.Conflict.Length + Scene.Outcome.Length = 0 Then
                    tabSceneGoals.ImageKey = ""
                Else
                    tabSceneGoals.ImageKey = "New_Ico_Goal_Blank_Sml.png"
                End If
            End If

            ' The Items, Locations and Characters icons depend only on their counts, whether or
            ' not the scene is locked.
            If Scene.ItemCount > 0 Then
                tabSceneItems.ImageKey = "New_Ico_Item_Sml.png"
            Else
                tabSceneItems.ImageKey = ""
            End If


            If Scene.LocationCount > 0 Then
                tabSceneLocations.ImageKey = "New_Ico_Location_Sml.png"
            Else
                tabSceneLocations.ImageKey = ""
            End If

            If Scene.CharCount > 0 Then
                tabSceneCharacters.ImageKey = "New_Ico_Char_Secondary_Sml.png"
            Else
                tabSceneCharacters.ImageKey = ""
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


#End Region

End Class
