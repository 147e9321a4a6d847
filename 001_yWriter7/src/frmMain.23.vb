' Handles the main form's context menus, keys, clicks and drag-and-drop for the character, item,
' location, note and chapter lists, applying each action to the scene or chapter data of cProject.
' A shared SJList context menu serves many lists, so every handler first asks WhichSJListClicked
' which list fired and branches on that list. Dragging is split over several events: ItemDrag sets
' DraggingWhat and stores the rows in DragHandler, DragOver reads DraggingWhat to choose the
' effect, and the drop handlers read both, then set DraggingWhat to 99. Many handlers do not
' redraw straight away but set flags such as ChapterListNeedsRefreshing, SceneListNeedsRefill or
' CurrentSceneNeedsRefresh for later processing.
Imports System.ComponentModel
Imports LibSpacejock
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7

Imports yWriter7.MainFormSubs.modMainCutPaste
Imports yWriter7.MainFormSubs.modMainDisplay
Imports yWriter7.YWSubs.modSubs

Partial Class frmMain

#Region "Context Menu Handlers"

    ''' <summary>
    ''' Removes the selected characters, items or locations from the current scene and then saves
    ''' the scene once. The loop runs from the last selected row to the first because the character
    ''' branch deletes rows from the list as it goes, and going backwards keeps the indexes of the
    ''' rows still to be read valid.
    ''' </summary>
    Private Sub ctxRemoveSJ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxRemoveSJ.Click
        Try
            Dim sceneID As Integer = CurrentScID
            ' An ID of zero or less means no scene is current, so there is nothing to remove from.
            If sceneID <= 0 Then Exit Sub
            ' A scene that is open for editing is left untouched and the user is told why.
            If Locked(sceneID) Then
                cLang.TransMsgBox("Cannot change scene, it's being edited.")
                Exit Sub
            End If
            Dim vp As Boolean
            ' Collects the removed character IDs so the new viewpoint search below can skip them,
            ' even if their rows are still in SJLCharUsed.
            Dim removedIDs As New System.Collections.Generic.List(Of Integer)
            Dim sj As SJList = WhichSJListClicked(sender)
            For i As Integer = sj.SelectedItems.Count() - 1 To 0 Step -1 ' loop through selected items
                ' Val gives 0 for a tag with no leading digits, so a bad tag passes 0 to the
                ' remove calls instead of throwing.
                Dim idRemove As Integer = CInt(Val(sj.SelectedItems(i).Tag)) ' Get the id of the selected item
                If sj.Equals(SJLItemsAll) Or sj.Equals(SJLItemsUsed) Then
                    cProject.SceneByID(sceneID).RemoveItemByID(idRemove)
                ElseIf sj.Equals(SJLCharAll) Or sj.Equals(SJLCharUsed) Then
                    ' Only flags the viewpoint loss here; the replacement is chosen after every
                    ' removal is done, so it cannot pick a character removed later in the same
                    ' loop.
                    If cProject.SceneByID(sceneID).ViewPointID() = idRemove Then vp = True
                    cProject.SceneByID(sceneID).RemoveCharByID(idRemove)
                    removedIDs.Add(idRemove)
                    sj.DeleteRow(sj.SelectedItems(i).Index)
                ElseIf sj.Equals(SJLLocAll) Or sj.Equals(SJLLocUsed) Then
                    cProject.SceneByID(sceneID).RemoveLocationByID(idRemove)
                End If
            Next i

            ' When the removed character was the viewpoint, the first row of SJLCharUsed that was
            ' not removed becomes viewpoint; otherwise 0 leaves the scene without one.
            If vp Then ' Viewpoint Has Been Deleted - need to redefine it
                ' Note the second character becomes viewpoint, could be alphabetical.
                Dim newVP As Integer = 0
                ' Example: SJLCharUsed holds 5, 8 and 9, and 5 (the viewpoint) and 8 are removed,
                ' so the loop skips both and 9 becomes viewpoint.
                For k As Integer = 0 To SJLCharUsed.Items.Count() - 1
                    Dim cid As Integer = CInt(Val(SJLCharUsed.Items(k).Tag))
                    If Not removedIDs.Contains(cid) Then
                        newVP = cid
                        Exit For
                    End If
                Next k
                cProject.SceneByID(sceneID).SetViewpointByID(newVP)
            End If

            ' A single save after the loop writes every removal and any viewpoint change together;
            ' any exception is only logged.
            cProject.SceneByID(sceneID).Save()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the editor that matches the clicked list's record kind, including the project-wide
    ''' lists; a list that fits none of the three groups, such as notes, does nothing.
    ''' </summary>
    Private Sub ctxEditSJ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxEditSJ.Click
        Try
            Dim sj As SJList = WhichSJListClicked(sender)
            If sj.Equals(SJLCharUsed) Or sj.Equals(SJLProjectChars) Or sj.Equals(SJLCharAll) Then
                EditSelectedCharacter(sj)
            ElseIf sj.Equals(SJLItemsUsed) Or sj.Equals(SJLItemsAll) Or sj.Equals(SJLProjectItems) Then
                EditSelectedItem(sj)
            ElseIf sj.Equals(SJLLocUsed) Or sj.Equals(SJLLocAll) Or sj.Equals(SJLProjectLoc) Then
                EditSelectedLocation(sj)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the add routine for the clicked list's record kind, then saves the whole project.
    ''' Only the save is inside the Try, so its failure is logged and shown to the user.
    ''' </summary>
    Private Sub ctxAddNewSJ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxAddNewSJ.Click
        Dim sj As SJList = WhichSJListClicked(sender)

        If sj.Equals(SJLCharAll) Or sj.Equals(SJLCharUsed) Then
            modEditChar.AddNewChar(cProject)
        ElseIf sj.Equals(SJLItemsAll) Or sj.Equals(SJLItemsUsed) Then
            modEditItem.AddNewItem(cProject, False)
        ElseIf sj.Equals(SJLLocAll) Or sj.Equals(SJLLocUsed) Then
            modEditLocation.AddNewLocation(cProject, False)
        End If


        Try
            SaveProject(False)
        Catch ex As Exception
            modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Adds every selected record from the clicked list to every selected scene. When a character
    ''' is added to a scene without a viewpoint, it becomes the viewpoint. Example: selecting
    ''' characters 3 and 7 for a scene with no viewpoint makes 3 the viewpoint, because 7 then finds
    ''' the viewpoint already set.
    ''' </summary>
    Private Sub ctxAddToAllSelectedScenes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxAddToAllSelectedScenes.Click
        Try
            Dim j As Integer
            Dim s As clsScene
            For Each sid As Integer In GetSelectedSceneIDs(Me)
                s = cProject.SceneByID(sid)

                Dim sj As SJList = WhichSJListClicked(sender)
                For i As Integer = 0 To sj.SelectedItems.Count() - 1
                    ' Unlike the removal handler, this converts the tag with CInt, so a tag that
                    ' is not numeric throws; the Catch below logs the error and the remaining
                    ' scenes are not processed.
                    j = CInt(sj.SelectedItems(i).Tag)  'Get the id of the selected item
                    If sj.Equals(SJLItemsAll) Or sj.Equals(SJLItemsUsed) Then
                        s.AddItemByID(j)
                    ElseIf sj.Equals(SJLCharAll) Or sj.Equals(SJLCharUsed) Then
                        s.AddCharByID(j)
                        If s.ViewPointID() <= 0 Then s.SetViewpointByID(j)
                    ElseIf sj.Equals(SJLLocAll) Or sj.Equals(SJLLocUsed) Then
                        s.AddLocationByID(j)
                    End If
                Next i

                ' The scene rows in SJLScenes are keyed by the scene ID as a string. The used
                ' lists are refilled only when the row update returns True.
                If UpdateListItemFromSceneNew(SJLScenes.Items(sid.ToString), sid, True) Then
                    cFill.FillPresent(cProject, eRecord.items, sid, SJLItemsUsed, False, True, True)
                    cFill.FillPresent(cProject, eRecord.characters, sid, SJLCharUsed, False, False, True)
                    cFill.FillPresent(cProject, eRecord.locations, sid, SJLLocUsed, False, False, True)
                End If
            Next
            ' Flags the current scene for a later redraw instead of redrawing it here.
            CurrentSceneNeedsRefresh = True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Serialises the selected records of the clicked list with modPackage.Copy and puts the
    ''' resulting text on the clipboard. Keys must be numeric because each one is passed through
    ''' CInt. If there are no selected keys, or the list matches no branch, the clipboard is left as
    ''' it was.
    ''' </summary>
    Private Sub ctxCopySJ_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ctxCopySJ.Click, ctxCopyProjectChar.Click, ctxCopyProjectLoc.Click, ctxCopyProjectNote.Click
        Dim sj As SJList = WhichSJListClicked(sender)
        Dim ids As New clsCollection(Of Integer)
        Dim keys() As String = sj.SelectedKeys()
        If keys IsNot Nothing Then
            For i As Integer = 0 To keys.Length - 1
                ids.Add(CInt(keys(i)), "", Nothing, Nothing)
            Next
            If ids.Count() > 0 Then
                If sj.Equals(SJLCharUsed) Or sj.Equals(SJLCharAll) Or sj.Equals(SJLProjectChars) Then
                    Clipboard.SetText(modPackage.Copy(cProject, eRecord.characters, ids))
                ElseIf sj.Equals(SJLItemsUsed) Or sj.Equals(SJLItemsAll) Then
                    Clipboard.SetText(modPackage.Copy(cProject, eRecord.items, ids))
                ElseIf sj.Equals(SJLLocUsed) Or sj.Equals(SJLLocAll) Or sj.Equals(SJLProjectLoc) Then
                    Clipboard.SetText(modPackage.Copy(cProject, eRecord.locations, ids))
                ElseIf sj.Equals(SJLProjectNotes) Then
                    Clipboard.SetText(modPackage.Copy(cProject, eRecord.notes, ids))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pastes clipboard text into the project as the record kind of the clicked list.
    ''' modPaste.Paste returns False when the data does not fit that kind, and a list outside every
    ''' branch also counts as a failure. The type name from GetPasteType is used only in the
    ''' messages to the user.
    ''' </summary>
    Private Sub ctxPasteSJ_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ctxPasteSJ.Click, ctxPasteProjectChar.Click, ctxPasteProjectLoc.Click, ctxPasteProjectNote.Click
        Dim sj As SJList = WhichSJListClicked(sender)
        If Clipboard.ContainsText Then
            Dim sXML As String = Clipboard.GetText
            Dim st As String = modPaste.GetPasteType(cProject, sXML)
            Dim failed As Boolean

            If sj.Equals(SJLCharUsed) Or sj.Equals(SJLCharAll) Or sj.Equals(SJLProjectChars) Then
                If Not modPaste.Paste(cProject, eRecord.characters, sXML) Then failed = True
            ElseIf sj.Equals(SJLItemsUsed) Or sj.Equals(SJLItemsAll) Then
                If Not modPaste.Paste(cProject, eRecord.items, sXML) Then failed = True
            ElseIf sj.Equals(SJLLocUsed) Or sj.Equals(SJLLocAll) Or sj.Equals(SJLProjectLoc) Then
                If Not modPaste.Paste(cProject, eRecord.locations, sXML) Then failed = True
            ElseIf sj.Equals(SJLProjectNotes) Then
                If Not modPaste.Paste(cProject, eRecord.notes, sXML) Then failed = True
            Else
                failed = True
            End If

            If failed Then
                MsgBox("Unable to paste '" & st & "' data here. Please check you are matching the data to the destination. (E.g. paste characters to a character list.)")
            Else
                ' The data type name is put into sentence case and "(s)" is added, so one message
                ' serves both single and multiple records.
                MsgBox(cText.SentenceCase(st) & "(s) from the clipboard have been pasted into your project")
            End If
        Else
            MsgBox("The clipboard is empty")
        End If
    End Sub


