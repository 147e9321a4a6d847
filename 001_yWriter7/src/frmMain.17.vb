' Handles main-window events for the project's character, location and item lists, the scene text
' fields, report printing and the pool of scene editor windows. Picking a list entry fills the
' matching description box and keeps the entity ID in that box's Tag, and adding an entity saves
' the project at once. Open scene editors are held in colEditors under the scene ID as a string. A
' finished editor is hidden and moved to colSpareEditors, and EditScene takes from that pool
' before it builds a new frmEditor. Editors report back through SceneEditor_DidSomething, which
' dispatches on the event kind and then starts TimerHandleQ.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Threading
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.App
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.MainFormSubs.modMainDisplay
Imports yWriter7.MainFormSubs.modMainCutPaste

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "methods"

    Private Sub RecommendedBooksOnWritingToolStripMenuItem_Click _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        RecommendedBooksOnWritingToolStripMenuItem.Click
        ' Opens a page on the website through cWWW, with the application title as the query
        ' string.
        cWWW.VisitLorbetoComAu("OtherBooks.html?" & App.Title)
    End Sub

    Private Sub TabProjectChar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TabProjectChar.Click

    End Sub

    Private Sub ListProjectNotes_SelectedIndexChanged _
        (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        SJLProjectNotes.SelectedIndexChanged
        ' Does nothing while IgnoreFocusChange is set or while Shift is held during the selection
        ' change.
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Then Exit Sub
        If SJLProjectNotes.FocusedItem Is Nothing Then
        Else
        End If
    End Sub

    Private Sub ListProjectCharacters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        SJLProjectChars.SelectedIndexChanged
        ' Same guards as the other project lists: suppressed focus changes and Shift-extended
        ' selections are skipped.
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Then Exit Sub
        If SJLProjectChars.FocusedItem Is Nothing Then Exit Sub
        ' The list item's Name holds the character ID as text, and CInt turns it back into the
        ' number used for the lookup.
        FillCharDescText(CInt(SJLProjectChars.FocusedItem.Name))
    End Sub

    Private Sub TabControlMain_SelectedIndexChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
        ' Only the list on the tab now showing is refilled.
        FillLocCharItemListIfSelected()
    End Sub

    ''' <summary>
    ''' Shows a character's description and keeps its ID in the Tag beside the text. If the lookup
    ''' throws, the error is logged and the box keeps its earlier text and Tag.
    ''' </summary>
    Private Sub FillCharDescText(ByVal CharID As Int32)
        Try
            txtCharDesc.Text = cProject.CharByID(CharID).DescText
            txtCharDesc.Tag = CharID
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as FillCharDescText, for a location: the text comes from LocationByID and the
    ''' ID goes into txtLocDesc.Tag.
    ''' </summary>
    Private Sub FillLocDescText(ByVal LocID As Int32)
        Try
            txtLocDesc.Text = cProject.LocationByID(LocID).DescText
            txtLocDesc.Tag = LocID
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for an item: the text comes from ItemByID and the ID goes into txtItemDesc.Tag.
    ''' </summary>
    Private Sub FillItemDescText(ByVal ItemID As Int32)
        Try
            txtItemDesc.Text = cProject.ItemByID(ItemID).DescText
            txtItemDesc.Tag = ItemID
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the selected tab's position with each page's TabIndex and refills the list for
    ''' characters, locations, items or notes that matches. When no page matches, nothing is
    ''' refilled.
    ''' </summary>
    Private Sub FillLocCharItemListIfSelected()
        If TabControlMain.SelectedIndex = TabProjectChar.TabIndex Then
            FillProjectCharSJList()
        End If
        If TabControlMain.SelectedIndex = TabProjectLoc.TabIndex Then
            FillProjectLocSJList()
        End If
        If TabControlMain.SelectedIndex = TabProjectItem.TabIndex Then
            FillProjectItemSJList()
        End If
        If TabControlMain.SelectedIndex = tabProjectNotes.TabIndex Then
            FillProjectNotesSJList()
        End If

    End Sub

    Private Sub SJLProjectItems_SelectedIndexChanged _
    (ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    SJLProjectItems.SelectedIndexChanged
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Then Exit Sub
        If SJLProjectItems.FocusedItem Is Nothing Then Exit Sub
        ' The item's Name carries the item ID as text and is turned back into a number for the
        ' lookup.
        FillItemDescText(CInt(SJLProjectItems.FocusedItem.Name))
    End Sub

    Private Sub ListProjectLocations_SelectedIndexChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles SJLProjectLoc.SelectedIndexChanged
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Then Exit Sub
        If SJLProjectLoc.FocusedItem Is Nothing Then Exit Sub
        ' The location's Name carries the location ID as text and is turned back into a number for
        ' the lookup.
        FillLocDescText(CInt(SJLProjectLoc.FocusedItem.Name))
    End Sub

    ''' <summary>
    ''' Serves both the main menu entry and the list's context-menu entry. The project is saved only
    ''' when AddNewChar returns True.
    ''' </summary>
    Private Sub AddNewCharToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        AddNewCharToolStripMenuItem.Click, _
        AddNewCharToProject.Click
        If AddNewChar(cProject) = True Then
            Try
                SaveProject(False)
            Catch er As Exception
                ' A failed save is logged and shown to the user instead of ending the handler.
                LogAndShow(er, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub AddNewLocToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        AddNewLocToolStripMenuItem.Click, _
        AddNewLocationToProject.Click
        ' Saves only when AddNewLocation returns True, and a failed save is logged and shown.
        If AddNewLocation(cProject, False) Then
            Try
                SaveProject(False)
            Catch er As Exception
                LogAndShow(er, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub AddNewItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        AddNewItemToolStripMenuItem.Click, _
        AddNewItemToProject.Click
        ' Saves only when AddNewItem returns True, and a failed save is logged and shown.
        If AddNewItem(cProject, False) Then
            Try
                SaveProject(False)
            Catch er As Exception
                LogAndShow(er, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the menu state each time it opens. Add needs a non-empty project, Copy needs at least
    ''' one selected row, and Paste needs text on the clipboard.
    ''' </summary>
    Private Sub ctxListProjectChar_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        ctxListProjectChar.Opening
        If cProject.IsEmpty Then
            AddNewCharToProject.Enabled = False
        Else
            AddNewCharToProject.Enabled = True
        End If
        If SJLProjectChars.SelectedItems.Count > 0 Then
            ctxCopyProjectChar.Enabled = True
        Else
            ctxCopyProjectChar.Enabled = False
        End If
        If Clipboard.ContainsText Then
            ctxPasteProjectChar.Enabled = True
        Else
            ctxPasteProjectChar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Copy and Paste are updated here only when the project is not empty. For an empty project
    ''' they keep the state they had when the menu last opened.
    ''' </summary>
    Private Sub ctxListProjectLoc_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        ctxListProjectLoc.Opening
        If cProject.IsEmpty Then
            AddNewLocationToProject.Enabled = False
        Else
            AddNewLocationToProject.Enabled = True
            If SJLProjectLoc.SelectedItems.Count > 0 Then
                ctxCopyProjectLoc.Enabled = True
            Else
                ctxCopyProjectLoc.Enabled = False
            End If
            If Clipboard.ContainsText Then
                ctxPasteProjectLoc.Enabled = True
            Else
                ctxPasteProjectLoc.Enabled = False
            End If
        End If
    End Sub

    Private Sub ctxListProjectItem_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        ctxListProjectItem.Opening
        ' Same rules as the character menu: Add depends on the project, Copy on the selection and
        ' Paste on the clipboard, each checked separately.
        If cProject.IsEmpty Then
            AddNewItemToProject.Enabled = False
        Else
            AddNewItemToProject.Enabled = True
        End If
        If SJLProjectItems.SelectedItems.Count > 0 Then
            ctxCopyProjectItems.Enabled = True
        Else
            ctxCopyProjectItems.Enabled = False
        End If
        If Clipboard.ContainsText Then
            ctxPasteProjectItems.Enabled = True
        Else
            ctxPasteProjectItems.Enabled = False
        End If
    End Sub

    Private Sub CheckForBETAVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        CheckForBETAVersionToolStripMenuItem.Click
        Try
            ' A non-blank project is saved first. TimerUpdate is then stopped before
            ' CheckForUpdate runs with the arguments False and True.
            If cProject.NotBlank Then
                SaveProject(True)
            End If
            TimerUpdate.Enabled = False
            CheckForUpdate(False, True)
        Catch er As Exception
            LogAndShow(er, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        mnuHelp.Click
    End Sub

    Private Sub DisplaySceneGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        mnuSceneGrid.Click
        ' The scene grid opens as a modal dialog over the current project, so the main window
        ' waits until it closes.
        Dim fSceneGrid As New frmSceneGrid(cProject)
        fSceneGrid.ShowDialog()
    End Sub

    Private Sub PrintAllNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PrintAllNotesToolStripMenuItem.Click
        Try
            ' Each report object is built over the current project and passed to DoReport with
            ' default pick options. Errors are only logged, not shown.
            Dim cPrint As New clsPrintNotes(cProject)
            DoReport(cPrint, New clsPickOpts, False)
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PrintScenesPerItemToolStripMenuItem.Click
        Try
            Dim cPrint As New clsPrintScenesPerItem(cProject)
            DoReport(cPrint, New clsPickOpts, False)
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PrintScenesPerLocationToolStripMenuItem.Click
        Try
            Dim cPrint As New clsPrintScenesPerLocation(cProject)
            DoReport(cPrint, New clsPickOpts, False)
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintScenesPerCharacterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        PrintScenesPerCharacterToolStripMenuItem.Click
        Try

            Dim cPrint As New clsPrintScenesPerCharacter(cProject)
            DoReport(cPrint, New clsPickOpts, False)
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        mnuPrint.Click

    End Sub

    Private Sub DeleteOrphanScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        DeleteOrphanScenesToolStripMenuItem.Click
        ' Cancel stops the command before anything is deleted.
        If cLang.TransMsgBox("Delete all scenes which don't belong to any chapters?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Walks from the last index down to 1 so that a deletion never shifts an index still to be
        ' visited. For example, with 5 scenes, deleting index 3 leaves 2 and 1 where they were.
        For Index As Int32 = cProject.SceneCount To 1 Step -1
            Dim Scene As clsScene = cProject.Scenes.ByIndex(Index)
            Dim BelongsToChID As Int32 = Scene.BelongsToChID
            ' A BelongsToChID of zero or less means the scene has no chapter at all.
            If BelongsToChID <= 0 Then
                ' CurrentScID is cleared before the delete so it never points at a removed scene.
                If CurrentScID = Scene.ID Then
                    CurrentScID = -1
                End If
                cProject.DeleteSceneByID(Scene.ID)
            Else
                ' A chapter lookup that yields an ID of zero or less also counts as a missing
                ' chapter, so the scene is treated as an orphan.
                If cProject.ChapterByID(BelongsToChID).ID <= 0 Then
                    If CurrentScID = Scene.ID Then
                        CurrentScID = -1
                    End If
                    cProject.DeleteSceneByID(Scene.ID)
                End If
            End If
        Next

    End Sub

    Private Sub Storyboard_EditScene(ByVal ScID As Int32) Handles Storyboard.EditScene
        ' Storyboard requests take the same path as other edit requests, with no saved window
        ' position.
        EditScene(ScID, Nothing)
    End Sub

    ''' <summary>
    ''' Releases the lock that EditScene put on the scene. Errors are logged and not passed on.
    ''' </summary>
    Private Sub FinishedEdit(ByVal ScID As Int32)
        Try
            cProject.SceneByID(ScID).Unlock()
        Catch Excp As Exception
            cLog.AddAction(Excp, MethodBase.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shows every open editor, restores it from minimised and brings it forward. An error with one
    ''' editor is logged and the loop goes on to the next.
    ''' </summary>
    Public Sub ShowAllSceneEditors()
        For Each fItem As frmEditor In colEditors
            Try
                fItem.Show()
                fItem.WindowState = FormWindowState.Normal
                fItem.BringToFront()
            Catch Excep As Exception
                cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns True once an editor shows the scene. An editor already open for this scene is
    ''' restored. Failing that, a hidden spare editor is reused, and failing that, a new one is
    ''' built and wired to the event handlers. Only the spare and new paths lock the scene.
    ''' </summary>
    Public Function EditScene(ByVal ScID As Int32, Optional ByVal WinParam As clsWinParam = Nothing) As Boolean
        ' Scene IDs of zero or less are rejected with False before any lookup.
        If ScID <= 0 Then Return False

        EditScene = False
        ' A scene flagged EditingExternal is refused with a message, and the function returns the
        ' False set above.
        If cProject.SceneByID(ScID).EditingExternal Then
            cLang.TransMsgBox("You can't edit that scene - it's been opened in an external editor")
            Exit Function
        End If
        Try
            Dim SetWin As Boolean = True
            ' When WinParam is Nothing the editor restores its own window layout; otherwise the
            ' given parameters are applied.
            If WinParam Is Nothing Then SetWin = False
            Dim fEdit As frmEditor
            Dim tStr As String
            ' colEditors is keyed by the scene ID as text; for example, scene 42 is stored under
            ' "42".
            tStr = CStr(ScID)
            If colEditors.Contains(tStr) Then
                fEdit = colEditors.Item(tStr)
                If SetWin = False Then
                    fEdit.RestoreEditorWindow()
                Else
                    fEdit.RestoreEditorWindow(WinParam)
                End If
                fEdit.Show()
            Else
                If colSpareEditors.Count > 0 Then
                    ' Takes the first spare from the 1-based Collection and removes it from the
                    ' pool before using it.
                    fEdit = colSpareEditors.Item(1)
                    colSpareEditors.Remove(1)
                    ' The scene is locked before the editor loads it.
                    cProject.SceneByID(ScID).Lock()
                    If SetWin = False Then
                        fEdit.RestoreEditorWindow()
                    Else
                        fEdit.RestoreEditorWindow(WinParam)
                    End If
                    colEditors.Add(fEdit, tStr)
                    fEdit.EditScene(ScID)
                    fEdit.Show()
                Else
                    cProject.SceneByID(ScID).Lock()
                    fEdit = New frmEditor(cProject, ScID)
                    ' Handlers are attached only when an editor is first built. Spare editors
                    ' already carry theirs, so reusing one adds no duplicate subscriptions.
                    AddHandler fEdit.EditorDidSomething, AddressOf SceneEditor_DidSomething
                    AddHandler fEdit.PickTheme, AddressOf SceneEditor_PickTheme
                    If SetWin = False Then
                        fEdit.RestoreEditorWindow()
                    Else
                        fEdit.RestoreEditorWindow(WinParam)
                    End If

                    colEditors.Add(fEdit, tStr)
                    fEdit.EditScene(ScID)
                    fEdit.Show()

                End If
            End If
            ' Every path ends here: the editor takes over the main window's current find state,
            ' comes to the front, and the main window shows the scene and updates its tab icons.
            fEdit.CurrentFind.CopyFrom(CurrentFind)
            fEdit.BringToFront()
            DisplaySpecificSceneAndChapter(ScID)
            SetSceneTabIcons(cProject.SceneByID(ScID))
            EditScene = True
        Catch Excep As Exception
            ' On any failure the scene is unlocked, its icons are redrawn, and the user is told
            ' before the details are logged.
            EditScene = False
            cProject.SceneByID(ScID).Unlock()
            SetSceneTabIcons(cProject.SceneByID(ScID))
            cLang.TransMsgBox("Couldn't open a scene window")
            cLog.AddWarning("Couldn't create editor for ScID: " & ScID, MethodBase.GetCurrentMethod)
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Central dispatcher for events raised by the editors. TimerHandleQ is started after every
    ''' event, including kinds that no case handles.
    ''' </summary>
    Private Sub SceneEditor_DidSomething(ByVal E As modEditorSubs.IEditorEvent)
        Select Case E.DidWhat
            Case modEditorSubs.EditorDidWhat.CreateNewScene
                CreateNewScene(E.BelongsToChID, E.InsertBeforeScID, E.InsertAfterScID)
            Case modEditorSubs.EditorDidWhat.EditDifferentScene
                fEdit_EditDifferentScene(E)
            Case modEditorSubs.EditorDidWhat.Finished
                SceneEditor_Finished(E.ScID)
            Case modEditorSubs.EditorDidWhat.SettingsChanged
                fEdit_SettingsChanged(E)
        End Select
        TimerHandleQ.Start()
    End Sub

    ''' <summary>
    ''' Unlocks the scene, refreshes its list entry, marks the progressive view for refresh and
    ''' redraws the scene if it is the one on the tab. The editor is then hidden and moved from
    ''' colEditors into the spare pool.
    ''' </summary>
    Private Sub SceneEditor_Finished(ByVal ScID As Int32)
        Dim Nm As String = CStr(ScID)

        Try
            FinishedEdit(ScID)
            UpdateSceneListEntry(ScID)
            ProgressiveNeedsRefreshing = True
            If ScID = TabDisplayedScID Then
                DisplayCurrentScene()
            End If
            If colEditors.Contains(Nm) Then
                Dim fEdit As frmEditor = colEditors.Item(Nm)
                colSpareEditors.Add(fEdit, "")
                colEditors.Remove(Nm)
                fEdit.Hide()
                ' Pending window messages are processed after the editor is hidden.
                cDelay.DoEvents()
            End If
        Catch Excep As Exception
            cLog.AddWarning("Error closing editor for ScID: " & ScID, MethodBase.GetCurrentMethod)
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
        Try
            ' Only when the last editor has closed is the project saved and the main view moved to
            ' this scene. Errors at this stage are shown, not just logged.
            If colEditors.Count = 0 Then
                SaveProject(True, True)
                DisplaySpecificSceneAndChapter(ScID)
            End If
        Catch Excep As Exception
            LogAndShow(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' We need to create a new scene to the chapter.
    ''' </summary>
    ''' <param name="BelongsToChID">Needed to specify where this new scene should go</param>
    ''' <param name="InsertBeforeScID">Needed to specify the exact spot this scene will go in the list</param>
    Public Sub CreateNewScene(ByVal BelongsToChID As Int32, _
                              Optional ByVal InsertBeforeScID As Int32 = -1, _
                              Optional ByVal InsertAfterScID As Int32 = -1)
        ' LibYW7 builds the scene in the chapter at the position set by InsertBeforeScID or
        ' InsertAfterScID, where -1 means not given. A positive ID means it worked: the project is
        ' saved, CurrentEditorTab is reset to -1 and the new scene opens in an editor.
        Try
            Dim Chp As clsChapter = cProject.ChapterByID(BelongsToChID)
            Dim NewSc As Int32 = LibYW7.modChapterScenes.CreateNewScene(cProject, _
                                                                        Chp, _
                                                                         InsertBeforeScID, _
                                                                         InsertAfterScID)
            If NewSc > 0 Then
                SaveProject(False)
                cProject.CurrentEditorTab = -1
                EditScene(NewSc, Nothing)
            End If
        Catch Excep As Exception
            LogAndShow(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Event Specifics"

    Private Sub fEdit_EditDifferentScene(ByVal E As modEditorSubs.IEditorEvent)
        ' The concrete event type is checked before the cast, and a mismatch is logged and
        ' ignored.
        If Not TypeOf E Is modEditorSubs.EditorSwitchedSceneEvent Then
            cLog.Add("Error. fEdit_EditDifferentScene(E As IEditorEvent) - E was not EditorSwitchedSceneEvent")
            Exit Sub
        End If
        Try
            Dim Ev As modEditorSubs.EditorSwitchedSceneEvent = DirectCast(E, modEditorSubs.EditorSwitchedSceneEvent)
            ' The editor's find state is copied back into the main window before the target scene
            ' opens, and EditScene then hands that state on to the target editor.
            CurrentFind.CopyFrom(Ev.CurrentFind)
            If Ev.WinParamSet Then
                EditScene(Ev.ScID, Ev.WindowParam)
            Else
                EditScene(Ev.ScID, Nothing)
            End If

        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Passes a settings change to every open editor except the one that raised it, matched by
    ''' EditingID, then reapplies preview colours, formatting and text direction. Any exception ends
    ''' the update without being logged.
    ''' </summary>
    Private Sub fEdit_SettingsChanged(ByVal E As modEditorSubs.IEditorEvent)
        If Not TypeOf E Is modEditorSubs.EditorChangedSettingsEvent Then
            cLog.Add("Error. fEdit_SettingsChanged(E As IEditorEvent) - E was not EditorChangedSettingsEvent")
            Exit Sub
        End If
        Try
            Dim Ev As modEditorSubs.EditorChangedSettingsEvent = DirectCast(E, modEditorSubs.EditorChangedSettingsEvent)
            Dim EditID As Int32 = E.ScID
            For Each Item2 As frmEditor In colEditors
                If Item2.EditingID <> EditID Then
                    Item2.RefreshSettings()
                End If
            Next
            ApplyColoursToPreviewWindow()
            ApplyFormattingToPreviewWindow()
            ApplyTextDirection()
        Catch Excep As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves fEdit to the position of the first editor in colEditors whose window state is Normal.
    ''' If no editor is Normal, fEdit stays where it is.
    ''' </summary>
    Private Sub Reposition(ByVal fEdit As frmEditor)

        Try
            Dim Count As Int32 = colEditors.Count
            For Index As Int32 = 1 To Count
                Dim tEdit As frmEditor = colEditors.Item(Index)
                If tEdit.WindowState = FormWindowState.Normal Then
                    fEdit.Left = tEdit.Left
                    fEdit.Top = tEdit.Top
                    Exit For
                End If
            Next
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Compares dates only, so the time of day plays no part. A last full backup seven or more days
    ''' ago shows the button in red; four to six days ago shows it without changing its colour;
    ''' anything newer hides it. For example, with today the 10th, a backup on the 3rd gives red and
    ''' one on the 5th gives visible.
    ''' </summary>
    Private Sub UpdateBackupButton()
        If cProject.LastFullBackup.Date <= Now.Date.AddDays(-7) Then
            tssBackupButton.Visible = True
            tssBackupButton.ForeColor = Color.Red
        ElseIf cProject.LastFullBackup.Date <= Now.Date.AddDays(-4) Then
            tssBackupButton.Visible = True
        Else
            tssBackupButton.Visible = False
        End If
    End Sub

    Private Sub txtDesc_LinkClicked(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles _
        txtDesc.LinkClicked
        ' Clicked links in the description open through cWWW, using the link text as the address.
        cWWW.WebSiteVisit(e.LinkText)
    End Sub

    Private Sub txtDesc_LostFocus(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtDesc.LostFocus
        UpdateDescInScene()
    End Sub

    ''' <summary>
    ''' A displayed scene ID of zero or less means no scene is shown, so nothing is written.
    ''' Otherwise the text is saved only when it differs from the scene's stored description, and
    ''' then the tab icons are refreshed.
    ''' </summary>
    Private Sub UpdateDescInScene()
        Dim ScID As Int32 = TabDisplayedScID
        If ScID <= 0 Then
            Exit Sub
        End If
        Dim Sc As clsScene = cProject.SceneByID(ScID)
        If Sc.DescText = txtDesc.Text Then
            Exit Sub
        End If
        Sc.DescText = txtDesc.Text
        SetSceneTabIcons(Sc)
    End Sub

    Private Sub txtDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtDesc.TextChanged

    End Sub

    Private Sub txtSceneNotes_LinkClicked _
    (ByVal Sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles _
    txtSceneNotes.LinkClicked
        cWWW.WebSiteVisit(e.LinkText)
    End Sub

    Private Sub txtSceneNotes_LostFocus(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles _
    txtSceneNotes.LostFocus
        UpdateNotesInScene()
    End Sub

    Private Sub txtGoal_LostFocus(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles _
    txtGoal.LostFocus
        UpdateGoalsInScene()
    End Sub

    ''' <summary>
    ''' Same rule as the description: nothing is written without a displayed scene or when the notes
    ''' already match.
    ''' </summary>
    Private Sub UpdateNotesInScene()
        Dim ScID As Int32 = TabDisplayedScID
        If ScID <= 0 Then
            Exit Sub
        End If
        Dim Sc As clsScene = cProject.SceneByID(ScID)
        If Sc.Notes = txtSceneNotes.Text Then
            Exit Sub
        End If
        Sc.Notes = txtSceneNotes.Text
        SetSceneTabIcons(Sc)
    End Sub

    ''' <summary>
    ''' Unlike the description and notes, the goal is compared with the box's Tag rather than the
    ''' stored scene value. Tag is set to the saved text, so a second LostFocus with no edits writes
    ''' nothing.
    ''' </summary>
    Private Sub UpdateGoalsInScene()
        Dim ScID As Int32 = TabDisplayedScID
        If ScID <= 0 Then
            Exit Sub
        End If
        Dim Sc As clsScene = cProject.SceneByID(ScID)
        If CStr(txtGoal.Tag) = txtGoal.Text Then
            Exit Sub
        End If
        Sc.Goal = txtGoal.Text
        txtGoal.Tag = txtGoal.Text
        SetSceneTabIcons(Sc)
    End Sub

    ''' <summary>
    ''' Same Tag-based change check as the goal field, writing the Conflict value and refreshing the
    ''' icons.
    ''' </summary>
    Private Sub txtConflict_LostFocus(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles _
    txtConflict.LostFocus
        Dim ScID As Int32 = TabDisplayedScID
        If ScID <= 0 Then
            Exit Sub
        End If
        Dim Sc As clsScene = cProject.SceneByID(ScID)
        If CStr(txtConflict.Tag) = txtConflict.Text Then
            Exit Sub
        End If
        Sc.Conflict = txtConflict.Text
        txtConflict.Tag = txtConflict.Text
        SetSceneTabIcons(Sc)
    End Sub

    ''' <summary>
    ''' Same Tag-based change check as the goal field, writing the Outcome value and refreshing the
    ''' icons.
    ''' </summary>
    Private Sub txtOutcome_LostFocus(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles _
    txtOutcome.LostFocus
        Dim ScID As Int32 = TabDisplayedScID
        If ScID <= 0 Then
            Exit Sub
        End If
        Dim Sc As clsScene = cProject.SceneByID(ScID)
        If CStr(txtOutcome.Tag) = txtOutcome.Text Then
            Exit Sub
        End If
        Sc.Outcome = txtOutcome.Text
        txtOutcome.Tag = txtOutcome.Text
        SetSceneTabIcons(Sc)
    End Sub

#End Region

    Private Sub ListScenes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Skipped during suppressed focus changes, Shift selections, or when more than one scene
        ' is selected, so only a single selection updates the scene tab.
        If IgnoreFocusChange Or MyComputer.Keyboard.ShiftKeyDown Or GetSelectedSceneIDs(Me).Count > 1 Then
            Exit Sub
        End If
        cLog.AddIfTrue(EXTRALOGGING, MethodBase.GetCurrentMethod.Name)
        Try
            ' While MouseHeldOnSceneList is set, the selection change leaves CurrentScID and the
            ' tab as they are.
            If MouseHeldOnSceneList Then
                cLog.AddIfTrue(EXTRALOGGING, "Mouse held down. Skipping.")
                Exit Sub
            End If
            ' The focused scene becomes CurrentScID and its details are loaded into the scene tab.
            CurrentScID = GetFocusedSceneId()
            UpdateSceneTab(CurrentScID)
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub FindClicked()
        Try
            ' With no search string entered yet, the find window opens; otherwise the stored
            ' search runs again.
            If CurrentFind.EnteredSearchString = "" Then
                ShowFind()
            Else
                DoFind()
            End If
        Catch Excep As Exception
            cLog.AddAction(Excep, MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
