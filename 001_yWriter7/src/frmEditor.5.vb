' Menu, timer and main-text-box handlers for the scene editor form, all working on the scene
' identified by LocalScID. EditScene loads a scene into the form and starts the word-count and
' backup timers. Typing pushes onto SceneDirty. The timers and SaveChanges write the form back to
' the scene object. Each save or tick stops both timers first and restarts them only while
' EditorDone is False. SwitchChapter sets EditorDone before saving so the timers stay stopped,
' then raises an event naming the next scene and lets TimerExit close this form afterwards.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.IO
Imports LibSpacejock.Compat
Imports LibSpacejock
Imports LibSpacejockControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports System.ComponentModel
Imports LibSpacejock.SJFind
Partial Friend Class frmEditor
	Inherits System.Windows.Forms.Form
	
    Private d As Integer


    Public Sub mnuSelectFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSelectFont.Click
        ' The picker is given the editor's font name and size setting keys before it opens, and
        ' UpdateFont only runs when the user confirms with OK.
        PickFont.ChangeVariableName("EditorFontName", "EditorFontSize")
        If PickFont.ShowDialog() = DialogResult.OK Then
            UpdateFont()
            RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
        End If
    End Sub

    Public Sub mnuCheckNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckNow.Click
        SpellCheck(True)
        HighlightCharLocItems()
    End Sub

    Public Sub mnuSpellingOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSpellingOn.Click
        ' A checked item means spelling was on, so this click turns it off and strips the spelling
        ' colour from the RTF inside BeforeChanges/AfterChanges; otherwise it turns it on and runs
        ' a full check, and either way the choice is stored under "AutoSpell".
        If mnuSpellingOn.Checked Then
            CheckSpellOnSave = False
            BeforeChanges()
            txtMain.Rtf = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Spelling))
            AfterChanges(True)
        Else
            CheckSpellOnSave = True
            SpellCheck(True)
        End If
        cSettings.sSet("AutoSpell", CheckSpellOnSave)
        UpdateCheckedMenus()
        RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
    End Sub

    Public Sub mnuSplitScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSplitScene0.Click, mnuSplitScene1.Click, mnuSplitScene2.Click
        Try
            ' Three menu items share this handler; the marker text comes from the clicked item's
            ' Tag, and a missing Tag throws and is only logged.
            Dim SplitMarker As String = CType(eventSender, ToolStripMenuItem).Tag.ToString()
            DoSplit(SplitMarker)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Public Sub mnuSplitSceneCustom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSplitSceneCustom.Click
        Dim SplitMarker As String = InputBox("Enter the characters you want to split this scene on (e.g. '%-%')", "Custom scene splitting", "")
        ' A cancelled or empty input box returns an empty string, so no split happens.
        If SplitMarker <> "" Then
            DoSplit(SplitMarker)
        End If
    End Sub

    Private Sub DoSplit(ByVal SplitMarker As String)
        Try
            ' The search ignores case, and 0 means the marker was not found anywhere in the plain
            ' text.
            If CompatStd.Instr(txtMain.Text, SplitMarker, CompatStd.CompareMethod.Text) = 0 Then
                cLang.TransMsgBox("I can't see any @1@ separators in the text. Split cancelled.", MsgBoxStyle.OkOnly, "", New String() {SplitMarker})
                Exit Sub
            End If
            If cLang.TransMsgBox("Are you sure you want to split this scene on '@1@' markers?", MsgBoxStyle.YesNo, "", New String() {SplitMarker}) = MsgBoxResult.No Then
                Exit Sub
            End If
            ' The scene is saved before splitting, then flagged dirty again because its text is
            ' about to be truncated.
            SaveChanges(True)
            SceneDirty.Push(True)
            Dim SceneIndex As Integer
            Dim ChID As Integer = cProject.ChapterThatOwns(LocalScID).ID
            ' The combo is zero-based while chapter scene positions are one-based, so this is the
            ' current scene's position in the chapter.
            SceneIndex = cmbScene.SelectedIndex + 1
            Dim NewScene As clsScene
            Dim SceneMarkup As String = cRTF.RTFToMarkup(txtMain.Rtf)
            ' The markup is split rather than the plain text, so formatting in each part survives
            ' conversion back to RTF.
            Dim Parts() As String = CompatStd.Split(SceneMarkup, SplitMarker, False)
            If Parts.Length > 0 Then
                cLog.Add("Truncating the selected scene, removing everything after the first marker.")
                txtMain.Rtf = cRTF.MarkupToRTF(Parts(0), DefaultEditorFont, False)
                ' Each new scene is inserted directly after the current one, so inserting from the
                ' last part backwards keeps the original order: for parts A|B|C, C goes in first
                ' and B is then inserted ahead of it, giving A, B, C.
                For i As Integer = Parts.Length - 1 To 1 Step -1
                    NewScene = New clsScene With {.Markup = Parts(i), .Title = "Scene ID " & CStr(LocalScID) & " Split: " & i.ToString(), .DescText = "", .Goal = "", .Conflict = "", .Outcome = ""}
                    ' A new scene takes the original scene's viewpoint, or viewpoint 1 when the
                    ' original has none (0).
                    If cProject.SceneByID(LocalScID).ViewPointID() = 0 Then
                        NewScene.SetViewpointByID(1)
                    Else
                        NewScene.SetViewpointByID(cProject.SceneByID(LocalScID).ViewPointID())
                    End If
                    NewScene.ForceWordcount()
                    cLog.Add("Adding split scene " & CStr(i) & " with " & CStr(NewScene.Wordcount) & " words.")
                    If Not cProject.AddSceneToProjectAndChapter(NewScene, ChID, SceneIndex + 1) Then
                        cLog.AddAction("Scene split - error adding scene to the chapter")
                        MsgBox("Error adding new scene to the chapter. I will halt the split and put the remaining content back into the first scene.")
                        ' Parts above i were already added as scenes, so parts 0 to i are rejoined
                        ' with the marker and kept in this scene; with four parts and a failure at
                        ' i = 2, parts 0, 1 and 2 come back.
                        txtMain.Rtf = cRTF.MarkupToRTF(String.Join(SplitMarker, Parts, 0, i + 1), DefaultEditorFont, False)
                        Exit For
                    End If
                Next
                ' The shortened scene is recounted and the combos are refilled to show the new
                ' scenes before a quick save.
                cProject.SceneByID(LocalScID).ForceWordcount()
                FillAllCombos(cProject.SceneByID(LocalScID), True)
                cProject.QuickSave()
                txtMain.Select(0, 0)
            Else
                cLog.AddAction("Cancelling split - no separator detected even though we checked for it first")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub mnuTop20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTop20.Click
        Try
            cSubs.BusyMouse()
            Dim Hashes As New clsCollection(Of HashRec)
            ' BreakAndHash fills the collection with word records from the plain text, and the
            ' word count form then displays them.
            BreakAndHash(Hashes, txtMain.Text)
            Dim WordCountForm As New frmWordCount
            WordCountForm.FillForm(Hashes, True)
            cSubs.NormalMouse()
            WordCountForm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "Text CHanged, Modified, Scroll Events And Related Finctions"
    Private Sub TimerWC_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerWC.Tick
        If EditorDone = True Then Exit Sub
        StopWCTimer()
        ' Counts are refreshed only after 1.2 seconds without a keypress, and the word-count log
        ' only after a full minute of idleness, so typing is not slowed by recounting.
        If CompatStd.Now.Subtract(LastKeypress).TotalMilliseconds >= 1200 Then
            If CompatStd.Now.Subtract(LastKeypress).TotalMilliseconds >= 60000 Then cProject.UpdateWCLog()
            ShowSceneWordCount()
        End If
        ' The timer is stopped during the tick and restarted only if the editor is still open.
        If EditorDone = False Then StartWCTimer()
    End Sub

    Private Sub txtCharDesc_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCharDesc.DoubleClick
        Dim ID As Integer
        ' The label holds the ID of the character currently displayed, and 0 or less means none is
        ' shown.
        ID = CInt(lblSelectedCharID.Text)
        If ID <= 0 Then Exit Sub
        ' The third argument differs from the notes handler (1 here, 2 there), and the display is
        ' refreshed only when the edit returns True.
        If EditChar(cProject, ID, 1) Then
            DisplayCharacter(ID)
        End If
    End Sub

    Private Sub txtCharNotes_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCharNotes.DoubleClick
        Dim ID As Integer
        ID = CInt(lblSelectedCharID.Text)
        If ID <= 0 Then Exit Sub
        If EditChar(cProject, ID, 2) Then
            DisplayCharacter(ID)
        End If
    End Sub

    Private Sub txtConflict_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtConflict.KeyDown
        ' Any key, including navigation keys, marks the scene as changed.
        SceneDirty.Push(True)
    End Sub

    Private Sub txtGoal_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtGoal.KeyDown
        SceneDirty.Push(True)
    End Sub
