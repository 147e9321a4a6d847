' Tests for opening, creating, saving, closing and configuring projects. Each test starts the main
' window on a sample project, clicks the window's menu items and passes Answering the click plus
' one handler for each dialog the click is expected to show. It then checks the outcome on disk:
' the project file read back into a separate clsProject, lock files, backups and settings entries.
' Global state such as cSettings, the global variables and the config folder is shared across
' tests. Values the tests change there are set back in Finally blocks, and every window is
' disposed there too.
Imports System.Windows.Forms
Imports LibSpacejock.Globals

''' <summary>
''' [project]: new, wizard, open, save, close, settings and variables, each driven through the main window's own
''' menu items and answered through the dialogs the program shows. (The command line and exit are StartTests.)
''' </summary>
Public Class ProjectTests

    ''' <summary>A project read back from its file by LibYW7.</summary>
    Private Shared Function ReadBack(ByVal ProjectFile As String) As clsProject
        ' Stopping the timer keeps this second copy from starting its own autosave while the test
        ' only reads from it.
        Dim P As New clsProject
        P.StopAutoSaveTimer()
        ' The project is loaded from the file's text together with its folder, so the result
        ' reflects exactly what the window last wrote to disk.
        Assert.True(P.LoadProjectFromXML(Path.GetDirectoryName(ProjectFile), File.ReadAllText(ProjectFile)))
        Return P
    End Function

    <Fact>
    Public Sub CreateEmptyProject_SavesTheOpenOneFirst()
        Dim OldFile As String = WriteSampleProject(NewFolder())
        Dim NewFile As String = Path.Combine(NewFolder(), "Empty.yw7")
        Dim F As yWriter7.frmMain = StartMainWindow(OldFile)
        Try
            ' The quick save only marks the edit as pending, so the later read of "Pending edit"
            ' from the old file shows that starting a new project writes out the open one first.
            F.cProject.Title = "Pending edit"
            F.cProject.QuickSave()
            ' PickFile answers the file dialog with the new project's path.
            Answering(Sub() F.mnuNewProj.PerformClick(), PickFile(NewFile))
            Assert.Equal(NewFile, F.cProject.FileWithPath)
            Assert.True(File.Exists(NewFile & ".lock"))
            Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(NewFile), "Export")))
            Assert.Equal(0, F.SJLChapters.Items.Count)
            ' The lock has moved: the new file holds one and the old project's lock is gone.
            Assert.False(File.Exists(OldFile & ".lock"))
            Assert.Equal("Pending edit", ReadBack(OldFile).Title)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Each Next click advances one wizard page, and each field is filled on the page the previous
    ''' click reached, so the order of steps has to follow the page order. The title and folder
    ''' together name the file the wizard writes, Folder plus "Night Harbour.yw7".
    ''' </summary>
    Private Shared Sub RunWizard(ByVal D As Form, ByVal Folder As String)
        Dim W As yWriter7.frmProjectWizard = CType(D, yWriter7.frmProjectWizard)
        W.cmdNext.PerformClick()
        W.txtProjTitle.Text = "Night Harbour"
        W.cmdNext.PerformClick()
        W.txtAuthor.Text = "B. Author"
        W.cmdNext.PerformClick()
        W.txtProjectpath.Text = Folder
        W.cmdNext.PerformClick()
        W.cmdNext.PerformClick()
    End Sub

    <Fact>
    Public Sub ProjectWizard_MakesTheSampleProjectWithTitleAndAuthor()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' After the wizard closes, the program shows one more window, which the third handler
            ' closes.
            Answering(Sub() F.mnuProjectWizard.PerformClick(), Sub(D) RunWizard(D, Folder), Sub(Hint) Hint.Close())
            Dim NewFile As String = Path.Combine(Folder, "Night Harbour.yw7")
            Dim P As clsProject = ReadBack(NewFile)
            Assert.Equal({"Night Harbour", "B. Author"}, {P.Title, P.AuthorName})
            ' In order: 1 chapter, 2 scenes, 2 characters, 1 location and 1 item in the project
            ' the wizard made.
            Assert.Equal({1, 2, 2, 1, 1}, {P.ChapterCount, P.Scenes.Count, P.Chars.Count, P.Locations.Count, P.Items.Count})
            Assert.Equal(NewFile, F.cProject.FileWithPath)
            Assert.Equal(1, F.SJLChapters.Items.Count)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectWizard_RefusesAFolderThatHoldsAProject()
        Dim Folder As String = NewFolder()
        ' Even an empty .yw7 file makes the folder count as holding a project.
        File.WriteAllText(Path.Combine(Folder, "Other.yw7"), "")
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' Here the third handler closes the refusal message, and the check that follows shows
            ' that no project file was written.
            Answering(Sub() F.mnuProjectWizard.PerformClick(), Sub(D) RunWizard(D, Folder), Sub(Refusal) Refusal.Close())
            Assert.False(File.Exists(Path.Combine(Folder, "Night Harbour.yw7")))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OpenDialog_RecentList_AndReopenAtStart()
        Dim A As String = WriteSampleProject(NewFolder())
        Dim B As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(A)
        Try
            Answering(Sub() F.mnuLoadProj.PerformClick(), PickFile(B))
            Assert.Equal(B, F.cProject.FileWithPath)
            Assert.True(File.Exists(B & ".lock"))
            Assert.False(File.Exists(A & ".lock"))
            ' The recent list puts the newest project first: after opening B, Recent0 is B and
            ' Recent1 is A.
            Assert.Equal({B, A}, {cSettings.sGet("Recent0", ""), cSettings.sGet("Recent1", "")})
            ' Each recent menu item carries its project path in Tag, so the test finds A's entry
            ' by that path and clicks it.
            Dim Recent = F.mnuOpenRecent.DropDownItems.OfType(Of ToolStripMenuItem)()
            Assert.Equal({B, A}, Recent.Take(2).Select(Function(M) CStr(M.Tag)))
            Recent.First(Function(M) CStr(M.Tag) = A).PerformClick()
            Assert.Equal(A, F.cProject.FileWithPath)
        Finally
            F.Dispose()
        End Try

        ' At the next start, with no project on the command line, the ini's last project is opened again.
        Dim Settings As String = Path.Combine(NewFolder(), LibSpacejockWin.App.App.ExeRoot())
        ' The settings folder is named after the executable root, and XDG_CONFIG_HOME points at
        ' its parent, so the new window reads this ini file.
        Directory.CreateDirectory(Settings)
        File.WriteAllText(Path.Combine(Settings, LibSpacejockWin.App.App.ExeRoot() & ".ini"), "LoadPreviousProjectOnStartup=True" & vbCrLf & "LastProjectFileV7=" & B & vbCrLf)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.GetDirectoryName(Settings))
        ' An empty command line leaves the ini's LastProjectFileV7 entry as the only source of the
        ' project to open.
        LibSpacejockWin.modMy.MyApplication = New TestCommandLine(New String() {})
        Dim F2 As yWriter7.frmMain = NewMainWindow()
        Try
            F2.Show()
            ' Pumping messages lets the window's startup loading run before the check. Project B
            ' has 2 chapters.
            Pump()
            Assert.Equal(B, F2.cProject.FileWithPath)
            Assert.Equal(2, F2.SJLChapters.Items.Count)
        Finally
            F2.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Save_Menu_Keys_AndAutosave()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            F.cProject.Title = "By menu"
            F.mnuSaveProj.PerformClick()
            Assert.Equal("By menu", ReadBack(ProjectFile).Title)
            ' Saving by menu keeps the previous contents in a .V7.bak file beside the project,
            ' where the title is still "Sample".
            Assert.Equal("Sample", ReadBack(Path.ChangeExtension(ProjectFile, ".V7.bak")).Title)
            Assert.Equal(ProjectFile, cSettings.sGet("LastProjectFileV7", ""))

            F.cProject.Title = "By keys"
            ' OnKeyUp is protected, so reflection calls it to deliver Ctrl+Shift+S to the window
            ' as if the keys had been pressed.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F, {New KeyEventArgs(Keys.S Or Keys.Control Or Keys.Shift)})
            Assert.Equal("By keys", ReadBack(ProjectFile).Title)

            ' A quick save only leaves a token; the project's save timer writes it (its 30 s made short here).
            F.cProject.Title = "By timer"
            F.cProject.QuickSave()
            Assert.Equal("By keys", ReadBack(ProjectFile).Title)
            ' SaveTimer is not public, so reflection reaches it, and its interval is cut to 100 ms
            ' so the pending save happens within the wait below.
            CType(GetType(clsProject).GetProperty("SaveTimer", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(F.cProject), Timer).Interval = 100
            ' The timer's save runs on the window's thread, not beside the user's edits.
            Dim SavedOn As Integer = -1
            ' The handler records which thread raised the autosave progress message, so the test
            ' can compare it with the window's thread.
            AddHandler F.cProject.Progress, Sub(What) If What = "Autosaving project" Then SavedOn = Threading.Thread.CurrentThread.ManagedThreadId
            Dim Until As Date = Now.AddSeconds(5)
            ' The wait polls for up to 5 s. It pumps messages between reads because the Windows
            ' Forms timer only ticks while this thread processes messages.
            Do While Not File.ReadAllText(ProjectFile).Contains("By timer") AndAlso Now < Until
                Pump(100)
            Loop
            ' One more pump lets any messages still queued after the write run before the file is
            ' read back.
            Pump()
            Assert.Equal("By timer", ReadBack(ProjectFile).Title)
            Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, SavedOn)
            ' A save that fails (here the folder refuses the test write) keeps the pending change for the timer.
            F.cProject.Title = "After failure"
            F.cProject.QuickSave()
            Dim Blocker As String = Path.Combine(Path.GetDirectoryName(ProjectFile), "TestWrite.dat")
            ' A directory named like the save's test-write file makes that write fail, so
            ' CriticalSave returns False. Deleting it afterwards lets the still-pending change be
            ' written by the timer.
            Directory.CreateDirectory(Blocker)
            Assert.False(F.cProject.CriticalSave())
            Directory.Delete(Blocker)
            Until = Now.AddSeconds(5)
            Do While Not File.ReadAllText(ProjectFile).Contains("After failure") AndAlso Now < Until
                Pump(100)
            Loop
            Pump()
            Assert.Equal("After failure", ReadBack(ProjectFile).Title)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Close_SavesBacksUpAndUnlocks()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            Assert.True(File.Exists(ProjectFile & ".lock"))
            F.cProject.Title = "Closed"
            F.mnuCloseProject.PerformClick()
            Assert.Equal("Closed", ReadBack(ProjectFile).Title)
            Assert.False(File.Exists(ProjectFile & ".lock"))
            ' Closing leaves at least one zip in the Autobackups folder, searched in subfolders
            ' too.
            Assert.NotEmpty(Directory.GetFiles(Path.Combine(Path.GetDirectoryName(ProjectFile), "Autobackups"), "*.zip", SearchOption.AllDirectories))
            Assert.True(F.cProject.IsEmpty)
            Assert.Equal(0, F.SJLChapters.Items.Count)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectSettings_AreSavedAndReadBack()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim Folder As String = Path.GetDirectoryName(ProjectFile)
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        ' Starting at True makes the assertion fail if the dialog handler never ran.
        Dim PasswordShown As Boolean = True
        Try
            Answering(Sub() F.mnuSettings.PerformClick(),
                   Sub(D)
                       Dim S As yWriter7.frmProjectSettings = CType(D, yWriter7.frmProjectSettings)
                       PasswordShown = S.pnlPassword.Visible
                       S.TabControl1.SelectedTab = S.TabPage6
                       ' Writing the CSS shows a message box, which the third handler closes. This
                       ' also creates the project.css that is edited below.
                       S.cmdWriteCSS.PerformClick()
                       S.txtTitle.Text = "Night Harbour" : S.txtDesc.Text = "A tale." : S.txtAuthor.Text = "B. Author" : S.txtBio.Text = "Sailor."
                       S.txtField0.Text = "Tension" : S.txtField3.Text = "Mood"
                       S.chkOverWrite.Checked = True
                       S.chkLatexSingleQuotes.Checked = True : S.chkLatexSuppressTitles.Checked = True
                       S.chkSuppressLatexPageNumbers.Checked = True : S.chkNoLatexAuthor.Checked = True
                       S.cmbLatexSceneDivider.Text = "\bigskip" : S.cmbHtmlSceneDivider.Text = "<hr />"
                       S.cmbRTFDivider.Text = "~" : S.cmbDocXDivider.Text = "#"
                       S.cmbHTMLEncoding.Text = "iso-8859-1" : S.chkHTMLUnicode.Checked = False
                       S.txtAppendToEbookExportPath.Text = "Kindle" : S.chkPlainTextMode.Checked = True
                       ' Choosing the yw6 format makes the save write the project as .yw6, which
                       ' is the file reopened later in the test.
                       S.optYW6.Checked = True
                       S.cmdSave.PerformClick()
                   End Sub,
                   Sub(CssWritten) CssWritten.Close())
            Assert.False(PasswordShown)
            ' OverwriteExport is a global setting rather than a project one, so the Finally block
            ' sets it back for the tests that follow.
            Assert.True(cSettings.sGet("OverwriteExport", False))
            Assert.Contains("Night Harbour", F.Text)
            ' The HTML export takes its style from the edited project.css.
            File.AppendAllText(Path.Combine(Folder, "project.css"), "p.edited { color: teal; }")
            Dim O As New clsPickOpts With {.ExportFilename = Path.Combine(Folder, "Out.html")}
            ' Only the first chapter is picked for the export. Its ID is added as a string.
            O.colPickedChIDs.Add(CStr(F.cProject.Chapters.ChapterByIndex(1).ID))
            Call New clsExportToHTML().ExportToHTML(F.cProject, O)
            Assert.Contains("p.edited { color: teal; }", File.ReadAllText(O.ExportFilename))
        Finally
            cSettings.sSet("OverwriteExport", False)
            F.Dispose()
        End Try

        ' The file format change wrote the project as .yw6; the dialog shows every field again from it.
        Dim F2 As yWriter7.frmMain = StartMainWindow(Path.ChangeExtension(ProjectFile, ".yw6"))
        ' The dialog is kept so its fields can be read after Cancel closes it. Cancel saves
        ' nothing, so those fields hold only what was loaded from the .yw6 file.
        Dim Shown As yWriter7.frmProjectSettings = Nothing
        Try
            Answering(Sub() F2.mnuSettings.PerformClick(),
                   Sub(D)
                       Shown = CType(D, yWriter7.frmProjectSettings)
                       Shown.cmdCancel.PerformClick()
                   End Sub)
            With Shown
                Assert.Equal({"Night Harbour", "A tale.", "B. Author", "Sailor.", "Tension", "Mood", "\bigskip", "<hr />", "~", "#", "iso-8859-1", "Kindle"},
                             {.txtTitle.Text, .txtDesc.Text, .txtAuthor.Text, .txtBio.Text, .txtField0.Text, .txtField3.Text, .cmbLatexSceneDivider.Text,
                              .cmbHtmlSceneDivider.Text, .cmbRTFDivider.Text, .cmbDocXDivider.Text, .cmbHTMLEncoding.Text, .txtAppendToEbookExportPath.Text})
                Assert.True(.chkLatexSingleQuotes.Checked AndAlso .chkLatexSuppressTitles.Checked AndAlso .chkSuppressLatexPageNumbers.Checked AndAlso
                            .chkNoLatexAuthor.Checked AndAlso .chkPlainTextMode.Checked AndAlso .optYW6.Checked AndAlso Not .chkHTMLUnicode.Checked)
                ' The label text is parsed with CDate under the current culture and compared with
                ' today's date plus 29 days.
                Assert.Equal(Now.Date.AddDays(29), CDate(.lblDeadlineEnd0.Text))
            End With
        Finally
            F2.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectAndGlobalVariables()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            ' The handler below picks the first export-tag menu entry for "Hero". Its value,
            ' "Kindle", comes back in the saved variable's ImageFile.
            F.cProject.AddToAllExporters("Kindle")
            Answering(Sub() F.ProjectVariablesToolStripMenuItem.PerformClick(),
                   Sub(D)
                       Dim V As yWriter7.frmProjectVar = CType(D, yWriter7.frmProjectVar)
                       For Each Name As String In {"Hero", "Villain"}
                           V.txtVariable.Text = Name
                           V.txtValue.Text = "Anna"
                           V.cmdAddUpdate.PerformClick()
                       Next
                       ' Villain is selected by its title, and only Hero is left once it is
                       ' deleted.
                       V.ListVar.SelectedItem = V.ListVar.Items.Cast(Of clsVar)().First(Function(X) X.Title = "Villain")
                       V.cmdDelete.PerformClick()
                       V.txtVariable.Text = "Hero"
                       V.ctxExportTags.Items(0).PerformClick()
                       V.cmdAddUpdate.PerformClick()
                       V.ListVar.SelectedIndex = 0
                       ' The selected variable is copied so that the global variables dialog can
                       ' paste it.
                       V.CopyToolStripMenuItem.PerformClick()
                       V.cmdOkay.PerformClick()
                   End Sub)
            ' The variable changes reach the file only through this save, which ReadBack then
            ' checks.
            F.mnuSaveProj.PerformClick()
            Dim Vars As clsVars = ReadBack(ProjectFile).cVars
            Assert.Equal({"Hero"}, Vars.Cast(Of clsVar)().Select(Function(X) X.Title))
            Assert.Equal("Kindle", Vars.Cast(Of clsVar)().First().ImageFile)

            Answering(Sub() F.GlobalVariablesToolStripMenuItem.PerformClick(),
                   Sub(D)
                       Dim V As yWriter7.frmProjectVar = CType(D, yWriter7.frmProjectVar)
                       V.PasteToolStripMenuItem.PerformClick()
                       V.cmdOkay.PerformClick()
                   End Sub)
            Dim GlobalVars As New clsVars
            ' Global variables are kept in their own file, which is read back here to check the
            ' pasted variable.
            GlobalVars.CreateFromXML(File.ReadAllText(LibYW7.modGlobals.GLOBALS_FILE))
            Assert.Equal({"Hero"}, GlobalVars.Cast(Of clsVar)().Select(Function(X) X.Title))
        Finally
            ' Clearing the in-memory global variables keeps them from carrying over into other
            ' tests.
            LibYW7.modGlobals.cVarsGlobal.Clear()
            F.Dispose()
        End Try
    End Sub

End Class
