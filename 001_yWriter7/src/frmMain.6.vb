' Starts up and shuts down the main form, and handles some events of the project browser lists.
' The Load handler runs a long fixed sequence: find the settings folder, then set up logging and
' the splash screen, spelling dictionaries, the settings file, theme, language and fonts, then the
' lists. It then opens a project and either exports an ebook and exits or starts the update timer.
' Most steps sit in their own Try block, so one failure is logged or ignored and startup carries
' on. The notes-list drag handlers share DraggingWhat: ItemDrag sets it, and DragDrop checks it
' and then resets it.
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.YWSubs
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Startup"
    ''' <summary>
    ''' Order matters: DATAPATH must be set before any step that combines paths with it, and
    ''' cSettings.LoadSettings must run before any sGet call further down.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, _
                             ByVal eventArgs As System.EventArgs) _
                             Handles MyBase.Load

        Console.WriteLine("Initialising")

        UseNewSceneList = True
        UseNewChapterList = True

        Try
            Console.WriteLine("Ensuring update timer is stopped")
            ' The timer stays off during startup. It is only switched back on at the very end, and
            ' only when no export-and-quit mode is requested.
            TimerUpdate.Enabled = False
        Catch ex As Exception
            ' ignore failures
        End Try

        Try
            Console.WriteLine("Setting up base path")
            ' If the lookup throws, DATAPATH keeps whatever value it had before, and every later
            ' path is built from that value.
            DATAPATH = (New LibSpacejockWin.clsFindSettingsFolder).FindSettingsFolder(ProgName & ".ini", False)
        Catch ex As Exception
            ' ignore failures
        End Try

        Try
            cMailAccounts = New LibSpacejock.SJMail.clsAccounts(DATAPATH)
            cMailAccounts.LoadAccounts()

        Catch ' ignore errors

        End Try

        Try

            Console.WriteLine("Trying to create " & DATAPATH)
            ' Creates the settings folder if it is missing, so the log, ini, theme and dictionary
            ' files below have a place to go.
            cFile.MkMissingDir(DATAPATH)

        Catch
            ' ignore if not possible
        End Try

        Console.WriteLine("Setting log file name")
        cLog.OverrideLogFilename(IO.Path.Combine(DATAPATH, "Log.txt"))
        ' Critical log messages are routed to a plain message box, so they can still be seen when
        ' no form can report them.
        AddHandler cLog.Critical, AddressOf clog_critical 'for errors which can't be reported by forms etc

        Console.WriteLine("Creating logfile")

        Try
            cLog.AddAction(LibSpacejockWin.App.Title & " " & LibSpacejockWin.App.Version & " startup", True)
            Console.WriteLine("Logging system details")
            cLog.Add(LibSpacejockWin.cSubs.SystemData)
            cLog.Add("")

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            ' ignore if logging not possible
        End Try


        'setup splash screen
        Try
            Console.WriteLine("Creating splash screen")
            Splash = New LibSpacejockWin.frmSplash(SplashImage)
            Splash.UpdateSplash("Starting Application")
            Console.WriteLine("Showing splash")
            Splash.Show()
            ' Processes pending window messages so the splash paints before the long startup work
            ' blocks the UI thread.
            LibSpacejockWin.cDelay.DoEventsForced()


        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            ' ignore errors - no splash is not critical
        End Try


        Try
            Console.WriteLine("Deleting " & cSpecialFolders.LocalAppFolderWithVersion)
            ' The version-specific local app folder is cleared on every startup, and any error is
            ' ignored.
            cFile.EraseFolder(cSpecialFolders.LocalAppFolderWithVersion, False)
        Catch
            ' ignore
        End Try


        Try
            Console.WriteLine("Docking controls")

            TabControlMain.Dock = DockStyle.Fill

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            ' On first use the dictionary folder does not exist yet, so the bundled Dict folder is
            ' copied in from the program folder with the "txt" filter. If the folder already
            ' exists, nothing is copied.
            cSpell.OverridePath(IO.Path.Combine(DATAPATH, "Dict"))

            If Not cFile.FolderExists(cSpell.DictPath) Then
                cLog.AddAction("Installing spelling dictionaries")

                'no dictionaries yet - so copy in the dictionary folder included
                'with yWriter
                cFile.CopyFolder(IO.Path.Combine(LibSpacejockWin.App.Path, "Dict"), cSpell.DictPath, "txt")
            End If

        Catch
            ' ignore if cant copy / overwrite
        End Try

        ' now init common settings file
        SETTINGS_FILE = IO.Path.Combine(DATAPATH, ProgName & ".ini")

        ' and init common project file
        GLOBALS_FILE = IO.Path.Combine(DATAPATH, "GlobalVars.XML")
        ' These paths are only built here, and the files themselves are read later: the ini at
        ' LoadSettings and the globals XML near the end of Load.
        SERVERS_FILE = IO.Path.Combine(DATAPATH, "MailServers.xml")

        ' and init theme path
        ThemeFolder = IO.Path.Combine(DATAPATH, "Themes")

        'setup the window
        Try

            Find = New LibSpacejockWin.frmFind

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Try
            'now dropdown stuff and upload object
            cUploader = New LibSpacejockWin.FTPUpload.clsMain(DATAPATH)

            FillFTPDropDowns()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Splash.UpdateSplash("Setting Up")

        SetupStatusNames()

        ' A first run is detected by two facts together: no ini file exists and no command-line
        ' arguments were given.
        If Not cFile.FileExists(SETTINGS_FILE) AndAlso LibSpacejockWin.modMy.MyApplication.CommandLineArgs.Count = 0 Then
            cLog.AddWarning("Very first run of yWriter (no ini, no command line options.", Reflection.MethodBase.GetCurrentMethod)

            cLang.TransMsgBox("You seem to be running yWriter for the first time.@1@@1@" & _
                              "yWriter now has a 'Project Wizard' to help you get started:@1@" & _
                              "Just click the Project menu, followed by 'New Project Wizard'", _
                              MsgBoxStyle.OkOnly, "", New String() {vbCrLf})

            ' Builds the ini path of an earlier version by swapping the program name everywhere in
            ' the path, ignoring case. For example, with ProgName "X", a path ending X\X.ini
            ' becomes yWriter7\yWriter7.ini.
            Dim Preferred As String = Replace(SETTINGS_FILE, ProgName, "yWriter7", 1, -1, CompareMethod.Text)
            Dim AlternateA As String = Replace(SETTINGS_FILE, ProgName, "yWriter6", 1, -1, CompareMethod.Text)
            Dim AlternateB As String = Replace(SETTINGS_FILE, ProgName, "yWriter5", 1, -1, CompareMethod.Text)
            Try

                ' Each version offers import only from the version just before it: 8 from 7, 7
                ' from 6, 6 from 5. Any other version offers nothing. The copy happens before
                ' LoadSettings, so imported values apply on this run.
                Select Case yWriterVersion()

                    Case 8
                        If cFile.FileExists(Preferred) Then
                            If MsgBox("Would you like to import your settings from yWriter 7?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                cFile.CopyFile(Preferred, SETTINGS_FILE)
                            End If
                        End If

                    Case 7
                        If cFile.FileExists(AlternateA) Then
                            If MsgBox("Would you like to import your settings from yWriter 6?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                cFile.CopyFile(AlternateA, SETTINGS_FILE)
                            End If
                        End If

                    Case 6
                        If cFile.FileExists(AlternateB) Then
                            If MsgBox("Would you like to import your settings from yWriter 5?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                cFile.CopyFile(AlternateB, SETTINGS_FILE)
                            End If
                        End If
                End Select
            Catch
                ' should not happen
            End Try
        End If

        ' Load settings
        cLog.AddWarning("Settings file: " & SETTINGS_FILE, Reflection.MethodBase.GetCurrentMethod)
        ' The size, or "(not found)", is logged so a missing or empty ini can be spotted in
        ' Log.txt.
        If cFile.FileExists(SETTINGS_FILE) Then
            cLog.AddWarning("Size: " & cFile.Filesize(SETTINGS_FILE), Reflection.MethodBase.GetCurrentMethod)
        Else
            cLog.AddWarning("(not found)", Reflection.MethodBase.GetCurrentMethod)
        End If

        cSettings.LoadSettings(SETTINGS_FILE)


        ' The updater is handed the same settings file path.
        Updater = New LibSpacejockWin.frmUpdater(SETTINGS_FILE, False)

        ' and the theme
        Try
            ' Falls back to yWriterTheme.SJTheme when no theme was recorded. ReadThemeOnStartup
            ' creates that file if it is absent.
            ReadThemeOnStartup(cSettings.sGet("LastThemeUsed", "yWriterTheme.SJTheme"))

            cTheme.SetTheme(Me)

        Catch
            ' should not happen
        End Try

        ' Both paths are empty strings when the settings hold no value.
        INCLUDES_PATH = cSettings.sGet("IncludesPath", "")

        EBOOK_EXPORT_PATH = cSettings.sGet("EbookExportPath", "")


        'set extra logging

        Try
            EXTRALOGGING = cSettings.sGet("ExtraLogging", False)
            EnableExtraLoggingToolStripMenuItem.Checked = EXTRALOGGING
        Catch
            ' ignore
        End Try


        Try
            ' The form is only translated when the language is not English, since its controls
            ' already carry English text. The menu is filled before translation so it is
            ' translated as well.
            cLang.Init(LibSpacejockWin.App.Path)
            cLang.SetLanguage(cSettings.sGet("LangID", "English"))
            'this seems the best place to add the menu
            cLang.FillLanguageMenu(mnuChooseLang)
            AttachLangMenus()
            'if language isnt the default then translate
            If cLang.CurrentLanguage <> "English" Then
                cLang.TranslateForm(Me)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' set the font on startup

        Try

            cFormFont.SetFormFont(Me, cUIFont.UIFont)

        Catch ex As Exception

            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try

        Try
            tssVersion.Text = "v:" & LibSpacejockWin.App.Version
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        Splash.UpdateSplash("Loading Pronunciations")


        ' Pronunciations are loaded from YW7Pron.txt in the settings folder.
        cDict.LoadWords(DATAPATH, "YW7Pron.txt")

        Splash.UpdateSplash("Loading Dictionaries")

        Try

            LoadSpellingDictionaries()

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' The menu check mirrors the setting, which defaults to on. It is read again below to
        ' decide whether to reopen the last project.
        If cSettings.sGet("LoadPreviousProjectOnStartup", True) = True Then
            tsmLoadPrevProject.Checked = True
        Else
            tsmLoadPrevProject.Checked = False
        End If

        ReadCurrentEditorSettings()

        Try
            PickFont = New frmPickFont("EditorFontName", "EditorFontSize")

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try

        ' The lists must be configured before RedrawGrids and before any project is loaded into
        ' them.
        SetupLists()


        Try
            SetupWindows()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' make sure all grids are blank

        RedrawGrids()

        ' A project named on the command line takes precedence. The previous project is only
        ' reopened when none was loaded that way, the option is checked and a stored path exists.
        If Not LoadFromCommandline() Then

            If tsmLoadPrevProject.Checked Then
                'now setup to auto open the previous project
                Dim EssayFile As String = cSettings.sGet("LastProjectFileV7", "")

                Try
                    If EssayFile.Length > 0 Then
                        LoadLastProject(EssayFile)
                    End If
                Catch ex As Exception
                    cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try

            End If
        End If

        LoadUDW()

        'lets validate our data and create the recent list

        UpdateRecent()

        Splash.UpdateSplash("Startup Complete")
        Splash.DoHide()

        ' The registration check runs after the splash is hidden.
        CheckReg()

        If Registered Then
            cLog.AddWarning("Registered to " & RegName, Reflection.MethodBase.GetCurrentMethod)
        End If

        GlobalVariablesToolStripMenuItem.Visible = True
        ProjectVariablesToolStripMenuItem.Visible = True


        ' read the global variables file

        Try
            ' Global variables are read as text from GlobalVars.XML and parsed into cVarsGlobal.
            ' Any failure is logged and startup continues.
            Dim gvars As String = ""
            cFile.ReadTextAuto(GLOBALS_FILE, gvars, False)
            cVarsGlobal.CreateFromXML(gvars)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try


        Try
            Dim ExportOpts As New clsEbookExportSettings
            ExportOpts.DoNotShowForm = GenWithNoUI

            ' Command-line generation modes need a loaded project. Ebook mode exports with a
            ' profile name, while preset mode sets UsePreset and passes an empty profile. Both
            ' then end the program without starting the timer.
            If cProject.IsEmpty = False And GenEbookAndQuit Then
                cLog.Add("Generating ebook and exiting")
                ExportToEbook(ExportOpts, GenEbookProfileName)
                EndProgram()
            ElseIf cProject.IsEmpty = False And GenPresetAndQuit Then
                cLog.Add("Generating preset and exiting")
                ExportOpts.UsePreset = True
                ExportOpts.PresetName = GenPresetName
                ExportToEbook(ExportOpts, "")
                EndProgram()
            Else
                'start our update system
                TimerUpdate.Enabled = True
            End If
        Catch ex As Exception
            LibSpacejockWin.modShowError.LogAndShow(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up three groups of lists: project-wide lists, lists of what the selected scene
    ''' contains, and lists of all items, locations and characters. Every call passes False.
    ''' </summary>
    Private Sub SetupLists()

        SetupChapterList(SJLChapters, False)
        SetupSceneList(SJLScenes, False)
        SetupProjectNotes(SJLProjectNotes, False)
        SetupProjectChars(SJLProjectChars, False)
        SetupItemList(SJLProjectItems, False)
        SetupLocList(SJLProjectLoc, False)

        SetupSceneContainsItemsList(SJLItemsUsed, False)
        SetupSceneContainsLocList(SJLLocUsed, False)
        SetupSceneContainsCharList(SJLCharUsed, False)

        SetupAllItemsList(SJLItemsAll, False)
        SetupAllLocList(SJLLocAll, False)
        SetupAllCharList(SJLCharAll, False)

    End Sub

    ''' <summary>
    ''' Only a bare MsgBox is used here, because this handler serves failures that cannot be
    ''' reported through forms.
    ''' </summary>
    Private Sub clog_critical(ByVal Message As String)
        ' totally raw - no other ways possible!
        MsgBox(Message)
    End Sub
#End Region

#Region "Themes"
    ''' <summary>
    ''' Returns True only when an existing theme file loaded successfully. When the file is missing,
    ''' it builds a theme from the older per-colour editor settings (or their defaults), saves it
    ''' under the requested name and returns False. Either way the file name is stored as
    ''' LastThemeUsed.
    ''' </summary>
    Private Function ReadThemeOnStartup(ByVal ThemeName As String) As Boolean

        Dim Success As Boolean = False

        Try
            ' set defaults

            cFile.MkMissingDir(ThemeFolder)

            THEMEFILE = IO.Path.Combine(ThemeFolder, ThemeName)

            If cFile.FileExists(THEMEFILE) Then
                Success = cTheme.LoadTheme(THEMEFILE)
            Else
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.Spelling) = cSettings.sGet("EditorSpellingColour", DefaultSpellingColour)
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.Characters) = cSettings.sGet("EditorCharColour", DefaultCharColour)
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.Locations) = cSettings.sGet("EditorLocationsColour", DefaultLocationsColour)
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.Items) = cSettings.sGet("EditorItemsColour", DefaultItemsColour)
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.EditorBG) = cSettings.sGet("EditorBG5", DefaultEditorBGColour)
                cTheme.Colour(LibSpacejockWin.Themes.ColourNames.EditorFG) = cSettings.sGet("EditorFG5", DefaultEditorFGColour)

                cTheme.SaveTheme(THEMEFILE)
            End If

            cSettings.sSet("LastThemeUsed", cFile.FileOnly(THEMEFILE))

        Catch
            ' ignore if possible
        End Try

        Return Success

    End Function

    ''' <summary>
    ''' Logs whether any dictionary was found, then applies the punctuation characters from
    ''' settings. An empty setting is passed as an empty string.
    ''' </summary>
    Private Sub LoadSpellingDictionaries()

        ' let's setup the custom punctuation chars

        Try
            ' (note: spell check is initialised down the line 
            ' (on startup) when the project loads
            If cSpell.InitDict(DATAPATH) Then
                cLog.AddWarning("One or more dictionaries found: spell check enabled", Reflection.MethodBase.GetCurrentMethod)
            Else
                cLog.AddWarning("No dictionaries found: spell check disabled")
                cLog.AddWarning("(See the help file if you'd like to add a dictionary to yWriter)")
            End If
            cLog.AddWarning("Dictionary folder: " & cSpell.DictionaryFolder)

            cSpell.UpdateInvalidChars(cSettings.sGet("PunctuationChars", ""))

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region "On Exit"
    ''' <summary>
    ''' A close is refused while the project is loading or saving. A user close is always cancelled
    ''' here and handed to EndProgram, which runs only if EditorWindowsOpenWarning returns False.
    ''' Closes for other reasons go ahead unchanged.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, _
                                    ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) _
                                    Handles Me.FormClosing

        'cancel closing if project is still being saved
        Try
            If cProject.Loading Or cProject.Saving Then
                cLog.AddWarning("Cancelled main form close because project is still saving")
                eventArgs.Cancel = True
                Exit Sub
            End If

            If eventArgs.CloseReason = CloseReason.UserClosing Then

                eventArgs.Cancel = True

                If EditorWindowsOpenWarning() Then Exit Sub
                EndProgram()

            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
#End Region

#Region "Project Browser"

    ''' <summary>
    ''' Passes -1 as the scene ID when no scene is to be picked.
    ''' </summary>
    Private Sub DisplayChapterAndFillScenes(ByVal ChID As Integer, ByVal SkipIfAlreadyShowing As Boolean)
        DisplayChapterAndFillScenes(ChID, SkipIfAlreadyShowing, -1)
    End Sub

    Private Sub DisplayChapterAndFillScenes(ByVal ChID As Integer, _
                                            ByVal SkipIfAlreadyShowing As Boolean, _
                                            ByVal ScID As Integer)

        Try
            ' The chapter description is redrawn unless skipping is requested and that chapter is
            ' already showing. The scene list below is refilled in both cases.
            If Not (SkipIfAlreadyShowing) Or (SkipIfAlreadyShowing And (ChID <> ShowingChID)) Then
                ShowingChID = ChID
                DisplayChapterDesc(ChID)
            End If

            FillSceneListNew(ShowingChID, ScID)

            ' Resets the drag state after the browser content changes.
            ResetDraggingWhat()

        Catch
            ' ignore
        End Try

    End Sub
