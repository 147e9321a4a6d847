' Menu and context-menu handlers for the main form cover canned text searches, language switching,
' the external scene list, loading, importing and creating projects, printed reports, chapter
' markers and chapter removal. Every find shortcut goes through StartNewSearch, which replaces the
' shared CurrentFind; the Find Previous handler later reuses that same object. Handlers that
' replace the open project call SaveAndContinue first and proceed only when it returns True.
' Report handlers build a report object and a clsPickOpts and pass both to DoReport. Several
' handlers only set flags such as CurrentSceneNeedsRefresh, ProgressiveNeedsRefreshing or
' ChapterListNeedsRefill, and do not redraw the form themselves.
Imports yWriter7.My.Resources

Imports System.IO
Imports System.Reflection

Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports Microsoft.VisualBasic.FileIO
Imports yWriter7.YWSubs
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Fields"
#End Region

#Region "Properties"

#End Region

#Region "Subs & Functions"
#Region "Find text"
    'part of the find & replace system
    Private Sub StartNewSearch(ByVal Searchstring As String, ByVal Sensitive As Boolean, ByVal WholeWord As Boolean, ByVal UseRegex As Boolean)
        ' Clears the previous search state before CurrentFind is replaced, so the new search
        ' starts from scratch rather than continuing the old one.
        ResetFind()
        ' Every search started here covers all chapters and runs forward. The options are kept in
        ' the CurrentFind field so that later handlers, such as Find Previous, can change the
        ' direction and search again.
        CurrentFind = New SJFind.FindOptions With {.EnteredSearchString = Searchstring, .WholeWord = WholeWord, _
                                                   .UseRegex = UseRegex, .Sensitive = Sensitive, .FindType = SJFind.FindType.AllChapters, _
                                                   .Direction = SJFind.SearchDirection.FindNext}
        ' The search engine must receive the options before DoFind looks for the first match.
        cFind.SetupSearch(CurrentFind, True)
        DoFind()
    End Sub
#End Region

#Region "Language"
    ''' <summary>
    ''' Unchecks every language item and re-checks the one whose Tag equals Index, then saves that
    ''' item's Text under "LangID". For example, Index 2 ticks the item tagged 2 and stores its
    ''' caption. If no Tag matches, nothing stays ticked and the setting is not written. A Tag that
    ''' CInt cannot convert throws, and the items after it are left as they were.
    ''' </summary>
    Private Sub TickLangMenu(ByVal Index As Integer)
        Try
            For Each it As ToolStripMenuItem In mnuChooseLang.DropDownItems
                it.Checked = False

                If CInt(it.Tag) = Index Then
                    it.Checked = True
                    cSettings.sSet("LangID", it.Text)
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region
#End Region

