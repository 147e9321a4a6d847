Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' [search] and [tools]: find, problem words, global replace, spelling list; storyboard, scene list and grid,
''' ratings chart, word usage, word target, daily log, driven through the menus of a main window opened on the
''' sample project (chapters 1 "Chapter One" [scenes 1 Arrival "Anna came to the harbour with the lantern.", 2 Storm
''' "The storm broke at night."] and 2 "Chapter Two" [scene 3 Departure "She left at dawn."]).
''' </summary>
Public Class SearchToolTests

    Private Shared Function Open() As yWriter7.frmMain
        Return StartMainWindow(WriteSampleProject(NewFolder()))
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Single(Function(W) W.Visible)
    End Function

    <Fact>
    Public Sub FindShowsEachHitSelectedInItsSceneForwardsAndBackwards()
        Dim F = Open()
        Try
            F.ToolStripItemFind.PerformClick()
            Dim Find = OpenForm(Of LibSpacejockWin.frmFind)()
            Find.cmbFind.Text = "at"
            CType(Find.AcceptButton, Button).PerformClick()
            Assert.Equal({2, 1, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            ' In "The storm broke at night." the text " at " starts at index 15, so the selected
            ' "at" must start at 16, one past the space. Scene 1's body holds no "at", so this
            ' first hit is in scene 2 of chapter 1.
            Assert.Equal(F.txtBody.Text.IndexOf(" at ") + 1, F.txtBody.SelectionStart)
            ' Next (F3) goes on into the scene of the other chapter, previous (Shift+F3) comes back.
            Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3))
            Assert.Equal({3, 2, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3 Or Keys.Shift))
            Assert.Equal({2, 1, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            ' The toolbar's Find next item is expected to act like F3: starting from the scene 2
            ' hit, it moves to the scene 3 hit.
            F.ToolStripItemFindNext.PerformClick()
            Assert.Equal(3, F.CurrentScID)
            Dim Said As New List(Of String)
            ' Scene 3 holds the last "at", so one more F3 has nothing left to find. Exactly one
            ' message box is expected, and Read collects its text into Said.
            Answering(Sub() Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3)), Read(Said))
            Assert.Contains("No more matches", Said.Single())
            ' Find is disposed inside the Try, so a failing assertion above leaves only F to the
            ' Finally.
            Find.Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UserProblemWordIsFoundAndF5SwapsInItsReplacement()
        Dim F = Open()
        Try
            ' Scene 2 now holds "night" once as a whole word and once inside "Knightsbridge". The
            ' search and F5 below must tell these two apart.
            F.cProject.SceneByID(2).Markup = "The storm broke at night over Knightsbridge."
            ' Search - Find problem words - User defined - Edit problem words: add "night" with "evening".
            WithDialog(Of yWriter7.frmProblemWords)(Sub() F.mnuUD.DropDownItems(0).PerformClick(),
                                                    Sub(D)
                                                        ' The single problem word dialog opens from Add on
                                                        ' the list dialog. Its OK is clicked before the
                                                        ' list's OK, so the new word is in the list when
                                                        ' that list is confirmed.
                                                        WithDialog(Of yWriter7.frmProblemWord)(Sub() D.cmdAdd.PerformClick(),
                                                                                               Sub(W)
                                                                                                   W.txtProblemWord.Text = "night"
                                                                                                   W.txtReplacement.Text = "evening"
                                                                                                   W.cmdOK.PerformClick()
                                                                                               End Sub)
                                                        D.cmdOK.PerformClick()
                                                    End Sub)
            ' Item 0 of the User defined menu is the edit entry used above. After the edit, item 1
            ' is a search whose text is built from the added word.
            Assert.Equal("Search for 'night'", F.mnuUD.DropDownItems(1).Text)
            F.mnuUD.DropDownItems(1).PerformClick()
            ' The search selects the whole word in the body of scene 2, the only scene that holds
            ' it.
            Assert.Equal({2, "night"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
            Dim Said As New List(Of String)
            ' F5 puts the replacement in place of the selected word and searches on. The second
            ' "night" is part of a longer word, so one "No more matches" box follows.
            Answering(Sub() Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F5)), Read(Said))
            ' Only the whole word that the search found is swapped, not the "night" inside "Knightsbridge".
            Assert.Equal("The storm broke at evening over Knightsbridge.", F.cProject.SceneByID(2).PlainText)
            ' The stored scene and the body box on the main window must both hold the new text.
            Assert.Equal("The storm broke at evening over Knightsbridge.", F.txtBody.Text)
            Assert.Contains("No more matches", Said.Single())
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PredefinedDuplicateWordAndOddQuoteSearchesGoToTheirScene()
        Dim F = Open()
        Try
            ' Scene 3's new text starts with "Then", holds one unpaired double quote (an odd
            ' count) and repeats "the". This gives each of the three searches below one hit, all
            ' in the same scene.
            F.cProject.SceneByID(3).Markup = "Then she said ""go the the way."
            ' The other sample scenes hold no double quotes, so scene 3 in chapter 2 is the first
            ' scene with an odd count.
            F.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.PerformClick()
            Assert.Equal({3, 2}, {F.CurrentScID, F.ShowingChID})
            F.mnuFindThen.PerformClick()
            Assert.Equal({3, "Then"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
            ' The duplicate word search selects both copies of the word and the space between
            ' them.
            F.DuplicateWordsToolStripMenuItem.PerformClick()
            Assert.Equal({3, "the the"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>Search - Global search and replace: "at" with "AT", whole words; Answers answer the message boxes.</summary>
    Private Shared Sub GlobalReplaceAtWithAT(ByVal F As yWriter7.frmMain, ByVal ParamArray Answers As Action(Of Form)())
        ' Answers go to Answering around OK, so they handle the question and the result boxes in
        ' order. Exit then closes the dialog, which lets WithDialog return.
        WithDialog(Of yWriter7.frmGlobalReplace)(Sub() F.mnuGlobalReplace.PerformClick(),
                                                 Sub(D)
                                                     D.txtLookfor.Text = "at"
                                                     D.txtReplaceWith.Text = "AT"
                                                     D.chkWholeWordOnly.Checked = True
                                                     Answering(Sub() D.cmdOK.PerformClick(), Answers)
                                                     D.cmdExit.PerformClick()
                                                 End Sub)
    End Sub

    <Fact>
    Public Sub GlobalReplaceChangesEveryTextFieldButIsRefusedWhileASceneIsOpen()
        Dim F = Open()
        Try
            ' "at" is placed in four fields that are not scene bodies. This lets the replace prove
            ' that it reaches descriptions, notes, titles and chapter text.
            With F.cProject
                .SceneByID(1).DescText = "Seen at noon."
                .SceneByID(2).Notes = "Look at this."
                .SceneByID(3).Title = "Out at dawn"
                .ChapterByID(2).DescText = "at last"
            End With
            Dim Said As New List(Of String)
            GlobalReplaceAtWithAT(F, Reply(DialogResult.Yes), Read(Said))
            ' Worked count: 2 bodies (scenes 2 and 3) plus scene 1's description, scene 2's notes,
            ' scene 3's title and chapter 2's description make 6. Scene 1's body has no whole-word
            ' "at".
            Assert.Contains("Replaced 6 occurrences", Said(0))
            With F.cProject
                Assert.Equal({"Anna came to the harbour with the lantern.", "The storm broke AT night.", "She left AT dawn."},
                             {1, 2, 3}.Select(Function(ID) .SceneByID(ID).PlainText))
                Assert.Equal({"Seen AT noon.", "Look AT this.", "Out AT dawn", "AT last"},
                             {.SceneByID(1).DescText, .SceneByID(2).Notes, .SceneByID(3).Title, .ChapterByID(2).DescText})
            End With

            ' With the search box left empty nothing is asked and no text changes.
            WithDialog(Of yWriter7.frmGlobalReplace)(Sub() F.mnuGlobalReplace.PerformClick(),
                                                     Sub(D)
                                                         D.txtLookfor.Text = ""
                                                         D.txtReplaceWith.Text = "AT"
                                                         Answering(Sub() D.cmdOK.PerformClick())
                                                         D.cmdExit.PerformClick()
                                                     End Sub)
            Assert.Equal("The storm broke AT night.", F.cProject.SceneByID(2).PlainText)

            ' With scene 2 open in an editor window, the replace must be refused, so no
            ' confirmation is asked.
            Assert.True(F.EditScene(2))
            ' Only Read is passed, because the refusal box comes without a Yes question first. Its
            ' text lands in Said(1), since Said(0) still holds the earlier count message.
            GlobalReplaceAtWithAT(F, Read(Said))
            Assert.Contains("One or more scenes are open in edit windows", Said(1))
            Assert.Equal("The storm broke AT night.", F.cProject.SceneByID(2).PlainText)
            ' Editor windows are kept in colEditors under the scene ID as a string.
            F.colEditors.Item("2").Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SpellingListFindsTheWordAndEditedCustomDictionaryDropsIt()
        ' StandInOpener changes PATH, so the old value is kept and put back in the Finally, even
        ' when an assertion fails.
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The shell line appends "wierd" to the file named by its first argument, which is the
        ' file the program asks to open.
        StandInOpener("echo wierd >> ""$1""")
        Dim F = Open()
        Try
            F.cProject.SceneByID(2).Markup = "The storm was wierd."
            F.ShowAllSpellingMistakesToolStripMenuItem.PerformClick()
            Dim S = OpenForm(Of yWriter7.frmSpellingMistakes)()
            Dim Words = Function() S.LstWords.Items.Cast(Of String).ToArray()
            Assert.Contains("wierd", Words())
            ' The list must hold the misspelt word and must leave out the name "Anna" from scene
            ' 1.
            Assert.DoesNotContain("Anna", Words())
            S.LstWords.SelectedItem = "wierd"
            ' Double-clicking the selected word in the list shows it selected in its scene on the
            ' main window.
            Raise(S.LstWords, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal({2, "wierd"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})

            ' Tools - Edit custom dictionary: the text editor (stand-in) adds the word, OK reloads the dictionary.
            Dim Dict As String = LibSpacejockWin.Globals.modGlobals.cSpell.CustomDictFile
            ' The edit runs in another process while a message box waits. The handler polls the
            ' dictionary file every 50 ms, for up to 5 s, until the word appears, and only then
            ' answers OK. The reload therefore sees the added word.
            Answering(Sub() F.EditCustomDictionaryToolStripMenuItem.PerformClick(),
                        Sub(Box)
                            Dim Until As Date = Now.AddSeconds(5)
                            While Not File.ReadAllText(Dict).Contains("wierd") AndAlso Now < Until
                                Threading.Thread.Sleep(50)
                            End While
                            Box.DialogResult = DialogResult.OK
                        End Sub)
            ' A new scan after the reload must no longer list the word, now that the custom
            ' dictionary holds it.
            S.cmdScan.PerformClick()
            Assert.DoesNotContain("wierd", Words())
            S.Dispose()
        Finally
            F.Dispose()
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub

    ''' <summary>A left-button drag on the storyboard from one point to another, as the mouse does it.</summary>
    Private Shared Sub Drag(ByVal Board As yWriter7.frmStoryBoard, ByVal FromX As Integer, ByVal FromY As Integer, ByVal ToX As Integer, ByVal ToY As Integer)
        ' The down event uses click count 1 and the move holds the left button, so the board sees
        ' a drag rather than a hover. The up event at the target ends it.
        Raise(Board.picStoryBoard, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, FromX, FromY, 0))
        Raise(Board.picStoryBoard, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, ToX, ToY, 0))
        Raise(Board.picStoryBoard, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, ToX, ToY, 0))
        Pump()
    End Sub

    <Fact>
    Public Sub StoryboardCardsMoveToAnotherViewpointOrPlaceOpenTheSceneAndPreview()
        Dim F = Open()
        Try
            F.mnuStoryboard.PerformClick()
            Dim Board = OpenForm(Of yWriter7.frmStoryBoard)()
            Board.EnableEditingToolStripMenuItem.PerformClick()
            ' Columns are 164 px wide (column 1: Arrival, 2: Storm, 3: Departure); rows 105 px (1: no viewpoint, 2: Anna).
            Drag(Board, 330, 90, 330, 200)
            ' Dropping the card on the Anna row gives scene 2 that character's ID, 1, as its
            ' viewpoint.
            Assert.Equal(1, F.cProject.SceneByID(2).ViewPointID)
            ' x 492 is column 3 (Departure, in chapter 2) and x 164 is column 1 (Arrival). The
            ' card goes before Arrival in chapter 1, so chapter 2 is left with no scenes.
            Drag(Board, 492, 90, 164, 90)
            Assert.Equal({3, 1, 2}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))
            Assert.Equal(0, F.cProject.ChapterByID(2).SceneCount)
            ' A move with no button picks the card under the pointer, now scene 3 in column 1, and
            ' the double-click opens it in an editor.
            Raise(Board.picStoryBoard, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 164, 90, 0))
            Raise(Board.picStoryBoard, "OnDoubleClick", EventArgs.Empty)
            Assert.True(F.colEditors.ContainsKey("3"))
            F.colEditors.Item("3").Dispose()
            ' Onto a later scene of the same chapter: the card goes in before that scene.
            Drag(Board, 164, 90, 492, 90)
            Assert.Equal({1, 3, 2}, F.cProject.ChapterByID(1).SceneIDs.Cast(Of Integer))

            ' File - Page setup, then Print preview draws the board (a printer is needed: CUPS with its PDF printer).
            Dim Pages As Integer = 0
            ' Each PrintPage event during the preview adds one, so the count tells how many pages
            ' the board drew.
            AddHandler Board.PrintDocument1.PrintPage, Sub() Pages += 1
            Answering(Sub() Board.PageSetupToolStripMenuItem.PerformClick(), Reply(DialogResult.OK))
            Dim Shown As Form = Nothing
            ' The handler keeps the shown dialog for the type check. Every 100 ms a timer closes
            ' it while it is visible, and disposes the timer once it is hidden.
            Answering(Sub() Board.PrintPreviewToolStripMenuItem.PerformClick(),
                        Sub(D)
                            Shown = D
                            ' Closed once it is idle (without a printer a message box opens inside it first).
                            Dim Closer As New Timer With {.Interval = 100}
                            AddHandler Closer.Tick, Sub()
                                                        If D.Visible Then D.Close() Else Closer.Dispose()
                                                    End Sub
                            Closer.Start()
                        End Sub)
            Assert.IsType(Of PrintPreviewDialog)(Shown)
            ' The whole board must fit on a single preview page.
            Assert.Equal(1, Pages)
            Board.Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneListSetsStatusCopiesPrintsAndEditsAndTheGridListsTheScenes()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Record is the file that the opener script writes the path it was given into.
        Dim Record As String = StandInOpener()
        Dim F = Open()
        Try
            F.mnuSceneList.PerformClick()
            Dim L = OpenForm(Of yWriter7.frmSceneList)()
            ' Column 8 of each row holds the scene title, and the rows follow the story order.
            Assert.Equal({"Arrival", "Storm", "Departure"}, L.ListScenes.Items.Cast(Of ListViewItem).Select(Function(R) R.SubItems(8).Text))
            L.ListScenes.Items("2").Selected = True
            L.ListScenes.Items("3").Selected = True
            ' Index 1 in the status box is applied to the two selected scenes as status 2. Scene
            ' 1, not selected, keeps status 1.
            L.cmbStatus.SelectedIndex = 1
            L.cmdChangeSelected.PerformClick()
            Assert.Equal({1, 2, 2}, {1, 2, 3}.Select(Function(ID) F.cProject.SceneByID(ID).Status))

            L.cmdCopy.PerformClick()
            ' Both line endings are split on and empty entries dropped, so the line count does not
            ' depend on the clipboard's line format.
            Dim Lines As String() = Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(3, Lines.Length)
            ' Lines(1) is expected to be Storm's row: in Chapter One, with status 2 shown as
            ' "Draft".
            Assert.StartsWith("""Chapter One"",""Draft"",""A"",""5"",", Lines(1))
            Assert.EndsWith(",--", Lines(1))

            ' Printing writes an HTML report and hands it to the opener. The loop pumps messages
            ' for up to 5 s until the record file exists.
            L.cmdPrint.PerformClick()
            Dim Until As Date = Now.AddSeconds(5)
            While Not File.Exists(Record) AndAlso Now < Until
                Pump(50)
            End While
            Dim Report As String = File.ReadAllText(Record).Trim()
            ' The opener must have been given the "Scene List.html" file in the project's export
            ' folder, and that report must list the scenes.
            Assert.Equal(Path.Combine(F.cProject.ExportFolder, "Scene List.html"), Report)
            Assert.Contains(">Departure<", File.ReadAllText(Report))

            ' FocusedItem, not the selection, decides which scene the double-click opens.
            L.ListScenes.FocusedItem = L.ListScenes.Items("3")
            Raise(L.ListScenes, "OnDoubleClick", EventArgs.Empty)
            Assert.True(F.colEditors.ContainsKey("3"))
            F.colEditors.Item("3").Dispose()
            L.Dispose()

            ' The scene grid (a menu item shown only when run from the development environment).
            F.mnuSceneGrid.Visible = True
            WithDialog(Of yWriter7.frmSceneGrid)(Sub() F.mnuSceneGrid.PerformClick(),
                                                 Sub(G)
                                                     ' The grid's trailing new row is left out, leaving
                                                     ' one row per scene with its chapter title in the
                                                     ' first cell.
                                                     Assert.Equal({"Chapter One", "Chapter One", "Chapter Two"},
                                                                  G.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) CStr(R.Cells(0).Value)))
                                                     G.Close()
                                                 End Sub)
        Finally
            F.Dispose()
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub

    <Fact>
    Public Sub RatingsChartDrawsTheFourFieldsAndItsLegendTogglesEachLine()
        Dim F = Open()
        Try
            ' Scene 2's second rating is set to 9, so that field's line should reach the top of
            ' the chart.
            F.cProject.SceneByID(2).Field(2) = 9
            WithDialog(Of yWriter7.frmChart)(Sub() F.mnuChart.PerformClick(),
                                             Sub(C)
                                                 Dim Legend = Function() {C.lblLegend0, C.lblLegend1, C.lblLegend2, C.lblLegend3}.Select(Function(L) L.Text).ToArray()
                                                 ' The four legend labels must show field titles 1 to
                                                 ' 4, in order.
                                                 Dim Titles = {1, 2, 3, 4}.Select(Function(I) F.cProject.FieldTitle(I)).ToArray()
                                                 Assert.Equal(Titles, Legend())
                                                 Dim Chart As Bitmap = CType(C.PicChart.Image, Bitmap)
                                                 ' Scene 2's second rating (9) is drawn high up in that field's colour.
                                                 Dim High = Function(B As Bitmap) Enumerable.Range(0, B.Width).Count(Function(X) Enumerable.Range(0, B.Height \ 3).Any(Function(Y) B.GetPixel(X, Y).A > 0))
                                                 Assert.True(High(Chart) > 0)
                                                 ' Clicking legend 1 hides that field's line: its
                                                 ' label turns to "---" and the top third is left
                                                 ' empty. No other field reaches that high.
                                                 Raise(C.lblLegend1, "OnClick", EventArgs.Empty)
                                                 Assert.Equal("---", C.lblLegend1.Text)
                                                 Assert.Equal(0, High(CType(C.PicChart.Image, Bitmap)))
                                                 ' A second click shows the line again and gives the
                                                 ' label back its title.
                                                 Raise(C.lblLegend1, "OnClick", EventArgs.Empty)
                                                 Assert.Equal(Titles, Legend())
                                                 C.Close()
                                             End Sub)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WordUsageCountsSortsCopiesAndShowsAWordInItsSceneAndTheEditorCountsItsScene()
        Dim F = Open()
        Try
            Dim Seen As New List(Of String)
            WithDialog(Of yWriter7.frmWordCount)(Sub() F.mnuWordUsageCount.PerformClick(),
                                                 Sub(W)
                                                     Seen.Add(W.lblInfo.Text)
                                                     ' Before any sort the list is ordered by count, so
                                                     ' "the" (the, the, The) comes first with 3.
                                                     Seen.Add(W.ListView1.Items(0).Text & "," & W.ListView1.Items(0).SubItems(1).Text)
                                                     ' The copy is taken before the column sort, so the
                                                     ' clipboard keeps the count order checked below.
                                                     W.cmdCopy.PerformClick()
                                                     ' Sorting on column 0 orders the 14 words A to Z,
                                                     ' case ignored: Anna, at, broke, … to, with.
                                                     ' Items(13), the last one, is "with".
                                                     Raise(W.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))
                                                     Seen.Add(W.ListView1.Items(0).Text & " " & W.ListView1.Items(13).Text)
                                                     Dim Word As ListViewItem = W.ListView1.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "night")
                                                     Word.Selected = True
                                                     W.ListView1.FocusedItem = Word
                                                     ' The selected and focused "night" is shown in scene
                                                     ' 2 of the main window once the dialog closes.
                                                     W.ShowInSceneToolStripMenuItem.PerformClick()
                                                     W.cmdOK.PerformClick()
                                                 End Sub)
            ' Worked: 8 + 5 + 4 = 17 words. "the" counted 3 times and "at" twice leave 17 − 2 − 1
            ' = 14 unique.
            Assert.Equal({"Total words: 17 Unique: 14", "the,3", "Anna with"}, Seen)
            Assert.StartsWith("the,3" & Environment.NewLine & "at,2", Clipboard.GetText())
            Assert.Equal({2, "night"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})

            ' The editor's Scene - Top 20 words counts its own scene.
            Assert.True(F.EditScene(3))
            ' The editor opened for scene 3 is found in colEditors under "3".
            Dim E As yWriter7.frmEditor = F.colEditors.Item("3")
            WithDialog(Of yWriter7.frmWordCount)(Sub() E.mnuTop20.PerformClick(),
                                                 Sub(W)
                                                     Seen.Add(W.lblInfo.Text)
                                                     W.cmdOK.PerformClick()
                                                 End Sub)
            ' "She left at dawn." has four words, none repeated, so the editor counts only its own
            ' scene.
            Assert.Equal("Total words: 4 Unique: 4", Seen.Last())
            E.Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WordTargetWorksOutTheDailyWordsBetweenPickedDatesAndIsSaved()
        Dim F = Open()
        Try
            Dim Seen As New List(Of String)
            WithDialog(Of yWriter7.frmWordTarget)(Sub() F.mnuWordTarget.PerformClick(),
                                                  Sub(T)
                                                      T.txtWordsToWrite.Text = "1017"
                                                      ' The end date label opens a date picker: ten days from the start.
                                                      Answering(Sub() Raise(T.lblEndDate, "OnClick", EventArgs.Empty),
                                                                  Sub(D)
                                                                      ' Today plus 9 days spans ten days when both ends
                                                                      ' are counted, which gives the "10" read below.
                                                                      D.Controls.OfType(Of DateTimePicker).First.Value = Today.AddDays(9)
                                                                      CType(D.AcceptButton, Button).PerformClick()
                                                                  End Sub)
                                                      Seen.AddRange({T.lblNumDays.Text, T.lblWordsPerDay.Text, T.lblTotalWords.Text, T.lblStatus.Text})
                                                      T.cmdSave.PerformClick()
                                                  End Sub)
            ' Worked: 1017 − 17 words already written = 1000 left. Over 10 days that is 100 a day.
            Assert.Equal({"10", "100", "1017", "You need to write 1000 more words"}, Seen)
            ' The saved start count is 0, not the project's current 17.
            Assert.Equal({1017, 0}, {F.cProject.WordTarget, F.cProject.WordCountStart})
            Assert.Equal({Today, Today.AddDays(9)}, {F.cProject.WordTargetStartDate.Date, F.cProject.WordTargetEndDate.Date})
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DailyLogResetsTodayCopiesAndWipesAndTheStatusBarShowsTodaysWords()
        Dim F = Open()
        Try
            ' On opening, all 17 words of the project are counted as added today.
            Assert.Equal("Total words: 17 (Added today: 17)", F.tssWordcount.Text)
            Dim Rows As New List(Of Integer)
            WithDialog(Of yWriter7.frmWordLog)(Sub() F.tsmDailyLog.PerformClick(),
                                               Sub(L)
                                                   Rows.Add(L.ListWords.Items.Count)
                                                   ' The reset asks a question that is answered Yes.
                                                   ' Afterwards the log grows from 1 row to 2.
                                                   Answering(Sub() L.cmdResetToday.PerformClick(), Reply(DialogResult.Yes))
                                                   Rows.Add(L.ListWords.Items.Count)
                                                   L.cmdClip.PerformClick()
                                                   L.cmdOK.PerformClick()
                                               End Sub)
            ' The status bar is read only after 1.5 s of pumped messages.
            Pump(1500)
            Assert.Equal("Total words: 17 (Added today: 0)", F.tssWordcount.Text)
            Dim Lines As String() = Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Worked: yesterday's row now holds the 17 words as its daily count. Today's row shows
            ' 0 for both Count and Daily, while Progressive and With Unused stay 17.
            Assert.Equal({"Date" & vbTab & "Progressive" & vbTab & "Count" & vbTab & "With Unused" & vbTab & "Daily",
                          Today.AddDays(-1).ToString("yyyy-MM-dd") & vbTab & "17" & vbTab & "17" & vbTab & "17" & vbTab & "17",
                          Today.ToString("yyyy-MM-dd") & vbTab & "17" & vbTab & "0" & vbTab & "17" & vbTab & "0"}, Lines)

            WithDialog(Of yWriter7.frmWordLog)(Sub() F.tsmDailyLog.PerformClick(),
                                               Sub(L)
                                                   ' Wiping the log, confirmed with Yes, leaves the
                                                   ' list with no rows.
                                                   Answering(Sub() L.cmdWipeLog.PerformClick(), Reply(DialogResult.Yes))
                                                   Rows.Add(L.ListWords.Items.Count)
                                                   L.cmdOK.PerformClick()
                                               End Sub)
            ' The rows counted are 1 on first open, 2 after the reset and 0 after the wipe.
            Assert.Equal({1, 2, 0}, Rows)
            Assert.Equal(0, F.cProject.WordLogs.Col.Count)
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