#End Region

#Region "SuperList Handlers"

    ''' <summary>
    ''' Pressing Delete removes the selected items from the scene shown on the tab
    ''' (TabDisplayedScID), which is not necessarily CurrentScID.
    ''' </summary>
    Private Sub SJLItemsUsed_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SJLItemsUsed.KeyUp
        If e.KeyCode = Keys.Delete Then
            RemoveSelectionsFromScene(cProject, TabDisplayedScID, eRecord.items, SJLItemsUsed)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the shared context menu. Every dropdown entry is disabled first, and only the
    ''' entries that fit the clicked list and the current selection are turned back on. An empty
    ''' project leaves them all disabled.
    ''' </summary>
    Private Sub ctxSJLRC_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ctxSJLRC.Opening

        cMenuSubs.DisableDropdownItems(ctxSJLRC)

        If Not cProject.IsEmpty() Then
            Try
                Dim sj As SJList = WhichSJListClicked(sender)

                ' Edit needs only a selected row. Remove, copy and add-to-scenes also need at
                ' least one selected scene.
                If sj.SelectedItems.Count() > 0 Then
                    ctxEditSJ.Enabled = True
                    If GetSelectedSceneIDs(Me).Count() > 0 Then
                        ctxRemoveSJ.Enabled = True
                        ctxSetVPSJ.Enabled = True
                        ctxCopySJ.Enabled = True
                        ctxAddToAllSelectedScenes.Enabled = True
                    End If
                End If
                ctxAddNewSJ.Enabled = True

                If Clipboard.ContainsText() Then
                    ctxPasteSJ.Enabled = True
                End If

                ' Set-viewpoint starts hidden and disabled for every list, and the check below
                ' shows it only on the used-characters list.
                ctxSetVPSJ.Visible = False
                ctxSetVPSJ.Enabled = False
                ' Adding to all selected scenes is offered only on the All lists, where records
                ' are picked from the full project set.
                If sj.Equals(SJLLocAll) Or sj.Equals(SJLItemsAll) Or sj.Equals(SJLCharAll) Then
                    ctxAddToAllSelectedScenes.Visible = True
                Else
                    ctxAddToAllSelectedScenes.Visible = False
                End If

                ' Setting a viewpoint is offered only when the used-characters list has more than
                ' one row and a scene is selected.
                If sj.Items.Count() > 1 Then
                    If sj.Equals(SJLCharUsed) Then
                        If GetSelectedSceneIDs(Me).Count() > 0 Then
                            ctxSetVPSJ.Visible = True
                            ctxSetVPSJ.Enabled = True
                        End If
                    End If
                End If

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A drop on an All list is handled with the Move effect, and the selected scene IDs and the
    ''' kind being dragged are passed to HandleRecordsDrop. DraggingWhat is then set to 99 so that a
    ''' later DragOver does not read the kind from this finished drag.
    ''' </summary>
    Private Sub SJLCharAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLCharAll.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

    Private Sub SJLItemsAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLItemsAll.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

    Private Sub SJLLocAll_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLLocAll.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

    ''' <summary>
    ''' A drop on a Used list is handled with the Copy effect; in every other way it matches the
    ''' All-list drops above.
    ''' </summary>
    Private Sub SJLCharUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLCharUsed.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

    Private Sub SJLItemsUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLItemsUsed.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

    Private Sub SJLLocUsed_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLLocUsed.DragDrop
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, GetSelectedSceneIDs(Me), cProject, DraggingWhat)
        DraggingWhat = 99

    End Sub

