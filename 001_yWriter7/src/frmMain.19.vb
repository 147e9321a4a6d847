' Menu and context-menu handlers on the main window for whole-project and selection-wide actions:
' stripping formatting, printing a scene list, merging scenes, proof export and re-import, LaTeX
' and ebook export, clipboard transfer of scenes and chapters between projects, and title updates.
' Most handlers read the shared cProject and the current chapter or scene selection, then hand the
' heavy work to helper modules and exporter classes. Copy and paste form a pair: the copy handlers
' put a marker line holding the source project path before the packaged data, and the paste
' handlers check for that marker before importing.
Imports System.Text
Imports LibYW7
Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form

#Region "Properties" '======================================================================================

#End Region

#Region " Menu items"

  Private Sub RemoveFormattingFromAllScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFormattingFromAllScenesToolStripMenuItem.Click
    ' Leaves early while any scene editor is open, so no open editor still holds a scene this pass
    ' is about to rewrite.
    If EditorWindowsOpenWarning() = True Then Exit Sub

    If MsgBox("WARNING!" + vbNewLine + "This will remove bold, italics, underline and all other formatting from every scene in your project. Are you sure?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub

    ' The full backup runs only after the user agrees and before any scene changes, so the
    ' original formatting can be restored.
    DoCompleteBackup(False)
    ResetFormattingAcrossAllScenes()
  End Sub

  ''' <summary>
  ''' Replaces each scene's markup with its plain text and saves that scene at once. An exception
  ''' ends the loop, so scenes already processed keep their plain text and the rest are untouched.
  ''' </summary>
  Private Sub ResetFormattingAcrossAllScenes()
    cSubs.BusyMouse()
    Try
      For Each cscn As clsScene In cProject.Scenes
        cscn.Markup = cscn.PlainText
        cscn.Save()
      Next
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
    ' This line sits outside the Try, so the busy cursor is reset even after an error has been
    ' caught and shown.
    cSubs.NormalMouse()
  End Sub

  ''' <summary>
  ''' Prints the scene list for the whole project by selecting every chapter ID, then writes the
  ''' report as HTML to a temporary path.
  ''' </summary>
  Private Sub PrintSceneListToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PrintSceneListToolStripMenuItem.Click
    Try
      Dim SLG As New clsPrintSceneList(cProject)
      Dim cPickoptions As New clsPickOpts
      cPickoptions.PrintSceneListWithTags = False
      For Each Chapter As clsChapter In cProject.Chapters
        ' Each chapter ID is added with an empty key; the picked-chapter collection decides which
        ' chapters the printer includes.
        cPickoptions.colPickedChIDs.Add(Chapter.ID, "")
      Next
      ' Appends ".html" to a fresh temp file name, for example "tmpA1.tmp" becomes
      ' "tmpA1.tmp.html", so the report gets an HTML extension.
      Dim strOutput As String = System.IO.Path.GetTempFileName & ".html"

      cPickoptions.ReportFile = strOutput

      ' The progress handler is attached only for the length of this Print call and removed
      ' afterwards, so later prints don't add a second handler.
      AddHandler SLG.PrintProgress, AddressOf Me.PrintProgress
      SLG.Print(cPickoptions)
      RemoveHandler SLG.PrintProgress, AddressOf Me.PrintProgress
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  Private Sub OpenProjectFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenProjectFolderToolStripMenuItem.Click
    '  Open project folder
    cFile.RunFile(cProject.ProjectPath)
  End Sub

  Private Sub ToolStripMenuItem1_Click(sender As Object, e As System.EventArgs) Handles tsmDailyLog.Click
    ' Does nothing when no project is loaded.
    If cProject.IsEmpty() Then Exit Sub

    Dim frmNewWordLog As New frmWordLog
    frmNewWordLog.DataToForm(cProject)
    frmNewWordLog.ShowDialog()
    ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here by hand.
    frmNewWordLog.Dispose()
    Try
      ' Saves once the dialog has closed, so any log edits are written to disk.
      SaveProject(False)
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
    ' Marks the progressive word counts as stale so the main display counts them again.
    yWriter7.MainFormSubs.modMainDisplay.ProgressiveNeedsRecount = True
  End Sub

    Private Sub NewNoteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles NewNoteToolStripMenuItem.Click
        SetupNoteForNew()

    End Sub

  Private Sub mnuNull_Click(sender As Object, e As EventArgs) Handles mnuNull.Click

  End Sub

  Private Sub _mnuUDW_0_Click(sender As Object, e As EventArgs) Handles _mnuUDW_0.Click

  End Sub

  Private Sub YWriterWikiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YWriterWikiToolStripMenuItem.Click
        cWWW.WebSiteVisit("http://wiki.example/ywriter/")
    End Sub

    Private Sub tsmItemReportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles tsmItemReportsToolStripMenuItem.Click

  End Sub

    Private Sub RenumberScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenumberScenesToolStripMenuItem.Click
        ' A result of zero or less means no chapter has focus, and the user is asked to pick one
        ' first.
        Dim intChID As Integer = FocusedChapterID()

        If intChID <= 0 Then
            cLang.TransMsgBox("Select a chapter first")
            Exit Sub
        End If

        Try
            If MsgBox("This will attempt to renumber the scene titles in this chapter, replacing the first number found with the next in sequence. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                cProject.RenumberScenes(intChID)
            End If
        Catch ex As Exception
            modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)

        End Try
    End Sub

    ''' <summary>
    ''' Merges the selected scenes into the first selected one and deletes the others. Any answer
    ''' other than No, including closing the box, goes ahead.
    ''' </summary>
    Private Sub CombineSelectedScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CombineSelectedScenesToolStripMenuItem.Click
        If MsgBox("This will combine the selected scenes, using the viewpoint from the first one and appending the title, descripion and content from the rest." +
                  vbNewLine + "Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Dim lngScID As Integer, i As Integer, intIndex As Integer
        Dim scMain As clsScene, sc As clsScene
        Dim strMemo As New StringBuilder
        Dim colChaps As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)
        ' Stops before any change when nothing is selected.
        If colChaps.Count() = 0 Then
            MsgBox("Select one or more scenes first")
            Exit Sub
        End If
        ' All locks are checked before any change, so the merge never stops halfway with some
        ' scenes already folded in and deleted.
        For Each id As Integer In colChaps
            If cProject.SceneByID(id).Locked Then
                MsgBox("Merge cancelled. One or more of the selected scenes is locked. Please close all editor windows before trying again.")
                Exit Sub
            End If
        Next
        ' The collection is 1-based; the first selected scene is the target, and its viewpoint is
        ' the one kept.
        lngScID = colChaps.Item(1)
        Dim intChID As Integer = cProject.ChapterThatOwns(lngScID).ID   'Get Chapter ID of scene
        scMain = cProject.SceneByID(lngScID)
        With scMain
            ' Folds in scenes two to Count. With one scene selected the loop does not run, and
            ' only the save calls below take effect.
            For intIndex = 2 To colChaps.Count()
                lngScID = colChaps.Item(intIndex)
                sc = cProject.SceneByID(lngScID)

                'build characters list
                For i = 1 To sc.CharCount()
                    ' Characters, locations and items are read by 1-based index from the scene
                    ' being merged and added to the target by ID.
                    .AddCharByID(sc.CharID(i))
                Next

                For i = 1 To sc.LocationCount()
                    .AddLocationByID(sc.LocationID(i))
                Next

                For i = 1 To sc.ItemCount()
                    .AddItemByID(sc.ItemID(i))
                Next

                'build notes
                .Notes &= vbNewLine & sc.Notes

                'build title
                .Title &= " " & sc.Title

                'build description
                .DescText &= vbNewLine & sc.DescText


                'build content
                strMemo.Clear()
                ' Joins the bodies with one newline. Text fields are joined with a space instead:
                ' titles "Arrival" and "Storm" become "Arrival Storm".
                strMemo.Append(.Markup)
                strMemo.Append(vbNewLine)
                strMemo.Append(sc.Markup)
                .Markup = strMemo.ToString()

                .Goal &= " " & sc.Goal
                .Conflict &= " " & sc.Conflict
                .Outcome &= " " & sc.Outcome

                ' The merged scene is deleted right after its content is copied, so each one is
                ' removed exactly once.
                cProject.DeleteSceneByID(sc.ID)
            Next
        End With
        ' The target is saved through its save event and then the project is quick-saved, so both
        ' the merged scene and the deletions are stored.
        scMain.TriggerSaveEvent()
        cProject.QuickSave()

        MsgBox("Scenes merged. Excess scenes were moved to the Trash folder.")
    End Sub

  Private Sub ManualGermanHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualGermanHTMLToolStripMenuItem.Click
    Try
      ' Builds the path App.Path\help\index_ger.htm and passes it to the help viewer.
      Dim strHelpFile As String = System.IO.Path.Combine(App.App.Path, "help")
      strHelpFile = System.IO.Path.Combine(strHelpFile, "index_ger.htm")
      cHelp.ShowHelp(strHelpFile)
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the selected chapters as one proofing document in RTF or DOCX. The matching import
  ''' handler reads such a file back into the same project.
  ''' </summary>
  Private Sub ExportForProofingMenuItem_Click(sender As Object, e As EventArgs) Handles ExportForProofingMenuItem.Click
    Dim lngCh As Integer

    Dim colChaps As clsCollection(Of Integer) = GetSelectedChapterIDs(Me)
    If colChaps.Count() = 0 Then
      MsgBox("Select one or more chapters first")
      Exit Sub
    End If

    Dim bolIncludeUnused As Boolean = False
    ' Only an explicit Yes adds unused scenes and chapters; No or closing the box leaves them out.
    If MsgBox("Include unused scenes and chapters?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then bolIncludeUnused = True
    Try
      Dim strAllMarkup As String = ""

      Dim strMarkup As New StringBuilder
      ' Each chapter's proof markup is added in selection order, so the document follows the order
      ' of the selected chapters.
      For Each lngCh In colChaps
        strMarkup.Append(ChapterProofAsMarkup(cProject, lngCh, bolIncludeUnused))
      Next

      ' An empty file name means the user cancelled, and nothing is written. The stored
      ' OverwriteExport setting, defaulting to False, is negated before it is passed.
      Dim strFileName As String = cFileSel.GetOutputFilename("Specify your export file", cProject.ExportFolder, "Proofing Chapters.rtf", "*.rtf;*.docx", Not cSettings.sGet("OverwriteExport", False))
      If strFileName <> "" Then

        strAllMarkup = strMarkup.ToString

        Dim bOK As Boolean
        ' The format is chosen by extension, ignoring case. Any other extension leaves bOK False,
        ' so no message is shown and no folder is opened.
        If cFile.ExtOnly(strFileName).ToLower = "rtf" Then
          bOK = cFile.WriteAsciiForced(strFileName, cRTF.MarkupToRTF(strAllMarkup, CurrentEditorFont, False))
        ElseIf cFile.ExtOnly(strFileName).ToLower = "docx" Then
          Dim writeDocX As New DocX.clsWriteDocX()
          bOK = writeDocX.WriteMarkup(strAllMarkup, strFileName)
        End If
        If bOK Then
          MsgBox("Exported " & GetSelectedChapterIDs(Me).Count() & " chapter(s)")
          ' On success, the folder that holds the exported file is opened.
          Call cFile.RunFile(cFile.PathOnly(strFileName))
        End If

      End If
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' Reads a proofed RTF or DOCX file and writes its text back into the scenes of the current
  ''' project, then redraws the project.
  ''' </summary>
  Private Sub ImportProofedChaptersMenuItem_Click(sender As Object, e As EventArgs) Handles ImportProofedChaptersMenuItem.Click
    If MsgBox("When importing proofed chapters, it's essential they were exported from the same project. Continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

    Try

      Dim strFile As String = ""

      strFile = cFileSel.AskForFilename("Select your chapter export file", "Proofing Chapters.rtf", cProject.ExportFolder, "*.rtf;*.docx")

      Dim intScenes As Integer = 0

      If strFile <> "" Then
        If cFile.ExtOnly(strFile).ToLower = "rtf" Then
          Dim strText As String = cFile.ReadAsciiForcedF(strFile)     'read as formatted rtf

          ' The RTF is first run through a rich text box before the chapters are extracted from
          ' it.
          strText = cRTF.PassThroughRichTextBox(strText)
          intScenes = ExtractProofedChapters(cProject, strText)
        ElseIf cFile.ExtOnly(strFile).ToLower = "docx" Then
          Dim reader As New DocX.clsReadDocX
          Dim strMarkup As String = reader.ReadFileToMarkup(strFile)
          ' DOCX files are turned into markup first, so they use the markup-based extractor
          ' instead of the RTF one.
          intScenes = ExtractProofedChaptersFromMarkup(cProject, strMarkup)
        End If
        ' The count is shown only when scenes were updated, but the project is redrawn whenever a
        ' file was chosen.
        If intScenes > 0 Then MsgBox("Imported content for " & intScenes & " scene(s)")
        DisplayProject()
      End If
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  Private Sub WhyIsThisSoftwareFreeToolStripMenuItem_Click(sender As Object, e As EventArgs)
    cWWW.VisitLorbetoComAu("WhyFree.html")
  End Sub

  ''' <summary>
  ''' Sets the window caption from the project. An empty project shows only the application title;
  ''' otherwise, for example, "Book by Author - &lt;app title&gt;". The registration suffix is then
  ''' added to either form.
  ''' </summary>
  Private Sub UpdateWindowTitle()
    If cProject Is Nothing Then Exit Sub
    If cProject.IsEmpty Then
      Text = App.App.Title & " (c) Lorbeto Software"
    Else
      Text = cProject.Title & " by " & cProject.AuthorName & " - " & App.App.Title
    End If

    If Registered Then
      Text = Text & " (Registered Version)"
    Else
      Text = Text & " (Unregistered Version - click Help then Register to support this software)"
    End If
  End Sub

#End Region


#Region " TAB -  chapters & scenes"

#Region " Controls"

  Private Sub tssWordcount_Click(sender As Object, e As EventArgs) Handles tssWordcount.Click

  End Sub

  Private Sub txtChapterDesc_TextChanged(sender As Object, e As EventArgs) Handles txtChapterDesc.TextChanged

  End Sub

  Private Sub ToEbookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToEbookToolStripMenuItem.Click
    Try
      Dim cSettings As New clsEbookExportSettings()
      ' Clears the status text first, so an earlier result isn't shown during this export.
      tssPrintProgress.Text = ""
      Call ExportToEbook(cSettings, "")
      ' The progress bar is hidden when the export returns without throwing; ExportToEbook sets
      ' "Export Done" itself only when it exported. DoEvents lets the status text repaint.
      tssProgress.Visible = False
      cDelay.DoEvents()
    Catch ex As Exception
      tssPrintProgress.Text = "Export Failed"
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

#End Region

#End Region


  Private Sub DuplicateWordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplicateWordsToolStripMenuItem.Click
        ' The pattern finds a word followed by one space and the same word again, such as "the
        ' the". \b stops matches inside longer words, so "the thermal" is not matched.
        StartNewSearch("\b(\w+) \1\b", True, False, True)
    End Sub

  Private Sub tsbExportToLaTeX_Click(sender As Object, e As EventArgs) Handles tsbExportToLaTeX.Click
    Try
      ' The picker fills these options, including the LaTeX-specific choices, and the exporter
      ' then reads them.
      Dim cPickoptions As New clsPickOpts
      cPickoptions.EnableLatexSelect = True
      Dim frmSel As New frmPickChapters(cProject, cPickoptions)
      ' The dialog result is stored before the form is disposed, then checked.
      Dim dlgResult As DialogResult = frmSel.ShowDialog
      frmSel.Dispose()
      If dlgResult = DialogResult.OK Then
        Dim cExp As New clsExportToLaTeX
        ' Export returns the written file's path, or an empty string when nothing was written;
        ' only a real path is opened.
        Dim strFile As String = cExp.Export(cProject, cPickoptions)
        If strFile <> "" Then cFile.RunFile(strFile)

      End If
    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

    Private Sub KeyboardShortcutsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KeyboardShortcutsToolStripMenuItem.Click
        MsgBox("Ctrl+Shift+X - Export to LaTeX" + vbNewLine +
               "Ctrl+Shift+E - Edit current scene" + vbNewLine +
               "Ctrl+Shift+S - Save project" + vbNewLine +
               "Ctrl+Shift+B - Backup entire project")
    End Sub

  Private Sub ProjectNotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjectNotesToolStripMenuItem.Click
    Dim cExportNotes As New clsExportNotes
    Try
      ' The export folder opens only when the notes export reports success.
      If cExportNotes.Export(cProject) Then
        cFile.RunFile(cProject.ExportFolder)
      End If

    Catch ex As Exception
      modShowError.LogAndShow(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  Private Sub LaTeXHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaTeXHelpToolStripMenuItem.Click
    MsgBox("See Project Settings to customise LaTeX header." + vbNewLine +
           "If the very first word in the scene is '<TEX>' (uppercase) then all text in the scene is exported as-is. In other words, you need to mark up the rest of the scene using LaTeX code." + vbNewLine + vbNewLine +
           "You can also insert blocks of LaTeX code into ordinary scenes by enclosing each section between <TEX and /TEX> tags")
    MsgBox("Note that scenes starting with <html> are ignored by the LaTeX exporter.")
  End Sub

  Private Sub EbookHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EbookHelpToolStripMenuItem.Click
    MsgBox("If the very first word in the scene is '<html>' (lowercase) then all text in the scene is exported as-is. In other words, you need to mark up the rest of the scene using valid HTML code." + vbNewLine +
           "If you put a project.css file in the main project folder, you can override the CSS in the exported ebook.")
    MsgBox("Note that scenes starting with <TEX> and sections enclosed by <TEX and /TEX> are ignored by the ebook html exporter.")
  End Sub

  Private Sub LikeYWriterOnFacebookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LikeYWriterOnFacebookToolStripMenuItem.Click
    cWWW.WebSiteVisit("http://www.facebook.com/exampleauthor")
  End Sub

  Private Sub ctxScenesToClipboard_Click(sender As Object, e As EventArgs) Handles ctxScenesToClipboard.Click
    Dim intScID As Integer
    Dim colChaps As clsCollection(Of Integer) = GetSelectedSceneIDs(Me)

    ' Empties the clipboard first. If a locked scene then stops the copy, no earlier package is
    ' left on the clipboard to be pasted.
    Clipboard.Clear()

    Try
      ' One locked scene, meaning one open in an editor, cancels the whole copy.
      For Each intScID In colChaps
        If cProject.SceneByID(intScID).Locked Then
          MsgBox("Please close the editor window for this scene first.")
          Exit Sub
        End If
      Next

    Catch ex As Exception
      ' Errors here are only logged and not shown, so the copy still goes on to the packaging
      ' step.
      cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)

    End Try

    Try

      ' The first line carries the source project's path between FILENAME tags. The paste handlers
      ' read it to refuse a paste back into the same project.
      Dim strOut As String = "<FILENAME>" & cProject.fileWithPath & "</FILENAME>" & vbCrLf
      strOut &= PackageScenes(cProject, colChaps)
      Clipboard.Clear()
      Clipboard.SetText(strOut)
    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' While no project is loaded, or the loaded one is empty, selecting any other tab switches back
  ''' to the chapters and scenes tab.
  ''' </summary>
  Private Sub TabControlMain_TabIndexChanged(Sender As Object, e As EventArgs) Handles TabControlMain.SelectedIndexChanged
    If TabControlMain.SelectedIndex <> TabChapterScenes.TabIndex Then

      If cProject Is Nothing Then
        TabControlMain.SelectedIndex = TabChapterScenes.TabIndex
      Else
        If cProject.IsEmpty Then TabControlMain.SelectedIndex = TabChapterScenes.TabIndex
      End If
    End If

  End Sub

  Private Sub tsmCopyChapters_Click(sender As Object, e As EventArgs) Handles tsmCopyChapters.Click
    Dim chapters As clsCollection(Of Integer) = GetSelectedChapterIDs(Me)
    Clipboard.Clear()
    ' The clipboard is cleared before this check, so with no chapters selected the clipboard is
    ' left empty.
    If chapters.Count = 0 Then Exit Sub

    Try
      Dim strOut As String = "<FILENAME>" & cProject.fileWithPath & "</FILENAME>" & vbCrLf
      strOut &= PackageChapters(cProject, chapters)
      Clipboard.Clear()
      Clipboard.SetText(strOut)
    Catch ex As Exception
      cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' Pastes scenes copied from another project into the chapter that has focus.
  ''' </summary>
  Private Sub ctxPasteScenesFromClipboard_Click(sender As Object, e As EventArgs) Handles ctxPasteScenesFromClipboard.Click
    Dim intChID As Integer
    intChID = FocusedChapterID()

    ' The target is the focused chapter; without one, the paste is silently skipped.
    If intChID <= 0 Then Exit Sub
    If Clipboard.ContainsText = False Then Exit Sub

    Dim strIn As String = Clipboard.GetText
    ' Only text that begins with the FILENAME marker written by the copy handlers is accepted.
    If strIn.StartsWith("<FILENAME>") = False Then
      cLang.TransMsgBox("Use 'Copy to Clipboard' first")
      Exit Sub
    End If

    Dim strOriginatingFilename As String = cXML.ExtractBetweenTags(strIn, "<FILENAME>", "</FILENAME>")

    ' A plain string comparison of full paths blocks pasting into the project the scenes came
    ' from.
    If strOriginatingFilename = cProject.fileWithPath Then
      cLang.TransMsgBox("This feature is designed to transfer scenes between different projects. You can't copy/paste scenes within the same project.")
      Exit Sub
    End If

    ' Yes merges incoming characters, items and locations with existing ones of the same short
    ' name; No adds them separately; Cancel stops the paste.
    Dim dlgres As MsgBoxResult = cLang.TransMsgBox("Do you want to merge new characters, items and locations with existing ones? (Discards new ones with identical short names)", MsgBoxStyle.YesNoCancel)
    Dim bImportCharacters As Boolean
    If dlgres = MsgBoxResult.Cancel Then
      Exit Sub
    ElseIf dlgres = MsgBoxResult.Yes Then
      bImportCharacters = True
    Else
      bImportCharacters = False
    End If

    PasteScenes(cProject, intChID, strIn, bImportCharacters)
    ' Runs any refresh work that is queued, if the form is idle.
    ProcessQueueIfIdle()
  End Sub

  Private Sub tsmPasteChapters_Click(sender As Object, e As EventArgs) Handles tsmPasteChapters.Click

    ' An empty project cannot take pasted chapters.
    If cProject.IsEmpty Then Exit Sub

    If Clipboard.ContainsText = False Then Exit Sub

    Dim strIn As String = Clipboard.GetText
    If strIn.StartsWith("<FILENAME>") = False Then
      cLang.TransMsgBox("Use 'Copy to Clipboard' first")
      Exit Sub
    End If

    Dim strOriginatingFilename As String = cXML.ExtractBetweenTags(strIn, "<FILENAME>", "</FILENAME>")

    If strOriginatingFilename = cProject.fileWithPath Then
      cLang.TransMsgBox("You can't copy/paste chapters within the same project. This feature is designed to transfer them between different projects.")
      Exit Sub
    End If


    Dim dlgres As MsgBoxResult = cLang.TransMsgBox("Do you want to merge new characters, items and locations with existing ones? (Discards new ones with identical short names)", MsgBoxStyle.YesNoCancel)
    Dim bImportCharacters As Boolean
    If dlgres = MsgBoxResult.Cancel Then
      Exit Sub
    ElseIf dlgres = MsgBoxResult.Yes Then
      bImportCharacters = True
    Else
      bImportCharacters = False
    End If

    Call PasteChapters(cProject, strIn, bImportCharacters)
    ' Asks for the chapter list to be refilled; ProcessQueueIfIdle below carries out the queued
    ' refresh.
    ChapterListNeedsRefill = True

    ProcessQueueIfIdle()
  End Sub


  Private Sub ctxSetStatus_Click(sender As Object, e As EventArgs) Handles ctxSetStatus.Click

  End Sub

  Private Sub SelectedScenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuToSelectedScenesTitle.Click
    ' Only an explicit Yes overwrites the titles of the selected scenes with the first line of
    ' each scene.
    If cLang.TransMsgBox("Warning! This will update the TITLE for all selected scenes, using the first line from each. Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      CopyFirstLineTo(eCopyWhat.SelectedScenes, eCopyWhere.Title, False, False)
    End If
  End Sub
End Class
