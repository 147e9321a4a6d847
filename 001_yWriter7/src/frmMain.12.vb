' Implements the main window's handlers for the find dialog, the chapter list's progressive scene
' counts and section colours, opening editors for the focused character, item, location, chapter
' or scene, the project-notes panel modes, merging chapters, removing duplicate scenes, refreshing
' one scene row and viewing the log. The find handlers share SearchChapterIndex, SearchSceneIndex
' and CurrentFind so a search can continue from where it stopped. Several handlers set the shared
' IgnoreFocusChange flag around code that changes list selection, so selection-change handlers do
' not re-enter. The three note setup methods switch the notes panel between edit, new and display
' modes.
Imports LibSpacejock
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.MainFormSubs

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the find dialog raises its event. If the search text, case sensitivity or regex
    ''' flag differs from the last search, the body caret is collapsed to the start and the chapter
    ''' and scene positions are reset, so the search starts over; otherwise it continues from the
    ''' previous match.
    ''' </summary>
    Private Sub Find_DoFind(ByVal FindOptions As SJFind.FindOptions) Handles Find.FindEvent
        Try
            If FindOptions.EnteredSearchString <> CurrentFind.EnteredSearchString _
                           Or FindOptions.Sensitive <> CurrentFind.Sensitive _
                           Or FindOptions.UseRegex <> CurrentFind.UseRegex Then
                txtBody.Select(0, 0)
                ResetFind()
            End If
            ' The options are copied only after the comparison above; copying first would make the
            ' old and new options always equal, and a changed search would never restart.
            CurrentFind.CopyFrom(FindOptions)
            FindClicked()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The search position and dialog controls are reset on every opening, so a newly shown dialog
    ''' never continues an earlier search.
    ''' </summary>
    Private Sub ShowFind()
        'called via menu click, subst if toolstrip selected, or standard Windows key combo...
        ResetFind()
        Try
            ' Restoring the window state brings a minimised dialog back before it is shown and
            ' focused.
            Find.WindowState = FormWindowState.Normal
            Find.Show()
            Find.BringToFront()
            Find.cmbFind.Focus()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Search indexes of -1 mean no chapter or scene has been searched yet. If the dialog cannot
    ''' reset its controls, a new frmFind replaces it, and the indexes are already cleared by then.
    ''' </summary>
    Private Sub ResetFind()
        Try
            SearchChapterIndex = -1
            SearchSceneIndex = -1
            Find.ResetControls(True, True)
        Catch ex As Exception
            Find = New frmFind
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the scene count, progressive count and colour of every chapter row, in display
    ''' order. Both refresh flags are cleared first. Only when Recalc is True does the project
    ''' recompute the totals; otherwise the stored TotalWords is shown again.
    ''' </summary>
    Private Sub DisplayProgressiveNew(ByVal Recalc As Boolean)
        Dim P As Integer
        Dim ChID As Integer
        Dim B As Integer
        Dim EF As Integer
        Dim FM As Integer
        Dim MM As Integer
        Dim EB As Integer
        Dim C As LibSpacejockControls.CustomControls.clsRow
        Dim [CChar] As clsChapter
        Dim LC As Color
        Dim InFM, InNovel, InB, InM, InE, InEF As Boolean

        ProgressiveNeedsRecount = False
        ProgressiveNeedsRefreshing = False

        SJLChapters.BeginUpdate()

        Try
            If Recalc Then
                'we are recalculating
                TotalWords = cProject.RecalcProgressive()
            End If

            tssWordcount.Text = "Total words: " & TotalWords & " (Added today: " & cProject.LatestWCDiff(False) & ")"
            LC = Color.DarkGreen
            ' Each section is found by the chapter ID where it starts or ends. Once a row with
            ' that ID is reached, the matching In flag stays set for that row and for every row
            ' after it.
            EF = cProject.EndFrontMatterChID
            FM = cProject.StartNovelChID
            MM = cProject.StartMiddleChID
            EB = cProject.StartEndChID
            B = cProject.StartBackmatterChID

            InFM = True
            ' Example: rows with IDs 5, 7 and 9, where EF is 7 and FM is 9. Row 5 has InFM set and
            ' gets the front-matter colour. Row 7 also gets it, and InFM is cleared only after
            ' that row. Row 9 sets InNovel and gets the chapters colour.
            For P = 0 To SJLChapters.Items.Count() - 1
                C = SJLChapters.Items(P)

                ChID = CInt(C.Tag)
                [CChar] = cProject.ChapterByID(ChID)
                ' An EF of 0 means the first row is not front matter, so InFM is cleared before
                ' that row is coloured.
                If P = 0 And EF = 0 Then InFM = False

                ' Select Case takes only the first matching case, so if two section IDs are equal,
                ' only the earlier flag in this list is set for that row.
                Select Case ChID
                    Case EF
                        InEF = True
                    Case FM
                        InNovel = True
                    Case MM
                        InM = True
                    Case EB
                        InE = True
                    Case B
                        InB = True
                End Select

                'Use the total scene count in the chapter (not the included count) to make sure that numbering doesn't change when dragging chapters to and from the trash
                C.Subitems(2).Text = [CChar].SceneCount
                ' Only regular chapters outside the trash show a progressive count; trash chapters
                ' and other chapters show "--".
                If [CChar].IsTrash Then
                    C.Subitems(3).Text = "--"
                Else
                    If [CChar].RegularChapter Then
                        C.Subitems(3).Text = [CChar].ProgressiveCount
                    Else
                        C.Subitems(3).Text = "--"
                    End If
                End If

                C.Subitems(3).FG = Color.Empty
                ' Trash and unused take priority over the section colours, and later sections take
                ' priority over earlier ones. That way a chapter past several section starts gets
                ' the colour of the latest section.
                If [CChar].IsTrash Then
                    LC = cTheme.Colour(ColourNames.Trash)
                ElseIf [CChar].Unused Then
                    LC = cTheme.Colour(ColourNames.Unused)
                ElseIf InB Then
                    LC = cTheme.Colour(ColourNames.BackMatter)
                ElseIf InE Then
                    LC = cTheme.Colour(ColourNames.EndMatter)
                ElseIf InM Then
                    LC = cTheme.Colour(ColourNames.MidMatter)
                ElseIf InNovel Then
                    LC = cTheme.Colour(ColourNames.Chapters)
                ElseIf InFM Then
                    LC = cTheme.Colour(ColourNames.FrontMatter)
                Else
                    LC = cTheme.Colour(ColourNames.Chapters)
                End If
                If C.Subitems(3).FG <> LC Then C.Subitems(3).FG = LC


                If ChID = EF Then InFM = False
            Next
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' Errors inside the loop are caught above, so the redraw and EndUpdate still run and the
        ' BeginUpdate always has its matching EndUpdate.
        SJLChapters.RedrawBody()

        SJLChapters.EndUpdate()
    End Sub

    ''' <summary>
    ''' The focused row's key is read as a record ID, and What selects the editor to open. An ID of
    ''' zero or less opens nothing. A missing focused row or a key that is not a number raises an
    ''' exception, which is logged.
    ''' </summary>
    Private Sub EditSelected(ByVal List As LibSpacejockControls.CustomControls.SJList, ByVal What As eRecord)
        'Since ID is unique throughout all record types, pass through  the selected ID and multitypes 
        'Chapter, scene - these are actually manipulated in the tree, whereas other record types are in listboxes
        Dim SelectedID As Integer

        Try
            SelectedID = CInt(List.FocusedRow.Key)
            If SelectedID > 0 Then
                Select Case What
                    Case eRecord.eChapter
                        EditChapter(cProject, SelectedID, 0)
                    Case eRecord.eScene
                        EditScene(SelectedID, Nothing)
                    Case eRecord.eItem
                        EditItem(cProject, SelectedID, 0)
                    Case eRecord.eLocation
                        EditLocation(cProject, SelectedID, 0)
                    Case eRecord.eCharacter
                        EditChar(cProject, SelectedID, 0)
                End Select
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Unlike EditSelected, the ID here comes from GetIDFromFocusedNew2 and not from the row key
    ''' directly, and only the character editor is opened.
    ''' </summary>
    Private Sub EditSelectedCharacter(ByVal List As SJList)
        'Since ID is unique throughout all record types, pass through  the selected ID and multitypes 
        'Chapter, scene - these are actually manipulated in the tree, whereas other record types are in listboxes
        Dim SelectedID As Integer

        Try
            SelectedID = GetIDFromFocusedNew2(List)
            If SelectedID > 0 Then
                EditChar(cProject, SelectedID, 0)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub EditSelectedItem(ByVal SelectedList As SJList)
        Dim SelectedID As Integer
        Try
            SelectedID = GetIDFromFocusedNew2(SelectedList)
            If SelectedID > 0 Then
                EditItem(cProject, SelectedID, 0)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub EditSelectedLocation(ByVal List As SJList)
        'Since ID is unique throughout all record types, pass through  the selected ID and multitypes 
        'Chapter, scene - these are actually manipulated in the tree, whereas other record types are in listboxes
        Dim SelectedID As Integer
        Try
            SelectedID = GetIDFromFocusedNew2(List)
            If SelectedID > 0 Then
                EditLocation(cProject, SelectedID, 0)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ExternalSceneList_ClosedForm() Handles ExternalSceneList.ClosedForm

    End Sub

    ''' <summary>
    ''' Forwards a scene edit request from the external scene list to the same scene editor used by
    ''' the main form.
    ''' </summary>
    Private Sub ExternalSceneList_EditScene(ScID As Integer) Handles ExternalSceneList.EditScene
        EditScene(ScID, Nothing)
    End Sub

    Private Sub ExternalSceneList_MovedScenes() Handles ExternalSceneList.MovedScenes

    End Sub

    ''' <summary>
    ''' The refresh flag is cleared before anything that can fail, so a missing chapter is logged
    ''' and not retried on the next refresh. ShowingChID records which chapter the description box
    ''' now shows.
    ''' </summary>
    Private Sub DisplayChapterDesc(ByVal ChID As Integer)
        CurrentChapterNeedsRefresh = False
        Try
            ShowingChID = ChID
            txtChapterDesc.Text = cProject.ChapterByID(ChID).Title & " description: " & vbCrLf & cProject.ChapterByID(ChID).DescText
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ResetDraggingWhat()
        DraggingWhat = 99
    End Sub

    Private Sub ShowAllEditorWindows()
        Try
            ShowAllSceneEditors()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the notes panel to editing the current note. The fields become editable with
    ''' window-coloured backgrounds, and the note list and New controls are disabled so the
    ''' selection cannot change during the edit. The tab title gets the " *" suffix, which
    ''' SetupNoteForDisplay removes.
    ''' </summary>
    Private Sub SetupNoteForEdit()
        Try
            tabProjectNotes.Text = cLang.GetTranslation("Project Notes", " *")
            txtNoteEditor.ReadOnly = False
            txtNoteTitle.ReadOnly = False
            NewNoteToolStripMenuItem.Enabled = False
            txtNoteEditor.BackColor = SystemColors.Window
            txtNoteTitle.BackColor = SystemColors.Window
            cmdNewProjectNote.Enabled = False
            cmdSaveProjectNote.Enabled = True
            cmdDiscardProjectNote.Enabled = True
            SJLProjectNotes.Enabled = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares an empty note: text and Tag are cleared and the title is set to a default. Unlike
    ''' edit mode, the Edit button is also disabled, and any focused note in the list is deselected
    ''' so no existing note looks selected.
    ''' </summary>
    Private Sub SetupNoteForNew()
        Try
            tabProjectNotes.Text = cLang.GetTranslation("Project Notes", " *")
            txtNoteEditor.Text = ""
            txtNoteEditor.Tag = ""
            txtNoteTitle.Text = "New Note"
            txtNoteEditor.ReadOnly = False
            txtNoteTitle.ReadOnly = False
            NewNoteToolStripMenuItem.Enabled = False
            cmdNewProjectNote.Enabled = False
            txtNoteEditor.BackColor = SystemColors.Window
            txtNoteTitle.BackColor = SystemColors.Window
            cmdEditProjectNote.Enabled = False
            SJLProjectNotes.Enabled = False
            cmdDiscardProjectNote.Enabled = True
            If SJLProjectNotes.FocusedItem IsNot Nothing Then SJLProjectNotes.FocusedItem.Selected = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the panel to read-only display. The Edit button is enabled only when the note list
    ''' has a focused note, and the editor fields are cleared.
    ''' </summary>
    Private Sub SetupNoteForDisplay()
        ' a Note has just been saved or created and is ready to read
        Try
            tabProjectNotes.Text = cLang.GetTranslation("Project Notes")
            NewNoteToolStripMenuItem.Enabled = True
            txtNoteEditor.ReadOnly = True
            txtNoteTitle.ReadOnly = True
            txtNoteEditor.BackColor = SystemColors.Control
            txtNoteTitle.BackColor = SystemColors.Control
            cmdNewProjectNote.Enabled = True
            cmdSaveProjectNote.Enabled = False
            cmdDiscardProjectNote.Enabled = False
            SJLProjectNotes.Enabled = True
            If SJLProjectNotes.FocusedItem Is Nothing Then
                cmdEditProjectNote.Enabled = False
            Else
                cmdEditProjectNote.Enabled = True
            End If
            txtNoteEditor.Text = ""
            txtNoteEditor.Tag = ""
            txtNoteTitle.Text = ""
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the focused chapter and fills its scenes. IgnoreFocusChange blocks re-entry while
    ''' DisplayChapterAndFillScenes changes the lists. The flag is also cleared in the handler, so
    ''' an exception cannot leave selection handling switched off.
    ''' </summary>
    Private Sub DoChapSelIndexChangedNew()
        Dim Row As clsRow
        ' if a chapter row is selected
        Try
            If IgnoreFocusChange Then Exit Sub
            Row = SJLChapters.FocusedItem
            If Row IsNot Nothing Then
                IgnoreFocusChange = True
                DisplayChapterAndFillScenes(CInt(Row.Tag), True)
                IgnoreFocusChange = False
            End If
        Catch ex As Exception
            IgnoreFocusChange = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLProjectNotes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SJLProjectNotes.SelectedIndexChanged
        ' A held Shift key skips the display, so extending a selection does not load each note in
        ' turn.
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Then Return
        DisplaySelectedNote()
    End Sub

    Private Sub tssStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tssStatus.Click
        ' Clicking the status strip label starts an update check.
        CheckForUpdate(False, False)
    End Sub

    Private Sub AttachLangMenus()
        Try
            ' Every language entry in the menu is wired to the same click handler, which then
            ' tells the entries apart.
            For Each lm As ToolStripMenuItem In mnuChooseLang.DropDownItems
                AddHandler lm.Click, AddressOf mnuLanguage_Click
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the selected chapters into the first selected one. Scenes from each other chapter are
    ''' reassigned and added to it, their descriptions are appended after a blank line, and the
    ''' emptied chapters are removed. Example: with A, B and C selected, A keeps every scene, and
    ''' its description becomes A, blank line, B, blank line, C.
    ''' </summary>
    Private Sub CombineSelectedChaptersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombineSelectedChaptersToolStripMenuItem.Click
        Dim SelChIs As clsCollection(Of Integer)

        Dim Ch As Integer
        Dim MainCh As clsChapter
        Dim MainChID As Integer
        Dim S As Integer
        Dim ScID As Integer

        Try

            ' The ID collection is indexed from 1, so item 1 is the chapter that is kept.
            SelChIs = GetSelectedChapterIDs(Me)
            If SelChIs.Count <= 1 Then
                cLang.TransMsgBox("You must select at least two chapters")
                Exit Sub
            End If

            MainChID = SelChIs(1)
            MainCh = cProject.ChapterByID(MainChID)
            For Ch = 2 To SelChIs.Count
                ' From here on MainChID holds the chapter being merged in, not the kept one; the
                ' kept chapter is reached through MainCh.
                MainChID = SelChIs(Ch)
                ' The loop bound is read once at the start, and scenes are read by index from 1 to
                ' the chapter's scene count.
                For S = 1 To cProject.ChapterByID(MainChID).SceneCount
                    'move the scenes to the first chapter, don't change rank, but keep renaming bools as they are
                    ScID = cProject.ChapterByID(MainChID).SceneIDByIndex(S)

                    'if the scene is in a chapter that is NOT a regular chapter, it needs to be reassigned:
                    cProject.SceneByID(ScID).BelongsToChID = MainCh.ID

                    'then add it to the chapter
                    modChapterScenes.AddSceneToChapter(cProject, MainCh, ScID)

                Next
                If cProject.ChapterByID(MainChID).DescText <> "" Then
                    With MainCh
                        .DescText = .DescText & vbCrLf & vbCrLf & cProject.ChapterByID(MainChID).DescText
                    End With
                End If
                ' The chapter record is removed only after its scenes have been moved to MainCh.
                cProject.RemoveChapterOnlyByID(MainChID)
            Next
            'the first record was kept - which was the one moving the others into.

            'The chapter is standard, so fix up the UI to reflect:
            IgnoreFocusChange = True
            ' The selection is set while IgnoreFocusChange is True so the chapter selection
            ' handler does not run partway through. If the kept chapter's row is not in the list,
            ' that error is logged and the save still happens.
            Try
                SJLChapters.SelectedItems.Clear()

                SJLChapters.Items(MainCh.ID.ToString()).Selected = True
                SJLChapters.FocusedItem = SJLChapters.Items(MainCh.ID.ToString())
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            IgnoreFocusChange = False

            cProject.QuickSave()
            ProcessQueueIfIdle()


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation and a full backup, scenes whose trimmed content matches are marked by
    ''' setting their markup to "Delete". Of each matching pair the one with the shorter description
    ''' is marked, or the outer one on a tie. Marked scenes are then deleted and the project is
    ''' saved.
    ''' </summary>
    Private Sub DeleteDuplicateScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDuplicateScenesToolStripMenuItem.Click
        Dim S As clsScene, SB As clsScene
        Dim SIndex As Integer
        Dim C As clsChapter
        Dim ScID As Integer

        Try
            If cLang.TransMsgBox("This will delete duplicate scenes (where the content is identical), leaving the one with the longer description. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            DoCompleteBackup(False)
            ' Example: identical X, Y and Z with descriptions of length 10, 20 and 5. Outer X
            ' against Y marks X, because 20 is not less than 10. Once X is marked, its remaining
            ' comparisons no longer match. Outer Y against Z marks Z. Z is then skipped as outer,
            ' so only Y remains.
            For Each S In cProject.Scenes
                If S.Markup <> "Delete" And S.Markup <> "" Then
                    For Each SB In cProject.Scenes
                        If S.ID <> SB.ID Then
                            If Trim(S.Markup) = Trim(SB.Markup) Then
                                If Len(SB.DescText) < Len(S.DescText) Then
                                    SB.Markup = "Delete"
                                Else
                                    S.Markup = "Delete"
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            For Each C In cProject.Chapters
                ' Scene indexes are walked from the last down to the first, so deleting one does
                ' not shift the indexes still to be visited.
                For SIndex = C.SceneCount To 1 Step -1
                    ScID = cProject.SceneByChIDAndIndex(C.ID, SIndex).ID
                    S = cProject.SceneByID(ScID)
                    If S.Markup = "Delete" Then
                        cProject.DeleteSceneByID(ScID)
                    End If
                Next
            Next

            SaveProject(True)
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Three character lists share this handler, and the list that raised the event is passed on as
    ''' the one to read the focused row from.
    ''' </summary>
    Private Sub ListChar_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SJLProjectChars.MouseDoubleclick, SJLCharAll.MouseDoubleclick, SJLCharUsed.MouseDoubleclick
        Try
            EditSelected(eventSender, eRecord.eCharacter)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub UpdateSceneListEntry(ByVal ScID As Integer)
        UpdateSceneListEntryNew2(ScID)
    End Sub

    ''' <summary>
    ''' Only a scene already in the scene list has its row updated. If that row is the focused one,
    ''' the current-scene display is flagged for a refresh and is not redrawn here.
    ''' </summary>
    Private Sub UpdateSceneListEntryNew2(ByVal ScID As Integer)
        Dim listitem As clsRow
        Dim UpdateCurrent As Boolean

        Try
            If SJLScenes.Items.ContainsKey(ScID.ToString) Then
                listitem = SJLScenes.Items(ScID.ToString)
                SJLScenes.BeginUpdate()
                If Not UpdateListItemFromSceneNew(listitem, ScID, True) Then
                    cLog.AddDebug("Could not update scene " & ScID & " in listview")
                End If
                UpdateCurrent = SJLScenes.FocusedRow IsNot Nothing AndAlso SJLScenes.FocusedRow.Equals(listitem)
                If UpdateCurrent Then CurrentSceneNeedsRefresh = True
                SJLScenes.EndUpdate()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Pending actions are written out before the log file is opened, so the file includes them. If
    ''' writing or opening fails, the error is shown and the whole log is shown in a message box,
    ''' one entry per line.
    ''' </summary>
    Private Sub mnuViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewLog.Click
        Try
            Try
                cLog.WriteActionsToLog()
                cFile.RunFile(cLog.CurrentLogFilename)
            Catch ex As Exception
                LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
                MsgBox(cLog.EntireLog(vbCrLf))
            End Try

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class
