' Handles part of the main window's work: it fills the chapter list and the project-wide note,
' character, location and item lists, shows the chosen chapter, scene or note, applies dropped
' character, item or location records to scenes, and routes scene-list keys and several menu
' commands. Much of the work is coordinated through form-level state: refresh flags such as
' ChapterListNeedsRefill, SceneListNeedsRefreshing and CurrentSceneNeedsRefresh, plus CurrentScID,
' TabDisplayedScID, DraggingWhat and IgnoreFocusChange. Methods clear the flags for the work they
' do themselves and set the flags for work they leave pending. Several entry points then call
' ProcessQueueIfIdle. DisplayProject calls the fill methods in a fixed order when a project is
' shown.
Imports LibSpacejock
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.MainFormSubs
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Small"
    ''' <summary>
    ''' Deletes the notes selected in the project notes list after a yes/no prompt; with nothing
    ''' selected it only shows a message.
    ''' </summary>
    Private Sub DeleteSelectedNotes()
        Try
            If SJLProjectNotes.SelectedItems.Count() = 0 Then
                cLang.TransMsgBox("Select one or more notes to delete") : Return
            End If

            If cLang.TransMsgBox("Delete the selected note(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return
            Dim colIDs = modMainCutPaste.GetSelectedNoteIDs(Me)
            ' Each note is removed from the project and its row is removed by key here, because
            ' FillProjectNotesSJList only adds or updates rows and never deletes rows for notes
            ' that are gone.
            For Each NoteID As Integer In colIDs
                cProject.Notes.RemoveByID(NoteID)
                SJLProjectNotes.Items.RemoveByKey(NoteID.ToString())
            Next NoteID

            FillProjectNotesSJList()
            DisplaySelectedNote()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless UseNewChapterList is set.
    ''' </summary>
    Friend Sub FillChapterList()
        If UseNewChapterList Then
            FillChapterListNew()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every chapter row from the project, then re-focuses a chapter and loads its scenes
    ''' through DisplayChapterAndFillScenes.
    ''' </summary>
    Friend Sub FillChapterListNew()

        ' The three flags are cleared first because this rebuild, and the
        ' DisplayChapterAndFillScenes call it makes, covers that pending work.
        ChapterListNeedsRefill = False
        ChapterListNeedsRefreshing = False
        CurrentChapterNeedsRefresh = False
        Try
            Dim liChap As clsRow
            Dim lidx As Integer
            ' Picks the chapter to re-focus in priority order: the chapter of the scene shown in
            ' the tabs, then the chapter of CurrentScID, then the focused row's key, else -1.
            ' Example: TabDisplayedScID = 0 and CurrentScID = 12 in chapter 3 gives lidx = 3.
            If TabDisplayedScID > 0 Then
                lidx = cProject.SceneByID(TabDisplayedScID).BelongsToChID
            ElseIf CurrentScID > 0 Then
                lidx = cProject.SceneByID(CurrentScID).BelongsToChID
            ElseIf SJLChapters.FocusedItem Is Nothing Then
                lidx = -1
            Else
                lidx = CInt(SJLChapters.FocusedItem.Name)
            End If

            txtChapterDesc.Text = ""

            SJLChapters.BeginUpdate()

            If cProject.ChapterCount = 0 Then
                ToolTip1.SetToolTip(SJLChapters, "Use the Chapters menu to add one or more chapters." & vbCrLf & "If the menu is greyed out, you need to create a project.")
            Else
                ToolTip1.SetToolTip(SJLChapters, "Use the scenes menu to add scenes to a chapter")
            End If

            ' Rows are cleared and re-created, so any previous focus and selection are lost and
            ' are restored below.
            SJLChapters.Items.Clear()

            For idx As Integer = 1 To cProject.ChapterCount
                Dim cChap = cProject.ChapterByIndex(idx)

                liChap = New clsRow
                liChap.Key = cChap.ID.ToString

                SJLChapters.Items.Add(liChap)
                Me.UpdateListItemFromChapterNew(liChap, cChap.ID)
            Next idx

            SJLChapters.DrawGrid()


            ' If the remembered chapter has no row, for example lidx = -1, the first row is
            ' focused instead.
            If SJLChapters.Items.Count > 0 Then
                If (SJLChapters.Items.ContainsKey(lidx.ToString)) Then
                    liChap = SJLChapters.Items.ByID(CInt(lidx.ToString))
                Else
                    liChap = SJLChapters.Items.ByIndex(0)
                End If
                ' IgnoreFocusChange is raised only while focus and selection are set in code. It
                ' is lowered before the chosen chapter is loaded.
                IgnoreFocusChange = True
                SJLChapters.FocusedRow = liChap
                liChap.Selected = True
                SJLChapters.EnsureVisible(liChap)
                IgnoreFocusChange = False
                DisplayChapterAndFillScenes(CInt(liChap.Name), True)
                ProgressiveNeedsRefreshing = True
            Else
                ' With no chapters there is nothing to load, so the scene list and the current
                ' scene are flagged for later refill and refresh.
                SceneListNeedsRefill = True
                SceneListNeedsRefreshing = True
                CurrentSceneNeedsRefresh = True
            End If

            SJLChapters.DrawGrid()
            SJLChapters.EndUpdate()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Adds each dropped record ID, given as strings from a paste, to every target scene. Nothing
    ''' is added unless DraggingWhat is a character, item or location kind, in either naming form.
    ''' </summary>
    Private Sub ApplyDropToScenes(colScIDs As clsCollection(Of Integer), PastedIDs() As String)
        Dim cScene As clsScene

        If DraggingWhat = eRecord.Char Or DraggingWhat = eRecord.Item Or DraggingWhat = eRecord.Loc Or DraggingWhat = eRecord.erCharacter Or DraggingWhat = eRecord.erItem Or DraggingWhat = eRecord.erLocation Then

            ' Each scene receives all IDs before one Save. Example: 2 scenes and 3 character IDs
            ' make 6 AddCharByID calls and 2 saves.
            For Each ScID As Integer In colScIDs
                cScene = cProject.SceneByID(ScID)
                For idx As Integer = 0 To PastedIDs.Length - 1
                    ' A non-numeric ID makes CInt throw. The exception leaves this method, because
                    ' it has no handler.
                    Dim RecID As Integer = CInt(PastedIDs(idx))
                    If DraggingWhat = eRecord.Char Or DraggingWhat = eRecord.erCharacter Then
                        cScene.AddCharByID(RecID)
                    ElseIf DraggingWhat = eRecord.Item Or DraggingWhat = eRecord.erItem Then
                        cScene.AddItemByID(RecID)
                    ElseIf DraggingWhat = eRecord.Loc Or DraggingWhat = eRecord.erLocation Then
                        cScene.AddLocationByID(RecID)
                    End If
                Next idx
                cScene.Save()
            Next ScID

            ' The drag state is reset only when a drop was applied, but ProcessQueueIfIdle runs in
            ' every case.
            ResetDraggingWhat()
        End If
        ProcessQueueIfIdle()
    End Sub

    ''' <summary>
    ''' Same as the string overload, but takes the record IDs from each dropped row's Key.
    ''' </summary>
    Private Sub ApplyDropToScenes(colScIDs As clsCollection(Of Integer), Data() As clsRow)

        Dim cScene As clsScene

        If DraggingWhat = eRecord.Char Or DraggingWhat = eRecord.Item Or DraggingWhat = eRecord.Loc Or DraggingWhat = eRecord.erCharacter Or DraggingWhat = eRecord.erItem Or DraggingWhat = eRecord.erLocation Then

            For Each ScID As Integer In colScIDs
                cScene = cProject.SceneByID(ScID)
                For idx As Integer = 0 To Data.Length - 1
                    Dim RecID As Integer = CInt(Data(idx).Key)

                    If DraggingWhat = eRecord.Char Or DraggingWhat = eRecord.erCharacter Then
                        cScene.AddCharByID(RecID)
                    ElseIf DraggingWhat = eRecord.Item Or DraggingWhat = eRecord.erItem Then
                        cScene.AddItemByID(RecID)
                    ElseIf DraggingWhat = eRecord.Loc Or DraggingWhat = eRecord.erLocation Then
                        cScene.AddLocationByID(RecID)
                    End If
                Next idx
                cScene.Save()
            Next ScID

            ResetDraggingWhat()
        End If

        ProcessQueueIfIdle()
    End Sub

    Private Sub ListScenes_MouseDown(eventSender As Object, eventArgs As MouseEventArgs)
        ' Set on every mouse down, whichever button is pressed.
        MouseHeldOnSceneList = True
        Try
            If eventArgs.Button = MouseButtons.Left Then
                If ((Control.ModifierKeys And Keys.ShiftKey) Or (Control.ModifierKeys And Keys.LControlKey)) <> 0 Then
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Medium"
    ''' <summary>
    ''' Clears the scene refresh flags and redraws the current scene's tabs.
    ''' </summary>
    Private Sub DisplayCurrentScene()

        Dim ScID As Integer

        CurrentSceneNeedsRefresh = False
        SceneTabsNeedRefresh = False
        ScID = CurrentScID

        ' Layout is suspended around the tab update. ResumeLayout sits outside the Try, so layout
        ' resumes even when UpdateSceneTab throws and the error is logged.
        TabControlScene.SuspendLayout()

        Try
            UpdateSceneTab(ScID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        TabControlScene.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Selects and focuses the chapter that owns the given scene, then loads that chapter with the
    ''' scene passed on as the one to show.
    ''' </summary>
    Private Sub DisplaySpecificSceneAndChapter(ScID As Integer)

        Try
            Dim ThisScene As clsScene = cProject.SceneByID(ScID)
            ' A scene whose ID is -1 ends the method without changing anything.
            If ThisScene.ID = -1 Then Return

            Dim ThisChapterID = ThisScene.BelongsToChID

            ' Nothing is shown unless the new chapter list is in use and already holds a row for
            ' the owning chapter.
            If UseNewChapterList Then
                If SJLChapters.Items.ContainsKey(ThisChapterID.ToString) Then
                    Try
                        IgnoreFocusChange = True
                        SJLChapters.SelectedItems.Clear()

                        SJLChapters.Items.ByID(ThisChapterID).Selected = True
                        SJLChapters.FocusedItem = SJLChapters.Items.ByID(ThisChapterID)
                        IgnoreFocusChange = False
                        DisplayChapterAndFillScenes(ThisChapterID, True, ScID)
                    Catch ex As Exception
                    End Try
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Adds or updates one row per project note, keyed by note ID, with title text and a note icon.
    ''' </summary>
    Private Sub FillProjectNotesSJList()

        Try
            modCharCounts.UpdateScenesPerChar(cProject)
            modCharCounts.UpdateWordsPerChar(cProject)

            Dim liNote As clsRow

            SJLProjectNotes.BeginUpdate()
            For Each note As clsNote In cProject.Notes

                If SJLProjectNotes.Items.ContainsKey(note.ID.ToString) Then
                    liNote = SJLProjectNotes.Items.Item(note.ID.ToString)
                Else
                    liNote = SJLProjectNotes.Add(CStr(note.ID), note.Title)
                End If

                ' Cells are padded to the header's column count, so every row has the same number
                ' of cells as the header.
                While liNote.Cells.Count < SJLProjectNotes.Header.Count
                    liNote.AddCell("")
                End While

                liNote.Tag = note.ID.ToString
                liNote.Text = note.Title
                liNote.Cells(0).IconName = "New_ico_Note_Sml"

            Next note
            SJLProjectNotes.EndUpdate()
            SJLProjectNotes.DrawGrid()
            cDelay.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the character list in place. Existing rows are reused by ID, new characters get
    ''' rows, and rows for removed characters are deleted.
    ''' </summary>
    Private Sub FillProjectCharSJList()
        Try

            ' Scene and word counts per character are recalculated first, because cells 4 and 5
            ' show SceneCount and WordCount.
            modCharCounts.UpdateScenesPerChar(cProject)
            modCharCounts.UpdateWordsPerChar(cProject)

            Dim liCharacter As clsRow
            SJLProjectChars.BeginUpdate()

            For Each character As clsCharacter In cProject.Chars
                If (SJLProjectChars.Items.ContainsKey(character.ID.ToString)) Then
                    liCharacter = SJLProjectChars.Items.Item(character.ID.ToString)
                Else
                    liCharacter = SJLProjectChars.Add(CStr(character.ID), character.Title)
                End If

                ' Padding to the header count makes Cells(1) to Cells(7) indexable. Example: with
                ' an 8-column header, a new row is filled out to 8 cells.
                While liCharacter.Cells.Count < SJLProjectChars.Header.Count
                    liCharacter.AddCell("")
                End While

                liCharacter.Tag = CStr(character.ID)
                liCharacter.Text = character.Title
                ' Characters used as a viewpoint at least once get the viewpoint icon; all others
                ' get the secondary icon.
                If modViewpoints.VPUsedCount(cProject, character.ID) > 0 Then
                    liCharacter.Cells(0).IconName = "New_ico_Char_VP_Sml"
                Else
                    liCharacter.Cells(0).IconName = "New_ico_Char_Secondary_Sml"
                End If
                liCharacter.Cells(1).Text = character.FullName
                liCharacter.Cells(2).Text = character.AKA
                liCharacter.Cells(3).Text = CStr(character.VPSceneCount)
                liCharacter.Cells(4).Text = CStr(character.SceneCount)
                liCharacter.Cells(5).Text = CStr(character.WordCount)
                liCharacter.Cells(6).Text = CStr(character.VPSceneCountUnused)
                liCharacter.Cells(7).Text = character.Tags

            Next character
            ' The loop runs backwards so that deleting a row does not shift rows that are still to
            ' be checked.
            For iRow As Integer = SJLProjectChars.Items.Count - 1 To 0 Step -1
                liCharacter = SJLProjectChars.Items(iRow)
                If Not cProject.Chars.Contains(CInt(liCharacter.Name)) Then
                    SJLProjectChars.DeleteRow(iRow)
                End If
            Next iRow
            SJLProjectChars.EndUpdate()
            SJLProjectChars.DrawGrid()
            cDelay.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the location list on every call, after scene counts per location are
    ''' recalculated.
    ''' </summary>
    Private Sub FillProjectLocSJList()
        Try

            Dim counter As New clsScenesPerLocation
            counter.UpdateScenesPerLocation(cProject)

            SJLProjectLoc.BeginUpdate()
            SJLProjectLoc.Items.Clear()
            For Each cLoc As clsLocation In cProject.Locations
                Dim liLoc As clsRow
                liLoc = SJLProjectLoc.Add(CStr(cLoc.ID), cLoc.Title)
                ' Rows are padded to the column count before Subitems(1) to Subitems(3) are
                ' written.
                While liLoc.Cells.Count < SJLProjectLoc.Columns.Count
                    liLoc.AddCell("")
                End While
                liLoc.Cells(0).IconName = "New_ico_Location_Sml"
                liLoc.Subitems(1).Text = CStr(cLoc.SceneCount)
                ' Line breaks in the description are turned into spaces so the text fits on one
                ' row.
                liLoc.Subitems(2).Text = cText.CRLFToSpaces(cLoc.DescText)
                liLoc.Subitems(3).Text = cLoc.Tags
            Next cLoc

            SJLProjectLoc.EndUpdate()
            SJLProjectLoc.DrawGrid()
            cDelay.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the item list after scene counts per item are recalculated.
    ''' </summary>
    Private Sub FillProjectItemSJList()
        Try
            modScenesPerItem.UpdateScenesPerItem(cProject)
            SJLProjectItems.ClearRows(False)

            For Each ProjectItem As clsItem In cProject.Items

                Dim cRow As clsRow = SJLProjectItems.Add(CStr(ProjectItem.ID), ProjectItem.Title)

                cRow.Tag = CStr(ProjectItem.ID)
                cRow.Cells(0).IconName = "New_ico_Item_Sml"

                ' Cells are appended after the title cell, so their order (scene count,
                ' description, tags) must match the column order.
                cRow.AddCell(CStr(ProjectItem.SceneCount))

                cRow.AddCell(cText.CRLFToSpaces(ProjectItem.DescText))
                cRow.AddCell(ProjectItem.Tags)

            Next
            SJLProjectItems.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the focused note's text and title into the note editor. The editor is prepared by
    ''' SetupNoteForDisplay even when no note is focused.
    ''' </summary>
    Private Sub DisplaySelectedNote()

        Try
            SetupNoteForDisplay()

            If SJLProjectNotes.FocusedItem Is Nothing Then Return

            Dim iNote = CInt(SJLProjectNotes.FocusedItem.Tag)

            With cProject.NoteByID(iNote)

                Me.txtNoteEditor.Text = .DescText
                ' The editor's Tag holds the ID of the note being shown.
                txtNoteEditor.Tag = iNote
                Me.txtNoteTitle.Text = .Title

            End With
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a newly opened project: it restores the last viewed scene, fills the chapter and list
    ''' panes, updates the window title and applies the project's drag lock to the menu.
    ''' </summary>
    Friend Sub DisplayProject()
        Try
            'cProject.LastViewedScID holds the ID of the last-viewed scene.
            If cProject.LastViewedScID <> 0 And CurrentScID <= 0 Then
                ' The saved scene is restored only if no scene is current yet and its ID is still
                ' used in the project.
                If cProject.Scenes.IDUsed(cProject.LastViewedScID) Then
                    CurrentScID = cProject.LastViewedScID
                End If
            End If
            FillChapterList()

            FillSceneCharItemLocLists()
            FillProjectNotesSJList()

            FillLocCharItemListIfSelected()

            UpdateWindowTitle()

            'Let's give this project a once-over with regards to progressive numbers
            ProgressiveNeedsRecount = True

            DisableDragOperationsToolStripMenuItem.Checked = cProject.DragLocked

            ProcessQueueIfIdle()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub EditSelectedScene()
        EditSJLScene()
    End Sub

    ''' <summary>
    ''' Opens the focused scene in the editor. It does nothing if the scene list is empty, nothing
    ''' is focused, or the focused ID is not positive.
    ''' </summary>
    Private Sub EditSJLScene()
        Try
            If NumberScenesInList() = 0 Then Exit Sub
            If SJLScenes.FocusedItem Is Nothing Then Exit Sub

            ' Set to -1 here before EditScene, as the Return-key path also does.
            cProject.CurrentEditorTab = -1
            Dim iScID As Integer = GetFocusedSceneId()

            If iScID > 0 Then
                EditScene(iScID, Nothing)
            End If


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub ListScenes_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles SJLScenes.KeyDown
        Try
            'Cut and paste
            If modMy.MyComputer.Keyboard.CtrlKeyDown Then
                If eventArgs.KeyCode = Keys.X Then
                    eventArgs.Handled = True
                    modMainCutPaste.CutSceneIDs(Me, modMainCutPaste.GetSelectedSceneIDs(Me))
                    SceneListNeedsRefreshing = True
                ElseIf eventArgs.KeyCode = Keys.V Then
                    If modMainCutPaste.Cutting Then
                        modMainCutPaste.PasteIDsToSceneList(Me, cProject, cProject.ChapterThatOwns(CurrentScID).ID)
                    End If
                    eventArgs.Handled = True
                End If
            Else
                ' Without Ctrl, Return opens CurrentScID, with the key press suppressed, and
                ' Escape cancels a pending cut.
                If eventArgs.KeyCode = Keys.Return Then
                    eventArgs.SuppressKeyPress = True
                    If NumberScenesInList() = 0 Then Exit Sub

                    If CurrentScID > 0 Then
                        cProject.CurrentEditorTab = -1
                        EditScene(CurrentScID, Nothing)
                    End If

                ElseIf eventArgs.KeyCode = Keys.Escape Then
                    eventArgs.Handled = True
                    modMainCutPaste.ClearCut(Me)
                    SceneListNeedsRefreshing = True
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Function NumberScenesInList() As Integer
        Return SJLScenes.Items.Count()

    End Function

#End Region

#Region "Large"

    ''' <summary>
    ''' Shows the About window with a register link. The link is built by replacing "PROG" in the
    ''' template with ProgName.
    ''' </summary>
    Public Sub mnuAbout_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAbout.Click

        Try

            Dim AboutForm As New frmAbout()
            Dim RegAddress = Replace("http://www.author.example/PROG_Register.html", "PROG", ProgName)
            AboutForm.ChangeDonateToRegister(RegAddress, ProgName)
            AboutForm.Show()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Public Sub mnuAddCharToScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddCharToScene.Click
        AddCharToSelectedScene()
    End Sub

    Public Sub mnuAddItem_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddItem.Click
        modEditItem.AddEditItems(cProject, True)
    End Sub

    Public Sub mnuAddItemToCurrentScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddItemToCurrentScene.Click
        AddItemToSelectedScene()
    End Sub

    Public Sub mnuAddLocation_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddLocation.Click
        modEditLocation.AddEditLocations(cProject, True)
    End Sub

    Public Sub mnuAddLocToCurrentScene_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuAddLocToCurrentScene.Click
        AddLocationToSelectedScene()
    End Sub

    ''' <summary>
    ''' Returns the ID of the focused chapter row, as read by GetIDFromFocusedNew2.
    ''' </summary>
    Private Function GetFocusedChapterID() As Integer
        Return GetIDFromFocusedNew2(SJLChapters)
    End Function

#End Region

End Class
