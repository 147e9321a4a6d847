Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports LibSpacejock
Imports LibSpacejockControls
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7
Imports Timer = System.Threading.Timer
Imports System.Text.Encoding

Imports yWriter7.MainFormSubs.modMainCutPaste
Imports yWriter7.MainFormSubs.modMainDisplay

Partial Friend Class frmMain
	Inherits Form

#Region "Scene Right Click Menu"

	Private Sub ctxScenes_Opening(sender As Object, e As CancelEventArgs) Handles ctxScenes.Opening
		' Every item starts disabled, and the checks below only ever enable items. Errors here are
		' written to the console only under Wine and are otherwise ignored.
		Try
			' clear menus
			cMenuSubs.DisableDropdownItems(ctxScenes)

		Catch ex As Exception
			If cOSInfo.IsWine Then
				Console.WriteLine(ex.Message)
			End If
		End Try

		' skip if no project open
		If cProject.IsEmpty Then Exit Sub

		' clear status radio items
		Try
			' Entries that are not ToolStripMenuItem, such as separators, fail the cast and are
			' skipped.
			For Each miSub As Object In ctxSetStatus.DropDownItems
				Try
					CType(miSub, ToolStripMenuItem).Checked = False
				Catch ex As Exception
				End Try
			Next
		Catch ex As Exception
		End Try

		' catch errors enabling scene options
		Try
			' get current state
			Dim ChID As Integer = FocusedChapterID()
			Dim ScID As Integer = CurrentScID
			Dim sc As clsScene

			'if any scenes - allow setting of fonts
			If cProject.SceneCount > 0 Then
				mnuSetAllSceneFont.Enabled = True
				mnuSceneList.Enabled = True
			End If

			' clipboard relies on chapter, scene clipboard relies on chapter to paste
			If ChID > 0 Then
				ctxAddNewScene.Enabled = True
				ctxPasteScenesFromClipboard.Enabled = True
			End If

			' continue if there is an actual scene
			If ScID > 0 Then

				' all functions except pasting rely on scene
				sc = cProject.SceneByID(ScID)

				' if there are no locked scenes can cut or paste it
				If Not AnyScenesLocked(cProject) Then
					ctxCutScenes.Enabled = True

					' paste enabled if a scene etc is cut
					If Cutting And CurrentCut = CuttingWhat.Scene Then
						ctxPasteScenes.Enabled = True
					End If
				End If

				' The containing-folder entry is shown only for projects loaded as version 5.
				If cProject.LoadedProjectVersion = 5 Then
					OpenContainingFolderToolStripMenuItem.Enabled = True
					OpenContainingFolderToolStripMenuItem.Visible = True
				Else
					OpenContainingFolderToolStripMenuItem.Visible = False
				End If

				' set locked menu selection
				If Locked(ScID) Or sc.EditingExternal Then
					FinishedWithExternalEditorToolStripMenuItem.Enabled = True
				Else
					OpenRTFWithDefaultEditorToolStripMenuItem.Enabled = True
				End If

				' if scene locked all special functions disabled
				' or file opened externally
				If Not Locked(ScID) And Not sc.EditingExternal Then

					SceneTypeToolStripMenuItem.Enabled = True
					ctxSetStatus.Enabled = True
					ctxRemoveSelected.Enabled = True
					ctxEditSelected.Enabled = True
					tsmRemoveBlankLines.Enabled = True


					' set scene type selection(s)
					ctxSetSceneTypeNormal.Checked = False
					ctxSetSceneTypeNotes.Checked = False
					ctxSetSceneTypeTodo.Checked = False
					ctxSetSceneTypeUnused.Checked = False
					If sc.Type = ChapterOrSceneType.Notes Then
						ctxSetSceneTypeNotes.Checked = True
					ElseIf sc.Type = ChapterOrSceneType.Todo Then
						ctxSetSceneTypeTodo.Checked = True
					ElseIf sc.Unused Then
						ctxSetSceneTypeUnused.Checked = True
					ElseIf sc.Type = ChapterOrSceneType.Normal Then
						ctxSetSceneTypeNormal.Checked = True
					End If

					' available any time
					ctxScenesToClipboard.Enabled = True
					tsbCreateScenesAndChaptersFromScene.Enabled = True
					DuplicateThisSceneToolStripMenuItem.Enabled = True

					' set status selection
					mnuConvYW2Scn.Visible = False
					Dim StatusNum As Integer = cProject.SceneByID(ScID).Status
					' The status item is found by a key equal to the status number as text, for
					' example status 3 finds the item keyed "3". If there is no such item, the
					' failure is swallowed and nothing is checked.
					Try
						CType(ctxSetStatus.DropDownItems.
									Item(CStr(StatusNum)), ToolStripMenuItem).Checked = True
					Catch ex As Exception
					End Try

				End If
			End If
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try

	End Sub

	Private Sub ClearSceneDetails(ClearBodyToo As Boolean)

		Try

			' invalidate current scene and tab
			TabDisplayedScID = -1
			CurrentScID = -1

			' clear displays
			SJLItemsUsed.ClearRows(True)
			SJLLocUsed.ClearRows(True)
			SJLCharUsed.ClearRows(True)

			' set up tab layout
			TabControlScene.SuspendLayout()

			' clear text
			If ClearBodyToo Then txtBody.Text = ""
			txtDesc.Text = ""
			txtSceneNotes.Text = ""
			txtSceneTitle.Text = ""
			txtSceneTitle.Tag = ""
			txtGoal.Text = ""
			txtGoal.Tag = ""
			txtOutcome.Text = ""
			txtOutcome.Tag = ""
			txtConflict.Text = ""
			txtConflict.Tag = ""
			' The goals table uses 0 as its empty tag, while the text boxes use "".
			TableLayoutGoals.Tag = 0
			txtCharDesc.Text = ""
			txtCharDesc.Tag = ""

			ClearSceneTabIcons()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		Finally
			' Layout is resumed in Finally so a failure while clearing cannot leave the tabs
			' suspended.
			TabControlScene.ResumeLayout()
		End Try

	End Sub

