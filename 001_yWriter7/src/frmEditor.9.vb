' The editor form's context-menu text actions, save and navigation buttons, and the upkeep of its
' combos and its character, location and item lists are handled here. Project notifications from
' cProject.DidSomething are only queued in colUpdateQ. ProcessQueue later drains that queue, sends
' each update by record type to ChapterEvent, SceneEvent, ItemEvent, CharacterEvent or
' LocationEvent, and these route added, changed, moved and saved to the Added* and Saved* refresh
' routines. Navigation wraps between the last and first chapters and sets SuppressComboChange
' around its own combo changes so selection handlers stay quiet. Whole-text edits of txtMain are
' bracketed by BeforeChanges and AfterChanges, with ChangeStack counting the nested calls.
Imports System.Drawing.Imaging
Imports System.Web
Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibSpacejockControls.CustomControls
Imports yWriter7.YWSubs

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form
#Region "Events"
#End Region
#Region "Private Properties"
#End Region
#Region "Windows Form Designer generated code"

#End Region
#Region "Link Delegates"
    ''' <summary>
    ''' Cleans punctuation from the selected text and trims it before adding it to the custom
    ''' dictionary, then collapses the selection and reruns SpellCheck with the new entry in place.
    ''' Errors are logged and also shown to the user.
    ''' </summary>
    Private Sub ctxAddToDict_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxAddToDict.Click
        Try
            Dim theword As String = txtMain.SelectedText

            theword = cSpell.CleanPunctuationF(theword)
            theword = LibSpacejock.Compat.CompatStd.Trim(theword)
            cSpell.AddWordToCustomDict(theword)
            txtMain.SelectionLength = 0
            SpellCheck(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the description box's text with the selection and deletes the selection from the
    ''' main text. An empty selection leaves both boxes as they were.
    ''' </summary>
    Private Sub ctxCutAsDesc_Click(eventSender As Object, eventArgs As EventArgs) Handles ctxCutAsDesc.Click
        Try
            If txtMain.SelectionLength <= 0 Then

            Else
                Dim s As String = txtMain.SelectedText
                txtDesc.Text = s
                txtMain.SelectedText = ""
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Works like ctxCutAsDesc, but the selection is first passed through cText.CRLFToSpaces and
    ''' RemoveDblSpaces before it becomes the title, since a multi-line selection has to fit the
    ''' title box.
    ''' </summary>
    Private Sub ctxCutAsTitle_Click(eventSender As Object, eventArgs As EventArgs) Handles ctxCutAsTitle.Click
        Try
            If txtMain.SelectionLength <= 0 Then

            Else
                Dim s As String = txtMain.SelectedText
                s = cText.CRLFToSpaces(s)
                s = cText.RemoveDblSpaces(s)
                txtTitle.Text = s
                txtMain.SelectedText = ""
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    Private Sub ctxPaste_Click(eventSender As Object, eventArgs As EventArgs) Handles ctxPaste.Click
        PasteClipboardToWindow()
    End Sub
    Private Sub ctxCopy_Click(eventSender As Object, eventArgs As EventArgs) Handles ctxCopy.Click
        CopySelectedToClipboard()
    End Sub
    Private Sub ctxCut_Click(eventSender As Object, eventArgs As EventArgs) Handles ctxCut.Click
        Try
            ' An empty selection returns before copying, so the clipboard and the dirty flag are
            ' left untouched.
            If txtMain.SelectedText = "" Then Exit Sub
            CopySelectedToClipboard()
            txtMain.SelectedText = ""
            ' Records that the scene changed, because the cut text is removed from txtMain and not
            ' only copied.
            SceneDirty.Push(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Clearing ChangeStack after the save resets the BeforeChanges nesting count, so the next
    ''' BeforeChanges stores the position and suspends layout again.
    ''' </summary>
    Private Sub cmdSave_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSave.Click
        Try
            SaveChanges(True)
            SaveFormSettings()
            ChangeStack.Clear()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    Private Sub cmdSaveAndExit_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSaveAndExit.Click
        Try
            ' EditorDone is set first, so cmdPrev and cmdNext ignore clicks while the form shuts
            ' down. Timers stop and controls are disabled before SaveChanges(False) and ExitForm
            ' run.
            EditorDone = True
            SaveFormSettings()
            StopWCTimer()
            StopBackupTimer()
            DisableControls()
            SaveChanges(False)
            ExitForm()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    Private Sub cmdPrev_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdPrev.Click
        If EditorDone Then Exit Sub
        ClickedPrev()
    End Sub

    Private Sub cmdNext_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdNext.Click
        If EditorDone Then Exit Sub
        ClickedNext()

    End Sub

#End Region
#Region "Methods"
    ''' <summary>
    ''' With Ctrl held, jumps to the next scene with the same viewpoint. A result of -1 means there
    ''' is none, and then nothing happens; there is no fallback to plain next. Without Ctrl, steps
    ''' the scene combo forward and at the chapter's last scene moves to the next chapter.
    ''' </summary>
    Private Sub ClickedNext()
        Dim newscid As Integer
        If modMy.MyComputer.Keyboard.CtrlKeyDown Then   'Next scene with same viewpoint
            newscid = cProject.NextSceneWithSameViewpoint(LocalScID)
            If newscid <> -1 Then
                CloseAndSwitchTo(newscid)
                Exit Sub
            End If
        Else
            Try
                ' Example: with 3 scenes, indexes 0 and 1 step forward within the chapter, while
                ' index 2 moves on to a chapter change.
                If cmbScene.SelectedIndex < cmbScene.Items.Count - 1 Then
                    ' The flag marks the index change as programmatic, so selection handlers that
                    ' check it do nothing. SwitchScene is then called explicitly to load the
                    ' scene.
                    SuppressComboChange = True
                    cmbScene.SelectedIndex += 1
                    SwitchScene()
                    SuppressComboChange = False
                Else                    'end of ch so switch to 1st scene of next chapter
                    SuppressComboChange = True
                    cmbChapter.SuspendLayout()
                    cmbScene.SuspendLayout()

                    ' At the last chapter the index wraps to 0, so Next after the final scene goes
                    ' to the first chapter.
                    If cmbChapter.SelectedIndex < cmbChapter.Items.Count - 1 Then    'we've moved, so increment index and switch scene
                        cmbChapter.SelectedIndex += 1
                    Else
                        'we're at end of last chapter, so select 1st
                        cmbChapter.SelectedIndex = 0
                    End If
                    ' Unlike the scene branch, the flag is cleared before the switch runs.
                    ' SwitchChapter receives True here and False in ClickedPrev.
                    SuppressComboChange = False
                    SwitchChapter(True)
                    cmbChapter.ResumeLayout()
                    cmbScene.ResumeLayout()
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Exit Sub
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Mirrors ClickedNext: Ctrl looks for the previous scene with the same viewpoint, and -1 does
    ''' nothing. Otherwise it steps back a scene, and at the first scene it moves to the previous
    ''' chapter, wrapping from the first chapter to the last.
    ''' </summary>
    Private Sub ClickedPrev()
        Dim newscid As Integer
        If modMy.MyComputer.Keyboard.CtrlKeyDown Then
            newscid = cProject.PrevSceneWithSameViewpoint(LocalScID)
            If newscid <> -1 Then
                CloseAndSwitchTo(newscid)
                Exit Sub
            End If
        Else
            Try
                If cmbScene.SelectedIndex > 0 Then
                    SuppressComboChange = True
                    cmbScene.SelectedIndex -= 1
                    SwitchScene()
                    SuppressComboChange = False
                Else    'At start of ch so decrement chapter and choose its last scene
                    SuppressComboChange = True
                    If cmbChapter.SelectedIndex > 0 Then
                        cmbChapter.SelectedIndex -= 1
                    Else
                        cmbChapter.SelectedIndex = cmbChapter.Items.Count - 1
                    End If
                    SuppressComboChange = False
                    SwitchChapter(False)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Exit Sub
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Resets the text colour, then reapplies the indent to txtMain.
    ''' </summary>
    Private Sub CleanRTF()
        'Reload the text to get rid of any fancy fonts
        Try
            ResetFontColourNew()
            SetIndent(txtMain)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Selects all the text, assigns a new Font to the whole box, then restores the caret saved
    ''' beforehand. An exception returns before the caret restore runs.
    ''' </summary>
    Private Sub SetFont(ByVal RTFBox As RichTextBox, ByVal Fontname As String, ByVal FontSize As Single)
        Dim PrevSelStart As Integer = RTFBox.SelectionStart
        Try
            RTFBox.Select(0, RTFBox.Text.Length)
            RTFBox.Font = New Font(Fontname, FontSize)
            RTFBox.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
        RTFBox.SelectionStart = PrevSelStart
    End Sub
    ''' <summary>
    ''' Returns the ID of the selected viewpoint item, or -1 when nothing is selected. If reading
    ''' the item throws, the error is discarded and the result stays 0.
    ''' </summary>
    Private Function CurrentVPID() As Integer
        Dim retval As Integer = 0
        Try
            If cmbViewpoint.SelectedIndex >= 0 Then
                retval = CInt(CType(cmbViewpoint.SelectedItem, clsComboItem).ID)
            Else
                retval = -1
            End If
        Catch ex As Exception

        End Try
        Return retval
    End Function
    Private Sub ListCharAll_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles ListCharAll.MouseDoubleclick
        EditSelectedCharacter(ListCharAll)
    End Sub
    Private Sub ListCharAll_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles ListCharAll.SelectedIndexChanged
        ' Programmatic list refills set SuppressComboChange, so the changes they cause do not
        ' trigger a character display.
        If SuppressComboChange Then Exit Sub
        Try
            Dim ID As Integer = SelectedID(ListCharAll)
            DisplayCharacter(ID)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the selected chapter's ID, refills the combo and reselects that ID. With no
    ''' selection the ID stays 0, and 0 skips the reselect.
    ''' </summary>
    Private Sub AddedNewChapter(ByVal ID As Integer)
        Dim index As Integer
        Try
            If cmbChapter.SelectedIndex >= 0 Then
                index = CInt(CType(cmbChapter.Items(cmbChapter.SelectedIndex), clsComboItem).ID)
            End If
            FillChapterCombo()
            SuppressComboChange = True
            If index > 0 Then
                cCombo.FindIDinCombo(index, cmbChapter)
            End If
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Refills the full character list, then the viewpoint combo, then reapplies the character,
    ''' location and item highlighting.
    ''' </summary>
    Private Sub AddedNewChar(ByVal ID As Integer)
        Try
            cFill.FillAll(cProject, LibYW7.eRecord.chars, ListCharAll)
            FillVPCombo(True)
            HighlightCharLocItems()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for locations, except that errors here are discarded without logging, as they
    ''' are in AddedNewItem.
    ''' </summary>
    Private Sub AddedNewLocation(ByVal ID As Integer)
        Try
            cFill.FillAll(cProject, LibYW7.eRecord.locations, ListLocAll)
            HighlightCharLocItems()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub AddedNewItem(ByVal ID As Integer)
        Try
            cFill.FillAll(cProject, LibYW7.eRecord.items, ListItemsAll)
            HighlightCharLocItems()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' A new scene only affects this editor when it belongs to the same chapter as the scene being
    ''' edited. In that case the scene combo is refilled and the current scene is reselected under
    ''' suppression.
    ''' </summary>
    Private Sub AddedNewScene(ByVal ID As Integer)
        cLog.AddWarning("Project: New scene added", Reflection.MethodInfo.GetCurrentMethod)
        Try
            If cProject.SceneByID(ID).BelongsToChID <> cProject.SceneByID(LocalScID).BelongsToChID Then Exit Sub

            FillSceneCombo()
            SuppressComboChange = True
            cCombo.FindIDinCombo(LocalScID, cmbScene)
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Swaps in the whole RTF between BeforeChanges and AfterChanges(False). The ResumeLayout below
    ''' pairs with the SuspendLayout in BeforeChanges, but it is skipped when an exception returns
    ''' early.
    ''' </summary>
    Private Sub CopyTextBoxToMain(ByVal RTF As RichTextBox)
        'Change textbox here if undo disabled for global rtf change
        'e.g. when cleaning up rtf text or changing front colour, etc.
        'restore undos after if undo turned off
        Try
            BeforeChanges()
            txtMain.Rtf = RTF.Rtf
            AfterChanges(False)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
        txtMain.ResumeLayout()
    End Sub
    Private Sub SavedScene(ByVal ID As Integer)
        'Update the title in the combo
        If LocalScID = 0 Then
            cLog.Add("A closed scene editor caught a SavedScene event.")
            Exit Sub
        End If
        Try
            Dim s As LibSpacejockWin.clsComboItem
            ' Updates the title of the matching combo entry in place, then Refresh repaints the
            ' combo so the new title shows.
            For Each s In cmbScene.Items
                If s.ID = ID Then
                    s.Title = cProject.SceneByID(ID).Title
                    Exit For
                End If
            Next
            cmbScene.Refresh()


            ' For the scene being edited, this also refills the viewpoint combo and refills the
            ' chapter combo when the scene now belongs to a different chapter than the one
            ' selected. With no chapter selected it exits before the scene lists are refilled.
            If ID = LocalScID Then
                FillVPCombo(False)

                Dim current As LibSpacejockWin.clsComboItem = CType(cmbChapter.SelectedItem, LibSpacejockWin.clsComboItem)
                If current Is Nothing Then Exit Sub
                If cProject.SceneByID(ID).BelongsToChID <> current.ID Then
                    FillChapterCombo()
                End If

                FillThingsInSceneLists(ID)  'make sure things added still show highlighted
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Refills all three full lists. The character list gets an extra False argument. Errors are
    ''' discarded.
    ''' </summary>
    Private Sub FillAllThingsLists()
        'No need to update underlying data, just form
        Try
            cFill.FillAll(cProject, LibYW7.eRecord.chars, ListCharAll, False)
            cFill.FillAll(cProject, LibYW7.eRecord.locations, ListLocAll)
            cFill.FillAll(cProject, LibYW7.eRecord.items, ListItemsAll)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the lists of characters, locations and items present in the scene. When characters are
    ''' present the first one is selected; when none are, DisplayCharacter is given -1.
    ''' </summary>
    Private Sub FillThingsInSceneLists(ByVal ScID As Integer)
        Try
            cFill.FillPresent(cProject, LibYW7.eRecord.chars, ScID, ListCharUsed)
            If ListCharUsed.Items.Count > 0 Then
                ListCharUsed.Items(0).Selected = True
                ListCharUsed.RedrawBody()
            Else
                DisplayCharacter(-1)
            End If

            cFill.FillPresent(cProject, LibYW7.eRecord.locations, ScID, ListLocUsed)
            cFill.FillPresent(cProject, LibYW7.eRecord.items, ScID, ListItemsUsed)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same in-place title update as SavedScene, applied to the chapter combo.
    ''' </summary>
    Private Sub SavedChapter(ByVal ID As Integer)
        Try
            Dim s As LibSpacejockWin.clsComboItem
            For Each s In cmbChapter.Items
                If s.ID = ID Then
                    s.Title = cProject.ChapterByID(ID).Title
                    Exit For
                End If
            Next
            cmbChapter.Refresh()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' List entries are keyed by the ID as a string, so ID 12 is key "12". The key is looked up
    ''' directly in ListCharAll, while ListCharUsed is checked with ContainsKey first because the
    ''' character may not be in this scene. Highlighting is refreshed only when MarkKnownCharacters
    ''' is set.
    ''' </summary>
    Private Sub SavedChar(ByVal ID As Integer)
        Try
            If MarkKnownCharacters Then HighlightCharLocItems()
            FillVPCombo(True)


            Dim c As LibYW7.clsCharacter = cProject.CharByID(ID)

            ListCharAll.Items(CStr(ID)).Text = c.Title
            ListCharAll.Items(CStr(ID)).Subitems(1).Text = c.FullName
            ListCharAll.RedrawBody()

            If ListCharUsed.Items.ContainsKey(CStr(ID)) Then
                ListCharUsed.Items(CStr(ID)).Text = c.Title
                ListCharUsed.RedrawBody()
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Retitles the location in the full list, and in the used list only if it appears there.
    ''' </summary>
    Private Sub SavedLocation(ByVal ID As Integer)
        Try
            Dim s As LibYW7.clsLocation = cProject.LocationByID(ID)
            ListLocAll.Items(CStr(ID)).Text = s.Title
            ListLocAll.RedrawBody()
            If ListLocUsed.Items.ContainsKey(CStr(ID)) Then
                ListLocUsed.Items(CStr(ID)).Text = s.Title
                ListLocUsed.RedrawBody()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Retitles the item in both lists like SavedLocation. Here the used list is redrawn whether or
    ''' not it held the item.
    ''' </summary>
    Private Sub SavedItem(ByVal ID As Integer)
        Try
            Dim s As LibYW7.clsItem = cProject.ItemByID(ID)
            ListItemsAll.Items(CStr(ID)).Text = s.Title
            ListItemsAll.RedrawBody()

            If ListItemsUsed.Items.ContainsKey(CStr(ID)) Then
                ListItemsUsed.Items(CStr(ID)).Text = s.Title
            End If
            ListItemsUsed.RedrawBody()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Only queues the update, cast to the concrete ProjectUpdate. The refresh work happens later,
    ''' when ProcessQueue drains colUpdateQ.
    ''' </summary>
    Private Sub cProject_DidSomething(Update As LibYW7.IProjectUpdate) Handles cProject.DidSomething
        colUpdateQ.Add(CType(Update, LibYW7.ProjectUpdate), "", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Handles the queued updates in order, then empties the queue. Each character, item or
    ''' location update also rebuilds that type's custom-dictionary words, so three queued character
    ''' updates mean three AddCharsToCustomDictionary calls. Chapter and scene updates leave the
    ''' dictionary alone.
    ''' </summary>
    Public Sub ProcessQueue()
        For Each u As LibYW7.ProjectUpdate In colUpdateQ
            Select Case u.ToWhat
                Case LibYW7.eRecord.chapters
                    ChapterEvent(u)
                Case LibYW7.eRecord.chars
                    CharacterEvent(u)
                    AddCharsToCustomDictionary()
                Case LibYW7.eRecord.items
                    ItemEvent(u)
                    AddItemsToCustomDictionary()
                Case LibYW7.eRecord.locations
                    LocationEvent(u)
                    AddLocationsToCustomDictionary()
                Case LibYW7.eRecord.scenes
                    SceneEvent(u)
            End Select

        Next
        colUpdateQ.Clear()
    End Sub
    ''' <summary>
    ''' Added and moved both refill and reselect the chapter combo, since order or membership can
    ''' change. Changed and saved only retitle the entry.
    ''' </summary>
    Private Sub ChapterEvent(ByVal Update As LibYW7.IProjectUpdate)
        Select Case Update.DidWhat
            Case LibYW7.eDidWhat.added
                AddedNewChapter(Update.ID)
            Case LibYW7.eDidWhat.changed
                SavedChapter(Update.ID)
            Case LibYW7.eDidWhat.moved
                AddedNewChapter(Update.ID)
            Case LibYW7.eDidWhat.saved
                SavedChapter(Update.ID)
        End Select
    End Sub
    ''' <summary>
    ''' Every kind except added goes through SavedScene, which also handles a scene moving to
    ''' another chapter.
    ''' </summary>
    Private Sub SceneEvent(ByVal Update As LibYW7.IProjectUpdate)
        Select Case Update.DidWhat
            Case LibYW7.eDidWhat.saved
                SavedScene(Update.ID)
            Case LibYW7.eDidWhat.changed
                SavedScene(Update.ID)
            Case LibYW7.eDidWhat.moved
                SavedScene(Update.ID)
            Case LibYW7.eDidWhat.added
                AddedNewScene(Update.ID)
        End Select
    End Sub
    ''' <summary>
    ''' A moved item refills both the in-scene lists and the full lists. Changed and saved only
    ''' retitle the item.
    ''' </summary>
    Private Sub ItemEvent(ByVal Update As LibYW7.IProjectUpdate)
        Select Case Update.DidWhat
            Case LibYW7.eDidWhat.added
                AddedNewItem(Update.ID)
            Case LibYW7.eDidWhat.changed
                SavedItem(Update.ID)
            Case LibYW7.eDidWhat.moved
                FillThingsInSceneLists(LocalScID)
                FillAllThingsLists()
            Case LibYW7.eDidWhat.saved
                SavedItem(Update.ID)
        End Select
    End Sub
    ''' <summary>
    ''' Same routing as ItemEvent, applied to characters.
    ''' </summary>
    Private Sub CharacterEvent(ByVal Update As LibYW7.IProjectUpdate)
        Select Case Update.DidWhat
            Case LibYW7.eDidWhat.added
                AddedNewChar(Update.ID)
            Case LibYW7.eDidWhat.changed
                SavedChar(Update.ID)
            Case LibYW7.eDidWhat.moved
                FillThingsInSceneLists(LocalScID)
                FillAllThingsLists()
            Case LibYW7.eDidWhat.saved
                SavedChar(Update.ID)
        End Select
    End Sub
    ''' <summary>
    ''' Same routing as ItemEvent, applied to locations.
    ''' </summary>
    Private Sub LocationEvent(ByVal Update As LibYW7.IProjectUpdate)
        Select Case Update.DidWhat
            Case LibYW7.eDidWhat.added
                AddedNewLocation(Update.ID)
            Case LibYW7.eDidWhat.changed
                SavedLocation(Update.ID)
            Case LibYW7.eDidWhat.moved
                FillThingsInSceneLists(LocalScID)
                FillAllThingsLists()
            Case LibYW7.eDidWhat.saved
                SavedLocation(Update.ID)
        End Select
    End Sub


    Private Sub cmdSelectImage_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSelectImage.Click
        Try
            ' An empty result from SelectAndCopyImage leaves the file box and the displayed
            ' picture unchanged.
            Dim s As String = SelectAndCopyImage(cProject)
            If s <> "" Then
                txtImageFile.Text = s
                DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, tabImage)
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        'reflect image status
        If txtImageFile.Text.Trim() = "" Then
            tabImage.ImageKey = ""
        Else
            tabImage.ImageKey = "yw_Art_16.ico"
        End If
    End Sub
    ''' <summary>
    ''' Colours the whole text, then calls SetBackcolour, collapses the selection and closes with
    ''' AfterChanges(False).
    ''' </summary>
    Private Sub SetForeColour(Colour As System.Drawing.Color)
        Try

            BeforeChanges()
            txtMain.Select(0, txtMain.Text.Length)
            txtMain.SelectionColor = Colour
            SetBackcolour()
            txtMain.Select(0, 0)
            AfterChanges(False)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Exit Sub
        End Try
    End Sub

    Private Sub SetSpellCheckColourToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetSpellCheckColourToolStripMenuItem.Click
        Try
            BeforeChanges()
            ' Resets text in the theme's spelling colour through ResetSpecificTextColour, closing
            ' with AfterChanges(True) instead of False. It then raises PickTheme. All errors are
            ' discarded.
            txtMain.Rtf = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Spelling))
            AfterChanges(True)


            RaiseEvent PickTheme()
        Catch

        End Try
    End Sub
    Public Sub AfterThemeChange()
        Try
            ' The foreground colour is applied first because SetForeColour recolours every
            ' character. Running SpellCheck and the highlighting afterwards keeps their colours
            ' from being overwritten.
            SetForeColour(cTheme.Colour(ColourNames.EditorFG))
            SpellCheck(False)
            HighlightCharLocItems()
        Catch

        End Try


    End Sub
    ''' <summary>
    ''' ChangeStack works as a nesting counter: each call pushes once, and only the first call of a
    ''' batch (count 0) stores the position and suspends layout. SuppressSnapshot is pushed on every
    ''' call. cmdSave clears ChangeStack, which resets the count.
    ''' </summary>
    Private Sub BeforeChanges()
        '*************************
        'This Sub must be run before any change to txtMain that needs undoing such as Search/Replace, Cut, Paste, Del etc.
        'Turn redraw off while changing and on again after changes, then call AfterChanges OR
        'AfterChanges(False) to disable undo when global doing stuff like colour changes or removing fancy fonts
        'Change textbox in Copytexttomain if undo disabled for global stuff like removing fancay fonts or changing colours
        Try
            SuppressSnapshot.Push(True)
            'make undo snapshot
            If ChangeStack.Count = 0 Then
                StorePos()                    'store this once only, before scene changed
                txtMain.SuspendLayout()
            End If
            ChangeStack.Push(True)      'this can be popped in OnEditTextChanged Event
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
