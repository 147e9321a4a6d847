' Adds several main-window behaviours to the form: a resumable text search across the chapter list
' and each chapter's scenes, an RTF export of selected chapters, Ctrl+Shift keyboard shortcuts,
' per-tag reports, progress and splash feedback, and restoring a project from a complete
' autobackup zip. The search keeps its place in the form's SearchChapterIndex, SearchSceneIndex
' and SearchSceneID between calls. Each DoFind therefore carries on from where the previous one
' stopped, then moves the chapter and scene lists to the hit. SaveAndContinue saves first and
' calls CloseExternalWindows only after a successful save. Long-running work reports through
' status-strip helpers and the project's Progress event.
Imports LibSpacejock
Imports LibSpacejock.SJFind
Imports LibSpacejock.SJZip
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibSpacejockWin.modMy
Imports LibSpacejock.XMLClasses
Imports LibSpacejockControls
Imports LibYW7
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Storyboard Methods"
    ''' <summary>
    ''' Searches for the current find text in the chosen direction, starting from the saved chapter
    ''' and scene position, and stops at the first scene whose plain text matches. Chapter indexes
    ''' are positions in the chapter list, resolved through ChapterListItemID. The scene index i is
    ''' zero-based while SceneIDByIndex is one-based, hence i + 1.
    ''' </summary>
    Private Sub DoFind()
        ' With nothing to search for, the find UI is opened instead.
        If CurrentFind.SearchStringParsed = "" Then
            ShowFind()
            Exit Sub
        End If
        cLog.AddIfTrue(EXTRALOGGING, "DoFind looking for = " & CurrentFind.SearchStringParsed)
        Dim chapter As clsChapter
        Dim scene As clsScene

        Dim n As Integer, i As Integer
        Dim blnMatch As Boolean

        Dim intChapterID As Integer = -1
        Dim strSceneText As String
        Dim intStep As Integer
        Dim strMatch As String = ""

        Dim intMatchIndex As Integer = 0

        If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
            intStep = -1
        Else
            intStep = 1
        End If
        cLog.AddIfTrue(EXTRALOGGING, "DoFind Stepping = " & intStep.ToString)
        ' Taken before -1 is turned into 0 below. Only the scene the search resumed from (in the
        ' chapter it resumed from) calls Find(False); every other scene calls Find(True).
        Dim intStartingSceneIndex As Integer = Me.SearchSceneIndex
        ' Cleared so that after the call it holds an ID only when this search found a match.
        Me.SearchSceneID = -1

        ' -1 means there is no saved position: reverse starts at the last chapter, forward at the
        ' first. A reverse search that ran past the first chapter stores -1 below, so the next
        ' reverse call starts again from the last chapter.
        If Me.SearchChapterIndex = -1 Then
            If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                Me.SearchChapterIndex = Me.ChapterListItems() - 1
            Else
                Me.SearchChapterIndex = 0
            End If
        End If
        ' A saved index past the end is pulled back to the last chapter for reverse, for example
        ' after a forward search ran out and stored the list count. Going forward, such an index
        ' makes the loop below run zero times.
        If Me.SearchChapterIndex >= Me.ChapterListItems() AndAlso Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then Me.SearchChapterIndex = Me.ChapterListItems() - 1

        ' Forward turns -1 into scene 0. In reverse -1 is kept and resolved per chapter once that
        ' chapter's scene count is known.
        If Me.SearchSceneIndex = -1 AndAlso Not (Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse) Then
            Me.SearchSceneIndex = 0
        End If
        Try
            Dim intEndChapterIndex As Integer

            If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                intEndChapterIndex = 0
            Else
                intEndChapterIndex = Me.ChapterListItems() - 1
            End If
            ' Example: forward from chapter index 2, scene index 3, in a list of 5 chapters,
            ' visits scenes 3 onward of chapter 2, then chapters 3 and 4 from scene 0. An empty
            ' list gives 0 To -1, or -1 To 0 Step -1, so nothing runs.
            For n = Me.SearchChapterIndex To intEndChapterIndex Step intStep
                intChapterID = Me.ChapterListItemID(n)
                chapter = cProject.ChapterByID(intChapterID)
                Dim intEndSceneIndex As Integer

                If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                    intEndSceneIndex = 0
                Else
                    intEndSceneIndex = chapter.SceneCount - 1
                End If
                ' In reverse, a -1 or an index beyond this chapter's scenes starts at its last
                ' scene. A chapter with no scenes gives -1 To 0 Step -1 and is skipped.
                If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                    If Me.SearchSceneIndex = -1 Then
                        Me.SearchSceneIndex = chapter.SceneCount - 1
                    ElseIf Me.SearchSceneIndex >= chapter.SceneCount Then
                        Me.SearchSceneIndex = chapter.SceneCount - 1
                    End If
                End If

                For i = Me.SearchSceneIndex To intEndSceneIndex Step intStep
                    scene = cProject.SceneByID(chapter.SceneIDByIndex(i + 1))

                    strSceneText = scene.PlainText()
                    cLog.AddIfTrue(EXTRALOGGING, "DoFind looking in chapter " & chapter.Title & " scene #" & (i + 1))
                    If strSceneText.Length > 0 Then
                        cFind.SetText(strSceneText)

                        ' SearchChapterIndex isn't changed inside the loop, so n equals it only
                        ' for the first chapter visited. A reverse start of -1 was replaced above,
                        ' so that case also calls Find(True).
                        If n = Me.SearchChapterIndex AndAlso i = Me.SearchSceneIndex AndAlso Me.SearchSceneIndex = intStartingSceneIndex Then
                            intMatchIndex = Me.cFind.Find(False)
                        Else
                            intMatchIndex = Me.cFind.Find(True)
                        End If

                        ' On a hit, the match text and index are kept for DisplaySearchResult and
                        ' the scene ID is recorded. Exit For leaves i on this scene.
                        If intMatchIndex <> -1 Then
                            strMatch = Me.cFind.MatchValue
                            SearchSceneID = scene.ID
                            blnMatch = True
                            cLog.AddIfTrue(EXTRALOGGING, "DoFind match")
                            Exit For
                        Else
                            strMatch = ""
                        End If
                    Else
                        ' Empty scenes are skipped without calling cFind.
                        intMatchIndex = -1
                    End If
                Next
                ' Stops the chapter loop with n still on the matching chapter.
                If blnMatch Then Exit For
                ' at end of chapter, so reset for next chapter
                If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                    Me.SearchSceneIndex = -1
                Else
                    Me.SearchSceneIndex = 0
                End If
            Next
            ' Without a match, both loop variables end one step past their ranges. Forward this
            ' stores ChapterListItems() as the chapter index; reverse stores -1.
            Me.SearchChapterIndex = n
            Me.SearchSceneIndex = i

            ' at this point, we don't know if we're on the current chapter, so check for that
            If blnMatch Then
                Dim blnChangeChapter As Boolean
                ' blnMatch should only be true when a match has been found
                Dim fch = FocusedChapter()
                ' If no chapter is focused, or a different one is, focus moves to the matching
                ' chapter and its scenes are reloaded with the found scene selected. If the
                ' matching chapter is already focused, only the scene is selected. A different
                ' focused row is deselected and the list redrawn before the new row is selected.
                If fch Is Nothing Then
                    blnChangeChapter = True
                ElseIf fch.ID = intChapterID Then
                    blnChangeChapter = False

                Else
                    Me.SJLChapters.FocusedItem.Selected = False
                    Me.SJLChapters.RedrawBody()
                    blnChangeChapter = True
                End If
                If blnChangeChapter Then
                    ' Raised only across the programmatic focus change and cleared before
                    ' DisplayChapterAndFillScenes, which loads the chapter explicitly.
                    IgnoreFocusChange = True
                    cLog.AddIfTrue(EXTRALOGGING, "Dofind switching chapters")
                    Me.SJLChapters.FocusedItem = Me.SJLChapters.Items(CStr(intChapterID))
                    Me.SJLChapters.FocusedItem.Selected = True
                    Me.SJLChapters.EnsureVisible(Me.SJLChapters.FocusedItem)
                    IgnoreFocusChange = False
                    cLog.AddIfTrue(EXTRALOGGING, "Dofind filling scene list")
                    DisplayChapterAndFillScenes(intChapterID, True, Me.SearchSceneID)
                Else
                    SelectSceneAndShowByID(Me.SearchSceneID)
                End If
                cLog.AddIfTrue(EXTRALOGGING, "Dofind displaying search result")
                DisplaySearchResult(strMatch, intMatchIndex)

            Else
                ' With no match, the body selection collapses to the start for reverse or the end
                ' for forward before the message is shown.
                Me.txtBody.SelectionLength = 0
                If Me.CurrentFind.Direction = SJFind.SearchDirection.sjReverse Then
                    Me.txtBody.SelectionStart = 0
                    cLang.TransMsgBox("No more matches")
                Else
                    Me.txtBody.SelectionStart = Me.txtBody.TextLength
                    cLang.TransMsgBox("No more matches")
                End If

            End If
        Catch ex As Exception
            ' Errors are logged, not shown; the saved position keeps whatever was last assigned to
            ' it.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Mouse Wheel Events"

    ''' <summary>
    ''' Returns the focused item's Name as an integer ID. It returns -1 when nothing is focused, or
    ''' when the Name isn't numeric, because CInt then throws and the catch returns -1.
    ''' </summary>
    Private Function GetIDFromFocusedOld2(SelectedList As System.Windows.Forms.ListView) As Integer
        Try
            Dim lvi As System.Windows.Forms.ListViewItem = SelectedList.FocusedItem
            If Not lvi Is Nothing Then
                Return CInt(lvi.Name)
            End If
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Same rule as above for an SJList, reading the focused row's Key.
    ''' </summary>
    Private Function GetIDFromFocusedNew2(SelectedList As LibSpacejockControls.CustomControls.SJList) As Integer
        Try
            Dim lvi = SelectedList.FocusedRow
            If lvi IsNot Nothing Then
                Return CInt(lvi.Key)
            End If
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Sub OpenSettingsFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSettingsFolderToolStripMenuItem.Click
        ' Hands the data folder path to RunFile so the shell opens it.
        Global.LibSpacejockWin.Globals.modGlobals.cFile.RunFile(modVariables.DATAPATH)
    End Sub

    ''' <summary>
    ''' Commits an edited scene title when the field loses focus. Tag holds the last committed
    ''' title, so leaving the text unchanged does nothing. After a change, the scene-list row keyed
    ''' by the scene ID is refreshed.
    ''' </summary>
    Private Sub txtSceneTitle_LostFocus(ByVal Sender As Object, ByVal e As EventArgs) Handles txtSceneTitle.LostFocus

        Dim scene As clsScene
        Dim intSceneID As Integer = Me.TabDisplayedScID()

        ' An ID of 0 or below means no scene is displayed.
        If intSceneID > 0 Then
            scene = Me.cProject.SceneByID(intSceneID)
            If CStr(Me.txtSceneTitle.Tag) <> Me.txtSceneTitle.Text Then
                scene.Title = Me.txtSceneTitle.Text
                Me.txtSceneTitle.Tag = Me.txtSceneTitle.Text
                Me.UpdateListItemFromSceneNew(Me.SJLScenes.Items(intSceneID.ToString()), intSceneID, True)
            End If
        End If

    End Sub

    Private Sub SetReportWidthToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetReportWidthToolStripMenuItem.Click
        Dim defaultwidth As Integer = cSettings.sGet("ReportWidth", 790)
        Dim width As Integer = 0
        Try
            ' InputBox returns text. Converting a non-number, or the empty string that Cancel
            ' gives, throws, and the catch leaves width at 0. A width of 0 fails the range test
            ' below, so nothing is saved. Example: "1200" is stored, while "2000" and "abc" are
            ' ignored.
            width = InputBox("Enter the new report width in pixels. Min 600, Max 1800, Default 790.", Me.ProgName, defaultwidth)
        Catch
        End Try
        If width >= 600 And width <= 1800 Then
            cSettings.sSet("ReportWidth", width)
        End If

    End Sub

    Private Sub DisposeOfStoryBoard()
        Try
            ' Dispose errors are swallowed so the reference is still cleared below.
            If Not Me.Storyboard Is Nothing Then Me.Storyboard.Dispose()
        Catch
        End Try
        Me.Storyboard = Nothing
    End Sub

    Private Sub CloseExternalWindows()
        Me.DisposeOfStoryBoard()
        Me.CloseSceneListIfOpen()
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on: no editor windows are open, and either the project
    ''' is blank or the user accepted the warning and the save succeeded. A Cancel answer, a failed
    ''' save or an exception returns False.
    ''' </summary>
    Private Function SaveAndContinue(WarningMessage As String) As Boolean
        Dim blnOut As Boolean = False
        ' Stopped on entry and not restarted here, whatever the outcome.
        Me.TimerUpdate.Stop()
        ' first check nothing is open in the editor

        If Not EditorWindowsOpenWarning() Then
            Try
                If cProject.NotBlank Then
                    ' An empty WarningMessage saves without asking.
                    If WarningMessage.Length > 0 Then
                        If cLang.TransMsgBox(WarningMessage, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                            Exit Function
                        End If
                    End If
                    If Me.SaveProject(False) Then
                        Me.CloseExternalWindows()
                        blnOut = True
                    End If
                Else
                    blnOut = True
                End If
            Catch ex As Exception
                modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End If

        Return blnOut
    End Function
#End Region

#Region "Editor - New 2.9.11"

    ''' <summary>
    ''' Only a No answer cancels; otherwise every scene is scanned. The location and character
    ''' handlers below follow the same confirm-then-scan pattern.
    ''' </summary>
    Private Sub AutomaticallyAddItemsToScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticallyAddItemsToScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach items to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        AutoAttachItems(cProject)
    End Sub

    Private Sub AutomaticallyAddLocationsToScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticallyAddLocationsToScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach locations to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        AutoAttachLocations(cProject)
    End Sub
    Private Sub txtSceneTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSceneTitle.TextChanged

    End Sub
    Private Sub AutomaticallyAddCharactersToScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticallyAddCharactersToScenesToolStripMenuItem.Click
        If cLang.TransMsgBox("This will scan every scene in the project and automatically attach characters to the scenes where they're mentioned. Proceed?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        AutoAttachCharacters(cProject)

    End Sub

#End Region

#Region "Export - New 3.0.2"
    Private Sub ToYWriter5FormatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds one RTF document from the selected chapters in an off-screen RichTextBox. rtfHeader
    ''' is a scratch box that formats each chapter title or separator; its Rtf is then pasted into
    ''' rtfTempText at the insertion point.
    ''' </summary>
    Private Sub ToRTFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToRTFToolStripMenuItem.Click
        Dim selChapters As clsCollection(Of Integer) = modMainCutPaste.GetSelectedChapterIDs(Me)
        If selChapters.Count = 0 Then
            MsgBox("Please select one or more chapters first")
            Exit Sub
        End If

        Dim pSc As New clsParseScene(cProject)
        Dim oScene As clsScene
        Dim rtfTempText As New System.Windows.Forms.RichTextBox
        Dim rtfHeader As New System.Windows.Forms.RichTextBox
        Dim oChapter As clsChapter
        Dim FontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
        Dim FontSize As Single = cSettings.sGet("EditorFontSize", 10.0F)
        Dim Filename As String = "SelectedChapters.rtf"

        ' A single chapter names the file after its title with invalid file-name characters
        ' removed. If nothing is left (".rtf"), the name becomes UntitledChapter.rtf. Several
        ' chapters keep SelectedChapters.rtf.
        If selChapters.Count = 1 Then
            Dim strFileOnly As String = cFile.StripBadFileChar(cProject.ChapterByID(selChapters(1)).Title) & ".rtf"
            If strFileOnly <> ".rtf" Then
                Filename = strFileOnly
            Else
                Filename = "UntitledChapter.rtf"
            End If
        End If

        ' The last argument is True unless the OverwriteExport setting is on. An empty result
        ' means no file was chosen, and nothing is written.
        Dim ExportFilename As String = cFileSel.GetOutputFilename _
        ("Specify your chapter file", cProject.ExportFolder, Filename, "*.rtf",
            Not cSettings.sGet("OverwriteExport", False))

        Dim ChapCount As Integer = 0
        Dim SceneCount As Integer = 0

        If ExportFilename <> "" Then
            Try

                For Each ChapterID As Integer In selChapters
                    oChapter = cProject.ChapterByID(ChapterID)

                    ' Non-regular chapters are skipped and not counted, so ChapCount numbers only
                    ' exported chapters.
                    If oChapter.RegularChapter Then
                        ChapCount += 1
                        rtfHeader.Text = vbCrLf & vbCrLf & vbCrLf & oChapter.Title & vbCrLf & vbCrLf
                        ' From the second exported chapter on, a page-break paragraph is put at
                        ' the start of the header, so each later chapter begins on a new page.
                        If ChapCount > 1 Then
                            rtfHeader.Select(0, 0)
                            rtfHeader.SelectedRtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang3081\uc1 \pard \page \widowctrl \par }"
                        End If
                        rtfHeader.SelectAll()
                        rtfHeader.SelectionAlignment = HorizontalAlignment.Center
                        Using fntHeader As New Font(FontName, FontSize + 2, FontStyle.Bold)
                            rtfHeader.SelectionFont = fntHeader
                        End Using

                        ' Places the insertion point just before the last character. An empty box
                        ' keeps it at 0.
                        If rtfTempText.TextLength > 0 Then
                            rtfTempText.Select(rtfTempText.TextLength - 1, 0)
                        End If

                        rtfTempText.SelectedRtf = rtfHeader.Rtf

                        For n As Integer = 1 To oChapter.SceneCount
                            oScene = cProject.SceneByID(oChapter.SceneIDByIndex(n))

                            ' A scene is exported when it has no specific export conditions or is
                            ' flagged for RTF, and it isn't marked unused.
                            If Not oScene.ExportCondSpecific Or oScene.ExportWhenRTF Then
                                If Not oScene.Unused Then
                                    rtfTempText.Select(rtfTempText.TextLength - 1, 0)
                                    ' SceneCount counts exported scenes across all chapters, so
                                    ' every exported scene except the very first gets
                                    ' rtfHeader.Rtf pasted before it. The "* * *" separator text
                                    ' is rebuilt only when the scene doesn't append to the
                                    ' previous one.
                                    If SceneCount >= 1 Then
                                        If Not oScene.AppendToPrevious Then
                                            rtfHeader.Text = vbCrLf & "* * *" & vbCrLf & vbCrLf
                                            rtfHeader.SelectAll()
                                            rtfHeader.SelectionAlignment = HorizontalAlignment.Center
                                            Using fntSep As New Font(FontName, FontSize)
                                                rtfHeader.SelectionFont = fntSep
                                            End Using
                                        End If
                                        rtfTempText.SelectedRtf = rtfHeader.Rtf
                                    End If

                                    ' Variable parsing, conversion of the markup to RTF, then
                                    ' paragraph reformatting, in that order.
                                    Dim strLTX As String = pSc.MarkupWithParsedVars(oScene, New clsCollection(Of String), eFinalExportType.rtf, "")
                                    strLTX = cRTF.MarkupToRTF(strLTX)
                                    strLTX = ReformatRTFParaF(cRTF, strLTX)

                                    ' If the box rejects the string as RTF, it is inserted as
                                    ' plain text so the scene still appears.
                                    Try
                                        rtfTempText.SelectedRtf = strLTX
                                    Catch ex As Exception
                                        rtfTempText.SelectedText = strLTX
                                    End Try
                                    SceneCount += 1
                                End If
                            End If
                        Next
                    End If
                Next

                ' A file is written only if something was exported, and then its folder is opened.
                If rtfTempText.TextLength > 0 Then
                    cFile.WriteAsciiForced(ExportFilename, rtfTempText.Rtf)
                    cFile.RunFile(cFile.PathOnly(ExportFilename))
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
        ' Runs whether the export was cancelled, completed or ended by a logged error.
        rtfTempText.Dispose()
        rtfHeader.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Ctrl+Shift shortcuts handled on key release. X exports to LaTeX, E edits the current scene,
    ''' S saves, B runs a complete backup, and M clicks the ebook menu item. Nothing happens while
    ''' the project is empty.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) _
    Handles Me.KeyUp
        Dim blnControlShift As Boolean
        If Not cProject.IsEmpty Then
            Try
                ' Both modifiers must be held.
                If e.Control And e.Shift Then blnControlShift = True
                If e.KeyCode = Keys.X Then
                    If blnControlShift Then
                        e.Handled = True
                        Try
                            Dim PickOpts As New clsPickOpts
                            PickOpts.EnableLatexSelect = True
                            ' The same PickOpts object is passed to the picker and then to the
                            ' exporter.
                            Dim frm As frmPickChapters = New frmPickChapters(cProject, PickOpts)

                            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                Dim eptl As New clsExportToLaTeX(), fprj = eptl.Export(cProject, PickOpts)
                                ' Export returns a path; an empty one means there is nothing to
                                ' open.
                                If fprj.Length > 0 Then
                                    cFile.RunFile(fprj)
                                End If
                            End If
                        Catch ex As Exception
                            modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        End Try

                    End If

                ElseIf e.KeyCode = Keys.E Then
                    If blnControlShift Then
                        e.Handled = True
                        EditCurrentScene()
                    End If
                ElseIf e.KeyCode = Keys.S Then
                    If blnControlShift Then
                        e.Handled = True
                        ' Saving is attempted only for a non-blank project.
                        If cProject.NotBlank Then
                            Try
                                Me.SaveProject(True, True)
                            Catch ex As Exception
                                modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
                            End Try

                        End If
                    End If
                ElseIf e.KeyCode = Keys.B Then
                    If blnControlShift Then
                        e.Handled = True
                        Me.DoCompleteBackup(False)
                    End If
                ElseIf e.KeyCode = Keys.M Then
                    If blnControlShift Then
                        e.Handled = True
                        ' Reuses the ebook menu handler rather than duplicating it.
                        Me.ToEbookToolStripMenuItem.PerformClick()
                    End If
                End If

            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Each per-tag handler pairs a printer for one kind of record with that kind's tag list and a
    ''' label, and DoTagReport does the rest.
    ''' </summary>
    Private Sub PrintsScenesPerTagToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintsScenesPerTagToolStripMenuItem.Click
        Dim spt As New clsPrintScenesPerTag(cProject)
        Dim tags = modTags.SceneTags(cProject, False)
        DoTagReport(spt, tags, "scenes")
    End Sub

    Private Sub PrintCharactersPerTagToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintCharactersPerTagToolStripMenuItem.Click
        Dim spt As New clsPrintCharPerTag(cProject)
        Dim tags = modTags.CharTags(cProject)
        DoTagReport(spt, tags, "characters")
    End Sub

    Private Sub PrintLocationsPerTagToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintLocationsPerTagToolStripMenuItem.Click
        Dim spt As New clsPrintLocPerTag(cProject)
        Dim tags = modTags.LocationTags(cProject)
        DoTagReport(spt, tags, "locations")

    End Sub
    Private Sub PrintItemsPerTagToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintItemsPerTagToolStripMenuItem.Click
        Dim spt As New clsPrintItemPerTag(cProject)
        Dim tags = modTags.ItemTags(cProject)
        DoTagReport(spt, tags, "items")

    End Sub

    Private Sub PrintProgress(ProgressString As String)
        Me.tssPrintProgress.Text = ProgressString
        ' Lets the status strip repaint during long loops.
        cDelay.DoEvents()
    End Sub
    Private Sub PrintProgressBar(ProgressString As String, Count As Integer, Max As Integer)
        ' Maximum is set before Value. A Count outside 0 to Max throws when Value is assigned, and
        ' that error is ignored, but the text below still updates.
        Try
            Me.tssProgress.Minimum = 0
            Me.tssProgress.Maximum = Max
            Me.tssProgress.Value = Count
            Me.tssProgress.Visible = True
        Catch
        End Try

        Me.tssPrintProgress.Text = ProgressString
        cDelay.DoEvents()
    End Sub

    ''' <summary>
    ''' Forwards project progress to the splash only while one exists.
    ''' </summary>
    Private Sub ProjectProgress(ProgressString As String) Handles cProject.Progress
        Try
            If Not Me.Splash Is Nothing Then
                Me.Splash.UpdateSplash(ProgressString)
            End If
        Catch
        End Try
    End Sub

    Private Sub CreateProjectSplash()
        Try
            ' An existing splash is reused rather than recreated.
            If Me.Splash Is Nothing Then
                Me.Splash = New frmSplash(SplashImage)
            End If
            Me.Splash.Show()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    Private Sub HideProjectSplash()
        Try
            ' Without a splash, Hide throws; the exception is logged.
            Me.Splash.Hide()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub BackupToFTPToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackupToFTPToolStripMenuItem.Click
        ' Only shows the message; no backup is made.
        cLang.TransMsgBox("Please configure an FTP site.")
        Return

    End Sub

    ''' <summary>
    ''' Restores a complete autobackup zip into a folder the user picks.
    ''' </summary>
    Private Sub RestoreAutobackupToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RestoreAutobackupToolStripMenuItem.Click
        Try
            Dim cb As New clsBackupProject

            Dim BackupFiles As New clsCollection(Of String)
            ' Collects every .zip under the autobackup folder, including its subfolders.
            cFile.FillFilesRecursed(cb.AutobackupsFolder(cProject.ProjectPath), "*.zip", BackupFiles)
            Dim complete As New Collection
            For Each path As String In BackupFiles
                ' Accepted names start with "Full Backup", or end with "Full Backup" or
                ' "_complete" before the extension. Example: "Novel_complete.zip" is listed, while
                ' "Scene 12.zip" isn't.
                If cFile.FileOnly(path).StartsWith("Full Backup") Then
                    complete.Add(IO.Path.Combine(cb.AutobackupsFolder(cProject.ProjectPath), path))
                ElseIf cFile.FileWithoutExt(path).EndsWith("Full Backup") Then
                    complete.Add(IO.Path.Combine(cb.AutobackupsFolder(cProject.ProjectPath), path))
                ElseIf cFile.FileWithoutExt(path).EndsWith("_complete") Then
                    complete.Add(IO.Path.Combine(cb.AutobackupsFolder(cProject.ProjectPath), path))
                End If
            Next
            ' Stopping here guarantees the dialog below has a first item to preselect.
            If complete.Count = 0 Then
                MsgBox("There are no complete autobackups for this project. You should check Tools - Backups - View Autobackups to see whether any individual scenes have been saved out.")
                Exit Sub
            End If

            Dim raa As New frmRestoreAutobackup
            For Each ab As String In complete
                raa.listAB.Items.Add(ab)
            Next

            raa.listAB.SelectedIndex = 0
            raa.ShowDialog()
            If Not raa.Cancelled Then
                Dim source As String = raa.listAB.SelectedItem
                If source Is Nothing Then Exit Sub
                Dim dest As String
                Dim exists As Boolean

                ' Asks again while the chosen folder holds a yw5 project; an empty path ends the
                ' handler.
                Do
                    exists = True
                    dest = cFileSel.GetPath(MyComputer.FileSystem.SpecialDirectories.MyDocuments, "Create a folder to hold this project", True)
                    If dest = "" Then Exit Sub
                    If cFile.FileExists(IO.Path.Combine(dest, "*.yw5")) Then
                        exists = False
                        MsgBox("You must pick an empty folder - or at the very least, one which does not already contain a yWriter5 (YW5) project")
                    End If
                Loop Until exists

                ' The normal cursor is restored on both branches below.
                cSubs.BusyMouse()
                cFile.MkMissingDir(dest)
                Dim uza As New clsUnZip(source)
                ' On failure, the folder holding the source zip is opened so it can be extracted
                ' by hand.
                If uza.UnPackAll(dest) Then
                    cSubs.NormalMouse()
                    MsgBox("Your project has been extracted to " & dest)
                    cFile.RunFile(cFile.PathOnly(dest), cFile.PathOnly(dest))
                Else
                    cSubs.NormalMouse()
                    MsgBox("There was an error extracting the project. You might like to try extracting the file manually.")
                    cFile.RunFile(cFile.PathOnly(source), cFile.PathOnly(source))
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and shown.
            modShowError.LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return

    End Sub

End Class