#End Region

#Region "Notes Events"


	Private Sub PrintSelectedNotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintSelectedNotesToolStripMenuItem.Click
		Try
			' With no selection, only a message is shown and no report is made.
			If SJLProjectNotes.SelectedItems.Count = 0 Then cLang.TransMsgBox("Select one or more notes to print") : Exit Sub
			Dim Options As New clsPickOpts
			For Each ID As Integer In GetSelectedNoteIDs(Me)
				' The note IDs go into the same picked-ID list that clsPickOpts offers for scenes.
				Options.colPickedScIDs.Add(ID)
			Next
			DoReport(New clsPrintNotes(cProject), Options, False)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub ctxNotes_Opening(sender As Object, e As CancelEventArgs) Handles ctxNotes.Opening
		' clear menus
		cMenuSubs.DisableDropdownItems(ctxNotes)

		' skip if no project open
		If cProject.IsEmpty Then Exit Sub

		' if notes selected
		If SJLProjectNotes.SelectedItems.Count > 0 Then
			PrintSelectedNotesToolStripMenuItem.Enabled = True
			DeleteNoteToolStripMenuItem.Enabled = True
		End If

		' if any notes
		If cProject.NoteCount > 0 Then
			PrintAllNotesToolStripMenuItem.Enabled = True
		End If

		' can always add a new note
		NewNoteToolStripMenuItem.Enabled = True

		' copy
		If SJLProjectNotes.SelectedItems.Count > 0 Then
			ctxCopyProjectNote.Enabled = True
		Else
			ctxCopyProjectNote.Enabled = False
		End If

		' paste
		If Clipboard.ContainsText() Then
			' Any text on the clipboard enables paste. Its content is not checked.
			ctxPasteProjectNote.Enabled = True
		Else
			ctxPasteProjectNote.Enabled = False
		End If


	End Sub

