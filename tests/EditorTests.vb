Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' [editor]: the scene editor window, opened on the sample project the way the main window opens it (EditScene).
''' Scene 1 is "Arrival" (viewpoint Anna, location Harbour, item Lantern), scene 2 "Storm", scene 3 "Departure".
''' </summary>
Public Class EditorTests

    ''' <summary>The main window on a new sample project, and the editor it opened on scene ScID.</summary>
    Private Shared Function OpenEditor(ByRef F As yWriter7.frmMain, Optional ByVal ScID As Integer = 1) As yWriter7.frmEditor
        ' StartMainWindow opens the main window on a freshly written sample project in a new
        ' folder, so each test starts from the same three scenes and no earlier test's changes.
        F = StartMainWindow(WriteSampleProject(NewFolder()))
        ' EditScene returns True once an editor is showing the scene, and Pump then lets the new
        ' window finish loading before its controls are read.
        Assert.True(F.EditScene(ScID))
        Pump()
        ' The main window keeps its editors in colEditors keyed by scene ID as text, so the editor
        ' for scene 1 is found under "1".
        Return F.colEditors.Item(CStr(ScID))
    End Function

    ''' <summary>Selects the first occurrence of Word in the scene text.</summary>
    Private Shared Sub SelectWord(ByVal E As yWriter7.frmEditor, ByVal Word As String)
        ' IndexOf takes the first match anywhere in the text, even inside a longer word, so
        ' callers pick words whose first occurrence is the one they mean; a word that is not there
        ' gives -1, and Select throws on a negative start.
        E.txtMain.Select(E.txtMain.Text.IndexOf(Word), Word.Length)
    End Sub

    ''' <summary>Sets the date or time picker that a GetDate / GetTime dialog shows and presses OK.</summary>
    Private Shared Sub Pick(ByVal D As Form, ByVal Value As Date)
        ' Only the first DateTimePicker on the dialog is set; pressing its AcceptButton then
        ' confirms the value the way a click on OK would.
        D.Controls.OfType(Of DateTimePicker).First.Value = Value
        CType(D.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Types Text into the scene text as the keyboard does: a WM_CHAR message to the text box for each character.</summary>
    Private Shared Sub TypeText(ByVal E As yWriter7.frmEditor, ByVal Text As String)
        ' WndProc is protected, so it is fetched from Control by reflection and invoked on the
        ' text box; the characters then pass through the box's own key handling, which setting
        ' SelectedText does not do.
        Dim WndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each C As Char In Text
            ' Each character is sent as its own message, its UTF-16 code in WParam and zero in
            ' LParam, so the editor sees one keystroke per character.
            WndProc.Invoke(E.txtMain, {Message.Create(E.txtMain.Handle, &H102, New IntPtr(AscW(C)), IntPtr.Zero)})
        Next
    End Sub

    ''' <summary>Clicks in the scene text and sends Keys (xdotool's commands) through X as the keyboard does, the messages pumped meanwhile.</summary>
    Private Shared Sub XKeys(ByVal E As yWriter7.frmEditor, ByVal ParamArray Keys As String())
        ' The point is the centre of the text box converted to screen coordinates, because X
        ' places the pointer in screen positions; clicking there gives the box the focus before
        ' any key arrives.
        Dim At As Point = E.txtMain.PointToScreen(New Point(E.txtMain.Width \ 2, E.txtMain.Height \ 2))
        ' Prepend puts the move-and-click command ahead of Keys, so the keys go to the scene text;
        ' Pump after every command lets the editor handle it before the next one is sent.
        For Each Command As String In Keys.Prepend("mousemove " & At.X & " " & At.Y & " click 1")
            XInput(Command)
            Pump()
        Next
    End Sub

    ''' <summary>Gives the spelling a dictionary of the sample scene's words and has the editor reload it.</summary>
    Private Shared Sub LoadWords(ByVal E As yWriter7.frmEditor)
        ' The spelling object is shared through modGlobalsWin, and its DictionaryFolder is where
        ' the editor's reload looks for word lists.
        Dim Spell As LibSpacejockWin.clsSpell = LibSpacejockWin.Globals.modGlobalsWin.cSpell
        ' CreateDirectory does nothing when the folder already exists, so the helper works on a
        ' fresh settings folder as well as on one already used.
        Directory.CreateDirectory(Spell.DictionaryFolder)
        ' The list is every word of sample scene 1 except the character name, all in lower case; a
        ' word typed by a test that is not in this list can then be marked as misspelt.
        File.WriteAllLines(Path.Combine(Spell.DictionaryFolder, "Words.txt"), {"came", "to", "the", "with", "harbour", "lantern"})
        E.ReloadTheDictionaryFilesToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Opens the Edit menu (which sets its Undo and Redo items) and clicks Item.</summary>
    Private Shared Sub EditMenu(ByVal E As yWriter7.frmEditor, ByVal Item As ToolStripMenuItem)
        ' The drop-down is closed again after the click, so every call opens it anew and the Undo
        ' and Redo items are set afresh before each use.
        E.mnuEdit.ShowDropDown()
        Item.PerformClick()
        E.mnuEdit.HideDropDown()
    End Sub

    <Fact>
    Public Sub TypedTextIsSavedAndShownAgain()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' With an empty selection at 0, setting SelectedText inserts at the very start of the
            ' text without sending any key messages.
            E.txtMain.Select(0, 0)
            E.txtMain.SelectedText = "At dusk "
            E.mnuSave.PerformClick()
            ' The text box shows plain text, while Markup keeps the scene's bold and italic tags
            ' around the untouched words, so the inserted words land in front of them without
            ' changing them.
            Assert.Equal("At dusk Anna came to the [b]harbour[/b] with the [i]lantern[/i].", F.cProject.SceneByID(1).Markup)
            ' The project file on disk holds the new text as well, so the save reaches the file
            ' and not only the scene in memory.
            Assert.Contains("At dusk Anna", File.ReadAllText(F.cProject.FileWithPath))
            ' The two inserted words plus the eight words of the sample sentence give the count of
            ' 10.
            Assert.Equal("Scene: 10 words", E.tssSceneWordCount.Text)

            ' Closing with unsaved changes asks; Yes saves, the editor is put away and the scene unlocked.
            E.txtMain.Select(0, 0)
            E.txtMain.SelectedText = "Wind. "
            ' WithDialog runs Close and answers the message box it raises; Yes saves the scene
            ' before the window goes.
            WithDialog(Of Form)(Sub() E.Close(), Sub(Box) Click(Box, "Yes"))
            ' Pump lets the close finish before the window's state and the scene's lock are
            ' checked.
            Pump()
            Assert.False(E.Visible)
            Assert.False(F.cProject.SceneByID(1).Locked)
            Assert.StartsWith("Wind. At dusk Anna", F.cProject.SceneByID(1).Markup)

            ' Reopened (the spare editor is used again), the text is shown; Next goes on to "Storm".
            Assert.True(F.EditScene(1))
            Pump()
            Assert.Same(E, F.colEditors.Item("1"))
            ' The reopened box shows the words saved by Yes ahead of the earlier insert, with the
            ' markup tags rendered as formatting rather than shown as text.
            Assert.Equal("Wind. At dusk Anna came to the harbour with the lantern.", E.txtMain.Text)
            ' cmdNext moves on to the following scene, whose editor appears under key "2";
            ' Pump(600) gives that editor time to open.
            E.cmdNext.PerformClick()
            Pump(600)
            Assert.Equal("The storm broke at night.", F.colEditors.Item("2").txtMain.Text)
        Finally
            ' Disposing the main window in Finally runs even when an assertion fails, so no window
            ' is left over for the next test.
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SceneDetailsAreSaved()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' The viewpoint's details show on the Characters tab as soon as the scene opens.
            Assert.Equal("Anna", E.lblSelectedCharTitle.Text)
            ' The combo indices start at 0 while the scene stores one more: index 2 is saved as
            ' Status 3 and index 6 as Field(1) 7, as asserted below.
            E.cmbStatus.SelectedIndex = 2
            E.cmbField0.SelectedIndex = 6
            E.optReaction.Checked = True
            E.optSubplot.Checked = True
            E.txtTags.Text = "night;sea"
            ' The switch sets SpecificDateMode, asserted below, before the date and time are
            ' picked.
            E.cmdSwitchDateMode1.PerformClick()
            ' Labels have no PerformClick, so the click is raised through their OnClick, and Pick
            ' answers the dialog that opens.
            WithDialog(Of Form)(Sub() Raise(E.lblSpecificDate, "OnClick", EventArgs.Empty), Sub(D) Pick(D, New Date(1921, 3, 4)))
            ' Only the time of this value is used: the saved SpecificDateTime combines the date of
            ' the first pick with this pick's time, and this value's own date is dropped.
            WithDialog(Of Form)(Sub() Raise(E.lblSpecificTime, "OnClick", EventArgs.Empty), Sub(D) Pick(D, New Date(2000, 1, 1, 17, 45, 0)))
            ' The details are stored by cmdSave, and the assertions then read the project's scene
            ' object rather than the editor's controls.
            E.cmdSave.PerformClick()
            With F.cProject.SceneByID(1)
                Assert.Equal({3, 7}, {.Status, .Field(1)})
                Assert.True(.ReactionScene And .SubPlot And .SpecificDateMode)
                Assert.Equal("night;sea", .Tags)
                Assert.Equal(New Date(1921, 3, 4, 17, 45, 0), .SpecificDateTime)
            End With
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EditedCharacterIsShownInTheEditorsLists()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            E.TabControlMain.SelectedTab = E.TabDetails
            ' The dialog opened by cmdEditChar gets a new short name and full name and is saved
            ' from inside the handler.
            WithDialog(Of yWriter7.frmEditCharacter)(Sub() E.cmdEditChar.PerformClick(),
                                                    Sub(D)
                                                        D.txtShortName.Text = "Annie"
                                                        D.txtFullname.Text = "Anna Berg"
                                                        D.cmdSave.PerformClick()
                                                    End Sub)
            ' The editor's lists change only after the dialog has closed, so messages are pumped
            ' until the used-characters list shows the new short name instead of being checked at
            ' once.
            PumpUntil(Function() E.ListCharUsed.Items("1").Text = "Annie")
            ' ListCharAll shows the short name in its first column and the full name in sub-item
            ' 1; both lists key their rows by the character ID, "1".
            Assert.Equal({"Annie", "Anna Berg"}, {E.ListCharAll.Items("1").Text, E.ListCharAll.Items("1").Subitems(1).Text})
            Assert.Equal("Annie", E.ListCharUsed.Items("1").Text)
            Assert.DoesNotContain("SavedChar", File.ReadAllText(LibSpacejock.Globals.modGlobals.cLog.CurrentLogFilename))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FormattingButtonsGiveMarkup()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' Each word is the first match in the sample text, so "to" is the word after "came"
            ' and not part of a longer word.
            SelectWord(E, "came") : E.tsbBold.PerformClick()
            SelectWord(E, "to") : E.tsbUnderline.PerformClick()
            SelectWord(E, "with") : E.tssStrikeThru.PerformClick()
            SelectWord(E, "harbour") : E.cmdComment.PerformClick()
            ' Clearing the formatting on the last word removes the italic that the sample scene
            ' gave it.
            SelectWord(E, "lantern") : E.tssClearSelectedFormatting.PerformClick()
            ' Centring acts on the paragraph that holds the selection, so the whole line is
            ' wrapped in [c] and [/c], not just the selected word.
            E.tsbAlignCentre.PerformClick()
            E.mnuSave.PerformClick()
            Assert.Equal("[c]Anna [b]came[/b] [u]to[/u] the /* [b]harbour[/b] */ [s]with[/s] the lantern.[/c]", F.cProject.SceneByID(1).Markup)

            ' A highlight colour removed in its dialog leaves the Highlight menu; a font picked is used for the next scene.
            Dim Items As Integer = E.tsmHighlight.DropDownItems.Count
            WithDialog(Of yWriter7.frmHighlightColours)(Sub() E.SetupHighlightColoursToolStripMenuItem.PerformClick(),
                                                         Sub(D)
                                                             ' Focusing the first row marks it for cmdDelete;
                                                             ' cmdOk keeps the change, and the Highlight menu
                                                             ' comes back with one item fewer.
                                                             D.ListView1.Items(0).Focused = True
                                                             D.cmdDelete.PerformClick()
                                                             D.cmdOk.PerformClick()
                                                         End Sub)
            Assert.Equal(Items - 1, E.tsmHighlight.DropDownItems.Count)
            WithDialog(Of LibSpacejockWin.frmPickFont)(Sub() E.mnuSelectFont.PerformClick(),
                                                        Sub(D)
                                                            ' The first NumericUpDown on the font dialog holds
                                                            ' the size, and the AcceptButton confirms it.
                                                            D.Controls.OfType(Of NumericUpDown).First.Value = 14
                                                            CType(D.AcceptButton, Button).PerformClick()
                                                        End Sub)
            E.cmdNext.PerformClick()
            Pump(600)
            ' The size picked in scene 1's editor carries over to the editor opened for scene 2 as
            ' 14 points.
            Assert.Equal(14.0F, F.colEditors.Item("2").txtMain.Font.Size)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlBAndCtrlIFormatTheTextTypedNext()
        Dim F As yWriter7.frmMain = Nothing
        ' Scene 2 is opened here; its text is a single sentence with no formatting.
        Dim E As yWriter7.frmEditor = OpenEditor(F, 2)
        Try
            XKeys(E, "key ctrl+End ctrl+b", "type Bold", "key ctrl+b", "type "" plain """, "key ctrl+i", "type slanted", "key ctrl+i", "type "" end""")
            E.mnuSave.PerformClick()
            ' The typed text joins the sentence with no space between them, each pair of tags
            ' closes exactly around the words typed between its two presses, and the spaces stay
            ' outside the tags.
            Assert.Equal("The storm broke at night.[b]Bold[/b] plain [i]slanted[/i] end", F.cProject.SceneByID(2).Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ParagraphSpacingKeepsTheAlignment()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' Three paragraphs joined by LF, centred, right-aligned and plain, so every alignment
            ' code has to survive the respacing.
            Dim Markup As String = "[c]Anna came.[/c]" & vbLf & "[r]To the harbour.[/r]" & vbLf & "With the lantern."
            E.TabControlMain.SelectedTab = E.tabMarkup
            ' Text put on the markup tab reaches the scene only when cmdStore is clicked.
            E.rtbMarkup.Text = Markup
            E.cmdStore.PerformClick()
            WithDialog(Of Form)(Sub() E.ParagraphSpacingToolStripMenuItem.PerformClick(),
                                Sub(Box)
                                    ' The first TextBox in the spacing box takes the value 80, and
                                    ' OK applies it to the text.
                                    AllControls(Box).OfType(Of TextBox).First().Text = "80"
                                    Click(Box, "OK")
                                End Sub)
            E.mnuSave.PerformClick()
            ' The saved markup is exactly what was stored, so changing the paragraph spacing
            ' touched neither the alignment tags nor the line breaks.
            Assert.Equal(Markup, F.cProject.SceneByID(1).Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TextTools()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' The two opening words are the first match, at 0, and cutting them as a title moves
            ' them into txtTitle.
            SelectWord(E, "Anna came") : E.ctxCutAsTitle.PerformClick()
            Assert.Equal("Anna came", E.txtTitle.Text)
            ' Undo puts the cut words back at the start of the scene text.
            E.UndoCtrlZToolStripMenuItem.PerformClick()
            Assert.StartsWith("Anna came to", E.txtMain.Text)

            ' Third person to first: with nothing selected the whole text is converted in place.
            E.TabControlMain.SelectedTab = E.tabMarkup
            ' The pronouns and the bold tag let one check show both the conversion and that the
            ' markup survives it.
            E.rtbMarkup.Text = "He saw his [b]ship[/b]."
            E.cmdStore.PerformClick()
            E.txtMain.Select(0, 0)
            WithDialog(Of Form)(Sub() E.ChangeThirdToFirstToolStripMenuItem.PerformClick(), Sub(Box) Click(Box, "Yes"))
            E.mnuSave.PerformClick()
            Assert.Equal("I saw my [b]ship[/b].", F.cProject.SceneByID(1).Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UndoTakesBackTheTypingAndNoOlderText()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            LoadWords(E)
            ' Scene keeps the text as loaded, which is the point where undo has to stop.
            Dim Scene As String = E.txtMain.Text
            ' The caret goes to the end, so the first typing is appended to the text.
            E.txtMain.Select(Scene.Length, 0)
            ' The text is typed through WndProc, so each character counts as typing for undo.
            TypeText(E, " Night fell.")
            ' The program rewrites the text (spelling and name marks, on and off again) between the two typings.
            E.mnuCheckNow.PerformClick()
            E.mnuMarkKnownChar.PerformClick()
            E.mnuMarkKnownChar.PerformClick()
            E.txtMain.Select(0, 0)
            TypeText(E, "At dawn ")
            EditMenu(E, E.UndoCtrlZToolStripMenuItem)
            ' The first undo takes back only the later typing, and none of the rewrites in between
            ' counts as a step.
            Assert.Equal(Scene & " Night fell.", E.txtMain.Text)
            EditMenu(E, E.UndoCtrlZToolStripMenuItem)
            Assert.Equal(Scene, E.txtMain.Text)
            ' The scene as loaded is where undo stops: nothing older comes back.
            EditMenu(E, E.UndoCtrlZToolStripMenuItem)
            ' A third undo leaves the text as it was loaded.
            Assert.Equal(Scene, E.txtMain.Text)
            EditMenu(E, E.RedoCtrlYToolStripMenuItem)
            EditMenu(E, E.RedoCtrlYToolStripMenuItem)
            ' Two redos bring back both typings, each at the place where it was typed.
            Assert.Equal("At dawn " & Scene & " Night fell.", E.txtMain.Text)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FormatIsAnUndoStepOfItsOwn()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            E.txtMain.Select(0, 0)
            ' The sentence is typed in front of the sample text, so "Night" is the first match for
            ' SelectWord.
            TypeText(E, "Night fell. ")
            SelectWord(E, "Night") : E.tsbBold.PerformClick()
            E.tsbAlignCentre.PerformClick()
            Dim Markups As New List(Of String)
            ' Two undos and then two redos; after each one the scene is saved and its markup kept,
            ' so all four states can be compared at the end.
            For Each Item As ToolStripMenuItem In {E.UndoCtrlZToolStripMenuItem, E.UndoCtrlZToolStripMenuItem, E.RedoCtrlYToolStripMenuItem, E.RedoCtrlYToolStripMenuItem}
                EditMenu(E, Item)
                E.mnuSave.PerformClick()
                Markups.Add(F.cProject.SceneByID(1).Markup)
            Next
            ' Scene is the markup that follows "Night"; the typed text and the sample's own tags
            ' stay the same in every state.
            Const Scene As String = " fell. Anna came to the [b]harbour[/b] with the [i]lantern[/i]."
            ' Undo 1 takes off only the centring, undo 2 only the bold, redo 1 brings the bold
            ' back and redo 2 the centring. Joining the four strings makes a failure show all of
            ' them in one message.
            Assert.Equal(String.Join(" | ", {"[b]Night[/b]" & Scene, "Night" & Scene, "[b]Night[/b]" & Scene, "[c][b]Night[/b]" & Scene & "[/c]"}), String.Join(" | ", Markups))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FindAndReplace()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            E.txtMain.Select(0, 0)
            ' mnuReplace returns with the find dialog still open, so the dialog is taken from
            ' OpenForms.
            E.mnuReplace.PerformClick()
            Dim Dialog As LibSpacejockWin.frmFind = Application.OpenForms.OfType(Of LibSpacejockWin.frmFind).First
            Dialog.cmbFind.Text = "the"
            ' The second ComboBox on the dialog holds the replacement text.
            Dialog.Controls.OfType(Of ComboBox).ElementAt(1).Text = "a"
            Click(Dialog, "Find Next")
            Click(Dialog, "Find Next")
            ' In "Anna came to the harbour with the lantern." the first "the" starts at 13 and the
            ' second at 30, so two Find Next steps land on 30.
            Assert.Equal(30, E.txtMain.SelectionStart)
            ' Shift+F3 sent to the editor searches backwards, back to the "the" at 13.
            Raise(E, "OnKeyDown", New KeyEventArgs(Keys.F3 Or Keys.Shift))
            Assert.Equal(13, E.txtMain.SelectionStart)
            Click(Dialog, "Replace")
            Assert.Equal("Anna came to a harbour with the lantern.", E.txtMain.Text)
            ' Replacing "the" at 13 with "a" makes the text 2 characters shorter, and the search
            ' moves on to the next "the", now at 30 - 2 = 28.
            Assert.Equal(28, E.txtMain.SelectionStart)
            Dialog.Hide()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SpellCheckMarksAndLearnsWords()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            LoadWords(E)
            ' Position 5 is the start of "came", so "Teh " goes in front of it and the misspelt
            ' word starts at 5.
            E.txtMain.Select(5, 0)
            E.txtMain.SelectedText = "Teh "
            E.mnuCheckNow.PerformClick()
            ' ColourAt moves the selection to read a colour, so the caret is placed again before
            ' Next Error is used.
            Dim ColourAt = Function(i As Integer) As Color
                               E.txtMain.Select(i, 1)
                               Return E.txtMain.SelectionColor
                           End Function
            ' "Anna" is a character of the project, so it counts as a word.
            Assert.Equal(yWriter7.cTheme.Colour(yWriter7.ColourNames.Spelling).ToArgb, ColourAt(5).ToArgb)
            ' The character name at 0 keeps a colour different from the misspelt word's.
            Assert.NotEqual(ColourAt(5).ToArgb, ColourAt(0).ToArgb)
            E.txtMain.Select(0, 0)
            ' Next Error searches forward from the caret at 0 and selects the first marked word.
            E.tsbNextError.PerformClick()
            Assert.Equal("Teh", E.txtMain.SelectedText)
            E.ctxAddToDict.PerformClick()
            ' Adding the word writes it to the custom dictionary file and takes its spelling
            ' colour off straight away.
            Assert.Contains("Teh", File.ReadAllText(LibSpacejockWin.Globals.modGlobalsWin.cSpell.CustomDictFile))
            Assert.NotEqual(yWriter7.cTheme.Colour(yWriter7.ColourNames.Spelling).ToArgb, ColourAt(5).ToArgb)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LookupOpensTheUrlTemplateFromTheSettings()
        ' Opened names the file in which the opener records what it was asked to open; it is set
        ' before the editor opens.
        Dim Opened As String = StandInOpener()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            WithDialog(Of yWriter7.frmEditorSettings)(Sub() E.EditorSettingsToolStripMenuItem.PerformClick(),
                                                       Sub(D)
                                                           ' The @@@ in the template marks the place where the
                                                           ' selected word goes.
                                                           D.txtDictURL.Text = "http://dict.example/?w=@@@"
                                                           D.cmdOK.PerformClick()
                                                       End Sub)
            SelectWord(E, "harbour")
            E.ctxDictLookup.PerformClick()
            ' The opener runs as a separate process, so the record file is polled for up to 5
            ' seconds while messages are pumped.
            Dim Until As Date = Now.AddSeconds(5)
            While Not File.Exists(Opened) AndAlso Now < Until
                Pump(100)
            End While
            ' The recorded text is the template with @@@ replaced by the selected word.
            Assert.Equal("http://dict.example/?w=harbour", File.ReadAllText(Opened).Trim)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PronunciationsAreStoredAndUsed()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' Under Mono the editor switches speech off itself (frmEditor.3.vb), so Read stays disabled.
            Assert.False(LibSpacejockWin.SJSpeech.modAvailable.SpeechAvailable())
            WithDialog(Of LibSpacejockWin.frmLex)(Sub() E.ConfigurePronunciationsToolStripMenuItem.PerformClick(),
                                                   Sub(D)
                                                       ' The new grid row holds a word and the way it is
                                                       ' spoken.
                                                       D.Controls.OfType(Of DataGridView).First.Rows.Add("Anna", "Ah-na")
                                                       ' The OK button is found by its text among the
                                                       ' buttons of the dialog's first FlowLayoutPanel.
                                                       D.Controls.OfType(Of FlowLayoutPanel).First.Controls.OfType(Of Button).First(Function(B) B.Text = "OK").PerformClick()
                                                   End Sub)
            ' Pronunciations are saved one per line, as word=pronunciation, in YW7Pron.txt in the
            ' data folder.
            Assert.Equal("Anna=Ah-na", File.ReadAllText(Path.Combine(yWriter7.DATAPATH, "YW7Pron.txt")).Trim)
            ' SetPronunciation replaces a listed word in a text with its pronunciation and leaves
            ' the other words alone.
            Assert.Equal("Ah-na came", yWriter7.cDict.SetPronunciation("Anna came"))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SplitOnPresetMarkerMakesScenesAfterTheCurrentOne()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            E.TabControlMain.SelectedTab = E.tabMarkup
            ' Lines holding only "* * *" are the preset split marker, so this text splits into
            ' three parts.
            E.rtbMarkup.Text = "One." & vbLf & "* * *" & vbLf & "Two." & vbLf & "* * *" & vbLf & "Three."
            E.cmdStore.PerformClick()
            ' mnuSplitScene0 asks before it splits, and the box is answered Yes.
            WithDialog(Of Form)(Sub() E.mnuSplitScene0.PerformClick(), Sub(Box) Click(Box, "Yes"))
            Dim Ch As clsChapter = F.cProject.ChapterByID(1)
            ' Scene IDs are read by their index in the chapter, from 1 to SceneCount, so the texts
            ' come out in chapter order.
            Dim Texts = Enumerable.Range(1, Ch.SceneCount).Select(Function(i) F.cProject.SceneByID(Ch.SceneIDByIndex(i)).Markup.Trim).ToArray
            ' After the edited scene come the two new scenes, then the scene that was second,
            ' which has moved down.
            Assert.Equal({"Two.", "Three.", "The storm broke at night."}, Texts.Skip(1))
            ' The editor keeps only the first part.
            Assert.Equal("One.", E.txtMain.Text.Trim)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub KnownNamesAreMarkedAndNewCharacterFromSelection()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' Marking colours the names of known characters in the text.
            E.mnuMarkKnownChar.PerformClick()
            ' Position 1 lies inside the name at the start of the text, so the caret reads that
            ' name's colour.
            E.txtMain.Select(1, 0)
            Assert.Equal(yWriter7.cTheme.Colour(yWriter7.ColourNames.Characters).ToArgb, E.txtMain.SelectionColor.ToArgb)
            SelectWord(E, "harbour")
            ' After Yes the selected word becomes a new character with the selection as its title,
            ' added after the existing character.
            WithDialog(Of Form)(Sub() E.ctxCharFromSelection.PerformClick(), Sub(Box) Click(Box, "Yes"))
            Assert.Equal({"Anna", "harbour"}, F.cProject.Chars.Cast(Of clsCharacter).Select(Function(C) C.Title))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FullScreenAndSettingsPassedToOtherEditors()
        Dim F As yWriter7.frmMain = Nothing
        Dim E As yWriter7.frmEditor = OpenEditor(F)
        Try
            ' The editor for scene 3 is opened as well, to show that options set in scene 1's
            ' editor reach it.
            Assert.True(F.EditScene(3))
            Dim Other As yWriter7.frmEditor = F.colEditors.Item("3")
            ' F11 on key up makes the window borderless, and Escape on key up restores the Sizable
            ' border.
            Raise(E, "OnKeyUp", New KeyEventArgs(Keys.F11))
            Assert.Equal(FormBorderStyle.None, E.FormBorderStyle)
            Raise(E, "OnKeyUp", New KeyEventArgs(Keys.Escape))
            Assert.Equal(FormBorderStyle.Sizable, E.FormBorderStyle)
            ' One click sets each option, and the other editor then shows it checked.
            E.CapitaliseFirstLetterOfSentenceToolStripMenuItem.PerformClick()
            E.UseRightctrlForDBCSEntryToolStripMenuItem.PerformClick()
            ' With Right-Ctrl kept for DBCS entry, Ctrl+S still saves the scene.
            E.txtMain.Select(0, 0)
            E.txtMain.SelectedText = "Dawn. "
            ' Ctrl+S sent as a key down to the form saves the scene.
            Raise(E, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.S))
            Assert.StartsWith("Dawn. Anna", F.cProject.SceneByID(1).Markup)
            E.AllowTABInEditorWindowToolStripMenuItem.PerformClick()
            ' With Tab allowed, the text box takes the Tab key instead of passing the focus on.
            Assert.True(E.txtMain.AcceptsTab)
            Assert.True(Other.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked)
            Assert.True(Other.UseRightctrlForDBCSEntryToolStripMenuItem.Checked)
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