#End Region

#Region "SuperLists"

    ''' <summary>
    ''' Shows the newly selected chapter only for a plain single selection. The handler skips the
    ''' change while IgnoreFocusChange is set, while Shift is held for a range selection, or when
    ''' several rows are selected. BeginInvoke makes the display run after this event returns, and
    ''' if it throws, IgnoreFocusChange is cleared.
    ''' </summary>
    Private Sub SJLChapters_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SJLChapters.SelectedIndexChanged
        If IgnoreFocusChange Or modMy.MyComputer.Keyboard.ShiftKeyDown Or SJLChapters.SelectedItems.Count() > 1 Then Exit Sub

        Try
            BeginInvoke(New Action(AddressOf DoChapSelIndexChangedNew))
        Catch
            IgnoreFocusChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets the search position to the focused chapter. The scene index is 1 when the chapter has
    ''' scenes and -1 when it has none. The chapter is shown again only when the single selected
    ''' row's name differs from the focused chapter's ID.
    ''' </summary>
    Private Sub SJLChapters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SJLChapters.Click
        'Update Scene List
        If FocusedChapter() Is Nothing Then Exit Sub
        SearchChapterIndex = SJLChapters.FocusedItem.Index
        If FocusedChapter().SceneCount > 0 Then
            SearchSceneIndex = 1
        Else
            SearchSceneIndex = -1
        End If

        If SJLChapters.SelectedItems.Count() = 1 Then
            If SJLChapters.SelectedItems(0).Name() <> GetFocusedChapterID().ToString() Then
                DisplayChapterAndFillScenes(GetFocusedChapterID(), True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+X marks the selected chapters as cut and Ctrl+V pastes them at the first selected
    ''' chapter. Escape clears the cut marks. Each of these sets e.Handled and flags the chapter
    ''' list for a refresh instead of redrawing it.
    ''' </summary>
    Private Sub SJLChapters_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SJLChapters.KeyDown
        If modMy.MyComputer.Keyboard.CtrlKeyDown() Then
            If e.KeyCode = Keys.X Then
                CutChapterIDs(Me, GetSelectedChapterIDs(Me))
                ChapterListNeedsRefreshing = True
                e.Handled = True
            ElseIf e.KeyCode = Keys.V Then
                Dim id As Integer = -1
                'Default to pasting as first chapter.
                If SJLChapters.SelectedItems.Count() > 0 Then id = CInt(SJLChapters.SelectedItems(0).Name())
                MainFormSubs.modMainCutPaste.PasteIDsToChapterList(Me, cProject, id)
                e.Handled = True
            End If
        End If
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            ClearCut(Me)
            ChapterListNeedsRefreshing = True
        End If
    End Sub

    ''' <summary>
    ''' Delete is acted on at key-up, and SuppressKeyPress stops the list from processing the key
    ''' any further.
    ''' </summary>
    Private Sub SJLChapters_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SJLChapters.KeyUp
        Try
            If e.KeyCode = Keys.Delete Then
                e.SuppressKeyPress = True
                RemoveSelectedChaptersNew()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' A double-click opens the editor for the selected chapter.
    ''' </summary>
    Private Sub SJLChapters_MouseDoubleclick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SJLChapters.MouseDoubleclick
        EditSelectedChapter()
    End Sub

    Private Sub SJLChapters_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLChapters.DragDrop
        HandleChapterDrop(sender, e, DragDropEffects.Move)
    End Sub

    Private Sub SJLChapters_DragLeave(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLChapters.DragLeave
    End Sub

    ''' <summary>
    ''' Decides the drag effect over the chapter list and scrolls it during the drag. Undefined
    ''' drags and notes are refused; chapters and scenes move, and other records copy. The row under
    ''' the pointer becomes the only selection. When that row is the top or bottom visible row, the
    ''' neighbouring row is brought into view so the list scrolls. Example: client height 200 and
    ''' row height 20 give 10 rows, so with top index 4 the bottom index is 4+10-1=13. Hovering on
    ''' row 4 shows row 3, and hovering on row 13 shows row 14.
    ''' </summary>
    Private Sub SJLChapters_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLChapters.DragOver
        Try
            If (DraggingWhat = eRecord.undefined Or DraggingWhat = eRecord.notes) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' Check that the data is the correct type (text)
            If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
                If DraggingWhat = eRecord.chapters Or DraggingWhat = eRecord.scenes Then
                    e.Effect = DragDropEffects.Move
                Else
                    e.Effect = DragDropEffects.Copy
                End If
                SJLChapters.DeselectAll(True)

                Dim selectedIndex, dropIndex, topIndex, bottomIndex As Integer
                Dim dropItem As clsRow
                Dim pt As Point = Me.SJLChapters.PointToClient(New Point(e.X, e.Y))
                dropItem = SJLChapters.GetItemAt(pt.X, pt.Y)
                ' Over empty space below the last row there is no target, so the drop is refused.
                If dropItem Is Nothing Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                selectedIndex = dropItem.Index 'First visible row is zero etc
                dropIndex = selectedIndex
                topIndex = SJLChapters.TopItem().Index
                bottomIndex = topIndex + (SJLChapters.ClientSize.Height \ dropItem.Bounds.Height) - 1
                'Adjust drop index for DebugItem
                If selectedIndex = topIndex Then
                    If topIndex > 0 Then  ' Not already at top
                        dropIndex = selectedIndex - 1
                    End If
                ElseIf selectedIndex = bottomIndex Then
                    If bottomIndex < SJLChapters.Items.Count() Then  ' Not already at bottom
                        dropIndex = selectedIndex + 1
                    End If
                End If
                ' Marking the row under the pointer must not show that chapter (which ends the drag).
                IgnoreFocusChange = True
                dropItem.Selected = True
                IgnoreFocusChange = False
                'Restore the dropIndex to same place after scrolling down.
                Try
                    ' The short sleeps and forced event processing around EnsureVisible pace the
                    ' scrolling and let the list repaint between DragOver calls.
                    cDelay.Sleep(50)
                    cDelay.DoEventsForced()
                    SJLChapters.EnsureVisible(SJLChapters.Items(dropIndex))
                    cDelay.Sleep(50)
                    cDelay.DoEventsForced()
                Catch ex2 As Exception
                    'This can still throw an error for insufficient stack even though DoEvents is called.
                    'Just ignore it.
                End Try

            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Pressing Delete in the project notes list deletes the selected notes.
    ''' </summary>
    Private Sub SJLProjectNotes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SJLProjectNotes.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                DeleteSelectedNotes()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a drop on the chapter list, using the rows stored in DragHandler when the drag
    ''' started and the chapter row under the pointer as the target. Scenes are moved into the
    ''' target chapter, chapters are reordered, and records are added to every scene of the selected
    ''' chapters. A drop outside any row exits before the queue is processed.
    ''' </summary>
    Private Sub HandleChapterDrop(ByVal sender As Object, ByVal e As DragEventArgs, ByVal effect As DragDropEffects)
        Dim rows() As clsRow = DragHandler.ReadDraggingRows()
        Dim sl As SJList = DragHandler.LocalSourceList
        Dim sj As SJList = CType(sender, SJList)
        Dim origId, id, dropId As Integer

        Dim pt As Point = Me.SJLChapters.PointToClient(New Point(e.X, e.Y))
        Dim dropItem As clsRow = SJLChapters.GetItemAt(pt.X, pt.Y)
        If dropItem Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        dropId = CInt(dropItem.Key)
        If DraggingWhat = eRecord.scenes Then

            ' Each scene is taken out of its old chapter, added to the target chapter, linked back
            ' to it through BelongsToChID and stamped with the current time.
            For i As Integer = 0 To rows.Length - 1
                id = CInt(rows(i).Key)
                origId = cProject.SceneByID(id).BelongsToChID

                RemoveSceneFromChapterSKIPTRASH(cProject, origId, id)

                AddSceneToChapter(cProject, dropId, id)
                cProject.SceneByID(id).BelongsToChID = dropId
                cProject.SceneByID(id).MarkUpdated(Now())
            Next

            ' origId holds the old chapter of the last dragged scene, so the refresh flags are set
            ' only when that chapter and the target both have positive IDs.
            If origId > 0 And dropId > 0 Then
                ChapterListNeedsRefreshing = True
                SceneListNeedsRefill = True
                ProgressiveNeedsRecount = True
            End If

        ElseIf DraggingWhat = eRecord.chapters Then   'so chapters cannot be dropped onto a scene. 
            If rows.Length > 0 Then
                origId = CInt(rows(0).Key) 'First row
                ' The first dragged chapter's position decides the direction. Moving down runs
                ' through the rows in reverse, and moving up runs through them forwards, with each
                ' row passed to ChangeSortOrder against the target chapter. ResortChapters then
                ' brings the chapter order up to date.
                If cProject.ChapterIndex(origId) < cProject.ChapterIndex(dropId) Then 'moving down
                    For i As Integer = rows.Length - 1 To 0 Step -1
                        id = CInt(rows(i).Key)
                        cProject.Chapters.ChangeSortOrder(id, dropId)
                    Next
                Else
                    For i As Integer = 0 To rows.Length - 1 'moving up
                        id = CInt(rows(i).Key)
                        cProject.Chapters.ChangeSortOrder(id, dropId)
                    Next 'needed to reorder chapters
                End If

                modSorting.ResortChapters(cProject)
                ChapterListNeedsRefill = True
            End If

        ElseIf DraggingWhat = eRecord.characters Or DraggingWhat = eRecord.items Or DraggingWhat = eRecord.locations Or DraggingWhat = eRecord.erCharacter Or DraggingWhat = eRecord.erItem Or DraggingWhat = eRecord.erLocation Then        'a character is being dragged as a proxy for allcharacters
            Dim sceneIDs As New clsCollection(Of Integer)
            Dim ch As clsChapter
            SJLChapters.Items(dropId.ToString()).Selected = True
            For Each chID As Integer In GetSelectedChapterIDs(Me)

                ch = cProject.ChapterByID(chID)
                For Each scID As Integer In ch.SceneIDs
                    sceneIDs.Add(scID, "", Nothing, Nothing)
                Next scID

            Next chID

            ApplyDropToScenes(sceneIDs, rows)

        Else
            ' Unknown data is logged as a warning, and the queue below is still processed.
            cLog.AddWarning("Attempt to drag/drop unknown data onto chapter list - failed", System.Reflection.MethodBase.GetCurrentMethod)
        End If
        ProcessQueueIfIdle()
    End Sub

    ''' <summary>
    ''' Starts a character drag from the used-characters list. Recording the kind and storing the
    ''' rows here is what lets the DragOver and drop handlers know what is being dragged.
    ''' </summary>
    Private Sub SJLCharUsed_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLCharUsed.ItemDrag
        Try
            DraggingWhat = eRecord.characters

            DragHandler.StoreDraggingRows(CType(sender, SJList))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