#End Region

	''' <summary>
	''' Handle any event from the project
	''' </summary>
	Private Sub cProject_DidSomething(Update As IProjectUpdate) Handles cProject.DidSomething
		' Events raised while IgnoreProjectEvents is set are never queued, so nothing refreshes
		' for them later.
		If Not IgnoreProjectEvents Then
			colUpdateQ.Add(Update)
			' Several events arriving before the timer fires end up in one batch. The timer is
			' only started, never restarted, while it is running.
			If Not TimerHandleQ.Enabled Then TimerHandleQ.Start()
		End If
	End Sub

	Private Sub DisplayQueueStatus()
		' A count of 0 or 1 both show "-". Only a real backlog shows a number.
		If colUpdateQ.Count > 1 Then
			tssUpdateCount.Text = CStr(colUpdateQ.Count)
		Else
			tssUpdateCount.Text = "-"
		End If
	End Sub

	''' <summary>
	''' Drains the queue filled by cProject_DidSomething. The timer is stopped first so no new batch
	''' starts while this one runs, and it is started again at the end.
	''' </summary>
	Private Sub BatchUpdate()
		Dim I As Integer, J As Integer, Update As ProjectUpdate

		TimerHandleQ.Stop()
		tsbEnableRefresh.Enabled = True
		DisplayQueueStatus()
		' Stays set for the whole batch, including the list refills, and is cleared only after
		' TurnOffAll.
		IgnoreFocusChange = True

		Try

			If colUpdateQ.Count > 0 Then cLog.Add(CStr(colUpdateQ.Count) & " action(s) in the main screen queue.")
			' step through update requests and set flags
			' note -- using For Each causes an error if the queue changes
			' so I had to do this the hard way!
			For I = 1 To colUpdateQ.Count
				Update = colUpdateQ.ByIndex(I)
				If Not Update.Handled Then
					' increment number done
					J += 1
					' do the setting of flags for things which need refreshing
					Select Case Update.ToWhat
						' * * * * * * * * * * * * changing chapters  * * * * * * * * * * *
						Case eRecord.Chapter
							ProgressiveNeedsRecount = True
							' what need to be changed
							Select Case Update.DidWhat
								Case eDidWhat.Changed, eDidWhat.Created
									' Only the chapter shown in the top window gets its
									' description redisplayed.
									If Update.ID = ShowingChID Then CurrentChapterNeedsRefresh = True
									ChapterListNeedsRefreshing = True
									' because %complete might have changed
									SceneListNeedsRefill = True
									' An added chapter has no row yet, so the list is rebuilt.
									If Update.DidWhat = eDidWhat.Added Then ChapterListNeedsRefill = True
								Case eDidWhat.Refreshed
									ChapterListNeedsRefill = True
								Case eDidWhat.Deleted
									ChapterListNeedsRefill = True
							End Select

						' All chapters renumbered or resorted: the rows are rebuilt in the new order.
						Case eRecord.AllChapters
							ChapterListNeedsRefill = True

						' * * * * * * * * * * * * changing characters * * * * * * * * * * *
						Case eRecord.CharacterProject, eRecord.PrefixedCharacter
							CharListNeedsRefill = True

						' * * * * * * * * * * * * changing project notes * * * * * * * * * * *
						Case eRecord.ProjectNote
							NoteListNeedsRefill = True

						' * * * * * * * * * * * * changing notes * * * * * * * * * * *
						Case eRecord.Note
							Select Case Update.DidWhat
								Case eDidWhat.Created, eDidWhat.Changed
									' just display status in top note window
									SavedNote(Update.ID)
								Case eDidWhat.Deleted, eDidWhat.Refreshed
									NoteListNeedsRefill = True
							End Select

						' * * * * * * * * * * * * changing items * * * * * * * * * * *
						Case eRecord.ItemProject, eRecord.PrefixedItem
							ItemListNeedsRefill = True

						' * * * * * * * * * * * * changing locations * * * * * * * * * * *
						Case eRecord.Location, eRecord.WorldBuildingProject
							LocListNeedsRefill = True

						' * * * * * * * * * * * * changing scene/chapters * * * * * * * * * * *
						Case eRecord.ChapterScene
							ChapterListNeedsRefill = True
							SceneListNeedsRefill = True
							CurrentSceneNeedsRefresh = True

						' * * * * * * * * * * * * changing outline * * * * * * * * * * *
						Case eRecord.Outline
							ChapterListNeedsRefreshing = True
							ProgressiveNeedsRecount = True
							Select Case Update.DidWhat
								' changing or moving a chapter means both SJL's have to be refreshed
								Case eDidWhat.Changed, eDidWhat.Created
									SceneListNeedsRefreshing = True
									' do we need to refresh the scene tabs?
									If Update.ID = TabDisplayedScID Then
										CurrentSceneNeedsRefresh = True
										SceneTabsNeedRefresh = True
									End If
								Case eDidWhat.Refreshed
									SceneListNeedsRefill = True
								' deleting changes the scene list quite a bit, so redo it entirely
								Case eDidWhat.Deleted
									ChapterListNeedsRefreshing = True
									SceneListNeedsRefill = True
							End Select
					End Select

					' mark as handled and don't return to it if in recursive code
					Update.Handled = True
				End If
			Next I

			' The refills run in this order. Chapters come before the progressive count, and the
			' scene list is refilled before its rows are refreshed and before the current scene is
			' redisplayed.
			If NoteListNeedsRefill Then
				FillProjectNotesSJList()
			End If
			' need to wrap focus processing code in try
			' because items don't exist until attributes done
			' - if not try, eventually will cause fatal error
			If CharListNeedsRefill Then
				FillAllCharLists()
				' no need to redisplay scene if all char list redisplayed
				SceneListNeedsRefreshing = True
			End If

			If ItemListNeedsRefill Then FillAllItemLists()

			' do the update of display lists
			' do something about location lists
			If LocListNeedsRefill Then FillAllLocLists()

			' can this cause us to lose the focus we set up above in focus processing?
			If ChapterListNeedsRefill Then
				FillChapterList()
			End If

			If ChapterListNeedsRefreshing Then
				RefreshChapterList2()
			End If

			If ProgressiveNeedsRecount Or ProgressiveNeedsRefreshing Then
				DisplayProgressiveNew(True)
			End If

			' can't use a recursive call in the last case, because in a deleted
			' chapter you might have  a valid scene selected
			If CurrentChapterNeedsRefresh Then
				UpdateChapter(ShowingChID)
			End If

			If SceneListNeedsRefill Then
				FillSceneListNew(ShowingChID, -1)
			End If

			If SceneListNeedsRefreshing Then
				' update the icons, titles etc
				SceneListNeedsRefreshing = False
				For Each Child As clsRow In SJLScenes.Items
					UpdateListItemFromSceneNew(Child, CInt(Child.Key), False)
				Next
				SJLScenes.DrawGrid()
			End If


			' don't want to update scene if we're about to reload the scene list from it!
			If CurrentSceneNeedsRefresh Then
				DisplayCurrentScene()
			End If

			If SceneTabsNeedRefresh Then
				UpdateSceneTab(CurrentScID)
			End If

			' remove marked updates
			For I = colUpdateQ.Count To 1 Step -1
				Update = colUpdateQ.ByIndex(I)
				If Update.Handled Then
					colUpdateQ.Remove(I)
				End If
			Next

			Try
				If Storyboard IsNot Nothing Then Storyboard.ProcessQueue()
				If ExternalSceneList IsNot Nothing Then ExternalSceneList.ProcessQueue()
				For Each Editor As frmEditor In colEditors
					Editor.ProcessQueue()
				Next
			Catch ex As Exception

			End Try

		Catch ex As Exception

		End Try

		' turn off any elements which might still be on
		TurnOffAll()
		' The outer catch swallows errors, so this cleanup and the timer restart always run.
		tsbEnableRefresh.Enabled = False

		IgnoreFocusChange = False
		DisplayQueueStatus()

		' resume timer for checking if actions needed
		TimerHandleQ.Start()

	End Sub

#Region "Update Displays after data changes"

	Private Sub FillAllCharLists()
		' The flag is cleared before the work, and errors are swallowed, so a failed refill is not
		' retried until another change sets the flag again.
		CharListNeedsRefill = False

		' refill chars list
		Try
			' put new item in main list
			FillProjectCharSJList()
			' fill attrib lists
			cFill.FillAll(cProject, eRecord.CharacterProject, SJLCharAll, False, True, True)
			' refill for current scene
			If TabDisplayedScID > 0 Then
				' Only a positive tab scene ID fills the used list. Otherwise the list is emptied.
				cFill.FillPresent(cProject, eRecord.CharacterProject, TabDisplayedScID, SJLCharUsed, False, True, True)
			Else
				SJLCharUsed.ClearRows(True)
			End If
		Catch ex As Exception
		End Try
	End Sub

	Private Sub FillAllLocLists()
		LocListNeedsRefill = False

		' refill locations list
		Try
			' refill
			cFill.FillAll(cProject, eRecord.Location, SJLLocAll, False, False, True)
			' put new item in main list
			FillProjectLocSJList()
			' refill for current scene
			If TabDisplayedScID > 0 Then
				cFill.FillPresent(cProject, eRecord.Location, TabDisplayedScID, SJLLocUsed, False, False, True)
			Else
				SJLLocUsed.ClearRows(True)
			End If
		Catch ex As Exception
		End Try
	End Sub

	Private Sub FillAllItemLists()
		ItemListNeedsRefill = False

		' refill items list
		Try
			' put new item in
			FillProjectItemSJList()

			' refill for front end
			cFill.FillAll(cProject, eRecord.ItemProject, SJLItemsAll, False, False, True)

			' refill for current scene
			If TabDisplayedScID > 0 Then
				cFill.FillPresent(cProject, eRecord.ItemProject, TabDisplayedScID, SJLItemsUsed, False, False, True)
			Else
				SJLItemsUsed.ClearRows(True)
			End If
		Catch ex As Exception
		End Try
	End Sub


#End Region

	Private Function FocusedChapter() As clsChapter
		' return the focused chapter - returns nothing if
		' there is no focused chapter - and therefore no scenes

		Dim ID As Integer = FocusedChapterIDNew2()
		' A chapter ID of 0 or less means no chapter has focus, and Nothing is returned.
		If ID > 0 Then
			Return cProject.ChapterByID(ID)
		Else
			Return Nothing
		End If

	End Function

	Private Function FocusedChapterID() As Integer
		Return FocusedChapterIDNew2()
	End Function

	Private Function FocusedChapterIDNew2() As Integer
		Return GetIDFromFocusedNew2(SJLChapters)
	End Function

	Private Sub UpdateChapter(ID As Integer)
		' The flag is cleared first. Any error is swallowed, and the chapter row is looked up by
		' its ID as text.
		CurrentChapterNeedsRefresh = False

		Try
			' update the appropriate chapter list item
			UpdateListItemFromChapterNew(SJLChapters.Items(ID.ToString()), ID)

			' is displayed in top window?
			If FocusedChapterID() = ID Then
				DisplayChapterDesc(ID)
			End If
		Catch ex As Exception
		End Try
	End Sub


	Private Sub SavedChar(ID As Integer)
		Dim [Char] As clsCharacter
		Dim IDstring As String
		Dim Sc As clsScene

		Try

			' update main list
			[Char] = cProject.CharByID(ID)
			IDstring = CStr(ID)
			' SubItems 1 and 2 hold full name and AKA. The all list is assumed to contain the ID;
			' if not, the catch logs the error and the rest is skipped.
			SJLCharAll.Items(IDstring).Text = [Char].Title
			SJLCharAll.Items(IDstring).SubItems(1).Text = [Char].FullName
			SJLCharAll.Items(IDstring).SubItems(2).Text = [Char].AKA

			' update displayed list 
			If SJLCharUsed.Items.ContainsKey(IDstring) Then
				SJLCharUsed.Items(IDstring).Text = [Char].Title
				SJLCharUsed.Items(IDstring).SubItems(1).Text = [Char].FullName
				SJLCharUsed.Items(IDstring).SubItems(2).Text = [Char].AKA
			End If

			' update scenes
			For Each SceneRow As clsRow In SJLScenes.Items
				Sc = cProject.SceneByID(CInt(SceneRow.Key))
				' A scene row is redrawn if the character is its viewpoint or appears in it.
				If Sc.ViewPointID = ID Then
					' if this is the viewpoint character
					UpdateListItemFromSceneNew(SceneRow, Sc.ID, False)
				ElseIf Sc.ContainsCharID(ID) Then
					' if contains this character
					UpdateListItemFromSceneNew(SceneRow, Sc.ID, False)
				End If
			Next
			SJLScenes.DrawGrid()

			' update char list if needed
			If (TabControlMain.SelectedIndex = TabProjectChar.TabIndex) Then
				FillProjectCharSJList()
			End If

			' update description if needed
			If CStr(txtCharDesc.Tag) <> "" Then
				If CInt(txtCharDesc.Tag) = ID Then FillCharDescText(ID)
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try

	End Sub


	Private Sub SavedNote(ID As Integer)

		Try
			' update notes list
			Dim Note As clsNote = cProject.NoteByID(ID)
			SJLProjectNotes.Items(ID.ToString).Text = Note.Title
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try
	End Sub

	Private Sub SavedItem(ID As Integer)
		Dim Item As clsItem
		Dim IDstring As String
		Dim Sc As clsScene

		Try

			' update main list
			Item = cProject.ItemByID(ID)
			IDstring = CStr(ID)
			' Each list is updated only if it already holds the item, so a missing row is not an
			' error.
			If SJLItemsUsed.Items.ContainsKey(IDstring) Then
				SJLItemsUsed.Items(IDstring).Text = Item.Title
				SJLItemsUsed.Items(IDstring).Cells(1).Text = Item.AKA
			End If
			If SJLItemsAll.Items.ContainsKey(IDstring) Then
				SJLItemsAll.Items(IDstring).Text = Item.Title
				SJLItemsAll.Items(IDstring).Cells(1).Text = Item.AKA
			End If

			' refresh scene list - just index titles
			For Each SceneRow As clsRow In SJLScenes.Items
				Sc = cProject.SceneByID(CInt(SceneRow.Key))
				' Only scenes that contain the item have their rows redrawn.
				If Sc.ContainsItemID(ID) Then
					UpdateListItemFromSceneNew(SceneRow, Sc.ID, False)
				End If
			Next
			SJLScenes.DrawGrid()

			' update item list if needed
			If TabControlMain.SelectedIndex = TabProjectItem.TabIndex Then
				FillProjectItemSJList()
			End If

			' update description if needed
			If CInt(txtItemDesc.Tag) = ID Then FillItemDescText(ID)

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
		End Try

	End Sub

End Class
