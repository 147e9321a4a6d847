Imports System.Drawing
Imports System.Windows.Forms
Imports LibSpacejock.Globals

''' <summary>
''' [settings]: program settings and the interface font, colour themes, language files and the diagnostics, each
''' through the main window's menus on the sample project. Folders and files the program opens go to a stand-in
''' xdg-open that only records its argument.
''' </summary>
Public Class SettingsTests

    ''' <summary>Runs Body with a stand-in xdg-open on the PATH; gives the paths it was asked to open.</summary>
    Private Shared Function Opened(ByVal Body As Action) As String()
        ' StandInOpener changes PATH, so the old value is kept and restored in the Finally, even
        ' if Body throws.
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim Record As String = StandInOpener()
        Try
            Body()
            ' The 500 ms of pumping gives the opener time to write its record before it is read.
            Pump(500)
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
        ' When nothing was opened the record file does not exist, and an empty array is returned.
        Return If(File.Exists(Record), File.ReadAllLines(Record), New String() {})
    End Function

    <Fact>
    Public Sub PathsAndInterfaceFontSizeAreKeptForTheNextStart()
        Dim Inc As String = NewFolder(), Ebook As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Dim F2 As yWriter7.frmMain = Nothing
        Dim Shown As Decimal
        Try
            WithDialog(Of yWriter7.frmSettings)(Sub() F.tsmyWriterSettings.PerformClick(),
                                                Sub(D)
                                                    D.txtIncludesPath.Text = Inc
                                                    D.txtEbookExportPath.Text = Ebook
                                                    D.cmdOk.PerformClick()
                                                End Sub)
            Assert.Equal(Inc, LibYW7.modGlobals.INCLUDES_PATH)
            Dim Before As Single = F.Font.SizeInPoints
            WithDialog(Of LibSpacejockWin.frmSetFontSize)(Sub() F.mnuUIFontSize.PerformClick(),
                                                          Sub(D)
                                                              ' The dialog's spin box is read first, to check that
                                                              ' it starts at the window's current font size.
                                                              Shown = D.Controls.OfType(Of NumericUpDown).First.Value
                                                              D.Controls.OfType(Of NumericUpDown).First.Value = 12
                                                              CType(D.AcceptButton, Button).PerformClick()
                                                          End Sub)
            Assert.Equal(CDec(Before), Shown)
            Assert.Equal(12.0F, F.Font.SizeInPoints)

            ' The program writes its settings when it ends; the next start is a new process holding no settings.
            modGlobals.cSettings.SaveSettings(yWriter7.SETTINGS_FILE)
            ' F is disposed here and again in the Finally. F2 stays Nothing until it is created.
            F.Dispose()
            ' The globals and the settings object are cleared, so that F2 can only get its font
            ' size and paths by reading the settings file.
            LibYW7.modGlobals.INCLUDES_PATH = ""
            LibYW7.modGlobals.EBOOK_EXPORT_PATH = ""
            modGlobals.cSettings = New LibSpacejock.clsSettings
            F2 = NewMainWindow()
            F2.Show()
            Pump()
            Assert.Equal(12.0F, F2.Font.SizeInPoints)
            Assert.Equal(Inc, LibYW7.modGlobals.INCLUDES_PATH)
            Assert.Equal(Ebook, LibYW7.modGlobals.EBOOK_EXPORT_PATH)
        Finally
            F.Dispose()
            If F2 IsNot Nothing Then F2.Dispose()
            ' Settings and paths are reset whether or not the test passed, so that other tests
            ' start from empty values.
            modGlobals.cSettings = New LibSpacejock.clsSettings
            LibYW7.modGlobals.INCLUDES_PATH = ""
            LibYW7.modGlobals.EBOOK_EXPORT_PATH = ""
        End Try
    End Sub

    <Fact>
    Public Sub ThemeIsAppliedSavedAndLoadedAgainFromTheEditor()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Dim Field As String = LibSpacejockWin.ColourNamesBase.FieldBG
        Dim Applied As Integer() = Nothing
        Try
            WithDialog(Of yWriter7.frmYWColours)(Sub() F.ThemeToolStripMenuItem.PerformClick(),
                Sub(D)
                    ' The FieldBG entry is selected by name from the theme list, so that the
                    ' colour chosen next is applied to it.
                    D.ListBox1.SelectedIndex = D.ListBox1.Items.Cast(Of LibSpacejockWin.ThemeItem).ToList.FindIndex(Function(T) T.Name = Field)
                    Answering(Sub() D.cmdSelectColour.PerformClick(),
                              Sub(C)
                                  ' The private "owner" field of the shown form holds the
                                  ' ColorDialog, reached through reflection. Its colour is set to
                                  ' yellow before OK is clicked.
                                  CType(C.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(C), ColorDialog).Color = Color.Yellow
                                  Click(C, "OK")
                              End Sub)
                    D.cmdApply.PerformClick()
                    ' The back colours are captured before the dialog closes, showing that Apply
                    ' alone already recolours the main window.
                    Applied = {F.txtSceneTitle.BackColor.ToArgb, F.SJLChapters.BackColor.ToArgb}
                    Answering(Sub() D.cmdSaveAs.PerformClick(), PickFile("Sunny.SJTheme"))
                    D.cmdOkay.PerformClick()
                End Sub)
            Assert.Equal({Color.Yellow.ToArgb, Color.Yellow.ToArgb}, Applied)
            Dim Sunny As String = Path.Combine(yWriter7.DATAPATH, "Themes", "Sunny.SJTheme")
            ' The saved theme stores each entry as a Name=ARGB line.
            Assert.Contains(Field & "=" & Color.Yellow.ToArgb, File.ReadAllLines(Sunny))
            Assert.Equal("Sunny.SJTheme", modGlobals.cSettings.sGet("LastThemeUsed", ""))

            ' From the editor: the start's own theme file is loaded back.
            Assert.True(F.EditScene(1))
            Pump()
            Dim E As yWriter7.frmEditor = F.colEditors.Item("1")
            WithDialog(Of yWriter7.frmYWColours)(Sub() E.SpellingCharacterLocationItemColoursToolStripMenuItem.PerformClick(),
                                                 Sub(D)
                                                     ' The combo lists the theme by name without its
                                                     ' extension, while the setting below records the
                                                     ' full file name.
                                                     D.cmbThemes.SelectedItem = "yWriterTheme"
                                                     D.cmdLoad.PerformClick()
                                                     D.cmdOkay.PerformClick()
                                                 End Sub)
            ' Loading yWriterTheme brings back the window colour on the main window and on the
            ' open editor alike.
            Assert.Equal(SystemColors.Window.ToArgb, F.txtSceneTitle.BackColor.ToArgb)
            Assert.Equal(SystemColors.Window.ToArgb, E.txtTitle.BackColor.ToArgb)
            Assert.Equal("yWriterTheme.SJTheme", modGlobals.cSettings.sGet("LastThemeUsed", ""))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LanguageFileSwitchesTheTextsAndIsRewrittenFromTheTemplate()
        ' The Languages folder under App.Path is shared, so the files written here are deleted in
        ' the Finally.
        Dim Folder As String = Path.Combine(LibSpacejockWin.App.Path, "Languages")
        Directory.CreateDirectory(Folder)
        Dim French As String = Path.Combine(Folder, "French.txt")
        File.WriteAllText(French, "frmMain.mnuTools=Outils" & vbLf)
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            Dim Item = Function(Name As String) F.mnuChooseLang.DropDownItems.Cast(Of ToolStripMenuItem).First(Function(I) I.Text = Name)
            Item("French").PerformClick()
            Assert.Equal("Outils", F.mnuTools.Text)
            ' Choosing French stores its name under the "LangID" setting.
            Assert.Equal("French", modGlobals.cSettings.sGet("LangID", ""))
            Item("English").PerformClick()
            Assert.Equal("Tools", F.mnuTools.Text)

            ' Rewriting the language files opens the Languages folder, and only that folder.
            Dim Seen As String() = Opened(Sub() F.RewriteAllLanguageFilesToolStripMenuItem.PerformClick())
            Assert.Equal({Folder}, Seen)
            ' The template holds each form's default English text, including forms that are not
            ' open.
            Dim Template As String() = File.ReadAllLines(Path.Combine(Folder, "Template.txt"))
            Assert.Contains("frmMain.mnuTools=Tools", Template)
            Assert.Contains("frmWordTarget.Label2=End Date:", Template)
            Assert.Contains("frmPickFont.cmdOK=OK", Template)
            ' French keeps its translated line and gains the missing keys with their English text.
            Dim Conformed As String() = File.ReadAllLines(French)
            Assert.Contains("frmMain.mnuTools=Outils", Conformed)
            Assert.Contains("frmMain.mnuProject=Project", Conformed)
        Finally
            F.Dispose()
            File.Delete(French)
            File.Delete(Path.Combine(Folder, "Template.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub TemplateAndLanguageLeaveTheRecordsDataInTheEditWindows()
        Dim Folder As String = Path.Combine(LibSpacejockWin.App.Path, "Languages")
        Directory.CreateDirectory(Folder)
        Dim French As String = Path.Combine(Folder, "French.txt")
        ' Each of the four record windows gets a translated cancel button, so the test can tell
        ' that French is in use.
        File.WriteAllText(French, "frmEditCharacter.cmdCancel=Annuler" & vbLf & "frmEditLocation.cmdCancel=Annuler" & vbLf & "frmEditItem.cmdCancel=Annuler" & vbLf & "frmEditChapter.cmdExit=Annuler" & vbLf)
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            F.cProject.CharByID(1).FullName = "Anna Lee"
            F.cProject.CharByID(1).DescText = "A sailor."
            ' A new character titled "Bob" is added; it is character 2, the one edited below.
            F.cProject.CharByID(F.cProject.AddNewChar()).Title = "Bob"
            ' Character 2, location 1, item 1 and chapter 2 opened and closed with OK, then the project saved: what the
            ' windows showed, and the saved project without the time of its saving.
            Dim EditAndSave = Function(Seen As List(Of String)) As String
                                  WithDialog(Of yWriter7.frmEditCharacter)(Sub() yWriter7.EditChar(F.cProject, 2),
                                                                          Sub(E)
                                                                              Seen.AddRange({E.Text, E.txtShortName.Text, E.txtFullname.Text, E.txtDesc.Text, E.cmdCancel.Text})
                                                                              E.cmdSave.PerformClick()
                                                                          End Sub)
                                  WithDialog(Of yWriter7.frmEditLocation)(Sub() yWriter7.EditLocation(F.cProject, 1),
                                                                         Sub(E)
                                                                             Seen.AddRange({E.txtTitle.Text, E.cmdCancel.Text})
                                                                             E.cmdOK.PerformClick()
                                                                         End Sub)
                                  WithDialog(Of yWriter7.frmEditItem)(Sub() yWriter7.EditItem(F.cProject, 1),
                                                                     Sub(E)
                                                                         Seen.AddRange({E.txtTitle.Text, E.cmdCancel.Text})
                                                                         E.cmdOK.PerformClick()
                                                                     End Sub)
                                  WithDialog(Of yWriter7.frmEditChapter)(Sub() yWriter7.EditChapter(F.cProject, 2),
                                                                        Sub(E)
                                                                            Seen.AddRange({E.txtTitle.Text, E.cmdExit.Text})
                                                                            E.cmdOK.PerformClick()
                                                                        End Sub)
                                  F.mnuSaveProj.PerformClick()
                                  ' The SavedOn element is stripped, so two saves made at
                                  ' different times compare equal.
                                  Return System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(F.cProject.FileWithPath), "<SavedOn>.*</SavedOn>", "")
                              End Function
            ' The first run is made in English; its saved text and the window title are the
            ' baseline.
            Dim Saved As String = EditAndSave(New List(Of String)), Title As String = F.Text

            Opened(Sub() F.RewriteAllLanguageFilesToolStripMenuItem.PerformClick())
            Dim Template As String = File.ReadAllText(Path.Combine(Folder, "Template.txt"))
            ' The template must hold none of the project's own data: names, notes, titles, author,
            ' file name or scene text.
            For Each Data As String In {"Anna", "sailor", "Chapter One", "A. Writer", "Sample.yw7", "Arrival", "harbour"}
                Assert.DoesNotContain(Data, Template)
            Next

            F.mnuChooseLang.DropDownItems.Cast(Of ToolStripMenuItem).First(Function(I) I.Text = "French").PerformClick()
            ' Switching to French must leave the window title and the scene title unchanged.
            Assert.Equal({Title, "Arrival"}, {F.Text, F.txtSceneTitle.Text})
            Dim Shown As New List(Of String)
            ' Saving after the same edits in French must give the same project text as the English
            ' run.
            Assert.Equal(Saved, EditAndSave(Shown))
            ' Worked: "Bob" appears as both the window text and the short name, with full name and
            ' description empty. The translated cancel text follows, then each other window's
            ' title and its cancel.
            Assert.Equal({"Bob", "Bob", "", "", "Annuler", "Harbour", "Annuler", "Lantern", "Annuler", "Chapter Two", "Annuler"}, Shown)
        Finally
            F.Dispose()
            File.Delete(French)
            File.Delete(Path.Combine(Folder, "Template.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub DebugZipContentRtfLoggingFoldersAndRefresh()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            F.EnableExtraLoggingToolStripMenuItem.PerformClick()
            Assert.True(LibYW7.modGlobals.EXTRALOGGING)
            ' Turning extra logging on sets the global and writes it to the settings file at once.
            Assert.Contains("ExtraLogging=True", File.ReadAllLines(yWriter7.SETTINGS_FILE))
            F.EnableExtraLoggingToolStripMenuItem.PerformClick()
            Assert.False(LibYW7.modGlobals.EXTRALOGGING)

            F.cProject.CharByIndex(1).Notes = "Afraid of deep water."
            ' Creating the debug file shows one message box, answered with OK.
            WithDialog(Of Form)(Sub() F.mnuCreateDebug.PerformClick(), Sub(Box) Click(Box, "OK"))
            Dim Zip As String = Path.Combine(F.cProject.ProjectPath, "Sample_yw7.zip")
            Using Z As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(Zip)
                ' The zip holds exactly three entries in this order: the project as text, the
                ' settings file and the log.
                Assert.Equal({"Sample_yw7.txt", Path.GetFileName(yWriter7.SETTINGS_FILE), "Log.txt"}, Z.Entries.Select(Function(En) En.Name))
                Using R As New StreamReader(Z.GetEntry("Sample_yw7.txt").Open())
                    Dim Text As String = R.ReadToEnd()
                    ' The scene content and the character notes set above must both be absent from
                    ' the zipped project.
                    Assert.Contains("<SceneContent>Scene Content Removed</SceneContent>", Text)
                    Assert.DoesNotContain("harbour", Text) : Assert.DoesNotContain("deep water", Text)
                End Using
            End Using
            ' The intermediate text file is not left in the project folder.
            Assert.False(File.Exists(Path.Combine(F.cProject.ProjectPath, "Sample_yw7.txt")))

            Dim Seen As String() = Opened(Sub()
                                              F.ExportContentRTFToolStripMenuItem.PerformClick()
                                              F.mnuViewLog.PerformClick()
                                              F.OpenSettingsFolderToolStripMenuItem.PerformClick()
                                              F.OpenProjectFolderToolStripMenuItem.PerformClick()
                                          End Sub)
            ' Both lists are sorted, so the four openings compare without depending on the order
            ' of the calls.
            Assert.Equal({F.cProject.TempFolder, modGlobals.cLog.CurrentLogFilename, yWriter7.DATAPATH, F.cProject.ProjectPath}.OrderBy(Function(P) P), Seen.OrderBy(Function(P) P))
            ' The RTF export is expected to carry "harbour" between RTF bold on and off codes.
            Assert.Contains("\b harbour\b0", File.ReadAllText(Path.Combine(F.cProject.TempFolder, "ContentBox.rtf")))
            Assert.Equal(F.txtBody.Text, File.ReadAllText(Path.Combine(F.cProject.TempFolder, "ContentBox.txt")))

            ' A change waits in the queue until the timer runs it, or the refresh button while a batch runs.
            F.TimerHandleQ.Stop()
            ' With the queue timer stopped, the new chapter waits in the queue, so the chapter
            ' list still shows 2.
            F.cProject.AddNewChapter()
            Assert.Equal(2, F.SJLChapters.Items.Count)
            F.tsbEnableRefresh.Enabled = True
            ' Clicking the enabled refresh button runs the queue, and the list then shows 3
            ' chapters.
            F.tsbEnableRefresh.PerformButtonClick()
            Assert.Equal(3, F.SJLChapters.Items.Count)
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
