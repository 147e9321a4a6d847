' Appends another project into the open one and handles the main form's menu openings, status
' menu, layout restore and startup loading. The append copies characters, items and locations
' (skipping ones whose ID and title already match), then all chapters, then scenes, recording each
' record's old and new ID so scene links and chapter scene lists can be rewritten. Later steps
' read those ID maps, so the order characters/items/locations, chapters, scenes, chapter lists
' must hold. Layout restore clamps saved sizes to fractions of the current controls, and the
' startup loaders report whether a project was requested or loaded.
Option Strict On

Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.Linq

Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockControls
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub AppendYWriter5ProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AppendYWriter5ProjectToolStripMenuItem.Click
        Try
            ' Appending needs an open target project; without one the handler stops before any
            ' file is picked or backed up.
            If cProject.IsEmpty Then
                cLang.TransMsgBox("No project loaded - cannot append to it.")
                Exit Sub
            End If

            Dim ProjFile As String = ""
            ProjFile = cFileSel.GetFile(MRUFolder(), "yWriter Project.yw7", "Append a yWriter Project", "yWriter Projects|*.yw7;*.yw6;*.yw5")
            If ProjFile = "" Then Exit Sub
            ' Both paths get a trailing slash before comparing, so the same folder written with or
            ' without one still counts as the same project.
            If cFile.AddSlashIfMissing(cFile.PathOnly(ProjFile)) = cFile.AddSlashIfMissing(cProject.ProjectPath) Then
                cLang.TransMsgBox("You can't add a project to itself!")
                Exit Sub
            End If

            ' A full backup is taken before anything in the open project changes.
            DoCompleteBackup(True)

            Dim Proj2 As New clsProject
            Proj2.LoadProjV7(ProjFile)

            Dim NewChars As New Collection
            Dim NewItems As New Collection
            Dim NewLocations As New Collection
            Dim NewScenes As New Collection
            Dim NewChapters As New Collection
            Dim NewChapter As clsChapter
            Dim OldChapterID As Integer

            cSubs.BusyMouse()
            ' A character with the same ID and title as one already here is treated as a duplicate
            ' and left out, so scenes keep pointing at the existing one. Any other character is
            ' added, and a copy of its old ID and title goes into NewChars, with Tags set to the
            ' ID it holds after the add.
            For Each NewChar As clsCharacter In Proj2.Chars
                Dim IsDupeChar As Boolean = False
                If cProject.Chars.IDUsed(NewChar.ID) Then
                    If cProject.CharByID(NewChar.ID).Title = NewChar.Title Then
                        IsDupeChar = True
                    End If
                End If
                If Not IsDupeChar Then
                    Dim ExistingChar As New clsCharacter
                    ExistingChar.ID = NewChar.ID
                    ExistingChar.Title = NewChar.Title
                    ' An ID taken here by another character is cleared, so the add gives a new one.
                    If cProject.Chars.IDUsed(NewChar.ID) Then NewChar.ID = 0
                    cProject.AddChar(NewChar)
                    ' OldChapterID is reused for every record type and here holds the ID the
                    ' record has after being added.
                    OldChapterID = NewChar.ID
                    ExistingChar.Tags = CStr(OldChapterID)
                    ' The key is the ID after the add, so NewChars has at most one entry per added
                    ' ID.
                    NewChars.Add(ExistingChar, CStr(OldChapterID))
                End If
            Next
            ' Items follow the same duplicate test and ID mapping as characters.
            For Each NewItem As clsItem In Proj2.Items
                Dim IsDupeItem As Boolean = False
                If cProject.Items.IDUsed(NewItem.ID) Then
                    If cProject.ItemByID(NewItem.ID).Title = NewItem.Title Then
                        IsDupeItem = True
                    End If
                End If
                If Not IsDupeItem Then
                    Dim ExistingItem As New clsItem
                    ExistingItem.ID = NewItem.ID
                    ExistingItem.Title = NewItem.Title
                    If cProject.Items.IDUsed(NewItem.ID) Then NewItem.ID = 0
                    cProject.AddItem(NewItem)
                    OldChapterID = NewItem.ID
                    ExistingItem.Tags = CStr(OldChapterID)
                    NewItems.Add(ExistingItem, CStr(OldChapterID))
                End If
            Next
            ' Locations follow the same duplicate test and ID mapping as characters.
            For Each NewLocation As clsLocation In Proj2.Locations
                Dim IsDupeLocation As Boolean = False
                If cProject.Locations.IDUsed(NewLocation.ID) Then
                    If cProject.LocationByID(NewLocation.ID).Title = NewLocation.Title Then
                        IsDupeLocation = True
                    End If
                End If
                If Not IsDupeLocation Then
                    Dim ExistingLocation As New clsLocation
                    ExistingLocation.ID = NewLocation.ID
                    ExistingLocation.Title = NewLocation.Title
                    If cProject.Locations.IDUsed(NewLocation.ID) Then NewLocation.ID = 0
                    cProject.AddLocation(NewLocation)
                    OldChapterID = NewLocation.ID
                    ExistingLocation.Tags = CStr(OldChapterID)
                    NewLocations.Add(ExistingLocation, CStr(OldChapterID))
                End If
            Next
            ' Add chapters
            For Each NewChapter2 As clsChapter In Proj2.Chapters
                ' Every chapter is added, never checked for duplicates, and its ID is always
                ' cleared first; NewChapter keeps the old ID and title, with the ID after the add
                ' in Tags.
                NewChapter = New clsChapter
                NewChapter.ID = NewChapter2.ID
                NewChapter.Title = NewChapter2.Title
                NewChapter2.ID = 0
                cProject.AddChapter(NewChapter2)
                OldChapterID = NewChapter2.ID
                NewChapter.Tags = CStr(OldChapterID)
                ' Unlike the other maps, this one is added without a key.
                NewChapters.Add(NewChapter)
            Next

            ' The ID a record of the appended project was given here (kept in Tags); a record left
            ' out of Map kept its own ID.
            Dim NewID As Func(Of Collection, Integer, Integer) = Function(Map, ID) CInt(If(Map.Cast(Of XMLClasses.clsBase).FirstOrDefault(Function(R) R.ID = ID)?.Tags, CStr(ID)))
            ' Example: a scene linked to character 3 where this project already has a different
            ' character 3; that character was added as, say, 12 and NewChars holds ID 3 with Tags
            ' "12", so the link becomes 12. If the title had matched, 3 has no entry and the link
            ' stays 3.
            For Each NewScene As clsScene In Proj2.Scenes
                ' Each link is looked up once, and the lists are rebuilt in their own order, so the
                ' first character stays the viewpoint and no ID is moved twice.
                Dim Links As List(Of Integer) = NewScene.CharIDs.Select(Function(ID) NewID(NewChars, ID)).ToList()
                NewScene.CharIDs.Clear()
                Links.ForEach(AddressOf NewScene.AddCharByID)
                Links = NewScene.ItemIDs.Select(Function(ID) NewID(NewItems, ID)).ToList()
                NewScene.ItemIDs.Clear()
                Links.ForEach(AddressOf NewScene.AddItemByID)
                Links = NewScene.LocIDs.Select(Function(ID) NewID(NewLocations, ID)).ToList()
                NewScene.LocIDs.Clear()
                Links.ForEach(AddressOf NewScene.AddLocationByID)

                Dim NewScene2 As New clsScene
                NewScene2.ID = NewScene.ID
                NewScene2.Title = NewScene.Title
                ' When the appended project has no chapters, scenes go into the focused chapter,
                ' or into the first listed chapter if none is focused; with an empty chapter list
                ' BelongsToChID is left unchanged.
                If NewChapters.Count = 0 Then
                    ' if no chapters were added, then add all scenes to current single active chapter
                    If ChapterListItems() <> 0 Then
                        If FocusedChapterID() <= 0 Then
                            NewScene.BelongsToChID = ChapterListItemID(0)
                        Else
                            NewScene.BelongsToChID = FocusedChapter.ID
                        End If
                    End If
                Else
                    ' Otherwise the old chapter ID is swapped for the new one from NewChapters; a
                    ' scene whose chapter isn't in the map keeps its old chapter ID.
                    For Each ExistingChapter As clsChapter In NewChapters
                        If NewScene.BelongsToChID = ExistingChapter.ID Then
                            NewScene.BelongsToChID = CInt(ExistingChapter.Tags)
                            Exit For
                        End If
                    Next
                End If

                ' Clearing the ID before the add, as for chapters, means the scene never reuses
                ' its old ID; NewScene2 stores the old ID, with the new one in Tags.
                NewScene.ID = 0
                cProject.AddSceneToProjectAndChapter(NewScene, NewScene.BelongsToChID)
                OldChapterID = NewScene.ID
                NewScene2.Tags = CStr(OldChapterID)
                NewScenes.Add(NewScene2)
            Next

            ' Each added chapter's scene list is rebuilt: its current IDs are copied, the list
            ' cleared, and then each ID equal to an appended scene's old ID is replaced by that
            ' scene's new ID, in list order. Any ID matching no old scene ID is dropped.
            Dim ChapterScenes As New Collection
            For Each NewChapter3 As clsChapter In NewChapters
                Dim ProjChapter As clsChapter = cProject.ChapterByID(CInt(NewChapter3.Tags))
                ChapterScenes.Clear()
                ' Scene positions run from 1 to SceneCount.
                For i As Integer = 1 To ProjChapter.SceneCount()
                    ChapterScenes.Add(ProjChapter.SceneIDByIndex(i))
                Next
                ProjChapter.ClearScenes()
                ' ChapterScenes works as a queue: Item(1) is read and Remove(1) drops it each
                ' pass, so the loop always ends once the copied list is empty.
                Do While ChapterScenes.Count > 0
                    For Each NewScene As clsScene In NewScenes
                        If CInt(ChapterScenes.Item(1)) = NewScene.ID Then
                            AddSceneToChapter(cProject, ProjChapter, CInt(NewScene.Tags))
                            Exit For
                        End If
                    Next
                    ChapterScenes.Remove(1)
                Loop

            Next

            Proj2 = Nothing
            ' The merged project is saved straight away, after which queued work runs if the
            ' program is idle.
            SaveProject(True)
            ProcessQueueIfIdle()
        Catch ex As Exception
            ' Any failure is logged and shown, and no partly merged project is saved by this
            ' handler.
            LogAndShow(ex, MethodInfo.GetCurrentMethod())
        End Try
        ' Sits outside the Try so the busy cursor is reset after an error too; the early exits
        ' above leave before it was set.
        cSubs.NormalMouse()
    End Sub

    Private Sub mnuExportProj_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuExportProj.DropDownOpening
        ' tsmExportToEpubNew is hidden every time this menu opens, whatever the project state.
        tsmExportToEpubNew.Visible = False

        ' The whole export dropdown is enabled or disabled together depending on whether a project
        ' is open.
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuExportProj)
        Else
            cMenuSubs.EnableDropdownItems(mnuExportProj)
        End If
    End Sub

    Private Sub mnuExportData_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuExportData.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuExportData)
        Else
            cMenuSubs.EnableDropdownItems(mnuExportData)
        End If
    End Sub

    ''' <summary>
    ''' enable backup menu
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    Private Sub mnuBackupMenu_DropDownOpening(Sender As Object, e As EventArgs) Handles mnuBackupMenu.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(mnuBackupMenu)
        Else
            cMenuSubs.EnableDropdownItems(mnuBackupMenu)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when editor windows are open, after telling the user and showing those windows,
    ''' so a caller can stop before an action that needs them closed; returns False otherwise.
    ''' </summary>
    Private Function EditorWindowsOpenWarning() As Boolean
        If Editing() Then
            EditorWindowsOpenWarning = True
            cLang.TransMsgBox("Please close all editor windows first.")
            ShowAllEditorWindows()
        Else
            EditorWindowsOpenWarning = False
        End If
    End Function

    Private Sub ImportDataToolStripMenuItem_DropDownOpening(Sender As Object, e As EventArgs) Handles ImportDataToolStripMenuItem.DropDownOpening
        If cProject.IsEmpty Then
            cMenuSubs.DisableDropdownItems(ImportDataToolStripMenuItem)
        Else
            cMenuSubs.EnableDropdownItems(ImportDataToolStripMenuItem)
        End If

    End Sub

    Private Sub QuickstartGuidePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuickstartGuidePDFToolStripMenuItem.Click
        cWWW.WebSiteVisit("http://quickguide.example/q")
    End Sub

    Private Sub SetupStatusNames()
        Try
            ' Clearing first means repeated calls rebuild the menu rather than duplicate it.
            ctxSetStatus.DropDownItems.Clear()
            ' Index 0 of StatusNames is skipped, so menu entries start at status 1.
            For intI As Integer = 1 To StatusNames.Length - 1
                Dim mnuNew As New ToolStripMenuItem
                With mnuNew
                    .Text = cLang.GetTranslation(StatusNames(intI))
                    ' Tag and Name both carry the status index, and every entry shares one click
                    ' handler, which can tell them apart by either.
                    .Tag = intI
                    .Name = CStr(intI)
                    ctxSetStatus.DropDownItems.Add(mnuNew)
                    AddHandler mnuNew.Click, AddressOf mnuStatus_Click
                    ' Only the first entry starts checked.
                    If intI = 1 Then .Checked = True
                End With
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Each group of settings has its own Try, so a bad or missing value only skips that one step
    ''' and the rest are still restored.
    ''' </summary>
    Private Sub SetupWindows()
        Try
            cSettingsW.ReadWindowSettings("Main", Me, True)
            cSettingsW.ReadColumnSettings("MainChapSJ", SJLChapters)
            cSettingsW.ReadColumnSettings("MainScnSJ", SJLScenes)
            cSettingsW.ReadColumnSettings("MainProjItemSJ", SJLProjectItems)
            cSettingsW.ReadColumnSettings("MainProjCharSJ", SJLProjectChars)
            cSettingsW.ReadColumnSettings("MainProjNotesSJ", SJLProjectNotes)
            cSettingsW.ReadColumnSettings("MainProjLocSJ", SJLProjectLoc)
            cSettingsW.ReadColumnSettings("MainCharUsedSJ", SJLCharUsed)
            cSettingsW.ReadColumnSettings("MainCharAllSJ", SJLCharAll)
            cSettingsW.ReadColumnSettings("MainItemsUsedSJ", SJLItemsUsed)
            cSettingsW.ReadColumnSettings("MainItemsAllSJ", SJLItemsAll)
            cSettingsW.ReadColumnSettings("MainLocUsedSJ", SJLLocUsed)
            cSettingsW.ReadColumnSettings("MainLocAllSJ", SJLLocAll)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        'MainSplitter
        Try
            Me.SplitContainer1.Width = CInt(cSettings.sGet("Splitter1", Me.Splitter1.Left))
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        Try
            Dim intHeight As Integer = CInt(cSettings.sGet("TabSceneHeight", Me.TabControlScene.Height))
            ' Saved height is clamped to 30%–70% of TabControlMain's height. Example: with a
            ' 600-pixel tab control the range is 180–420, so a saved 100 becomes 180 and 500
            ' becomes 420.
            If intHeight < Me.TabControlMain.Height * 0.3 Then
                Me.TabControlScene.Height = CInt(Me.TabControlMain.Height * 0.3)
            ElseIf intHeight > Me.TabControlMain.Height * 0.7 Then
                Me.TabControlScene.Height = CInt(Me.TabControlMain.Height * 0.7)
            Else
                Me.TabControlScene.Height = intHeight
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        Try
            ' The saved value is the description panel's height, but the splitter is set by
            ' distance from the top, so the distance is the container height minus that height,
            ' clamped to 15%–85% of the container. Example: height 400 and saved 500 exceed 340,
            ' giving distance 400 − 340 = 60.
            Dim intHeight As Integer = CInt(cSettings.sGet("ChapterDescHeight", Me.txtChapterDesc.Height))
            If intHeight < Me.SplitContainer1.Height * 0.15 Then
                Me.SplitContainer1.SplitterDistance = CInt(Me.SplitContainer1.Height - Me.SplitContainer1.Height * 0.15)
            ElseIf intHeight > Me.SplitContainer1.Height * 0.85 Then
                Me.SplitContainer1.SplitterDistance = CInt(Me.SplitContainer1.Height - Me.SplitContainer1.Height * 0.85)
            Else
                Me.SplitContainer1.SplitterDistance = Me.SplitContainer1.Height - intHeight
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        'NoteHeight
        Try
            ' Note editor height is clamped to the same 30%–70% range as the scene tab.
            Dim intHeight As Integer = CInt(cSettings.sGet("NoteEditorHeight", Me.txtNoteEditor.Height))
            If intHeight < Me.TabControlMain.Height * 0.3 Then
                Me.txtNoteEditor.Height = CInt(Me.TabControlMain.Height * 0.3)
            ElseIf intHeight > Me.TabControlMain.Height * 0.7 Then
                Me.txtNoteEditor.Height = CInt(Me.TabControlMain.Height * 0.7)
            Else
                Me.txtNoteEditor.Height = intHeight
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
        'CharDescHeight
        Try
            Dim intHeight As Integer = CInt(cSettings.sGet("CharDescHeight", Me.txtCharDesc.Height))
            If intHeight < Me.TabControlMain.Height * 0.3 Then
                Me.txtCharDesc.Height = CInt(Me.TabControlMain.Height * 0.3)
            ElseIf intHeight > Me.TabControlMain.Height * 0.7 Then
                Me.txtCharDesc.Height = CInt(Me.TabControlMain.Height * 0.7)
            Else
                Me.txtCharDesc.Height = intHeight
            End If
            ' Item and location descriptions always take the character description's clamped
            ' height, so all three panels match.
            Me.txtItemDesc.Height = Me.txtCharDesc.Height
            Me.txtLocDesc.Height = Me.txtCharDesc.Height
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Function LoadFromCommandline() As Boolean
        Dim ProjFile As String = ""

        ' All three generation flags are reset before the arguments are read, so values from an
        ' earlier call never carry over.
        LoadFromCommandline = False
        GenEbookAndQuit = False
        GenWithNoUI = False
        GenPresetAndQuit = False
        Try
            If modMy.MyApplication.CommandLineArgs.Count > 0 Then
                ' The first argument is taken as the project file, with any double quotes removed.
                ProjFile = modMy.MyApplication.CommandLineArgs(0)
                ProjFile = Replace(ProjFile, ascii_DblQuote, "")
                cLog.AddWarning("Commandline file: " & ProjFile, MethodInfo.GetCurrentMethod())
                For intI As Integer = 0 To modMy.MyApplication.CommandLineArgs.Count - 1
                    cLog.AddWarning("Commandline " & CStr(intI) & ": " & modMy.MyApplication.CommandLineArgs(intI), MethodInfo.GetCurrentMethod())
                    ' Switches are matched case-insensitively; /EBOOK and /PRESET take the
                    ' following argument as their profile or preset name, stripped of double
                    ' quotes.
                    If modMy.MyApplication.CommandLineArgs(intI).ToUpper = "/NOUI" Then
                        GenWithNoUI = True
                    End If
                    If modMy.MyApplication.CommandLineArgs(intI).ToUpper = "/EBOOK" Then
                        GenEbookAndQuit = True
                        GenEbookProfileName = modMy.MyApplication.CommandLineArgs(intI + 1)
                        GenEbookProfileName = Replace(GenEbookProfileName, ascii_DblQuote, "")
                    End If
                    If modMy.MyApplication.CommandLineArgs(intI).ToUpper = "/PRESET" Then
                        GenPresetAndQuit = True
                        GenPresetName = modMy.MyApplication.CommandLineArgs(intI + 1)
                        GenPresetName = Replace(GenPresetName, ascii_DblQuote, "")
                    End If
                Next
                ' A missing file is only logged; the function still returns True because arguments
                ' were given.
                If cFile.FileExists(ProjFile) Then
                    cLog.AddWarning("Loading from commandline: " & ProjFile, MethodInfo.GetCurrentMethod())
                    Splash.UpdateSplash("Loading " & cFile.FileOnly(ProjFile))
                    LoadProject(ProjFile, True)
                Else
                    cLog.AddAction(ProjFile & " not found. Could not load project")
                End If
                LoadFromCommandline = True
            End If
        Catch ex As Exception
            ' After an error the form is re-enabled and the result stays False, as True is set
            ' only at the end of the Try.
            Me.Enabled = True
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
    End Function

    ''' <summary>
    ''' load the last project at startup
    ''' </summary>
    ''' <param name="LastProjectFile"></param>
    ''' <returns></returns>
    Private Function LoadLastProject(ByVal LastProjectFile As String) As Boolean
        LoadLastProject = False

        Try
            ' An empty path is not tried, and the result stays False.
            If LastProjectFile <> "" Then
                cLog.AddWarning("Trying to load previous project: " & LastProjectFile, MethodInfo.GetCurrentMethod())
                If cFile.FileExists(LastProjectFile) Then
                    cLog.AddWarning("Loading last project: " & LastProjectFile, MethodInfo.GetCurrentMethod())
                    Splash.UpdateSplash(cLang.GetTranslation("Loading", " '" & cFile.FileOnly(LastProjectFile) & "'"))
                    LoadProject(LastProjectFile, True)
                    ' True means the file existed and LoadProject returned without throwing; a
                    ' missing file or an error leaves False.
                    LoadLastProject = True
                Else
                    cLog.AddWarning("Could not load previous project - file does not exist", MethodInfo.GetCurrentMethod())
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod())
        End Try
    End Function

End Class
