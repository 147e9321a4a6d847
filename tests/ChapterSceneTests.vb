Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports LibSpacejockControls.CustomControls

''' <summary>
''' [chapters]: chapters, scenes and project notes in the main window, driven through the menus, lists and
''' scene tabs of a main window opened on the sample project (chapters 1 "Chapter One" [scenes 1 Arrival, 2 Storm] and
''' 2 "Chapter Two" [scene 3 Departure]).
''' </summary>
Public Class ChapterSceneTests

    ''' <summary>
    ''' Lets reflection reach the protected event-raising methods of Control and RichTextBox and the
    ''' non-public ItemDrag handlers of the main window, which the tests call directly instead of
    ''' producing real input.
    ''' </summary>
    Private Const Instance As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' Each test gets a fresh folder with the sample project written into it and a main window on
    ''' that project, so no test sees another's changes; every caller disposes the window in its
    ''' Finally block.
    ''' </summary>
    Private Shared Function Open() As yWriter7.frmMain
        Return StartMainWindow(WriteSampleProject(NewFolder()))
    End Function

    ''' <summary>A left click on the row named Key, as the list gets it from the mouse.</summary>
    Private Shared Sub ClickRow(ByVal List As SJList, ByVal Key As Integer)
        ' Row keys are the IDs as strings, and the point aimed at is 5 pixels in from the row's
        ' left edge at its vertical middle; a row at Y 40 with height 20 is hit at (X + 5, 50).
        Dim B As Rectangle = List.Items(Key.ToString()).Bounds
        Dim E As New MouseEventArgs(MouseButtons.Left, 1, B.X + 5, B.Y + B.Height \ 2, 0)
        ' Fired in the order a real click produces them; the methods come from Control, but Invoke
        ' dispatches virtually, so the list's own overrides run.
        For Each Name As String In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
            GetType(Control).GetMethod(Name, Instance).Invoke(List, New Object() {E})
        Next
        Pump(600)
    End Sub

    ''' <summary>Clicks the first key's row, then adds the other rows to the selection.</summary>
    Private Shared Sub SelectRows(ByVal List As SJList, ByVal ParamArray Keys As Integer())
        ' Only the first row gets a full click, so the list's selection handling runs for it; the
        ' remaining rows only have Selected set and so join the selection instead of replacing it.
        ' Keys must hold at least one key, or Keys(0) throws.
        ClickRow(List, Keys(0))
        For Each Key As Integer In Keys.Skip(1)
            List.Items(Key.ToString()).Selected = True
        Next
        Pump(100)
    End Sub

    ''' <summary>
    ''' Drags the selected rows of Source (its drag starts in the main window's handler named ItemDrag) over the chapter
    ''' row named ChapterKey and drops them there with Effect.
    ''' </summary>
    Private Shared Sub DragOntoChapter(ByVal F As yWriter7.frmMain, ByVal Source As SJList, ByVal ItemDrag As String, ByVal ChapterKey As Integer, ByVal Effect As DragDropEffects)
        ' Starts the drag through the window's own handler with no event arguments, so whatever
        ' state the window keeps for a drag in progress is set before the drop arrives.
        F.GetType().GetMethod(ItemDrag, Instance).Invoke(F, New Object() {Source, Nothing})
        Dim B As Rectangle = F.SJLChapters.Items(ChapterKey.ToString()).Bounds
        ' DragEventArgs carries screen coordinates, so the middle of the target chapter row is
        ' converted from list coordinates to screen ones.
        Dim At As Point = F.SJLChapters.PointToScreen(New Point(B.X + 5, B.Y + B.Height \ 2))
        ' The dragged data is the source list's selected keys in string format.
        Dim Data As New DataObject(DataFormats.StringFormat, Source.SelectedKeys())
        For Each Name As String In {"OnDragOver", "OnDragDrop"}
            ' DragOver is raised before DragDrop, as during a real drag, with no keys held, every
            ' effect allowed, and the caller's Effect as the chosen one: Copy for characters, Move
            ' for scenes.
            GetType(Control).GetMethod(Name, Instance).Invoke(F.SJLChapters, New Object() {New DragEventArgs(Data, 0, At.X, At.Y, DragDropEffects.All, Effect)})
        Next
    End Sub

    ''' <summary>
    ''' Polls up to 50 times at 100 ms, about five seconds in all, for the record file whose path
    ''' the caller passes, and returns its trimmed text, or an empty string if it never appears.
    ''' </summary>
    Private Shared Function Opened(ByVal Record As String) As String
        For I As Integer = 1 To 50
            If File.Exists(Record) Then Return File.ReadAllText(Record).Trim()
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub NewChapterIsNamedInItsDialogAndCombiningMovesTheScenesIntoTheFirst()
        Dim F = Open()
        Try
            WithDialog(Of yWriter7.frmEditChapter)(Sub() F.mnuChapterNew.PerformClick(),
                                                  Sub(D)
                                                      D.txtTitle.Text = "Chapter Three"
                                                      D.cmdOK.PerformClick()
                                                  End Sub)
            ' The new chapter is appended after the sample's two chapters.
            Assert.Equal({"Chapter One", "Chapter Two", "Chapter Three"}, F.cProject.Chapters.Cast(Of clsChapter).Select(Function(C) C.Title))

            ' Combining chapters 1 and 2 moves Departure (3) after Arrival and Storm, so chapter 1
            ' holds 1, 2 and 3, and ID 2 is left unused.
            SelectRows(F.SJLChapters, 1, 2)
            F.CombineSelectedChaptersToolStripMenuItem.PerformClick()
            Assert.Equal({1, 2, 3}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))
            Assert.False(F.cProject.Chapters.IDUsed(2))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RenumberedChapterTitlesShowInTheChapterList()
        Dim F = Open()
        Try
            ' The titles are changed on the model directly; renumbering, once confirmed with Yes,
            ' renames both chapters by position, and PumpUntil waits until the list shows the
            ' first new title.
            F.cProject.ChapterByID(1).Title = "Chapter 5"
            F.cProject.ChapterByID(2).Title = "Chapter 9"
            WithDialog(Of Form)(Sub() F.mnuRenumber.PerformClick(), Reply(DialogResult.Yes))
            PumpUntil(Function() F.SJLChapters.Items(0).Text = "Chapter 1")
            Assert.Equal({"Chapter 1", "Chapter 2"}, F.SJLChapters.Items.Select(Function(R) R.Text))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RemovingAChapterBacksUpTheProjectAndMovesItsScenesToTrash()
        Dim F = Open()
        Try
            ' Any earlier backups are removed first, so a zip found afterwards can only come from
            ' this removal.
            Dim Backups As String = Path.Combine(F.cProject.ProjectPath, "Autobackups")
            If Directory.Exists(Backups) Then Directory.Delete(Backups, True)
            ClickRow(F.SJLChapters, 1)
            WithDialog(Of Form)(Sub() F.mnuRemoveChapter.PerformClick(), Reply(DialogResult.Yes))
            Assert.False(F.cProject.Chapters.IDUsed(1))
            ' Ordered by title because the assertion does not depend on the order the scenes reach
            ' the trash.
            Assert.Equal({"Arrival", "Storm"}, F.cProject.TrashChapter.SceneIDs.Cast(Of Integer).Select(Function(ID) F.cProject.SceneByID(ID).Title).OrderBy(Function(T) T))
            Assert.NotEmpty(Directory.GetFiles(Backups, "*.zip", SearchOption.AllDirectories))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StructureMarksAreStoredAndColourTheProgressiveCounts()
        Dim F = Open()
        Try
            ' Chapter 1 is marked as the end of the front matter and chapter 2 as the start of the
            ' novel; the refresh button then redraws the list with those marks.
            ClickRow(F.SJLChapters, 1)
            F.ctxEndFrontmatter.PerformClick()
            ClickRow(F.SJLChapters, 2)
            F.ctxChapMarkStart.PerformClick()
            F.tsbEnableRefresh.PerformButtonClick()
            Assert.Equal(1, F.cProject.EndFrontMatterChID)
            Assert.Equal(2, F.cProject.StartNovelChID)
            ' Cells(3) holds the running word count: chapter 1 alone gives 13, and adding chapter
            ' 2's 4 words gives 17, each coloured by its section.
            Dim Front As clsCell = F.SJLChapters.Items("1").Cells(3)
            Dim Novel As clsCell = F.SJLChapters.Items("2").Cells(3)
            Assert.NotEqual(Front.FG, Novel.FG)
            Assert.Equal({"13", "17"}, {Front.Text, Novel.Text})
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NewSceneOpensTheEditorAndClonedOrDeletedScenesLandInTheirChapterOrTrash()
        Dim F = Open()
        Try
            ClickRow(F.SJLChapters, 1)
            ' Editors already visible are recorded first, so Single finds exactly the one the
            ' new-scene command opens; it throws if there are none or more than one.
            Dim Before = Application.OpenForms.OfType(Of yWriter7.frmEditor).Where(Function(E) E.Visible).ToList()
            F.mnuAddScene.PerformClick()
            Pump()
            Dim Editor = Application.OpenForms.OfType(Of yWriter7.frmEditor).Single(Function(E) E.Visible AndAlso Not Before.Contains(E))
            ' The new scene is appended last to chapter 1, and its ID appears in the editor's
            ' caption.
            Dim NewID As Integer = F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer).Last()
            Assert.Contains("SCID: " & NewID, Editor.Text)
            Editor.Close()
            Pump()

            SelectRows(F.SJLScenes, 2)
            ' Chapter 1 now holds Arrival, Storm and New Scene; the duplicate of Storm is appended
            ' after them.
            F.DuplicateThisSceneToolStripMenuItem.PerformClick()
            Assert.Equal({"Arrival", "Storm", "New Scene", "Storm"}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer).Select(Function(ID) F.cProject.SceneByID(ID).Title))

            ClickRow(F.SJLScenes, NewID)
            WithDialog(Of Form)(Sub() F.mnuRemoveScene.PerformClick(), Reply(DialogResult.Yes))
            Assert.Contains(NewID, F.cProject.TrashChapter.SceneIDs.Cast(Of Integer))
            Assert.DoesNotContain(NewID, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StatusMenuItemsAndSceneTypeChangeTheSelectedScenes()
        Dim F = Open()
        Try
            SelectRows(F.SJLScenes, 1, 2)
            ' The status is found by its menu text; choosing "1st Edit" stores status 3 on both
            ' selected scenes and shows the text in the status column.
            Dim FirstEdit As ToolStripItem = F.ctxSetStatus.DropDownItems.Cast(Of ToolStripItem).Single(Function(I) I.Text = "1st Edit")
            FirstEdit.PerformClick()
            Assert.Equal({3, 3}, {F.cProject.SceneByID(1).Status, F.cProject.SceneByID(2).Status})
            Assert.Equal("1st Edit", F.SJLScenes.Items("2").Cells(3).Text)

            SelectRows(F.SJLScenes, 1, 2)
            F.ctxSetSceneTypeTodo.PerformClick()
            Assert.Equal(ChapterOrSceneType.Todo, F.cProject.SceneByID(2).Type)
            Assert.Equal(ChapterOrSceneType.Todo, F.cProject.ChapterByID(1).Type)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CutScenesPasteIntoAnotherChapterAndARecordDroppedOnAChapterJoinsItsScenes()
        Dim F = Open()
        Try
            ClickRow(F.SJLChapters, 1)
            SelectRows(F.SJLScenes, 2)
            ' Storm (2) is cut from chapter 1 and pasted with Departure (3) selected in chapter 2;
            ' it lands before the selected scene, giving 2, 3.
            F.ctxCutScenes.PerformClick()
            ClickRow(F.SJLChapters, 2)
            ClickRow(F.SJLScenes, 3)
            F.ctxPasteScenes.PerformClick()
            Assert.Equal({2, 3}, F.cProject.ChapterByID(2).SceneIDs.Cast(Of Integer))
            Assert.Equal({1}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))

            ' Anna dragged from the full character list onto Chapter Two, once the lists have caught up.
            Pump(500)
            ' The first row of the full character list is dragged with Copy onto chapter 2, which
            ' adds that character to every scene now in the chapter, 2 and 3 alike.
            F.SJLCharAll.Items(0).Selected = True
            DragOntoChapter(F, F.SJLCharAll, "SJLCharAll_ItemDrag", 2, DragDropEffects.Copy)
            Dim Anna As Integer = CInt(F.SJLCharAll.Items(0).Key)
            Assert.True(F.cProject.SceneByID(2).CharIDs.Contains(Anna))
            Assert.True(F.cProject.SceneByID(3).CharIDs.Contains(Anna))

            ' Pasted on the chapter list, the cut scene goes to the first selected chapter, not to the one shown.
            SelectRows(F.SJLScenes, 3)
            F.ctxCutScenes.PerformClick()
            ' Chapter 2 is clicked and so shown, and chapter 1 is added to the selection; the cut
            ' scene 3 is appended after scene 1 of chapter 1.
            SelectRows(F.SJLChapters, 2, 1)
            F.ctxPasteChapters.PerformClick()
            Assert.Equal({1, 3}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))
            Assert.Equal({2}, F.cProject.ChapterByID(2).SceneIDs.Cast(Of Integer))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ScenesCopiedFromOneProjectArePastedIntoAnother()
        ' The source window is disposed before the target opens, so the paste relies only on what
        ' was put on the clipboard.
        Dim Source = Open()
        Try
            SelectRows(Source.SJLScenes, 2)
            Source.ctxScenesToClipboard.PerformClick()
        Finally
            Source.Dispose()
        End Try
        ' The target is a fresh copy of the sample project; the pasted Storm follows Departure and
        ' brings its text along.
        Dim Target = Open()
        Try
            ClickRow(Target.SJLChapters, 2)
            WithDialog(Of Form)(Sub() Target.ctxPasteScenesFromClipboard.PerformClick(), Reply(DialogResult.Yes))
            Dim Pasted = Target.cProject.ChapterByID(2).SceneIDs.Cast(Of Integer).Select(Function(ID) Target.cProject.SceneByID(ID))
            Assert.Equal({"Departure", "Storm"}, Pasted.Select(Function(S) S.Title))
            Assert.Equal("The storm broke at night.", Pasted.Last.Markup)
        Finally
            Target.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneTabFieldsAreSavedWhenTheyLoseFocusAndTheirLinksOpen()
        ' The record is set up before the window opens; Opened later reads from it what was
        ' opened.
        Dim Record As String = StandInOpener()
        Dim F = Open()
        Try
            ClickRow(F.SJLScenes, 2)
            F.txtSceneTitle.Text = "Storm at sea"
            ' Focus is never moved in these tests, so OnLostFocus is raised directly; that is what
            ' stores the field in the scene and updates the title column of the scene list.
            GetType(Control).GetMethod("OnLostFocus", Instance).Invoke(F.txtSceneTitle, New Object() {EventArgs.Empty})
            ' The description tab is shown before its box is edited.
            F.TabControlScene.SelectedTab = F.tabSceneDescription
            F.txtDesc.Text = "See http://example.com/tides"
            GetType(Control).GetMethod("OnLostFocus", Instance).Invoke(F.txtDesc, New Object() {EventArgs.Empty})
            Assert.Equal("Storm at sea", F.cProject.SceneByID(2).Title)
            Assert.Equal("Storm at sea", F.SJLScenes.Items("2").Cells(2).Text)
            Assert.Equal("See http://example.com/tides", F.cProject.SceneByID(2).DescText)

            ' A link click is raised with the link's text, and the opened target written to the
            ' record must be exactly that URL.
            Answering(Sub() GetType(RichTextBox).GetMethod("OnLinkClicked", Instance).Invoke(F.txtDesc, New Object() {New LinkClickedEventArgs("http://example.com/tides")}))
            Assert.Equal("http://example.com/tides", Opened(Record))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FirstSentenceBecomesTheTitleOfEachSelectedScene()
        Dim F = Open()
        Try
            ' The text is set on the model; only scenes 1 and 2 are selected, so scene 3 keeps its
            ' title Departure on this first run.
            F.cProject.SceneByID(2).Markup = "Thunder rolled. The storm broke."
            F.cProject.SceneByID(3).Markup = "<htm>x</htm>Gulls cried. She left."
            SelectRows(F.SJLScenes, 1, 2)
            WithDialog(Of Form)(Sub() F.mnuToSelectedScenesTitle.PerformClick(), Reply(DialogResult.Yes))
            Assert.Equal("Anna came to the harbour with the lantern.", F.cProject.SceneByID(1).Title)
            Assert.Equal("Thunder rolled.", F.cProject.SceneByID(2).Title)
            Assert.Equal("Departure", F.cProject.SceneByID(3).Title)
            ' Raw code at the start of the text is left out of the title.
            ClickRow(F.SJLChapters, 2)
            SelectRows(F.SJLScenes, 3)
            WithDialog(Of Form)(Sub() F.mnuToSelectedScenesTitle.PerformClick(), Reply(DialogResult.Yes))
            Assert.Equal("Gulls cried.", F.cProject.SceneByID(3).Title)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub BlankLinesGoFromOneSceneAndFormattingFromAll()
        Dim F = Open()
        Try
            F.cProject.SceneByID(2).Markup = "One." & vbCrLf & vbCrLf & "Two."
            F.cProject.SceneByID(3).Markup = "A." & vbCrLf & vbCrLf & "B."
            ' Only the clicked scene 2 loses its blank line, the double line break becoming one,
            ' while scene 3 keeps its own.
            ClickRow(F.SJLScenes, 2)
            WithDialog(Of Form)(Sub() F.tsmRemoveBlankLines.PerformClick(), Reply(DialogResult.Yes))
            Assert.Equal("One." & vbCrLf & "Two.", F.cProject.SceneByID(2).Markup)
            Assert.Equal("A." & vbCrLf & vbCrLf & "B.", F.cProject.SceneByID(3).Markup)

            ' Confirmed, then the backup taken first is reported.
            Answering(Sub() F.RemoveFormattingFromAllScenesToolStripMenuItem.PerformClick(), Reply(DialogResult.Yes), Reply(DialogResult.OK))
            ' After both replies, scene 1's markup is reduced to its plain sentence.
            Assert.Equal("Anna came to the harbour with the lantern.", F.cProject.SceneByID(1).Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneEditedInAnExternalEditorIsTakenBack()
        Dim Record As String = StandInOpener()
        Dim F = Open()
        Try
            ClickRow(F.SJLScenes, 2)
            ' The warning shown on opening is closed; the scene is then marked as being edited
            ' externally, and the file opened is its temporary RTF file.
            WithDialog(Of Form)(Sub() F.OpenRTFWithDefaultEditorToolStripMenuItem.PerformClick(), Sub(Warning) Warning.Close())
            Dim Scene As clsScene = F.cProject.SceneByID(2)
            Assert.True(Scene.EditingExternal)
            Assert.Equal(Scene.TempRTFFile, Opened(Record))

            ' The temporary file is edited on disk, and finishing takes that text back into the
            ' scene's markup and clears the external-editing mark.
            File.WriteAllText(Scene.TempRTFFile, File.ReadAllText(Scene.TempRTFFile).Replace("The storm broke", "The gale broke"))
            F.FinishedWithExternalEditorToolStripMenuItem.PerformClick()
            Assert.False(Scene.EditingExternal)
            Assert.Equal("The gale broke at night.", Scene.Markup.Trim())
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneSavedInTheEditorRecountsItsChapterAndTheTotal()
        Dim F = Open()
        Try
            ' EditScene returns True and registers the editor under the scene's key "2".
            Assert.True(F.EditScene(2))
            Pump()
            Dim E As yWriter7.frmEditor = F.colEditors.Item("2")
            E.txtMain.Select(0, 0)
            ' Three words are inserted at the start of Storm: the scene goes from 5 to 8 words,
            ' chapter 1 from 13 to 16, chapter 2 stays at 4, and the total rises from 17 to 20.
            E.txtMain.SelectedText = "Rain and wind. "
            E.mnuSave.PerformClick()
            Pump(1000)
            Assert.Equal({"16", "4"}, {F.SJLChapters.Items("1").Cells(1).Text, F.SJLChapters.Items("2").Cells(1).Text})
            Assert.StartsWith("Total words: 20 ", F.tssWordcount.Text)
            Assert.Equal("8", F.SJLScenes.Items("2").Cells(1).Text)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneDraggedOntoAnotherChapterShowsInItsSceneList()
        Dim F = Open()
        Try
            ClickRow(F.SJLChapters, 1)
            SelectRows(F.SJLScenes, 2)
            ' Storm is moved onto chapter 2, which appends it after Departure; the scene list,
            ' still showing chapter 1, then holds only Arrival.
            DragOntoChapter(F, F.SJLScenes, "SJLScenes_ItemDrag", 2, DragDropEffects.Move)
            Pump(1000)
            Assert.Equal({3, 2}, F.cProject.ChapterByID(2).SceneIDs.Cast(Of Integer))
            Assert.Equal({"1"}, F.SJLScenes.Items.Select(Function(R) R.Key))
            ClickRow(F.SJLChapters, 2)
            Assert.Equal({"3", "2"}, F.SJLScenes.Items.Select(Function(R) R.Key))
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Drags the first chapter row onto the second with the mouse itself (xdotool on the tests' display): presses, moves
    ''' down in small steps, waits Hold seconds and releases, while the main window runs.
    ''' </summary>
    Private Shared Sub MouseDragFirstChapterOntoSecond(ByVal F As yWriter7.frmMain, ByVal Hold As String)
        Dim B As Rectangle = F.SJLChapters.Items(0).Bounds
        ' The press starts 20 pixels into the first row at its vertical middle; the pointer then
        ' moves down in 3-pixel steps, 30 ms apart, one row height in all, so a row of height 18
        ' takes six moves.
        Dim At As Point = F.SJLChapters.PointToScreen(New Point(B.X + 20, B.Y + B.Height \ 2))
        Dim Steps As String = "mousemove " & At.X & " " & At.Y & " mousedown 1"
        For Y As Integer = At.Y + 3 To At.Y + B.Height Step 3
            Steps &= " sleep 0.03 mousemove " & At.X & " " & Y
        Next
        XInput(Steps & " sleep " & Hold & " mouseup 1")
        Pump(1000)
    End Sub

    <Fact>
    Public Sub ChapterDraggedOntoAnotherWithTheMouseMovesWhetherReleasedAtOnceOrAfterAPause()
        Dim F = Open()
        Try
            For Each Hold As String In {"0", "0.5", "1.5"}
                ' With two chapters, dragging the first onto the second swaps them, so the
                ' expected order is the current one reversed; each hold time swaps again, and
                ' after three swaps chapter 2 comes first.
                Dim Order As Integer() = F.cProject.Chapters.Cast(Of clsChapter).Select(Function(C) C.ID).Reverse().ToArray()
                MouseDragFirstChapterOntoSecond(F, Hold)
                Assert.Equal(Order, F.cProject.Chapters.Cast(Of clsChapter).Select(Function(C) C.ID))
                Assert.Equal(Order.Select(Function(ID) ID.ToString()), F.SJLChapters.Items.Select(Function(R) R.Key))
            Next
            F.mnuSaveProj.PerformClick()
            Dim Saved As String = File.ReadAllText(F.cProject.FileWithPath)
            ' The saved file must list chapter 2 before chapter 1, the order left by the third
            ' swap.
            Assert.True(Saved.IndexOf("[Chapter Two]") < Saved.IndexOf("[Chapter One]"), "saved in the old order")
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NewNoteIsSavedAndDeletedNotesLeaveTheList()
        Dim F = Open()
        Try
            F.TabControlMain.SelectedTab = F.tabProjectNotes
            F.cmdNewProjectNote.PerformClick()
            F.txtNoteTitle.Text = "Boats"
            F.txtNoteEditor.Text = "Fishing boats at dawn."
            F.cmdSaveProjectNote.PerformClick()
            ' Single throws if the saved note is missing or saved twice.
            Dim Boats As clsNote = F.cProject.Notes.Cast(Of clsNote).Single(Function(N) N.Title = "Boats")
            Assert.Equal("Fishing boats at dawn.", Boats.DescText)

            ClickRow(F.SJLProjectNotes, Boats.ID)
            WithDialog(Of Form)(Sub() F.DeleteNoteToolStripMenuItem.PerformClick(), Reply(DialogResult.Yes))
            ' Deleting Boats, once confirmed, leaves only the sample's Research note, both in the
            ' model and in the list.
            Assert.Equal({"Research"}, F.cProject.Notes.Cast(Of clsNote).Select(Function(N) N.Title))
            Assert.Equal({"Research"}, F.SJLProjectNotes.Items.Select(Function(R) R.Text))
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
