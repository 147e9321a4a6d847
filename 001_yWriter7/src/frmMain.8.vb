' Handles the main window's menu and toolbar commands for a writing project: adding chapters and
' scenes, backing up, closing, importing and exporting. Most handlers read the focused chapter or
' scene from the list controls, call into the shared cProject object, then refresh the display
' with FillChapterList or DisplayProject. Exports share one pattern: frmPickChapters fills a
' clsPickOpts with the chosen chapters and options, an output file name is requested, and an
' exporter class reads both. Imports go through SaveAndContinue first, empty or close the current
' project, and clear it again if the import fails so the window shows an empty project. Most
' handlers catch their own exceptions and either log them silently or log and show them.
Imports System.ComponentModel
Imports LibSpacejock
Imports LibSpacejockControls
Imports LibYW7
Imports LibSpacejockWin
Imports LibSpacejockWin.cSubs
Imports LibSpacejockWin.Globals.modGlobals
Imports yWriter7.MainFormSubs.modMainCutPaste
Imports yWriter7.MainFormSubs.modMainDisplay
Imports yWriter7.YWSubs
Imports yWriter7.YWSubs.modSubs

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Public Sub mnuAddMultiScenes_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddMultiScenes.Click

		Try
			' GetFocusedChapterID gives zero or less when no chapter has focus, which stops the
			' command with a prompt.
			Dim intChID As Integer = GetFocusedChapterID()
			Dim strPrompt As String
			Dim intCount As Integer
			If intChID <= 0 Then
				cLang.TransMsgBox("Select a chapter first")
				Exit Sub
			End If

			strPrompt = "How many scenes would you like to add to this chapter?"
			' Val reads only the leading number, so "3 scenes" gives 3, and Cancel or non-numeric
			' text gives 0; CInt then rounds any fraction to a whole number.
			intCount = CInt(Val(InputBox(strPrompt, "", "5")))

			' Only the upper limit is checked here; smaller counts, including 0, go straight to
			' AddMultipleScenesToChapter.
			If intCount > 20 Then
				cLang.TransMsgBox("Please specify 20 scenes or less")
				Exit Sub
			End If

			' The chapter list is rebuilt only when the project reports that the scenes were
			' added.
			If cProject.AddMultipleScenesToChapter(intChID, intCount) Then
				FillChapterList()
			End If
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Sub mnuAddScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddScene.Click, ctxAddNewScene.Click
		Dim chapid As Integer
		Dim se As clsCollection(Of CustomControls.clsRow)
		Try
			' The focused chapter comes first; if there is none, the first selected row of
			' SJLChapters is used, since its Key holds the chapter ID.
			chapid = GetFocusedChapterID()
			If chapid > 0 Then
				CreateNewScene(chapid, -1, -1)
			Else

				se = SJLChapters.SelectedItems
				If se.Count > 0 Then
					' A Key that cannot convert to Integer throws here and ends up in the log.
					chapid = CType(se.Item(0).Key, Integer)
					If chapid > 0 Then
						CreateNewScene(chapid, -1, -1)
					End If
				End If
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub


	Public Sub mnuAutobackups_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAutobackups.Click
		Dim f As New frmBackupViewer(cProject)
		f.ShowDialog()
	End Sub

	''' <summary>
	''' The menu item and the toolbar split button both run the same backup, with messages shown.
	''' </summary>
	Public Sub mnuBackupProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuBackupProject.Click, tssBackupButton.ButtonClick
		DoCompleteBackup(False)
	End Sub

	' Does a complete backup.
	' If Silent is set to True, backup complete message is not displayed, and neither
	' is any error message.
	Private Sub DoCompleteBackup(Silent As Boolean)
		' The busy cursor is reset in the success branch, the failure branch and the Catch block,
		' so it is restored whichever way the backup ends.
		Try
			BusyMouse()

			Dim c As New clsBackupProject

			' On success a second copy is made by MakeAltBackup, and the toolbar backup button is
			' hidden.
			If c.BackupProject(cProject, cSettings.CurrentSettingsFile) Then
				MakeAltBackup()
				tssBackupButton.Visible = False
				NormalMouse()

				' @1@ in the message is replaced by the backup folder for today under the project
				' path.
				If Not Silent Then cLang.TransMsgBox("Backup to @1@ complete.", MsgBoxStyle.OkOnly, "", {c.TodaysBackupFolder(cProject.ProjectPath)})
			Else
				NormalMouse()

				If Not Silent Then cLang.TransMsgBox("Backup failed. See the yWriter log file for details.")
			End If


		Catch ex As Exception
			NormalMouse()

			' In silent mode the exception is still written to the log; only the dialog is
			' suppressed.
			If Not Silent Then LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod) Else cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Public Sub mnuChart_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuChart.Click
		Dim c As New frmChart(cProject)
		c.ShowDialog()

	End Sub

	Public Sub mnuCheckVersion_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCheckVersion.Click
		Try
			' A loaded project is saved before the check runs.
			If cProject.NotBlank Then
				SaveProject(False)

			End If

			' Disabling TimerUpdate stops its ticks from firing while the manual check is in
			' progress.
			TimerUpdate.Enabled = False

			CheckForUpdate(False, False)
		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Sub mnuCloseProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCloseProject.Click
		CloseProject()
	End Sub

	' Closes the current project. This includes displaying the 'welcome' tab
	' and disabling all project specific menu items.
	Private Function CloseProject() As Boolean
		' Returns True only after the project has been emptied and the blank display shown; open
		' editor windows, a failed save or an exception all give False, and the project stays
		' loaded.
		Try
			CloseProject = False


			If EditorWindowsOpenWarning() Then
				cLog.AddWarning("Could not close project - editor windows open.")
				Exit Function
			End If

			If Not cProject.IsEmpty Then
				cLog.AddWarning("Saving current project " & cProject.FileWithPath)

				' If the save fails, the close is abandoned so unsaved work is not discarded.
				If Not SaveProject(True, False) Then Return False

				' The silent backup is skipped in the no-UI, ebook and preset generation modes.
				If Not GenWithNoUI And Not GenEbookAndQuit And Not GenPresetAndQuit Then DoCompleteBackup(True)

				CloseExternalWindows()
			End If
			tssBackupButton.Visible = False

			' Resetting the IDs to -1 makes later handlers fail their greater-than-zero checks, so
			' nothing points into the cleared project.
			CurrentScID = -1
			TabDisplayedScID = -1
			ShowingChID = -1

			cLog.AddWarning("Emptying cProject class")

			cProject.Clear(True, True)

			' The chapter and scene tab is selected before DisplayProject, so the empty project
			' opens on that tab.
			TabControlMain.SelectedTab = TabChapterScenes
			cLog.AddWarning("Displaying empty project")
			DisplayProject()
			CloseProject = True
		Catch ex As Exception
			CloseProject = False
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Function

	Public Sub mnuCombineFiles_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCombineFiles.Click
		Dim chlist As New clsPickOpts
		chlist.EnableAllPresets = True

		Dim c As New frmPickChapters(cProject, chlist)

		If c.ShowDialog = Windows.Forms.DialogResult.OK Then
			' The last argument is the negation of the OverwriteExport setting, which defaults to
			' False when unset.
			Dim answer As String = cFileSel.GetOutputFilename("Specify a .TXT file to export to", cProject.ExportFolder(), "Exported Project.txt", "*.txt", Not cSettings.sGet("OverwriteExport", False))
			' An empty name means the file dialog was cancelled, and nothing is exported.
			If answer.Length > 0 Then

				chlist.ExportFilename = answer
				chlist.ByChapter = False
				Try
					Dim exp As clsExportToText = New clsExportToText
					exp.ExportToText(cProject, chlist)
					' After the export, the export folder is opened for the user.
					cFile.RunFile(cProject.ExportFolder())
				Catch ex As System.Exception
					LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End If

		End If
	End Sub

	Public Sub mnuConfirmExit_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuConfirmExit.Click

		Try
			' Exit is refused while editor windows are open.
			If EditorWindowsOpenWarning() Then Exit Sub
			EndProgram()
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Sub mnuCreateChapters_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuChapterMultiNew.Click
		Dim txt As String
		Dim i As Integer
		Try
			' The box offers 10 by default; empty or non-numeric input makes CInt throw, and the
			' Catch turns it into 0, so nothing is created.
			txt = InputBox("How many chapters would you like to create?", "", 10)
			i = CInt(txt)
		Catch
			i = 0
		End Try

		' Counts of 0 or less are ignored silently, and counts over 100 are refused with a
		' message.
		If i > 0 Then

			If i > 100 Then
				cLang.TransMsgBox("Please specify 100 chapters or less")
				Exit Sub
			End If
			If cProject.AddMultipleChaptersToProject(i) Then
				FillChapterList()
			End If

		End If
	End Sub

	Public Sub mnuCreateDebug_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuCreateDebug.Click
		Dim c As New clsBackupProject

		Try
			Dim txt As String = ""
			Dim col As New Collection
			Dim sb As New Text.StringBuilder
			Dim debugfile As String

			' The debug copy is built from the file on disk, so saving first makes that file match
			' what is on screen.
			If cProject.NotBlank Then
				' Save the project silently, as it might not be these exact contents on disk
				SaveProject(True)
			End If

			cLog.AddWarning("Creating debug file")

			' Create the debug file, which is a yw7 file with no named scene content, no comments or descriptions
			cFile.LoadTextFile(cProject.FileWithPath, txt, False)


			' Each tagged block's text is swapped for a placeholder, so the file keeps its
			' structure and IDs but loses the prose.
			txt = cHTML.ReplaceBetweenTags(txt, "<desc>", "</desc>", "Description Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<title>", "</title>", "Title Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<bio>", "</bio>", "Bio Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<goals>", "</goals>", "Goals Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<wclog>", "</wclog>", "Goals Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<SceneContent>", "</SceneContent>", "Scene Content Removed")
			txt = cHTML.ReplaceBetweenTags(txt, "<notes>", "</notes>", "Notes Removed")

			' For a project file Novel.yw7 this gives Novel_yw7.txt beside it, and the archive
			' below becomes Novel_yw7.zip.
			debugfile = cFile.FileWithoutExt(cProject.FileWithPath) & "_yw7.txt"
			cFile.WriteUnicodeForced(debugfile, txt)
			cLog.AddWarning("Created debug file " & debugfile)

			Dim zipfile As String
			zipfile = cFile.FileWithoutExt(debugfile) & ".zip"


			' If zipping fails, the plain debug file is left in place so the message can point to
			' it.
			If c.BackupThisFile(debugfile, zipfile, cFile.PathOnly(debugfile)) Then

				' The plain text copy is erased only once it is inside the archive.
				cFile.EraseFile(debugfile)
				cLog.AddWarning("Zipped debug file to " & zipfile)

				' Add the yWriter settings file to the archive
				c.BackupThisFile(cSettings.CurrentSettingsFile, zipfile, "")
				cLog.AddWarning("Added " & cFile.FileOnly(cSettings.CurrentSettingsFile))

				c.BackupThisFile(cLog.CurrentLogFilename, zipfile, "")


				cLang.TransMsgBox("Your debug info has been stored in @1@ Note - all descriptions and notes have been removed from the debug file, and no scene content has been included.", MsgBoxStyle.OkOnly, "", {zipfile & vbNewLine})

			Else
				cLang.TransMsgBox("Unable to zip the debug file. However, you can still zip and send @1@ manually.", MsgBoxStyle.OkOnly, "", {debugfile})
			End If

		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	''' <summary>
	''' With no Handles clause, this runs only when it is called directly.
	''' </summary>
	Private Sub mnuEditSelectedScene_Click()
		EditSelectedScene()
	End Sub

	Public Sub mnuExportToRTF_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportToRTF.Click
		Dim chlist As New clsPickOpts
		chlist.EnableAllPresets = True
		Dim c As New frmPickChapters(cProject, chlist)
		If c.ShowDialog = Windows.Forms.DialogResult.OK Then
			' Unlike the text export, this does not open the export folder afterwards.
			Dim answer As String = cFileSel.GetOutputFilename("Specify an .rtf file to export to", cProject.ExportFolder(), "Exported Project.rtf", "*.rtf", Not cSettings.sGet("OverwriteExport", False))
			If answer.Length > 0 Then
				chlist.ExportFilename = answer
				chlist.ByChapter = False
				Try
					Dim exp As clsExportToRTFNew = New clsExportToRTFNew
					exp.ExportToRTF(cProject, chlist)
				Catch ex As System.Exception
					LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End If

		End If
	End Sub

	Public Sub mnuGoogleGroup_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuGoogleGroup.Click
		' Opens the project's discussion group page in the browser.
		cWWW.WebSiteVisit("http://groups.google.com/group/ywriter")
	End Sub

	Public Sub mnuImportSceneFile_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuImportSceneFile.Click
		' This code takes a text or rtf outline and splits it into separate scenes
		' It will offer to create a new project to hold the scenes.

		' a smart process would look at each outline line, try to find a chapter that the text might fit into,
		' or create a new chapter, before adding the outline text as a new scene.
		' this code does NOT do this, though


		Try
			' The import goes ahead only when SaveAndContinue returns True, and the project is
			' then emptied so the outline fills a fresh project.
			If SaveAndContinue("Importing an outline will save the current project and create a new one. Are you sure?") Then
				cProject.Clear(True, True)
				' Create a filename string, get the name of a file from the user, and copy the selected file
				' name to the string
				Dim impfile As String

				impfile = cFileSel.GetFile(MyComputer.FileSystem.SpecialDirectories.MyDocuments, "*.txt;*.rtf")

				If impfile <> "" Then

					Dim pj As String
					pj = yWriter7.YWSubs.modSubs.GetNewProjectFile("") ' Gets a filename from the user

					' An empty project is created with this filename
					If cProject.CreateEmptyProject(pj) Then

						' Load the file contents, converting ANSI encoding to UTF-8 if needed.
						Dim scenes As String = ""
						Dim isTXT As Boolean
						' RTF is read as raw text and run through a RichTextBox to remove
						' formatting, while other files go through ReadTextAuto; isTXT tells the
						' splitter which kind of text it received.
						If impfile.ToLower.EndsWith(".rtf") Then
							scenes = cFile.ReadAsciiForcedF(impfile)
							scenes = cRTF.PassThroughRichTextBox(scenes)
							isTXT = False
						Else
							cFile.ReadTextAuto(impfile, scenes, False)
							isTXT = True
						End If

						'Do more work to separate into new scenes
						If modImportOutlineToScenes.ImportOutlineToScenes(cProject, scenes, isTXT) Then
							DisplayProject()
						Else
							CloseProject()
						End If
					End If
				End If
			End If

		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub UnlockProject()
		' The unlock runs only when the project file is currently locked; any error is just
		' logged.
		Try
			If ProjectIsLocked(cProject, cProject.FileWithPath) Then
				modLockUnlock.UnlockProject(cProject, cProject.FileWithPath)
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub


	Public Sub mnuImportyWriter3_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuImportyWriter3.Click
		' The point of this (for now) is to close any existing project and perhaps ask the user about saving it.
		' Then the user can continue with some other form of project import.

		Try
			' The update timer is stopped before any dialogs appear.
			TimerUpdate.Enabled = False
			If Not SaveAndContinue("Are you sure you want to import a yWriter3 project? (If you proceed, your current project will be saved first.)") Then Exit Sub

			' The picker starts in the most recent folder and suggests Project.yw3.
			Dim tmp As String = cFileSel.GetFile(MRUFolder(), "Project.yw3", "Select the YW3 project you want to import", "*.yw3")

			If tmp <> "" Then
				ImportYW3(tmp)
				UpdateRecent()

			End If

		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Public Sub mnuImportyWriter4_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuImportyWriter4.Click
		' The point of this (for now) is to close any existing project and perhaps ask the user about saving it.
		' Then the user can continue with some other form of project import.

		Try

			TimerUpdate.Enabled = False

			If SaveAndContinue("Are you sure you want to import a yWriter4 project? (If you proceed, your current project will be saved first.)") Then

				' Both .yw4 and .ywc4 files can be chosen.
				Dim tmp As String = cFileSel.GetFile(MRUFolder(), "Project.yw4", "Select the YW4 project you want to import", "*.yw4;*.ywc4")

				If tmp <> "" Then
					ImportYW4(tmp)
					UpdateRecent()

				End If
			End If

		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Public Sub mnuRemoveScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuRemoveScene.Click, ctxRemoveSelected.Click
		RemoveSelectedScenes()

	End Sub

	Private Sub RemoveSelectedScenes()
		Try
			Dim chapid As Integer
			Dim scid As Integer
			Dim a As clsCollection(Of Integer)


			' With no focused chapter the command does nothing and shows no message.
			chapid = GetFocusedChapterID()

			If chapid <= 0 Then Exit Sub

			' CurrentScID only confirms that a scene is selected; the IDs actually removed come
			' from GetSelectedSceneIDs.
			scid = CurrentScID

			If scid <= 0 Then
				cLang.TransMsgBox("Select a scene first")
				Exit Sub
			End If

			If cLang.TransMsgBox("Remove selected scene(s) from your project?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

			' Remove every selected scene, not just the current one.
			a = GetSelectedSceneIDs(Me)

			' scid is reused as the loop variable, so its value from the check above is
			' overwritten.
			For Each scid In a

				' Clearing CurrentScID when its scene is deleted stops DisplayCurrentScene from
				' showing a removed scene.
				If CurrentScID = scid Then CurrentScID = -1

				' Remove from the shadow list.
				If UseNewSceneList Then
					' Rows in the new scene list are keyed by the scene ID as a string, so the row
					' is found by that text.
					SJLScenes.Items.RemoveByKey(scid.ToString())
				End If

				cProject.DeleteSceneByID(scid)

			Next

			' The chapter is saved once, after all of its scenes have been deleted.
			cProject.ChapterByID(chapid).Save()

			' If any scenes remain, the one at index 1 is selected and shown.
			If NumberScenesInList() > 0 Then SelectSceneAndShowByIndex(cProject.ChapterByID(chapid), 1)
			CurrentSceneNeedsRefresh = True ' Refreshes the oFrmChapterEditor display
			DisplayCurrentScene()
			' ProgressiveNeedsRecount marks the counts for recalculation after scenes are removed.
			ProgressiveNeedsRecount = True
			cProject.QuickSave()


		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Public Sub mnuEditChapter_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuEditChapter.Click, ctxChapEdit.Click
		EditSelectedChapter()
	End Sub

	Public Sub mnuFullSynopsis_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuPrintFullSynopsis.Click
		Try
			Dim rpt As New clsPrintFullSynopsis(cProject)
			Dim chlist As New clsPickOpts
			' The picker shows tag and VP filters for the full synopsis report.
			chlist.EnableTagFilter = True
			chlist.EnableVPFilter = True
			DoReport(rpt, chlist, True)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	Public Sub mnuExportNano_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportNano.Click
		Dim ok As Boolean
		Dim chapters As New clsCollection(Of Integer)
		Dim chlist As New clsPickOpts
		Dim c As New frmPickChapters(cProject, chlist)
		ok = c.ShowDialog = Windows.Forms.DialogResult.OK
		If ok Then
			Try
				ExportNano(cProject, chlist)
				' The project folder is opened after the export so the output can be found.
				cFile.RunFile(cProject.ProjectPath())
			Catch ex As System.Exception
				LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End If
	End Sub

	Public Sub mnuImportProject_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuImportProject.Click
		ImportWork()
	End Sub

	' modSubs.ImportWIP
	Private Sub ImportWork()
		Try
			Dim wipx = New clsImportWorkInProgress
			Dim ok As Boolean = False
			' The WIP parser object is created before the prompt, but it is used only if the
			' import goes ahead.
			If SaveAndContinue("Importing a work in progress will save the current project and create a new one. Are you sure?") Then

				CloseExternalWindows()


				' The import runs only after a successful CloseProject, so the text goes into an
				' empty project.
				If CloseProject() Then
					Dim f As New frmImportWIP()
					' Cancelling here leaves the project closed and empty.
					If f.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
					Dim sourcef As String = f.strImportFile
					Dim strChapterHeader As String = f.strChapterHeader
					Dim strSceneDivider As String = f.strSceneDivider

					Dim txt As String = ""
					' The extension picks the parser; txt, rtf and docx are handled, and any other
					' extension leaves ok False, so the project is cleared.
					If cFile.ExtOnly(sourcef).ToLower = "txt" Then
						cFile.ReadTextAuto(sourcef, txt, False)
						ok = wipx.ExtractWorkInProgressFromText(cProject, txt, strChapterHeader, strSceneDivider)
					ElseIf cFile.ExtOnly(sourcef).ToLower() = "rtf" Then
						txt = cFile.ReadAsciiForcedF(sourcef)
						txt = cRTF.PassThroughRichTextBox(txt)
						ok = wipx.ExtractWorkInProgressFromRTF(cProject, txt, strChapterHeader, strSceneDivider)
					ElseIf cFile.ExtOnly(sourcef).ToLower() = "docx" Then
						' A docx file is turned into markup first, then split using the chosen
						' chapter header and scene divider.
						txt = (New DocX.clsReadDocX).ReadFileToMarkup(sourcef)
						ok = wipx.ExtractWorkInProgressFromMarkup(cProject, txt, strChapterHeader, strSceneDivider)
					End If

					If ok Then
						' If the imported project cannot be saved, it is cleared rather than left
						' half-saved.
						If Not SaveProject(True) Then
							cProject.Clear(True, True)
						End If
						DisplayProject()
					Else
						cProject.Clear(True, True)
						DisplayProject()

					End If

				End If
			End If
		Catch ex As Exception
			' After any exception the project is cleared, so a partial import is not kept.
			cProject.Clear(True, True)
			DisplayProject()
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

	End Sub

	Public Sub mnuEditChar_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuEditChar.Click
		modEditChar.AddEditChars(cProject, True)
	End Sub

	Public Sub mnuEditScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuEditScene.Click, ctxEditSelected.Click
		EditCurrentScene()
	End Sub

	Private Sub EditCurrentScene()
		' CurrentEditorTab is reset to -1 before the editor opens.
		cProject.CurrentEditorTab = -1
		Dim intScene As Integer = GetFocusedSceneId()
		If intScene > 0 Then
			EditScene(intScene, Nothing)
		End If
	End Sub

	Public Sub mnuExportDesc_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportDesc.Click
		Try

			Dim ok As Boolean
			Dim answer As String
			Dim chapters2 As New clsPickOpts
			Dim c As New frmPickChapters(cProject, chapters2)
			ok = c.ShowDialog = Windows.Forms.DialogResult.OK
			If ok Then
				' The return value is the path of the file written, or an empty string when
				' nothing was written; only a non-empty path is opened.
				answer = ExportDescriptionsByChapter(cProject, chapters2)
				If answer.Length > 0 Then
					cFile.RunFile(answer)
				End If
			End If
		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Public Sub mnuExportHTML_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportHTML.Click
		' Create a filename string, get the name of a file from the user, and use the selected file name to set the filestring
		Dim SaveHTML As String

		Dim chapters2 As New clsPickOpts
		' This picker also offers comments, and the file filter accepts .HTML, .HTM and .YBHTM.
		chapters2.EnableComments = True
		Dim c As New frmPickChapters(cProject, chapters2)
		Dim ok As Boolean
		ok = c.ShowDialog = Windows.Forms.DialogResult.OK


		If ok Then
			SaveHTML = cFileSel.GetOutputFilename("Enter a filename", cProject.ExportFolder(), "Exported Project.html", "*.HTML;*.HTM;*.YBHTM", Not cSettings.sGet("OverwriteExport", False))
			If SaveHTML <> "" Then
				chapters2.ExportFilename = SaveHTML
				Dim e As New clsExportToHTML
				e.ExportToHTML(cProject, chapters2)
			End If

		End If
	End Sub

	Public Sub mnuExportOutline_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportOutline.Click
		ExportOutline(cProject)
	End Sub

	Public Sub mnuExportTimeline_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuExportTimeline.Click
		MsgBox("Select the character(s) you want to include in the timeline (Ctrl+click for multiple selection)")
		Dim col As New clsCollection(Of Integer)

		Dim lst As New frmListRecords(cProject, eRecord.Characters)
		If lst.ShowDialog(False, eRecord.Characters) = Windows.Forms.DialogResult.OK Then
			If lst.SJL.SelectedItems.Count > 0 Then
				' Each selected row's Key is converted to a character ID for the timeline.
				For Each it As CustomControls.clsRow In lst.SJL.SelectedItems
					col.Add(CType(it.Key, Integer), "", Nothing, Nothing)
				Next
				' The timeline is exported only when at least one character was selected.
				ExportTimeline(cProject, col)
			End If

		End If
	End Sub

	Public Sub mnuFileNew_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuChapterNew.Click, ctxChapNew.Click
		Try
			Dim intChapID As Integer
			' The new chapter is placed in the sort order and quick-saved before its editor opens;
			' the project is saved again once the editor returns.
			intChapID = cProject.AddNewChapter

			UpdateChapterSortOrder(cProject)
			cProject.QuickSave()

			modEditChapter.EditChapter(cProject, intChapID, 0)

			SaveProject(False)

		Catch ex As Exception
			LibSpacejockWin.modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try
	End Sub

	Public Sub ToolStripItemFindNext_Click(eventSender As Object, eventArgs As EventArgs) Handles ToolStripItemFindNext.Click
		' The direction is stored on the shared CurrentFind object, so it must be set before
		' FindClicked reads it.
		CurrentFind.Direction = SJFind.SearchDirection.sdNext
		FindClicked()
	End Sub

	Public Sub ToolStripItemFind_Click(eventSender As Object, eventArgs As EventArgs) Handles ToolStripItemFind.Click
		ShowFind()

	End Sub


End Class
