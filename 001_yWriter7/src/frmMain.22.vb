' Handlers and helpers for the main window's scene, chapter and item lists, preview pane, theme
' and report menus. Most actions change the project and then set shared flags such as
' ChapterListNeedsRefreshing, SceneListNeedsRefreshing and ProgressiveNeedsRecount rather than
' redrawing directly. BatchUpdate later acts on those flags, either on each TimerHandleQ tick or
' at once through ProcessQueueIfIdle. Cut and paste go through the cut/paste module, which keeps
' the pending IDs between the cut call and the paste call. Scene edits are refused while a scene
' is locked by an open editor window.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports LibSpacejock
Imports LibSpacejock.clsLog
Imports LibSpacejock.SJSpell
Imports LibSpacejock.XMLClasses
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.clsWWW
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7
Imports yWriter7.modConst
Imports yWriter7.MainFormSubs.modMainCutPaste
Imports yWriter7.MainFormSubs.modMainDisplay
Imports yWriter7.YWSubs
Imports LibSpacejockWin.Globals

Partial Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Setting each scene tab's ImageKey to an empty string removes its icon; any failure is logged
	''' rather than raised.
	''' </summary>
	Private Sub ClearSceneTabIcons()
		Try
			Me.tabSceneDescription.ImageKey = ""
			Me.tabSceneNotes.ImageKey = ""
			Me.tabSceneGoals.ImageKey = ""
			Me.tabSceneItems.ImageKey = ""
			Me.tabSceneLocations.ImageKey = ""
			Me.tabSceneCharacters.ImageKey = ""
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub
	''' <summary>
	''' Refuses to run while any editor window holds a scene, so the scene it jumps to is not being
	''' edited elsewhere.
	''' </summary>
	Private Sub NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.Click
		If AnyScenesLocked(Me.cProject) Then
			MsgBox("Close all editor windows first")
			Exit Sub
		End If
		Try
			Dim cScene As clsScene
			' Walks chapters in project order, skipping trash chapters, and scenes by their
			' 1-based index within each chapter; it stops at the first scene flagged with an odd
			' quote count.
			For Each cChap As clsChapter In Me.cProject.Chapters
				If Not cChap.IsTrash Then
					For i As Integer = 1 To cChap.SceneCount
						cScene = Me.cProject.SceneByChIDAndIndex(cChap.ID, i)
						If cScene.OddNumberOfQuotes Then


							' CurrentScID is set before the display call so that the rest of the
							' form treats the found scene as the current one.
							CurrentScID = cScene.ID
							Me.DisplaySpecificSceneAndChapter(cScene.ID)

							Exit Sub
						End If
					Next
				End If
			Next
			' Reached only when no non-trash scene is flagged; any exception in the walk is
			' swallowed without a message.
			MsgBox("All scenes have the same number of double quotes")
		Catch ex As Exception
		End Try

	End Sub
	Private Sub mnuSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSearch.Click

	End Sub

	Private Sub SimonLordeliaHowToWriteANovelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinomexLordeliaHowToWriteANovelToolStripMenuItem.Click
		cWWW.VisitSpacejockComAu("HowToWriteANovel.html?yWriter")
	End Sub
	Private Sub ListScenes_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)

	End Sub
	''' <summary>
	''' Selects the whole text so the foreground colour reaches every character, then collapses the
	''' selection to the start so no highlight remains visible.
	''' </summary>
	Private Sub ApplyColoursToPreviewWindow()
		Try
			txtBody.Select(0, txtBody.TextLength)
			txtBody.SelectionColor = cTheme.Colour(ColourNames.EditorFG)
			txtBody.BackColor = cTheme.Colour(ColourNames.EditorBG)
			txtBody.Select(0, 0)
		Catch ex As Exception
			'do nothing
		End Try
	End Sub

	''' <summary>
	''' Spelling and record highlighting run only when CheckSpellOnSave is set, and they run before
	''' indenting, as the comment below requires.
	''' </summary>
	Private Sub ApplyFormattingToPreviewWindow()
		Try
			'First we need to apply any colouring.
			If CheckSpellOnSave Then
				' The matches are collected from the plain text and then painted into the
				' RichTextBox in the theme's spelling colour.
				Dim s As clsCollection(Of clsTextMatch) = modSpellCheckRTF.SpellCheckPlainText(txtBody.Text)
				modApplyColoursToRTB.ApplyColourToRTB(txtBody, s, cTheme.Colour(ColourNames.Spelling))
				' Character, location and item names are marked in three separate passes, one per
				' record type.
				MarkObjects(txtBody, cProject, eRecord.character)
				MarkObjects(txtBody, cProject, eRecord.location)
				MarkObjects(txtBody, cProject, eRecord.item)
			End If
			'Then apply any indenting. Must be after coloring.

			txtBody.SelectAll()
			Try
				' A negative hanging indent places wrapped lines to the left of the first line;
				' with CurrentIndent 20, first lines start 26 pixels in and later lines start at
				' 6. Bad values are ignored by the inner Try.
				txtBody.SelectionIndent = CurrentIndent + 6
				txtBody.SelectionHangingIndent = -CurrentIndent
			Catch caught As Exception
				'do Nothing
			End Try
			txtBody.Select(0, 0)

			' The project's RightToLeft field picks Inherit when set and No otherwise.
			If cProject.cFields.Bool("RightToLeft") Then
				'the converse does not seem to be true
				txtBody.RightToLeft = Windows.Forms.RightToLeft.Inherit
			Else
				txtBody.RightToLeft = Windows.Forms.RightToLeft.No
			End If
		Catch ex As Exception
			'500
		End Try

	End Sub
	Private Sub AndroidIOSKindleVersionOutNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AndroidIOSKindleVersionOutNowToolStripMenuItem.Click
		cWWW.WebSiteVisit("http://www.novel-software.example/yWriter.html")

	End Sub
	''' <summary>
	''' Picks the splash image from the version number; numbers 5 to 8 each have their own resource,
	''' and any other number falls back to the version-7 image.
	''' </summary>
	Private Function SplashImage() As Image
		Select Case yWriterVersion()
			Case 5
				Return My.Resources.yWriter5Splash
			Case 6
				Return My.Resources.yWriter6Splash
			Case 7
				Return My.Resources.YWriter7Splash
			Case 8
				Return My.Resources.yWriter8Splash
			Case Else
				Return My.Resources.YWriter7Splash
		End Select

	End Function
	Private Sub ListScenes_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub

	''' <summary>
	''' Ctrl+X marks the selected chapters as cut, Ctrl+V pastes them, and Escape cancels a pending
	''' cut; e.Handled stops the list's own key handling.
	''' </summary>
	Private Sub ListChapters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		'cut paste
		If MyComputer.Keyboard.CtrlKeyDown Then
			If e.KeyCode = Windows.Forms.Keys.X Then

				CutChapterIDs(Me, GetSelectedChapterIDs(Me))
				ChapterListNeedsRefreshing = True
				ProgressiveNeedsRecount = True

				e.Handled = True
			ElseIf e.KeyCode = Windows.Forms.Keys.V Then
				' The paste target is the first selected chapter (the collection is read at index
				' 1), or -1 when nothing is selected.
				Dim pasetToID As Integer = -1
				If GetSelectedChapterIDs(Me).Count > 0 Then
					pasetToID = (GetSelectedChapterIDs(Me)(1))
				End If
				PasteIDsToChapterList(Me, cProject, pasetToID)
				ProgressiveNeedsRecount = True

				e.Handled = True
			End If
		End If

		If e.KeyCode = Windows.Forms.Keys.Escape Then
			e.Handled = True
			ClearCut(Me)
			ChapterListNeedsRefreshing = True
		End If
	End Sub

	Private Sub ctxCutChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxCutChapters.Click
		CutChapterIDs(Me, GetSelectedChapterIDs(Me))
	End Sub

	''' <summary>
	''' Uses the same target rule as the Ctrl+V key path: the first selected chapter, or -1 when
	''' none is selected; errors are swallowed.
	''' </summary>
	Private Sub ctxPasteChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxPasteChapters.Click
		Try
			Dim paseteToID As Integer = -1
			If GetSelectedChapterIDs(Me).Count > 0 Then
				paseteToID = (GetSelectedChapterIDs(Me)(1))
			End If
			PasteIDsToChapterList(Me, cProject, paseteToID)
		Catch ex As Exception
		End Try
	End Sub

	Private Sub ctxCutScenes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxCutScenes.Click
		CutSceneIDs(Me, GetSelectedSceneIDs(Me))
	End Sub

	Private Sub ctxPasteScenes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxPasteScenes.Click
		' Pasted scenes go into the chapter that owns the current scene.
		PasteIDsToSceneList(Me, cProject, cProject.ChapterThatOwns(CurrentScID).ID)
	End Sub

	Private Sub ListScenes_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		If e.Button = System.Windows.Forms.MouseButtons.Left Then
			Try
				EditSelectedScene()
			Catch ex As Exception
				cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End If
	End Sub

	Private Sub ToggleSceneNoteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
	ctxSetSceneTypeNotes.Click
		SetSelectedSceneType(ChapterOrSceneType.Note)
	End Sub

	Private Sub ToggleSceneTodoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
	ctxSetSceneTypeTodo.Click
		SetSelectedSceneType(ChapterOrSceneType.ToDo)
	End Sub

	''' <summary>
	''' Applies the type to every selected scene, one ID at a time.
	''' </summary>
	Public Sub SetSelectedSceneType(ByVal DesiredType As ChapterOrSceneType)
		For Each sID As Integer In GetSelectedSceneIDs(Me)
			cProject.SetSceneType(sID, DesiredType)
		Next
	End Sub
	Private Sub ctxToggleUsed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
	ctxSetSceneTypeUnused.Click
		SetSelectedSceneType(ChapterOrSceneType.Unused)
	End Sub

	Private Sub ctxSetSceneTypeNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
	ctxSetSceneTypeNormal.Click
		SetSelectedSceneType(ChapterOrSceneType.Normal)
	End Sub

	Public Sub mnuMarkChaptersUnused_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
	ctxSetChapterTypeUnused.Click
		SetSelectedChapterType(ChapterOrSceneType.Unused)

	End Sub


	Private Sub ToggleChapterOtherToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
	ctxSetChapterTypeNotes.Click
		SetSelectedChapterType(ChapterOrSceneType.Note)
	End Sub

	Private Sub ToggleChapterTodoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
	ctxSetChapterTypeTodo.Click
		SetSelectedChapterType(ChapterOrSceneType.ToDo)
	End Sub

	''' <summary>
	''' Each selected chapter is changed together with its scenes; the three flags then queue a
	''' recount and both list redraws, and ProcessQueueIfIdle may carry them out at once.
	''' </summary>
	Private Sub SetSelectedChapterType(ByVal DesiredType As ChapterOrSceneType)
		Try

			For Each sID As Integer In GetSelectedChapterIDs(Me)
				cProject.SetChapterTypeWithScenes(sID, DesiredType)
			Next
			'note all scenes for this chapter (whatever their current type)
			ProgressiveNeedsRecount = True
			ChapterListNeedsRefreshing = True
			SceneListNeedsRefreshing = True
			ProcessQueueIfIdle()
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod()) '500
		End Try
	End Sub
	Private Sub ctxSetChapterTypeNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
		ctxSetChapterTypeNormal.Click

		SetSelectedChapterType(ChapterOrSceneType.Normal)
	End Sub

	Private Sub Splitter6_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter6.SplitterMoved
	End Sub

    Private Sub ctxCopySJ_Click(sender As Object, e As EventArgs) Handles ctxCopyProjectItems.Click
        ' The keys of the list that raised the menu are scene-independent record IDs held as
        ' strings, and CInt turns them back into integers.
        Dim SJ As SJList = WhichSJListClicked(sender)
        Dim cIDList As New clsCollection(Of Integer)
        Dim s() As String = SJ.SelectedKeys
        If s Is Nothing Then Exit Sub
        For i As Integer = 0 To s.Length - 1
            cIDList.Add(CInt(s(i)))
        Next
        ' Only the project items list copies anything; other lists, or an empty selection, leave
        ' the clipboard unchanged.
        If cIDList.Count>0 Then
            If SJ.Equals(SJLProjectItems) Then
                Clipboard.SetText(modPackage.Copy(cProject, eRecord.item, cIDList))
            End If
        End If
    End Sub

    Private Sub ctxPasteSJ_Click(sender As Object, e As EventArgs) Handles ctxPasteProjectItems.Click
        Dim SJ As SJList = WhichSJListClicked(sender)
        ' Pastes only when the clipboard holds text, and only into the project items list.
        If Clipboard.ContainsText = True Then
            Dim s As String = Clipboard.GetText
            modPaste.GetPasteType(cProject, s)
            If SJ.Equals(SJLProjectItems) Then
                modPaste.Paste(cProject, eRecord.item, s)
            End If
        End If
    End Sub


    Private Sub PrintSceneListWithTagsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSceneListWithTagsToolStripMenuItem.Click

		Try
			Dim err As New clsPrintSceneList(cProject)
			Dim opts As New clsPickOpts
			opts.PrintSceneListWithTags = True

            ' The tag picker lists every scene tag; the report is built only when at least one tag
            ' is chosen.
            Dim cTags As clsCollection(Of String) = SceneTags(cProject, False)
			Dim fPickTag = New frmPickTags(cTags)
			fPickTag.ShowDialog()
			If fPickTag.colPickedTags.Count > 0 Then


				opts.colTags = fPickTag.colPickedTags
				' Every chapter is added, so tag filtering covers the whole project.
				For Each cCh As clsChapter In cProject.Chapters
					opts.colPickedChIDs.add( cCh.ID)
				Next
				' Appending .html to the temporary file name gives a different path from the empty
				' file that GetTempFileName creates.
				Dim sHTMLPath As String = IO.Path.GetTempFileName & ".html"

				opts.ReportFile = sHTMLPath
				' The progress handler is attached only for this Print call and detached
				' afterwards, so repeated reports do not stack handlers.
				AddHandler err.PrintProgress, AddressOf PrintProgress
				err.Print(opts)
				RemoveHandler err.PrintProgress, AddressOf PrintProgress


			End If
		Catch ex As Exception
			LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try

	End Sub

	''' <summary>
	''' Delete removes the selected characters from the scene shown in the tabs, which is
	''' TabDisplayedScID rather than CurrentScID.
	''' </summary>
	Private Sub ListCharUsed_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SJLCharUsed.KeyUp
		If e.KeyCode = Keys.Delete Then
			RemoveSelectionsFromScene(cProject, TabDisplayedScID, eRecord.character, SJLCharUsed)
		End If
	End Sub

	Private Sub ListLocUsed_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SJLLocUsed.KeyUp
		If e.KeyCode = Keys.Delete Then
			RemoveSelectionsFromScene(cProject, TabDisplayedScID, eRecord.location, SJLLocUsed)
		End If
	End Sub
	Private Sub ctxChapMarkStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxChapMarkStart.Click
		Try
			' A result of zero or less means no chapter has focus, so the start marker is left
			' unchanged.
			Dim IDstart As Integer = FocusedChapterID()
			If IDstart <= 0 Then Exit Sub
			cProject.StartNovelChID = IDstart
			ProgressiveNeedsRefreshing = True
			ProcessQueueIfIdle()
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

		End Try
	End Sub
	Private Sub tsbEnableRefresh_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbEnableRefresh.ButtonClick
		ProcessQueue()
	End Sub
	Private Sub TimerHandleQ_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerHandleQ.Tick
		ProcessQueue()
	End Sub
	''' <summary>
	''' The timer is stopped during BatchUpdate so that a tick cannot start a second update while
	''' one is running, and it is restarted even when the update throws.
	''' </summary>
	Private Sub ProcessQueue()
		TimerHandleQ.Stop()

		Try
			BatchUpdate()
		Catch ex As Exception
		End Try
		TimerHandleQ.Start()

	End Sub
	''' <summary>
	''' Runs the queue at once only when the refresh button is disabled; while that button is
	''' enabled, the flagged work waits for the timer or a click.
	''' </summary>
	Private Sub ProcessQueueIfIdle()
		If tsbEnableRefresh.Enabled = True Then
			Exit Sub
		End If

		TimerHandleQ.Stop()

		Try
			BatchUpdate()
		Catch ex As Exception
		End Try
		TimerHandleQ.Start()
	End Sub

	Private Sub ThemeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThemeToolStripMenuItem.Click
		ChooseTheme()
	End Sub
	''' <summary>
	''' Always returns False. The theme is saved to THEMEFILE and applied only when the dialog
	''' returns OK.
	''' </summary>
	Public Function ChooseTheme() As Boolean

		Try
			' The new dialog is assigned to fTheme, so its ApplyTheme event is routed to the
			' handler below.
			fTheme = New frmYWColours(cTheme)

			If (fTheme.ShowDialog = Windows.Forms.DialogResult.OK) Then
				cTheme.SaveTheme(THEMEFILE)
				ApplyTheme()
			End If
		Catch ex As Exception
		End Try
		Return False
	End Function
	''' <summary>
	''' Runs both after OK in ChooseTheme and whenever the theme dialog raises ApplyTheme.
	''' </summary>
	Private Sub ApplyTheme() Handles fTheme.ApplyTheme
		'apply theme to all open forms
		Try

			' The theme is set on every open form first; editors then get their own after-change
			' hook, and grids and lists are redrawn last.
			For Each frm As Form In Application.OpenForms
				cTheme.SetTheme(frm)

			Next
			For Each Ed As frmEditor In colEditors
				Ed.AfterThemeChange()

			Next
			RedrawGrids()
			ChapterListNeedsRefreshing = True
			SceneListNeedsRefreshing = True
			SceneTabsNeedRefresh = True
			ProcessQueueIfIdle()
		Catch ex As Exception
		End Try
	End Sub

	Private Sub RedrawGrids()
		Me.SJLScenes.DrawGrid()
		Me.SJLChapters.DrawGrid()
		Me.SJLCharAll.DrawGrid()
		Me.SJLItemsAll.DrawGrid()
		Me.SJLLocAll.DrawGrid()
		Me.SJLProjectNotes.DrawGrid()
		Me.SJLProjectChars.DrawGrid()
		Me.SJLProjectItems.DrawGrid()
		Me.SJLProjectLoc.DrawGrid()
	End Sub
	Private Sub SceneEditor_PickTheme() 
		ChooseTheme()
	End Sub

	Private Sub TriggerErrorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Private Sub EnableExtraLoggingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
		EnableExtraLoggingToolStripMenuItem.Click
		Try
			' Updates the global flag for the running session and saves it to the settings file,
			' so it carries over to the next start.
			EXTRALOGGING = Me.EnableExtraLoggingToolStripMenuItem.Checked
			cSettings.sSet("ExtraLogging", EnableExtraLoggingToolStripMenuItem.Checked)
			cSettings.SaveSettings(SETTINGS_FILE)
		Catch ex As Exception
		End Try
	End Sub

	Private Sub ListLoc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
		SJLLocAll.KeyPress, SJLLocUsed.KeyPress, SJLProjectLoc.KeyPress
		' Enter opens the editor for the selected location in whichever of the three location
		' lists raised the event.
		If e.KeyChar = vbCr Then

			EditSelectedLocation(CType(sender, SJList))
		End If
	End Sub

	Private Sub ListChar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _
		SJLCharAll.KeyPress, SJLCharUsed.KeyPress, SJLProjectChars.KeyPress
		If e.KeyChar = vbCr Then
			EditSelectedCharacter(CType(sender, SJList))
		End If
	End Sub

	Private Sub SJLItems_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SJLProjectItems.KeyPress, SJLItemsUsed.KeyPress, SJLItemsAll.KeyPress
		If e.KeyChar = vbCr Then
			EditSelectedItem(CType(sender, SJList))
		End If
	End Sub

	Private Sub mnuToSelectedScenesDesc_Click(sender As Object, e As EventArgs) Handles mnuToSelectedScenesDesc.Click
		' The answers give these values: Yes to the first question gives (True, True); No and then
		' Yes gives (False, False); No and then No gives (True, False).
		Dim bReplaceDesc As Boolean = True
		Dim bOnlyIfNoDesc As Boolean = True
		' Both questions come before the final warning, so answering No to the warning discards
		' the choices.
		If cLang.TransMsgBox("Skip scenes which already have a description?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
			bOnlyIfNoDesc = False
			If cLang.TransMsgBox("Replace any existing description?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				bReplaceDesc = False
			End If
		End If
		If cLang.TransMsgBox(
				"Warning! This will update the DESCRIPTION for all selected scenes, using the first line from each. Are you sure?",
				MsgBoxStyle.YesNo) =
		   MsgBoxResult.Yes Then


			CopyFirstLineTo(eCopyWhat.Scene, eCopyWhere.Description, bReplaceDesc, bOnlyIfNoDesc)
		End If
	End Sub

	''' <summary>
	''' Uses the same two-question flag logic as the selected-scenes version, but the copy runs over
	''' the scenes of the selected chapters.
	''' </summary>
	Private Sub mnuToSelectedChaptersDesc_Click(sender As Object, e As EventArgs) Handles mnuToSelectedChaptersDesc.Click
		Dim bReplaceDesc As Boolean = True
		Dim bOnlyIfNoDesc As Boolean = True
		If cLang.TransMsgBox("Skip scenes which already have a description?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
			bOnlyIfNoDesc = False
			If cLang.TransMsgBox("Replace any existing description?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				bReplaceDesc = False
			End If
		End If
		If cLang.TransMsgBox(
				"Warning! This will update the DESCRIPTION for scenes in ALL selected chapters, using the first line from each scene. Are you sure?",
				MsgBoxStyle.YesNo) =
		   MsgBoxResult.Yes Then


			CopyFirstLineTo(eCopyWhat.Chapter, eCopyWhere.Description, bReplaceDesc, bOnlyIfNoDesc)
		End If
	End Sub

	''' <summary>
	''' Uses the same flag logic again, but the copy covers every scene in the project.
	''' </summary>
	Private Sub mnuToAllScenesDesc_Click(sender As Object, e As EventArgs) Handles mnuToAllScenesDesc.Click
		Dim bReplaceDesc As Boolean = True
		Dim bOnlyIfNoDesc As Boolean = True
		If cLang.TransMsgBox("Skip scenes which already have a description?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
			bOnlyIfNoDesc = False
			If cLang.TransMsgBox("Replace any existing description?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				bReplaceDesc = False
			End If
		End If
		If cLang.TransMsgBox(
				"Warning! This will update the DESCRIPTION for EVERY SCENE in the project, using the first line from each. Are you sure?",
				MsgBoxStyle.YesNo) =
		   MsgBoxResult.Yes Then

			CopyFirstLineTo(eCopyWhat.Project, eCopyWhere.Description, bReplaceDesc, bOnlyIfNoDesc)
		End If
	End Sub

	Private Sub ToolStripMenuItem1_Click_2(sender As Object, e As EventArgs) Handles mnuCopyFirstLineToDesc.Click
    End Sub


    Private Sub mnuSelectedHighlights_Click(sender As Object, e As EventArgs) Handles mnuSelectedHighlights.Click
        Dim ffPicker As New frmHighlightPicker
        If ffPicker.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim err As New clsPrintSelectedHighlights(cProject)
            Dim opts As New clsPickOpts
            ' The ListView index (0-based) of each checked row is stored as the highlight number
            ' passed to the report.
            For Each li As ListViewItem In ffPicker.ListView1.Items
                If li.Checked Then
                    opts.colPickedHighlights.Add(li.Index)
                End If
            Next
            DoReport(err, opts, True)
        End If
    End Sub
    Private Function GetFocusedSceneId() As Integer
		Return GetIDFromFocusedNew2(SJLScenes)
	End Function

    ''' <summary>
    ''' A scene locked by an editor is refused, and the user must confirm before every blank line is
    ''' removed.
    ''' </summary>
    Private Sub tsmRemoveBlankLines_Click(sender As Object, e As EventArgs) Handles tsmRemoveBlankLines.Click
        If GetFocusedSceneId() <= 0 Then Exit Sub
        Try
            Dim ScID As Integer = GetFocusedSceneId()
            If ScID <= 0 Then Exit Sub
            Dim cScene As clsScene = cProject.SceneByID(ScID)
            If cScene.Locked Then
                cLang.TransMsgBox("Scene is open in an editor window")
                Exit Sub
            End If
            If cLang.TransMsgBox("This will remove ALL blank lines from this scene. Are you sure?", _
                   MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            ' Only the refresh flags are set afterwards; the lists update on the next queue run.
            cProject.RemoveBlankLines(False, cScene)
            ChapterListNeedsRefreshing = True
            ProgressiveNeedsRecount = True
            SceneListNeedsRefreshing = True
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ctxSetVPSJ_Click(sender As Object, e As EventArgs) Handles ctxSetVPSJ.Click
        Try
            ' The viewpoint goes to the first selected character; an ID of zero or less for either
            ' the scene or the character means nothing is selected, so nothing changes.
            Dim ScID As Integer = CurrentScID
            Dim ChID As Integer = SelectedCharID(0)
            If ScID <= 0 Or ChID <= 0 Then Exit Sub
            cProject.SceneByID(ScID).ChangeViewpointByID(ChID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
End Class