#End Region

    'project item rename handlers from the browser


    Private Sub SJListItems_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles SJLProjectItems.MouseDoubleclick, _
            SJLItemsUsed.MouseDoubleclick, _
            SJLItemsAll.MouseDoubleclick

        Try

            ' One handler serves all three item lists. The sender tells EditSelected which list's
            ' selection to edit.
            EditSelected(CType(sender, LibSpacejockControls.CustomControls.SJList), LibYW7.eRecord.Item)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub ListLoc_MouseDoubleClick(ByVal Sender As Object, ByVal e As System.EventArgs) _
    Handles SJLProjectLoc.MouseDoubleclick, _
            SJLLocUsed.MouseDoubleclick, _
            SJLLocAll.MouseDoubleclick
        Try

            ' The same pattern is used for the three location lists.
            EditSelected(CType(Sender, LibSpacejockControls.CustomControls.SJList), LibYW7.eRecord.Loc)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub

    Private Sub ListNotes_DragDrop(ByVal Sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles SJLProjectNotes.DragDrop
        Try

            ' A drop is refused unless the drag started from the notes list, since
            ' ListNotes_ItemDrag sets DraggingWhat to Note.
            If DraggingWhat <> eRecord.Note Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' The drop is handled as a move, using the rows stored at ItemDrag together with the
            ' currently selected scene IDs.
            HandleRecordsDrop(DragHandler, _
                              Sender, _
                              e, _
                              DragDropEffects.Move, _
                              True, _
                              GetSelectedSceneIDs(Me), _
                              cProject, DraggingWhat)

            ' The marker is reset after a handled drop, so the next drop depends on a fresh
            ' ItemDrag.
            DraggingWhat = 99

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub

    Private Sub ListNotes_ItemDrag(ByVal Sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles SJLProjectNotes.ItemDrag
        Try

            DraggingWhat = eRecord.Note
            ' The dragged rows are stored now, because DragDrop reads them from DragHandler rather
            ' than from the event arguments.
            DragHandler.StoreDraggingRows(CType(Sender, LibSpacejockControls.CustomControls.SJList))

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)

        End Try
    End Sub

End Class