#Region "Event handlers"
#Region "Find"
    Sub mnuFindAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindAs.Click
        ' The arguments are search text, case-sensitive, whole word and regex. This search matches
        ' ". As " exactly as typed, including the leading full stop and the spaces.
        StartNewSearch(". As ", True, False, False)
    End Sub

    Sub mnuFindIng_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindIng.Click
        ' Not whole-word, so the trailing space makes this match any word ending in "ing" that is
        ' followed by a space, such as "walking ".
        StartNewSearch("ing ", True, False, False)
    End Sub

    Sub mnuFindLooked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindLooked.Click
        StartNewSearch("looked", True, False, False)
    End Sub

    Sub mnuFindLy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindLy.Click
        ' Same pattern as the "ing " search: any word ending in "ly" followed by a space.
        StartNewSearch("ly ", True, False, False)
    End Sub

    Sub mnuFindPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripItemFindPrev.Click
        ' Reuses the options from the last StartNewSearch and only flips the direction, so a
        ' search must already have been started to fill CurrentFind.
        CurrentFind.Direction = SJFind.SearchDirection.FindPrevious
        FindClicked()
    End Sub

    Sub mnuFindSuddenly_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindSuddenly.Click
        ' Case-sensitive and whole-word, so only the capitalised standalone word "Suddenly"
        ' matches.
        StartNewSearch("Suddenly", True, True, False)
    End Sub

    Sub mnuFindThen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindThen.Click
        ' Case-insensitive but whole-word, so "Then" and "then" both match, while words that
        ' merely contain it, such as "thence", do not.
        StartNewSearch("then", False, True, False)
    End Sub


    Sub mnuFindMuttered_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindMuttered.Click
        ' Case-sensitive whole-word search; the same settings are used for "turned" and "glanced"
        ' below.
        StartNewSearch("muttered", True, True, False)
    End Sub
    Sub mnuFindTurned_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindTurned.Click
        StartNewSearch("turned", True, True, False)
    End Sub
    Sub mnuFindGlanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindGlanced.Click
        StartNewSearch("glanced", True, True, False)
    End Sub

    ''' <summary>
    ''' The replace dialog is modal. The refresh flag is set after it closes, whatever the user did,
    ''' so the current scene is reloaded in case its text changed.
    ''' </summary>
    Sub mnuGlobalReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGlobalReplace.Click
        Try
            Dim f As New frmGlobalReplace(cProject)
            f.ShowDialog()
            CurrentSceneNeedsRefresh = True
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Import"
    Sub mnuImportyWriter2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportyWriter2.Click
        Try
            ' The update timer is switched off before the current project is saved and replaced by
            ' the import.
            TimerUpdate.Enabled = False
            If SaveAndContinue("Are you sure you want to import a yWriter2 project? (If you proceed, your current project will be saved first.)") Then
                Dim s As String = cFileSel.AskForFilename("Select your yWriter2 project", MyComputer.FileSystem.SpecialDirectories.MyDocuments, "*.yw2")
                ' An empty name means the file dialog was cancelled, so nothing is imported.
                If s.Length > 0 Then
                    ImportYW2(s)
                    UpdateRecent()
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Language"
    Sub mnuLanguage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            cSubs.BusyMouse()
            ' The clicked item's Tag holds the language index. The same index is passed to
            ' TickLangMenu so the menu tick matches the active language.
            Dim i As Integer = CType(eventSender, ToolStripMenuItem).Tag
            cLang.SetLanguage(i)
            ' Every open form is retranslated, including this one, so already visible windows
            ' switch language without being reopened.
            For j = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                cLang.TranslateForm(System.Windows.Forms.Application.OpenForms(j))
            Next j
            TickLangMenu(i)
            cSubs.NormalMouse()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Open SceneList external"
    Sub mnuSceneList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSceneList.Click
        Try
            ' Only one external scene list is kept. It is created on first use, and on later
            ' clicks it is refilled so it shows the current project's scenes.
            If ExternalSceneList Is Nothing Then
                ExternalSceneList = New frmSceneList(cProject)
            Else
                ExternalSceneList.FillList()
            End If

            If Not ExternalSceneList.Visible Then
                ExternalSceneList.Show()
                ' Gives the newly shown window a chance to process its pending messages before the
                ' handler returns.
                cDelay.DoEvents()
            Else
                ExternalSceneList.BringToFront()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Load Project"

    Sub mnuLoadProj_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoadProj.Click
        Try
            If SaveAndContinue("") Then
                ' The file dialog opens in MRUFolder and accepts both current and older project
                ' extensions. An empty result means it was cancelled.
                Dim s As String = cFileSel.GetFile(MRUFolder, "My Project.yw7", "Select a yWriter project file", "yWriter Projects|*.yw7;*.yw6;*.yw5;*.yw4;*.yw3;*.yw2")

                If s <> "" Then
                    ' The folder is remembered before loading, so the next file dialog opens there
                    ' even if the load fails.
                    SetMRUFolder(cFile.PathOnly(s))
                    ' The extension picks the route. For example, "Novel.YW6" lowercases to "yw6"
                    ' and loads directly, while "Old.yw3" is imported only after the user agrees.
                    ' Any other extension passes the confirmation but matches no import case, so
                    ' nothing happens.
                    Select Case cFile.ExtOnly(s).ToLower
                        Case "yw7", "yw6", "yw5"
                            LoadProject(s, True)
                        Case Else
                            If MsgBox("Importing an older project file means you'll need to save it as a YW7 project. Proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                Select Case cFile.ExtOnly(s).ToLower
                                    Case "yw4"
                                        ImportYW4(s)
                                    Case "yw3"
                                        ImportYW3(s)
                                    Case "yw2"
                                        ImportYW2(s)
                                End Select
                            End If
                    End Select
                End If

                ' Runs whenever SaveAndContinue allowed the load, including when the dialog or the
                ' confirmation was cancelled.
                UpdateRecent()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Misc"
    Sub mnuManual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuManual.Click
        Try
            cHelp.ShowHelp()
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub


#End Region

#Region "Mark scenes"
    Sub mnuMarkStartMiddle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctxChapMarkMiddle.Click
        Try
            ' A value of 0 or less means no usable chapter has focus, so the marker is left
            ' unchanged.
            Dim i As Integer = GetFocusedChapterID()
            If i <= 0 Then Exit Sub

            cProject.StartMiddleChID = i
            ' The flag marks the progressive data as stale, and ProcessQueueIfIdle handles it only
            ' when the form is idle.
            ProgressiveNeedsRefreshing = True
            ProcessQueueIfIdle()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuMarkStartEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctxChapMarkEnd.Click
        Try
            Dim i As Integer = GetFocusedChapterID()
            If i <= 0 Then Exit Sub

            ' Same flow as the middle marker, but sets the chapter where the end section starts.
            cProject.StartEndChID = i
            ProgressiveNeedsRefreshing = True
            ProcessQueueIfIdle()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuMarkScenesUnused_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            Dim l As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)
            ' Each selected scene's Unused flag is flipped and saved on its own. In a mixed
            ' selection of one used and one unused scene, the two swap states instead of both
            ' ending up the same.
            For Each i As Integer In l
                cProject.SceneByID(i).Unused = Not cProject.SceneByID(i).Unused
                cProject.SceneByID(i).Save()
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "New project"
    Sub mnuNewProj_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewProj.Click
        NewProj()
    End Sub

    ''' <summary>
    ''' Saves the current project, closes it, asks for a new file, then writes cProject's XML to
    ''' that file as Unicode. AndAlso makes LoadProjV7 run only if the write succeeded, and the
    ''' project is displayed only if both steps succeed. If CloseProject fails, the method stops
    ''' before any file is asked for.
    ''' </summary>
    Private Sub NewProj()
        Try
            If SaveAndContinue("") Then
                If Not CloseProject() Then Exit Sub
                Dim s As String = GetNewProjectFile("")
                Dim u As String = cProject.EntireProjectAsXML()

                If cFile.WriteUnicodeForced(s, u) AndAlso cProject.LoadProjV7(s) Then
                    DisplayProject()
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Print"
    Sub mnuPrintChar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintChar.Click
        Try
            ' Character, item and location lists share PrintList and differ only in the eRecord
            ' value passed.
            PrintList(cProject, eRecord.Character)
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintItemList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintItemList.Click
        Try
            PrintList(cProject, eRecord.item)
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    Sub mnuPrintLocationList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintLocationList.Click
        Try
            PrintList(cProject, eRecord.location)
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintScene_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintScene.Click
        Try
            Dim r As New clsPrintScene(cProject)
            Dim o As New clsPickOpts
            Dim s As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)
            ' The report needs at least one selected scene. The selected IDs are copied into the
            ' pick options, and DoReport is called with False, as for the chapter and status
            ' reports. Project-wide reports pass True.
            If s.Count() > 0 Then
                For Each i As Integer In s
                    o.colPickedScIDs.Add(i)
                Next
                DoReport(r, o, False)
            Else
                MsgBox("Select one or more scenes first")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSummary.Click
        Try

            Dim r As New clsPrintSummary(cProject)
            ' Summary and synopsis reports turn on the tag and viewpoint filters in the pick
            ' options.
            Dim o As New clsPickOpts With {.EnableTagFilter = True, .EnableVPFilter = True}
            DoReport(r, o, True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all five status items. The clicked item's Tag becomes OnlyThisStatus, so
    ''' the work schedule is limited to scenes with that status value.
    ''' </summary>
    Sub mnuPrintOnStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles mnuPrintOnStatus0.Click, mnuPrintOnStatus1.Click, mnuPrintOnStatus2.Click, mnuPrintOnStatus3.Click, mnuPrintOnStatus4.Click

        Try
            Dim i As Integer = CType(eventSender, ToolStripMenuItem).Tag

            Dim r As New clsPrintWorkSchedule(cProject)
            Dim o As New clsPickOpts With {.OnlyThisStatus = i}
            DoReport(r, o, False)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintSynopsis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSynopsis.Click
        ' Builds the same filtered options as the summary report but uses the brief synopsis
        ' report class.
        Dim r As New clsPrintBriefSynopsis(cProject)
        Dim o As New clsPickOpts With {.EnableTagFilter = True, .EnableVPFilter = True}
        DoReport(r, o, True)
    End Sub
    Sub mnuProjectGen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProjectWizard.Click
        Try
            ' The action log is written before and after the wizard. Each write has its own Try,
            ' so a logging failure is reported without stopping the wizard.
            Try
                cLog.WriteActionsToLog()
            Catch ex As Exception
                LogAndShow(ex, MethodInfo.GetCurrentMethod)
            End Try

            If SaveAndContinue("") Then
                cLog.AddWarning("Running New Project Wizard")
                Dim f As New frmProjectWizard
                ' Cancel leaves the current project open. Any other result continues only if
                ' CloseProject succeeds.
                If f.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                    cLog.AddAction("Project wizard cancelled")
                Else
                    cLog.AddAction("Project wizard completed")
                    If CloseProject() Then
                        cLog.AddAction("Current project closed")
                        Dim s As String = f.txtProjTitle.Text
                        ' The title is passed through cFile.CleanString before it becomes the file
                        ' name. The untouched title text is still used for cProject.Title below.
                        cFile.CleanString(s)
                        Dim pa As String = ".yw7"
                        ' For example, folder "C:\Books" and title "My Book" give "C:\Books\My
                        ' Book.yw7".
                        s = Path.Combine(f.txtProjectpath.Text, s & pa)
                        cLog.AddAction("Attempting to create project " & s)
                        ' Checks the target folder for any *.yw7 file. If one is found, creation
                        ' is refused, so two projects never share a folder.
                        If cFile.FileExists(Path.Combine(cFile.PathOnly(s), "*.yw7")) Then
                            cLog.AddAction("User tried to re-use an existing project folder. New Project Wizard cancelled.")
                            cLang.TransMsgBox("You can't create a project in that folder - there's already one there. Please try again.")
                        Else
                            ' The new project starts as a copy of the sample project's XML.
                            ' Author, title and file path are then overwritten before the first
                            ' save.
                            cProject.LoadProjectFromXML("", SampleProject.EntireProjectAsXML())
                            cProject.AuthorName = f.txtAuthor.Text
                            cProject.Title = f.txtProjTitle.Text
                            cProject.FileWithPath = s
                            ' DisplayProject and the hint appear only after a successful save; a
                            ' failed save is only logged.
                            If SaveProject(True) Then
                                cLog.AddAction("Saved new project " & s)
                                DisplayProject()
                                cLang.TransMsgBox("Hint: start by adding one or more chapters, then add one or more scenes.")

                            Else
                                cLog.AddAction("Error trying to save new project " & s)
                            End If
                        End If

                    End If
                End If
            End If

            Try
                cLog.WriteActionsToLog()
            Catch ex As Exception
                LogAndShow(ex, MethodInfo.GetCurrentMethod)
            End Try
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#Region "Recent projects"
    Sub mnuRecent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Try
            If SaveAndContinue("") Then
                ' A recent-project item's Tag holds the full path of the project file, which is
                ' passed straight to LoadProject.
                Dim s As String = CStr(CType(eventSender, ToolStripMenuItem).Tag)
                LoadProject(s, True)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Save synopsis"
    Sub mnuSaveSynopsis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveSynopsis.Click
        Try
            Dim o As New clsPickOpts
            ' The chapter picker fills the same options object o, and SaveSynopsis reads it after
            ' OK.
            Dim f As New frmPickChapters(cProject, o)
            If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim s As String = SaveSynopsis(cProject, o)
                ' An empty path means nothing was saved. If a path comes back but the file does
                ' not exist, the save is treated as failed. Otherwise the containing folder is
                ' opened.
                If s.Length > 0 Then
                    If cFile.FileExists(s) Then
                        cFile.RunFile(cFile.PathOnly(s))
                    Else
                        MsgBox("Failed to save synopsis. Ensure you have permission to save to the chosen folder.")
                    End If
                End If
            End If
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

    Sub mnuPrintSelectedChapters_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSelectedChapters.Click
        Try
            Dim r As New clsPrintChapter(cProject)
            Dim o As New clsPickOpts

            ' Chapter printing needs a selection. The selected chapter IDs go into the options
            ' before the print setup dialog is shown.
            Dim l As clsCollection(Of Integer) = GetSelectedChapterIDs(Me)

            If l.Count() > 0 Then
                For Each i As Integer In l
                    o.colPickedChIDs.Add(i)
                Next
                Dim f As New frmChapterPrintSetup
                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' The checkbox is stored inverted: ticking "include all" means the report is
                    ' not limited to scene text.
                    o.SceneTextOnly = Not f.chkIncludeAll.Checked
                    o.PrintSceneTitles = f.chkSceneTitles.Checked
                    DoReport(r, o, False)
                End If
            Else
                MsgBox("Select one or more chapters first.")
            End If
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintProject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintProject.Click
        Try
            Dim r As New clsPrintProject(cProject)
            ' AskIfSceneTextOnly runs while the options are being built, so the user is asked
            ' before the report starts.
            Dim o As New clsPickOpts With {.EnableTagFilter = True, .EnableVPFilter = True, .SceneTextOnly = AskIfSceneTextOnly()}

            DoReport(r, o, True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Sub mnuPrintSceneCards_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintSceneCards.Click
        Try
            Dim r As New clsPrintSceneIndexCards(cProject)
            Dim o As New clsPickOpts
            DoReport(r, o, True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub
#End Region

#Region "Project reorganisation"

#Region "Remove chapter"
    Sub mnuRemoveChapter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRemoveChapter.Click
        RemoveSelectedChapters()
    End Sub

    Private Sub RemoveSelectedChapters()
        Try
            ' Answering No ends the method before any backup or deletion.
            If cLang.TransMsgBox("This will remove the selected chapter(s) from your project, moving their " & _
                                 "scenes to the Trash chapter. Are you sure?", _
                                 MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            ' A complete backup is taken before anything is deleted. It runs even if no chapter
            ' turns out to be selected.
            DoCompleteBackup(True)
            Dim l As clsCollection(Of Integer) = GetSelectedChapterIDs(Me)
            If l.Count() > 0 Then
                For Each i As Integer In l
                    ' The title is read before the delete, so the log entry can still name the
                    ' chapter.
                    cLog.AddAction("Removed chapter " & cProject.ChapterByID(i).Title)
                    cProject.DeleteChapterANDScenesByID(i)
                Next
                ' The project is saved and the chapter list is flagged for refilling only when at
                ' least one chapter was removed.
                SaveProject(False)
                ChapterListNeedsRefill = True
            End If
        Catch ex As Exception
            LogAndShow(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#End Region
#End Region

#End Region
End Class
