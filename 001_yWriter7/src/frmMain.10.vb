' Handles the main form's menu commands, project saving and loading, program shutdown and the
' refill of the scene list for one chapter. Most menu handlers wrap a single action in a Try block
' that logs the error and often shows it. Several of them go through SaveProject, which asks for a
' file name if the project has none, records the scene on display, runs a critical or quick save
' and then updates the recent files, the status text and the stored settings. LoadProject closes
' any open project first and suppresses project events while loading. On success it displays the
' project and applies the daily backup rules, and on failure it clears the project. EndProgram
' stores layout settings, saves and unlocks the project, writes the log and ends the process.
Option Strict Off
Option Explicit On

Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibSpacejockControls.CustomControls
Imports yWriter7.modConst
Imports yWriter7.MainFormSubs
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Reflection
Imports LibYW7

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Member data"

#End Region
#Region "properties"
    'Quick access to events on the better named components

#End Region
#Region "menu functions"
    ''' <summary>
    ''' Asks for confirmation and takes a complete backup, then deletes each selected chapter by ID.
    ''' The chapter list is only flagged for a later refill, not rebuilt here.
    ''' </summary>
    Private Sub RemoveSelectedChaptersNew()
        Try

            If cLang.TransMsgBox("This will remove the selected chapter(s) from your project, moving their scenes to the Trash chapter. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            ' The backup runs before anything is removed, even when the selection turns out to be
            ' empty.
            DoCompleteBackup(True)
            Dim IDs As clsCollection(Of Integer) = GetSelectedChapterIDs(Me)
            If IDs.Count() > 0 Then
                For Each ID As Integer In IDs
                    ' The title is read and logged before the delete call, while the chapter can
                    ' still be looked up by its ID.
                    cLog.AddAction("Removed chapter " & cProject.ChapterByID(ID).Title)
                    cProject.DeleteChapterANDScenesByID(ID)

                Next
                ' A single quick save follows all the deletions, rather than one save per chapter.
                SaveProject(False)

                ChapterListNeedsRefill = True
            End If

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuRenumber_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuRenumber.Click
        If cProject IsNot Nothing Then
            Try
                ' Renumbering runs only on Yes. Nothing here saves the project or refreshes the
                ' lists afterwards.
                If MsgBox("This will attempt to renumber your chapter titles, replacing the first number found in each title with the next in sequence. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    cProject.RenumberChapters()
                End If
            Catch ex As Exception
                LogAndShow(ex, MethodBase.GetCurrentMethod())
            End Try
        End If
    End Sub
    Public Sub mnuSaveAs_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSaveAs.Click
        MsgBox("A yWriter project can have hundreds of associated files, backups and images within its folder structure, which is why there is no 'Save As'." & Chr(13) & Chr(10) & "However, you can always duplicate the project folder (while the project is NOT open), and then edit the new copy.")
    End Sub
    Public Sub mnuSaveProj_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSaveProj.Click
        Try
            ' An explicit save from the menu is a critical save and also takes a complete backup.
            SaveProject(True, True)
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuScenesPerCharacter_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuScenesPerCharacter.Click
        Try
            ' ScenesPerChar builds a text report, which is shown as it is.
            MsgBox(modCharCounts.ScenesPerChar(cProject))
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuSetAllSceneFont_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSetAllSceneFont.Click
        Try
            ' EditorWindowsOpenWarning returns True when the change must not go ahead because
            ' editor windows are open.
            If EditorWindowsOpenWarning() Then Exit Sub

            ' Points the font picker at the editor font name and size settings, so the dialog
            ' reads and writes those keys.
            PickFont.ChangeVariableName("EditorFontName", "EditorFontSize")

            If PickFont.ShowDialog() = DialogResult.OK Then
                ' The whole text is selected so the new font covers all of it. The selection is
                ' then collapsed to the start, and the settings file is written so the choice
                ' persists.
                txtBody.SelectAll()
                txtBody.Font = CurrentEditorWindowsFont()
                txtBody.[Select](0, 0)
                cSettings.SaveSettings(SETTINGS_FILE)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Sub mnuWordsPerCharacter_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuWordsPerCharacter.Click
        Try
            MsgBox(modCharCounts.WordsPerChar(cProject))
        Catch ex As Exception
            ' Unlike most handlers here, the error is logged and its message is shown directly,
            ' not through LogAndShow.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub mnuSettings_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSettings.Click
        Try
            If EditorWindowsOpenWarning() Then Exit Sub


            ' The dialog edits the current project. Only on OK is the project quick-saved and the
            ' window title refreshed.
            Dim fProjectSettings As New frmProjectSettings(cProject)
            If fProjectSettings.ShowDialog = DialogResult.OK Then
                SaveProject(False)
                UpdateWindowTitle()
            End If
            ' Runs whether or not the dialog was confirmed, bringing the main form back in front.
            Me.BringToFront()

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuSetupAutobackup_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSetupAutobackup.Click

        ' Modal settings dialog. It is disposed explicitly once it closes.
        Dim fSetup As New frmEditorSettings
        fSetup.ShowDialog()
        fSetup.Dispose()
    End Sub
    ''' <summary>
    ''' Shared handler for the status menu items. Each item's Tag holds the status value that is
    ''' applied to every selected scene.
    ''' </summary>
    Public Sub mnuStatus_Click(eventSender As System.Object, eventArgs As System.EventArgs)
        Try
            'Access depends on the sender being the Tag to the menu item
            Dim Status As Integer = DirectCast(eventSender, ToolStripMenuItem).Tag
            Dim ReminderAboutLocked As Boolean = False
            Dim IDs As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)
            For Each i As Integer In IDs
                ' Locked scenes are skipped and the others are updated and redrawn one by one. For
                ' example, with three scenes selected and one locked, two are updated and one
                ' reminder appears after the loop.
                If Locked(i) Then
                    'Scene locked - remind the user about it
                    ReminderAboutLocked = True
                Else
                    cProject.SceneByID(i).Status = Status
                    UpdateSceneListEntry(i)
                End If
            Next
            If ReminderAboutLocked Then
                cLang.TransMsgBox("One or more scenes could not be updated, since they're being edited")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub mnuStoryboard_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuStoryboard.Click
        Try
            ' The storyboard window is created on first use and reused on later clicks.
            If Storyboard Is Nothing Then Storyboard = New frmStoryBoard(cProject)
            Storyboard.Show()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            ' If showing the stored window throws, a fresh window replaces it and is shown once. A
            ' second failure is only logged.
            Try
                Storyboard = New frmStoryBoard(cProject)
                Storyboard.Show()
            Catch ex2 As Exception
                cLog.AddAction(ex2, MethodBase.GetCurrentMethod())
            End Try
        End Try
    End Sub
    Public Sub mnuUDW_Click(eventSender As System.Object, eventArgs As System.EventArgs)
        Try
            ' The Tag selects a numbered pair of settings. For example, Tag 3 reads BadWord3 as
            ' the search text and BadWordReplacement3 as the replacement, and the replacement is
            ' stored before the search starts.
            Dim wordno As Integer = DirectCast(eventSender, ToolStripMenuItem).Tag
            ProblemWordReplacement = cSettings.sGet("BadWordReplacement" & wordno, "")
            StartNewSearch(cSettings.sGet("BadWord" & wordno, ""), True, True, False)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub mnuWordTarget_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuWordTarget.Click

        Dim fWordTarget As New frmWordTarget(cProject)
        fWordTarget.ShowDialog()

    End Sub
    Public Sub mnuWordUsageCount_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuWordUsageCount.Click
        Try
            ' Builds the word usage table for the project. The count form opens only when the
            ' table has at least one entry.
            Dim Hash As clsCollection(Of HashRec) = ShowWordUsageCount(cProject)
            If Hash.Count() > 0 Then
                Dim fWordCount As New frmWordCount

                ' The handler is attached only while the modal form is open and removed once it
                ' closes, so a word clicked there starts a search in the main form.
                AddHandler fWordCount.ShowWordInScene, AddressOf fWordCount_ShowWordInScene
                fWordCount.FillForm(Hash, True)
                fWordCount.ShowDialog()
                RemoveHandler fWordCount.ShowWordInScene, AddressOf fWordCount_ShowWordInScene

            End If

        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
            Exit Sub
        End Try


    End Sub

    Private Sub fWordCount_ShowWordInScene(strToFind As String)
        ' Resets both search position fields to -1 before starting a new search for the clicked
        ' word.
        SearchChapterIndex = -1
        SearchSceneIndex = -1
        StartNewSearch(strToFind, True, True, False)
    End Sub

    Public Sub mnuWritingArticles_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuWritingArticles.Click
        ' The application title is appended as the query string of the page address.
        cWWW.VisitSpacejockComAu("Articles.html?" & App.App.Title)
    End Sub
    Public Sub mnuYWWebPage_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuYWWebPage.Click
        cWWW.VisitSpacejockCom("yWriter5.html?" & App.App.Title)
    End Sub
#End Region
#Region "Events"

    Private Sub TimerUpdate_Tick(eventSender As System.Object, eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        Try

            ' While quitting or editing, the tick returns before the timer is disabled, so the
            ' update check is retried on a later tick.
            If Quitting Then Exit Sub
            If Editing() Then Exit Sub

            ' Disabled once the guards pass, so each enabling of the timer leads to at most one
            ' update check.
            TimerUpdate.Enabled = False
            If Updater.NoAutoCheck Then Exit Sub
            If Updater.DoCheckNow Then CheckForUpdate(True, False)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Private Sub ListChapters_KeyUp(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs)
        Try
            If eventArgs.KeyCode = Windows.Forms.Keys.Delete Then
                ' Stops the Delete key from being passed on to the list after the chapters are
                ' removed.
                eventArgs.SuppressKeyPress = True
                RemoveSelectedChapters()


            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Private Sub txtBody_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtBody.DoubleClick
        EditSelectedScene()
    End Sub
    Private Sub txtChapterDesc_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtChapterDesc.DoubleClick
        EditSelectedChapter()
    End Sub
    Private Sub txtDesc_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtDesc.DoubleClick
        ' The description text is written into the scene before the editor opens, so the editor
        ' sees the latest text.
        UpdateDescInScene()
        EditSelectedScene()
    End Sub
    Private Sub txtNoteEditor_LinkClicked(Sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles txtNoteEditor.LinkClicked

        cWWW.WebSiteVisit(e.LinkText)
    End Sub
    Private Sub txtNoteEditor_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNoteEditor.TextChanged
        ' Any change to the note text or its title enables the note save button.
        cmdSaveProjectNote.Enabled = True
    End Sub
    Private Sub txtNoteTitle_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNoteTitle.TextChanged
        cmdSaveProjectNote.Enabled = True
    End Sub

#End Region
#Region "Saving"
    ''' <summary>
    ''' Overload used for saves that need no complete backup.
    ''' </summary>
    Private Function SaveProject(CriticalSave As Boolean) As Boolean
        Return SaveProject(CriticalSave, False)
    End Function

    Private Function SaveProject(CriticalSave As Boolean, WithCompleteBackup As Boolean) As Boolean
        Dim Success As Boolean

        Try
            ' An empty path means the project has never been saved, so the user is asked for a
            ' file. Cancelling throws, and the exception reaches the caller.
            If cProject.FileWithPath.Length = 0 Then
                Dim NewFilename As String = cFileSel.GetOutputFilename("Specify your project file", MRUFolder, "My Project" & cProject.ProjectExtension, "*" & cProject.ProjectExtension)
                If NewFilename.Length = 0 Then
                    Throw New Exception("No project file selected")
                Else
                    cProject.FileWithPath = NewFilename
                End If
            End If

            ' Records the scene on display so it is stored with the project.
            cProject.LastViewedScID = TabDisplayedScID

            If CriticalSave Then
                ' A critical save and a quick save are both done by the project object. Either one
                ' reports success as a Boolean.
                Success = cProject.CriticalSave
            Else
                Success = cProject.QuickSave()
            End If

            ' Follow-up work runs only after a successful save. For example, saving a project file
            ' at 14:05 shows "Saved" with the file name "at 14:05", and both last-project settings
            ' are set to the path.
            If Success Then
                If WithCompleteBackup Then DoCompleteBackup(True)

                AddToRecent(cProject.FileWithPath)
                UpdateRecent()

                UpdateBackupButton()

                tssStatus.Text = "Saved " & cFile.FileOnly(cProject.FileWithPath) & " at " & Format(Now, "HH:mm")
                cSettings.sSet("LastProjectFileV7", cProject.FileWithPath)
                cSettings.sSet("LastProjectLoadedV7", cProject.FileWithPath)
            End If

        Catch ex As Exception
            ' Errors are passed back to the caller, whose own handler decides how to report them.
            Throw ex

        End Try
        ' False means the project reported a failed save. EndProgram turns this into an error and
        ' cancels the shutdown.
        Return Success
    End Function
#End Region

#Region "Loading"

    Private Sub LoadProject(Filename As String, WithSplash As Boolean)

        Try
            Console.WriteLine(MethodBase.GetCurrentMethod().Name)
            Dim cBackup As New clsBackupProject

            ' An open project must close first. If CloseProject returns False, loading stops
            ' before the splash is shown.
            If Not cProject.IsEmpty Then
                If Not CloseProject() Then
                    MsgBox("Project load cancelled. You must close the existing project first.")
                    Exit Sub
                End If
            End If
            If WithSplash Then CreateProjectSplash()

            Try
                ' Project events are ignored for the whole load. The flag is cleared after the
                ' inner Try whether the load succeeded, returned False or threw.
                IgnoreProjectEvents = True
                If cProject.LoadProjV7(Filename) Then

                    'Apply text direction setting
                    ApplyTextDirection()

                    ' The three generation flags mark runs that only produce output. Those runs
                    ' skip the recent files list and all backup handling.
                    If Not GenWithNoUI And Not GenEbookAndQuit And Not GenPresetAndQuit Then AddToRecent(Filename)

                    tssStatus.Text = "Loaded " & cFile.FileOnly(Filename)
                    CloseExternalWindows()

                    'Display the project
                    TabControlMain.SelectedTab = TabChapterScenes
                    ' Clears the chapter focus before the project is displayed.
                    SJLChapters.FocusedItem = Nothing

                    DisplayProject()

                    If Not GenWithNoUI And Not GenEbookAndQuit And Not GenPresetAndQuit Then
                        'Do a daily backup
                        ' Daily backup only applies for editing, not for generating
                        If cSettings.sGet("AlwaysFullBackup", True) Then
                            DailyBackupToolStripMenuItem.Checked = True
                            Dim NowD As Date = Date.Now
                            ' Dates are compared without times, so the full backup runs at most
                            ' once per calendar day. The alternate backup is made on every load
                            ' while this setting is on.
                            If (cProject.LastFullBackup.Date <> NowD.Date) Then
                                cBackup.BackupProject(cProject, cSettings.CurrentSettingsFile)
                                cLog.AddAction("Full backup succeeded")
                            End If
                            MakeAltBackup()
                        Else
                            DailyBackupToolStripMenuItem.Checked = False
                            ' When daily backups are off, the backup button acts as a reminder. It
                            ' turns red after seven or more days since the last full backup, shows
                            ' in the normal colour after four to six days, and is hidden
                            ' otherwise. For example, a backup five days ago is not older than
                            ' seven days but is older than four, so the button shows in the normal
                            ' colour.
                            If cProject.LastFullBackup.Date <= Date.Now.Date.AddDays(-7) Then
                                tssBackupButton.Visible = True
                                tssBackupButton.ForeColor = Drawing.Color.Red
                            ElseIf cProject.LastFullBackup.Date <= Date.Now.Date.AddDays(-4) Then
                                tssBackupButton.Visible = True
                                tssBackupButton.ResetForeColor()
                            Else
                                tssBackupButton.Visible = False
                            End If
                        End If
                    End If

                Else
                    ' A load that returns False leaves an empty, cleared project on display.
                    cProject.Clear(True, True)
                    DisplayProject()
                End If

            Catch ex As Exception
                cProject.Clear(True, True)
                DisplayProject()
                LogAndShow(ex, MethodBase.GetCurrentMethod())

            End Try
            IgnoreProjectEvents = False
            HideProjectSplash()
        Catch ex As Exception
            ' The splash is also hidden when the failure happens outside the inner load block.
            HideProjectSplash()
            LogAndShow(ex, MethodBase.GetCurrentMethod())

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Three separate Try blocks keep the steps independent. A failure while storing the layout
    ''' does not stop the project save, and a failure there does not stop the log from being
    ''' written. The End statement then terminates the process.
    ''' </summary>
    Private Sub EndProgram()
        Try

            CloseExternalWindows()
            ' Set early so the update timer ignores any ticks during shutdown.
            Quitting = True

            cLog.AddAction("Saving settings")
            ' Splitter and panel sizes are stored so the next session can restore the same layout.
            cSettings.sSet("Splitter1", SplitContainer1.Width)
            'Save the size of the resizeable non-edit stuff ready for next time.
            cSettings.sSet("TabSceneHeight", TabControlScene.Height)
            cSettings.sSet("NoteEditorHeight", txtNoteEditor.Height)
            cSettings.sSet("CharDescHeight", txtCharDesc.Height)
            cSettings.sSet("ChapterDescHeight", txtChapterDesc.Height)

            'Save the form size/location
            cSettingsW.StoreWindowSettings("Main", Me)

            'Save the column settings for all object-level SJLists
            cSettingsW.StoreColumnSettings("MainChapSJ", SJLChapters)
            cSettingsW.StoreColumnSettings("MainScnSJ", SJLScenes)
            cSettingsW.StoreColumnSettings("MainProjItemSJ", SJLProjectItems)
            cSettingsW.StoreColumnSettings("MainProjCharSJ", SJLProjectChars)
            cSettingsW.StoreColumnSettings("MainProjNotesSJ", SJLProjectNotes)
            cSettingsW.StoreColumnSettings("MainProjLocSJ", SJLProjectLoc)
            cSettingsW.StoreColumnSettings("MainCharUsedSJ", SJLCharUsed)
            cSettingsW.StoreColumnSettings("MainCharAllSJ", SJLCharAll)
            cSettingsW.StoreColumnSettings("MainItemsUsedSJ", SJLItemsUsed)
            cSettingsW.StoreColumnSettings("MainItemsAllSJ", SJLItemsAll)
            cSettingsW.StoreColumnSettings("MainLocUsedSJ", SJLLocUsed)
            cSettingsW.StoreColumnSettings("MainLocAllSJ", SJLLocAll)

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        Try
            'Hide the main window while we're closing the project
            Me.Hide()
            ' Lets the hidden window update before the save runs.
            cDelay.DoEvents()

            'If a project is open, save it and unlock it
            If Not cProject.IsEmpty Then
                Try
                    ' A False result from SaveProject is turned into an exception. Any failure
                    ' here shows the window again and abandons the shutdown, leaving the project
                    ' open and locked.
                    If Not SaveProject(True) Then Throw New Exception("The project could not be saved")
                    If Not GenWithNoUI And Not GenEbookAndQuit And Not GenPresetAndQuit Then
                        Try
                            MakeAltBackup()
                        Catch ex As Exception
                            LogAndShow(ex, MethodBase.GetCurrentMethod())
                        End Try
                    End If

                Catch ex As Exception
                    LogAndShow(ex, MethodBase.GetCurrentMethod())
                    Me.Show()
                    Exit Sub
                End Try
                ' The project lock is released only after a successful save.
                modLockUnlock.UnlockProject(cProject, cProject.FileWithPath)
            Else
                ' With no project open, both last-project settings are deleted, so the next start
                ' has no stored project file.
                cSettings.DeleteSettingByName("LastProjectFile")
                cSettings.DeleteSettingByName("LastProjectFileV7")
            End If

            cSettings.SaveSettings(SETTINGS_FILE)

            ' Drops the project reference after the settings file has been written.
            cProject = Nothing

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        Try
            'Write the event log and end
            If RunOnExit <> "" Then cLog.AddAction("Running " & RunOnExit)
            cLog.AddAction("Closed down " & App.App.Title)

            Try
                ' The log is written before any exit program runs. Its errors are shown but do not
                ' stop the shutdown.
                cLog.WriteActionsToLog()
            Catch ex As Exception
                LogAndShow(ex, MethodBase.GetCurrentMethod())
            End Try

            If RunOnExit <> "" Then
                ' Pauses one second before and after starting the exit program.
                cDelay.Delay(1.0)
                cFile.RunFile(RunOnExit)
                cDelay.Delay(1.0)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        End
    End Sub

    Private Sub cLog_MsgBox(Message As String)

    End Sub
    ''' <summary>
    ''' Shows the translated reason, then shuts down through the same path as a normal exit.
    ''' </summary>
    Private Sub ErrorExit(Reason As String)
        cLang.TransMsgBox(Reason)
        EndProgram()
    End Sub
#Region "refreshing lists"

    ''' <summary>
    ''' The refresh flags are cleared first, so pending refresh requests count as done even when the
    ''' method exits early or fails.
    ''' </summary>
    Friend Sub FillSceneListNew(ChID As Integer, Optional ShowScID As Integer = -1)
        SceneListNeedsRefill = False
        SceneListNeedsRefreshing = False
        CurrentSceneNeedsRefresh = False

        Try
            LockSceneEdits()
            ' An ID of zero or less means no chapter is selected. The list and scene details are
            ' emptied, and a tooltip explains how to add scenes.
            If ChID <= 0 Then
                ToolTip1.SetToolTip(SJLScenes, "Use the Scene menu to add a scene." & Chr(13) & Chr(10) & "If the menu is greyed out, add one or more chapters to your project first.")
                ClearSceneList()
                'Dont display scene if no scene available
                ClearSceneDetails(True)
                Exit Sub
            Else
                ToolTip1.SetToolTip(SJLScenes, "")
            End If

            Dim Chapter As clsChapter = cProject.ChapterById(ChID)

            ' BeginUpdate and EndUpdate wrap the rebuild, and the grid is drawn once after all
            ' rows are added.
            SJLScenes.BeginUpdate()
            SJLScenes.Items.Clear()

            ' Scenes are read by a 1-based index. Each row is keyed by its scene ID as text, so a
            ' chapter holding scenes 12 and 7 gets rows keyed "12" and "7", which lets the ID
            ' lookup below find them.
            For i As Integer = 1 To Chapter.SceneCount
                Dim IDSc As Integer = Chapter.SceneIDByIndex(i)
                Dim Scene As clsScene = cProject.SceneById(IDSc)

                Dim newrow As clsRow = New clsRow("", IDSc.ToString)
                SJLScenes.Items.Add(newrow, "", Nothing, Nothing)

                UpdateListItemFromSceneNew(newrow, IDSc, False)
            Next

            SJLScenes.DrawGrid()

            SJLScenes.EndUpdate()

            ' Picks the scene to show. For example, with ShowScID 7 present it shows scene 7. With
            ' ShowScID 99 absent and two scenes in the chapter, it shows the first scene. With no
            ' scenes at all, the details are cleared.
            If SJLScenes.Items.ContainsKey(ShowScID.ToString) Then
                SelectSceneAndShowByID(ShowScID)
            ElseIf Chapter.SceneCount > 0 Then
                SelectSceneAndShowByIndex(Chapter, 1)
            Else
                ClearSceneDetails(True)
            End If
            ' Clears any drag state left over from the old list contents.
            ResetDraggingWhat()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
#End Region

    Private Sub SelectSceneAndShowByIndex(Ch As clsChapter, ScIDX As Integer)
        Try

            ' Converts the chapter-relative index into a scene ID and selects by that ID.
            SelectSceneAndShowByID(Ch.SceneIDByIndex(ScIDX))
        Catch ex As Exception
        End Try
    End Sub


End Class