#End Region

    Private Sub SaveChanges(ByVal SpellCheckAfterIfOn As Boolean)
        Try
            ' Both timers are stopped first so a tick cannot run FormToData or a backup in the
            ' middle of the save.
            StopBackupTimer()
            StopWCTimer()
            SceneDirty.Clear()
            Dim tmpScene As clsScene = cProject.SceneByID(LocalScID)
            EditorLeft = Me.Left
            EditorTop = Me.Top
            ' A blank scene is not backed up.
            If txtMain.Text.Trim <> "" Then AutoBackup(False)
            FormToData(tmpScene)
            UpdateTitle()
            ' Dirty state is cleared again below because the steps from here on can change the
            ' text, and each text change pushes onto SceneDirty.
            If SpellCheckAfterIfOn Then SpellCheck(False)
            HighlightCharLocItems()
            cProject.UpdateWCLog()
            ShowSceneWordCount()
            Saved = True
            SceneDirty.Clear()
            ' When EditorDone is set, as SwitchChapter does before calling this method, the
            ' project and scene disk saves are skipped and the timers stay stopped.
            If EditorDone = False Then
                cProject.CriticalSave()
                tmpScene.Save()
                StartBackupTimer()
                StartWCTimer()
                Me.BringToFront()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Public Sub EditScene(ByVal ScID As Integer)
        EditorDone = False
        Saved = False
        StopBackupTimer()
        StopWCTimer()
        ' LocalScID is set before the setup helpers run, because they read the current scene from
        ' it.
        LocalScID = ScID
        SetupDescSizeAndTabHeaders()
        RefreshSettings()
        UpdateFont()
        FillCombos()
        Try
            UpdateTitle()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
        Try
            tssStatus.Text = "Last Autosave: None"
        Catch ex As Exception
        End Try
        ' Loading errors are rethrown so the caller learns the scene could not be shown.
        Try
            DataToForm(LocalScID, True)
        Catch ex As Exception
            Throw ex
        End Try
        txtMain.Select(0, 0)
        SpellCheck(False)
        StartWCTimer()
        EditorBackups.ResetBackupTimer(cProject)
        ' The loaded RTF becomes the baseline that later automatic backups are measured against.
        PreviousBackupContent = txtMain.Rtf
        TimerBackup.Interval = 5000
        TimerBackup.Start()
        ' Filling the text box raises TextChanged, so the dirty flags from loading are discarded
        ' here.
        SceneDirty.Clear()
        Try
            txtTitle.ForeColor = SystemColors.WindowText
            TabNotes.Text = cLang.GetTranslation("Notes")
            ' A remembered tab index of -1 means none was stored, so the content tab opens with
            ' the text box focused.
            If cProject.CurrentEditorTab <> -1 Then
                TabControlMain.SelectedIndex = cProject.CurrentEditorTab
            Else
                TabControlMain.SelectedTab = TabContent
                txtMain.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RedrawLists()
        ListCharAll.DrawGrid()
        ListCharUsed.DrawGrid()
        ListItemsAll.DrawGrid()
        ListItemsUsed.DrawGrid()
        ListLocAll.DrawGrid()
        ListLocUsed.DrawGrid()
    End Sub

    Private Sub SwitchChapter(ByVal GoingUp As Boolean)
        Try
            ' SuppressComboChange is True while FillChapterCombo rebuilds the list, so rebuilding
            ' does not switch chapters.
            If Not SuppressComboChange Then
                Dim ChID As Integer = CInt(CType(cmbChapter.SelectedItem, clsComboItem).ID)
                ' Nothing happens when the chosen chapter is the one that already owns the scene.
                If ChID <> cProject.SceneByID(LocalScID).BelongsToChID Then
                    EditorDone = True
                    SaveFormSettings()
                    SaveChanges(False)
                    StopBackupTimer()
                    StopWCTimer()
                    Dim NewScID As Integer
                    ' An empty chapter gets a new scene; otherwise moving up opens the chapter's
                    ' first scene (index 1) and moving down opens its last.
                    If cProject.ChapterByID(ChID).SceneCount = 0 Then
                        NewScID = AddSceneToChapter(ChID)
                    ElseIf GoingUp Then
                        NewScID = cProject.ChapterByID(ChID).SceneIDByIndex(1)
                    Else
                        NewScID = cProject.ChapterByID(ChID).SceneIDByIndex(cProject.ChapterByID(ChID).SceneCount)
                    End If
                    Dim WinParam As New clsWinParam(Me)
                    ' The event carries the next scene, the current find state and this window's
                    ' placement, and TimerExit closes this form from a later tick rather than
                    ' inside this handler.
                    RaiseEvent EditorDidSomething(New modEditorSubs.EditorSwitchedSceneEvent(NewScID, CurrentFind, WinParam))
                    TimerExit.Start()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AskIfSave()
        Try
            If IsSceneDirty() Then
                ' Answering No discards the dirty flags and leaves Saved False, so the edits are
                ' not written back.
                If cLang.TransMsgBox("File has been changed. Save it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    SaveChanges(False)
                Else
                    SceneDirty.Clear()
                    Saved = False
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub FillChapterCombo()
        Dim tmpItem As clsComboItem
        Dim tmpChapter As clsChapter
        Try
            SuppressComboChange = True
            cmbChapter.Items.Clear()
            cmbChapter.DisplayMember = "Title"
            For Each tmpChapter In cProject.Chapters
                ' Chapter IDs are stored as strings in the combo items, and SwitchChapter converts
                ' them back with CInt.
                tmpItem = New clsComboItem(CStr(tmpChapter.ID), tmpChapter.Title)
                cmbChapter.Items.Add(tmpItem)
            Next
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

#Region "External Data"
    Public Sub mnuWritingTips_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritingTips.Click
        cLang.TransMsgBox(NextReminder)
    End Sub

    Public Sub mnuyBook_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuyBook.Click
        ' The temporary file name includes the scene ID and lives in the project folder; writing
        ' fails while an earlier copy is still open, hence the message.
        Dim YWri7Format As String = Path.Combine(CProject.ProjectPath(), "ybook_temp_" & CStr(LocalScID) & ".ybhtm")
        If cPC.PrintSceneToFile(YWri7Format, LocalScID) Then
            cFile.RunFile(YWri7Format)
        Else
            cLang.TransMsgBox("There was an error writing your scene to disk. Make sure you close any previous copies first.")
        End If
    End Sub
#End Region

#Region "Editor Timers"
    Private Sub TimerBackup_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerBackup.Tick
        Try
            StopBackupTimer()
            StopWCTimer()
            ' A tick backs up any non-empty text but copies the form into the scene object only
            ' when it is dirty; nothing is written to disk here.
            If txtMain.Text.Length > 0 Then AutoBackup(False)
            If IsSceneDirty() Then Call FormToData(CProject.SceneByID(LocalScID))
            If EditorDone = False Then
                StartBackupTimer()
                StartWCTimer()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub TimerExit_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerExit.Tick
        ' The timer is stopped first so the form exit runs only once.
        TimerExit.Stop()
        ExitForm()
    End Sub
#End Region

    Private Sub txtDesc_LinkClicked(ByVal sender As Object, ByVal e As LinkClickedEventArgs)
        ' In either full-screen mode the form gives up TopMost so the opened web page can appear
        ' in front of it.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            TopMost = False
        End If
        cWWW.WebSiteVisit(e.LinkText)
    End Sub

    Private Sub txtDesc_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SceneDirty.Push(True)
    End Sub

#Region "Main Text Box"
    Private Sub ShowSceneWordCount()
        Try
            Dim CurrentChID As Integer = CProject.SceneByID(LocalScID).BelongsToChID()
            Dim WordTotal As Integer
            ' The RTF length serves as a cheap change check, so the scene and chapter totals are
            ' recounted only when the length has changed since the last count.
            If txtMain.Rtf.Length <> WordCountTextlength Then
                WordCountTextlength = txtMain.Rtf.Length
                WordTotal = cText.Wordcount(txtMain.Text, True)
                tssSceneWordCount.Text = "Scene: " & WordTotal & " words"
                tssToday.Text = "Total today: " & CProject.LatestWCDiff(False)
                Dim chtemp As clsChapter = CProject.ChapterByID(CurrentChID)
                Dim scID As Integer
                ' The chapter total is this scene's live count plus the stored counts of the
                ' chapter's other scenes that are not marked Unused; for example 500 live words
                ' plus 300 and 200 gives 1000, with an unused 100-word scene left out.
                For cc As Integer = 1 To chtemp.SceneCount
                    scID = chtemp.SceneIDByIndex(cc)
                    If scID <> LocalScID AndAlso CProject.SceneByID(scID).Unused = False Then
                        WordTotal += CProject.SceneByID(scID).Wordcount
                    End If
                Next cc
                tssChaptername.Text = chtemp.Title & ": " & WordTotal & " words"
            End If
            If CursorMoved Then
                CursorMoved = False
                Dim WordCount As Integer = 0
                ' Words are counted only in the text before the caret, and an empty prefix gives
                ' 0.
                Dim ij As String = txtMain.Text.Substring(0, txtMain.SelectionStart)
                If ij.Length = 0 Then
                    WordCount = 0
                Else
                    WordCount = cText.Wordcount(ij, True)
                End If
                tssToCursor.Text = "To cursor: " & WordCount
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub
    Private Sub SetBackcolour()
        txtMain.BackColor = cTheme.Colour(ColourNames.EditorBG)
        SetMarginBackcolor()
    End Sub
    Private Sub txtMain_Mouseclick(ByVal sender As Object, ByVal e As EventArgs) Handles txtMain.MouseClick
        ' A click can move the caret, so the previous-character history used for auto-capitalising
        ' no longer applies.
        CapPrePreChar = ""
        CapPreChar = ""
    End Sub
    Private Sub txtMain_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtMain.KeyPress
        If CapitaliseFirst = True Then
            ' A key is upper-cased at the start of the text, after a carriage return, or after ".
            ' "; typing "end. t" turns the final t into T.
            If ((CapPrePreChar = "." And CapPreChar = " ") Or txtMain.TextLength = 0 Or txtMain.SelectionStart = 0 Or CapPreChar = vbCr) Then
                Dim tempkey As String = e.KeyChar
                tempkey = tempkey.ToUpper
                e.KeyChar = tempkey
            End If
            ' The last two typed characters are tracked only while auto-capitalising is on.
            CapPrePreChar = CapPreChar
            CapPreChar = e.KeyChar
        End If
    End Sub

    Private Sub txtMain_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMain.TextChanged
        ResetWCTimer()
        ' Every text change marks the scene dirty, which the backup timer and AskIfSave check.
        SceneDirty.Push(True)
    End Sub

    Private Sub txtMain_MouseDoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMain.MouseDoubleClick
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If
        Dim FindText As String
        ' Double-clicks handled by ClickedInclude, or with nothing selected, do not look up story
        ' elements.
        If ClickedInclude() = True Then Exit Sub
        If txtMain.SelectedText.Length = 0 Then Exit Sub
        Try

            FindText = txtMain.SelectedText.Trim
            ' The selection is shortened to the trimmed text's length.
            txtMain.SelectionLength = FindText.Length
            ' Curly quotes are made plain and punctuation is stripped, so the selected word can
            ' match element names.
            FindText = cText.ConvertFancyQuotes(FindText)

            'This is what we'll use against our different types
            FindText = cText.RemoveAllPunctuationNEW(FindText)
            FindText = FindText.Trim

            ' Items are checked first, then locations, then characters; the first title or alias
            ' match opens that element's editor and ends the handler.
            If MarkKnownItems = True AndAlso FindText <> "" AndAlso AllItemNames(CProject).Contains(FindText) Then
                For Each tmpItem As clsItem In CProject.items
                    If tmpItem.Title = FindText Or CProject.AKAContains(tmpItem.AKAArray, FindText) Then
                        EditItem(cProject, tmpItem.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
            If MarkKnownLocations = True AndAlso FindText <> "" AndAlso AllLocationNames(CProject).Contains(FindText) Then
                Dim tmp As clsLocation
                For Each tmp In CProject.Locations
                    If tmp.Title = FindText Or CProject.AKAContains(tmp.AKAArray, FindText) Then
                        EditLocation(cProject, tmp.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
            ' The possessive "'s" is removed only before the character lookup, so "Anna's" matches
            ' a character named "Anna".
            FindText = FindText.Replace("'s", "")
            If MarkKnownCharacters = True AndAlso FindText <> "" AndAlso AllCharNames(CProject).Contains(FindText) Then
                Dim tmp As clsCharacter
                For Each tmp In CProject.Chars
                    If tmp.Title = FindText Or tmp.FullName = FindText Or _
                        CProject.AKAContains(tmp.AKAArray, FindText) Then
                        EditChar(cProject, tmp.ID, 0)
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
        ' Full-screen TopMost is restored only when no editor was opened, because each match exits
        ' earlier.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = True
        End If
    End Sub



#End Region
End Class
