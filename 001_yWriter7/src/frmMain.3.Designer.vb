Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.txtChapterDesc = New RichTextBox()
        Me.txtDesc = New RichTextBox()
        Me.txtBody = New RichTextBox()
        Me.lblGoal = New Label()
        Me.lblConflict = New Label()
        Me.lblOutcome = New Label()
        Me.txtSceneNotes = New RichTextBox()
        Me.txtOutcome = New TextBox()
        Me.txtConflict = New TextBox()
        Me.txtGoal = New TextBox()
        Me.txtNoteEditor = New RichTextBox()
        Me.ctxScenes = New ContextMenuStrip(Me.components)
        Me.ctxAddNewScene = New ToolStripMenuItem()
        Me.ctxEditSelected = New ToolStripMenuItem()
        Me.tsmRemoveBlankLines = New ToolStripMenuItem()
        Me.ToolStripSeparator34 = New ToolStripSeparator()
        Me.ctxCutScenes = New ToolStripMenuItem()
        Me.ctxPasteScenes = New ToolStripMenuItem()
        Me.DuplicateThisSceneToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator39 = New ToolStripSeparator()
        Me.OpenRTFWithDefaultEditorToolStripMenuItem = New ToolStripMenuItem()
        Me.FinishedWithExternalEditorToolStripMenuItem = New ToolStripMenuItem()
        Me.OpenContainingFolderToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.SceneTypeToolStripMenuItem = New ToolStripMenuItem()
        Me.ctxSetSceneTypeNormal = New ToolStripMenuItem()
        Me.ctxSetSceneTypeNotes = New ToolStripMenuItem()
        Me.ctxSetSceneTypeTodo = New ToolStripMenuItem()
        Me.ctxSetSceneTypeUnused = New ToolStripMenuItem()
        Me.ctxSetStatus = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.ctxRemoveSelected = New ToolStripMenuItem()
        Me.ToolStripSeparator43 = New ToolStripSeparator()
        Me.mnuConvYW2Scn = New ToolStripMenuItem()
        Me.tsbCreateScenesAndChaptersFromScene = New ToolStripMenuItem()
        Me.ToolStripSeparator12 = New ToolStripSeparator()
        Me.ctxScenesToClipboard = New ToolStripMenuItem()
        Me.ctxPasteScenesFromClipboard = New ToolStripMenuItem()
        Me.ctxChapters = New ContextMenuStrip(Me.components)
        Me.ctxCutChapters = New ToolStripMenuItem()
        Me.ctxPasteChapters = New ToolStripMenuItem()
        Me.mnuExportSelectedChapters = New ToolStripMenuItem()
        Me.ToRTFToolStripMenuItem = New ToolStripMenuItem()
        Me.ToDocXToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator22 = New ToolStripSeparator()
        Me.ctxChapNew = New ToolStripMenuItem()
        Me.ctxChapEdit = New ToolStripMenuItem()
        Me.ToolStripSeparator5 = New ToolStripSeparator()
        Me.ctxRemoveSelectedChapters = New ToolStripMenuItem()
        Me.ToolStripSeparator41 = New ToolStripSeparator()
        Me.ChapterTypeToolStripMenuItem = New ToolStripMenuItem()
        Me.ctxSetChapterTypeNormal = New ToolStripMenuItem()
        Me.ctxSetChapterTypeNotes = New ToolStripMenuItem()
        Me.ctxSetChapterTypeTodo = New ToolStripMenuItem()
        Me.ctxSetChapterTypeUnused = New ToolStripMenuItem()
        Me.ToolStripSeparator40 = New ToolStripSeparator()
        Me.tsmCopyChapters = New ToolStripMenuItem()
        Me.tsmPasteChapters = New ToolStripMenuItem()
        Me.ToolStripSeparator47 = New ToolStripSeparator()
        Me.tsmNewSection = New ToolStripMenuItem()
        Me.ToolStripSeparator11 = New ToolStripSeparator()
        Me.tsmMarkAs = New ToolStripMenuItem()
        Me.ctxEndFrontmatter = New ToolStripMenuItem()
        Me.ctxChapMarkStart = New ToolStripMenuItem()
        Me.ctxChapMarkMiddle = New ToolStripMenuItem()
        Me.ctxChapMarkEnd = New ToolStripMenuItem()
        Me.ctxStartBackmatter = New ToolStripMenuItem()
        Me.ctxNotes = New ContextMenuStrip(Me.components)
        Me.NewNoteToolStripMenuItem = New ToolStripMenuItem()
        Me.ctxCopyProjectNote = New ToolStripMenuItem()
        Me.ctxPasteProjectNote = New ToolStripMenuItem()
        Me.ToolStripSeparator26 = New ToolStripSeparator()
        Me.PrintSelectedNotesToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintAllNotesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator24 = New ToolStripSeparator()
        Me.DeleteNoteToolStripMenuItem = New ToolStripMenuItem()
        Me.TabControlScene = New TabControl()
        Me.tabSceneContent = New TabPage()
        Me.tabSceneDescription = New TabPage()
        Me.tabSceneCharacters = New TabPage()
        Me.TableLayoutPanel4 = New TableLayoutPanel()
        Me.SJLCharAll = New LibSpacejockControls.CustomControls.SJList()
        Me.SJLCharUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.tabSceneLocations = New TabPage()
        Me.TableLayoutPanel2 = New TableLayoutPanel()
        Me.SJLLocUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.ctxSJLRC = New ContextMenuStrip(Me.components)
        Me.ctxSetVPSJ = New ToolStripMenuItem()
        Me.ctxAddToAllSelectedScenes = New ToolStripMenuItem()
        Me.ctxRemoveSJ = New ToolStripMenuItem()
        Me.ToolStripSeparator45 = New ToolStripSeparator()
        Me.ctxEditSJ = New ToolStripMenuItem()
        Me.ctxAddNewSJ = New ToolStripMenuItem()
        Me.ToolStripSeparator46 = New ToolStripSeparator()
        Me.ctxCopySJ = New ToolStripMenuItem()
        Me.ctxPasteSJ = New ToolStripMenuItem()
        Me.SJLLocAll = New LibSpacejockControls.CustomControls.SJList()
        Me.tabSceneItems = New TabPage()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.SJLItemsUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.SJLItemsAll = New LibSpacejockControls.CustomControls.SJList()
        Me.tabSceneNotes = New TabPage()
        Me.tabSceneGoals = New TabPage()
        Me.cmdSaveGoals = New Button()
        Me.TableLayoutGoals = New TableLayoutPanel()
        Me.ImageList1 = New ImageList(Me.components)
        Me.ctxAllListsRCOLD = New ContextMenuStrip(Me.components)
        Me.ctxAddToAllSel = New ToolStripMenuItem()
        Me.ctxRemoveFromAllSel = New ToolStripMenuItem()
        Me.ToolStripSeparator18 = New ToolStripSeparator()
        Me.tsmAddNewItem = New ToolStripMenuItem()
        Me.ctxCopySceneThings2 = New ToolStripMenuItem()
        Me.ctxPasteSceneThings2 = New ToolStripMenuItem()
        Me.ctxListsRCOLD = New ContextMenuStrip(Me.components)
        Me.ctxSetVP = New ToolStripMenuItem()
        Me.ctxRemoveFromScene = New ToolStripMenuItem()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.ctxEditListItem = New ToolStripMenuItem()
        Me.AddNewToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator42 = New ToolStripSeparator()
        Me.ctxCopySceneThings = New ToolStripMenuItem()
        Me.ctxPasteSceneThings = New ToolStripMenuItem()
        Me.MainMenu1 = New MenuStrip()
        Me.mnuProject = New ToolStripMenuItem()
        Me.mnuNewProj = New ToolStripMenuItem()
        Me.mnuProjectWizard = New ToolStripMenuItem()
        Me.pbarcreatetext = New ToolStripSeparator()
        Me.mnuLoadProj = New ToolStripMenuItem()
        Me.OpenProjectFolderToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuOpenRecent = New ToolStripMenuItem()
        Me.ImportFileToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuImportProject = New ToolStripMenuItem()
        Me.mnuImportSceneFile = New ToolStripMenuItem()
        Me.ToolStripSeparator6 = New ToolStripSeparator()
        Me.mnuImportyWriter2 = New ToolStripMenuItem()
        Me.mnuImportyWriter3 = New ToolStripMenuItem()
        Me.mnuImportyWriter4 = New ToolStripMenuItem()
        Me.ImportDataToolStripMenuItem = New ToolStripMenuItem()
        Me.ScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ImportCharactersToolStripMenuItem = New ToolStripMenuItem()
        Me.ImportLocationsToolStripMenuItem = New ToolStripMenuItem()
        Me.ImportItemsToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator16 = New ToolStripSeparator()
        Me.AppendYWriter5ProjectToolStripMenuItem = New ToolStripMenuItem()
        Me.ApplyOutlineToolStripMenuItem = New ToolStripMenuItem()
        Me.pbart = New ToolStripSeparator()
        Me.mnuPrintProject = New ToolStripMenuItem()
        Me.ToolStripSeparator25 = New ToolStripSeparator()
        Me.mnuSaveProj = New ToolStripMenuItem()
        Me.mnuSaveAs = New ToolStripMenuItem()
        Me.mnuExportProj = New ToolStripMenuItem()
        Me.mnuExportHTML = New ToolStripMenuItem()
        Me.mnuCombineFiles = New ToolStripMenuItem()
        Me.ToTextIndividualScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuExportToRTF = New ToolStripMenuItem()
        Me.tsmExportRTFChapters = New ToolStripMenuItem()
        Me.tsmToDocX = New ToolStripMenuItem()
        Me.ToolStripSeparator29 = New ToolStripSeparator()
        Me.tsbExportToLaTeX = New ToolStripMenuItem()
        Me.LaTeXHelpToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator30 = New ToolStripSeparator()
        Me.tsmExportToEpubNew = New ToolStripMenuItem()
        Me.ToEbookToolStripMenuItem = New ToolStripMenuItem()
        Me.ToEbooktoChaptersToolStripMenuItem = New ToolStripMenuItem()
        Me.ToEbookchaptersBodyOnlyToolStripMenuItem = New ToolStripMenuItem()
        Me.EbookHelpToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuExportNano = New ToolStripMenuItem()
        Me.mnuExportOutline = New ToolStripMenuItem()
        Me.mnuSaveSynopsis = New ToolStripMenuItem()
        Me.mnuExportTimeline = New ToolStripMenuItem()
        Me.mnuExportDesc = New ToolStripMenuItem()
        Me.ToolStripSeparator31 = New ToolStripSeparator()
        Me.EditCustomExportersToolStripMenuItem = New ToolStripMenuItem()
        Me.ExportSelectedScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuExportData = New ToolStripMenuItem()
        Me.tsmExportChar = New ToolStripMenuItem()
        Me.tsmExportLocations = New ToolStripMenuItem()
        Me.tsmExportItems = New ToolStripMenuItem()
        Me.ToolStripSeparator32 = New ToolStripSeparator()
        Me.ProjectNotesToolStripMenuItem = New ToolStripMenuItem()
        Me.pbarm = New ToolStripSeparator()
        Me.mnuCloseProject = New ToolStripMenuItem()
        Me.mnubar33 = New ToolStripSeparator()
        Me.tsmLoadPrevProject = New ToolStripMenuItem()
        Me.DisableDragOperationsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuSettings = New ToolStripMenuItem()
        Me.ToolStripSeparator7 = New ToolStripSeparator()
        Me.mnuConfirmExit = New ToolStripMenuItem()
        Me.mnuPrint = New ToolStripMenuItem()
        Me.mnuPrintWorkSched = New ToolStripMenuItem()
        Me.mnuPrintOnStatus0 = New ToolStripMenuItem()
        Me.mnuPrintOnStatus1 = New ToolStripMenuItem()
        Me.mnuPrintOnStatus2 = New ToolStripMenuItem()
        Me.mnuPrintOnStatus3 = New ToolStripMenuItem()
        Me.mnuPrintOnStatus4 = New ToolStripMenuItem()
        Me.SynopsisToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintSummary = New ToolStripMenuItem()
        Me.mnuPrintSynopsis = New ToolStripMenuItem()
        Me.mnuPrintFullSynopsis = New ToolStripMenuItem()
        Me.mnuSelectedHighlights = New ToolStripMenuItem()
        Me.ToolStripSeparator15 = New ToolStripSeparator()
        Me.mnuDailyWritingTargetToolStripMenuItem = New ToolStripMenuItem()
        Me.OneDayWritingWorksheetToolStripMenuItem = New ToolStripMenuItem()
        Me.SetReportWidthToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuSearch = New ToolStripMenuItem()
        Me.ToolStripItemFind = New ToolStripMenuItem()
        Me.ToolStripItemFindNext = New ToolStripMenuItem()
        Me.ToolStripItemFindPrev = New ToolStripMenuItem()
        Me.mnubar3 = New ToolStripSeparator()
        Me.mnuGlobalReplace = New ToolStripMenuItem()
        Me.pbarxz = New ToolStripSeparator()
        Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuNull = New ToolStripMenuItem()
        Me.mnuPredefined = New ToolStripMenuItem()
        Me.mnuFindAs = New ToolStripMenuItem()
        Me.mnuFindLy = New ToolStripMenuItem()
        Me.mnuFindIng = New ToolStripMenuItem()
        Me.mnuFindThen = New ToolStripMenuItem()
        Me.mnuFindTurned = New ToolStripMenuItem()
        Me.mnuFindGlanced = New ToolStripMenuItem()
        Me.mnuFindMuttered = New ToolStripMenuItem()
        Me.mnuFindSuddenly = New ToolStripMenuItem()
        Me.mnuFindLooked = New ToolStripMenuItem()
        Me.ToolStripSeparator28 = New ToolStripSeparator()
        Me.DuplicateWordsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuUD = New ToolStripMenuItem()
        Me._mnuUDW_0 = New ToolStripMenuItem()
        Me.UseF3ToFindNext = New ToolStripMenuItem()
        Me.UseF5ToSwapForReplacementToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuChapters = New ToolStripMenuItem()
        Me.mnuChapterNew = New ToolStripMenuItem()
        Me.AddChapterAfterSelectedToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuChapterMultiNew = New ToolStripMenuItem()
        Me.mnuEditChapter = New ToolStripMenuItem()
        Me.pbardash = New ToolStripSeparator()
        Me.mnuRenumber = New ToolStripMenuItem()
        Me.ToolStripSeparator8 = New ToolStripSeparator()
        Me.CombineSelectedChaptersToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuRemoveChapter = New ToolStripMenuItem()
        Me.ToolStripSeparator27 = New ToolStripSeparator()
        Me.tsmChapterReportsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintSelectedChapters = New ToolStripMenuItem()
        Me.mnuPrintChapterNotes = New ToolStripMenuItem()
        Me.tsmExportSingleChapter = New ToolStripMenuItem()
        Me.ExportForProofingMenuItem = New ToolStripMenuItem()
        Me.ImportProofedChaptersMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator33 = New ToolStripSeparator()
        Me.HelpToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuScene = New ToolStripMenuItem()
        Me.mnuAddScene = New ToolStripMenuItem()
        Me.mnuAddMultiScenes = New ToolStripMenuItem()
        Me.mnuEditScene = New ToolStripMenuItem()
        Me.pbarsc1 = New ToolStripSeparator()
        Me.ShowAllSpellingMistakesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.mnuSetAllSceneFont = New ToolStripMenuItem()
        Me.RemoveFormattingFromAllScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.RemoveBlankLinesToolStripMenuItem = New ToolStripMenuItem()
        Me.RenumberScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator9 = New ToolStripSeparator()
        Me.CombineSelectedScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuRemoveScene = New ToolStripMenuItem()
        Me.DeleteDuplicateScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.DeleteOrphanScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator23 = New ToolStripSeparator()
        Me.tsmSceneReportsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintScene = New ToolStripMenuItem()
        Me.mnuPrintSceneNotes = New ToolStripMenuItem()
        Me.mnuPrintSceneCards = New ToolStripMenuItem()
        Me.PrintsScenesPerTagToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintSceneListToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintSceneListWithTagsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuCopyFirstLineToSceneTitle = New ToolStripMenuItem()
        Me.mnuToSelectedScenesTitle = New ToolStripMenuItem()
        Me.mnuToSelectedChaptersTitle = New ToolStripMenuItem()
        Me.mnuToAllScenesTitle = New ToolStripMenuItem()
        Me.mnuCopyFirstLineToDesc = New ToolStripMenuItem()
        Me.mnuToSelectedScenesDesc = New ToolStripMenuItem()
        Me.mnuToSelectedChaptersDesc = New ToolStripMenuItem()
        Me.mnuToAllScenesDesc = New ToolStripMenuItem()
        Me.mnuChar = New ToolStripMenuItem()
        Me.AddNewCharToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuEditChar = New ToolStripMenuItem()
        Me.mnuAddCharToScene = New ToolStripMenuItem()
        Me.AutomaticallyAddCharactersToScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator14 = New ToolStripSeparator()
        Me.mnuScenesPerCharacter = New ToolStripMenuItem()
        Me.ShowCharacterAppearancesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuWordsPerCharacter = New ToolStripMenuItem()
        Me.ToolStripSeparator21 = New ToolStripSeparator()
        Me.tsmCharReportsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintChar = New ToolStripMenuItem()
        Me.PrintScenesPerCharacterToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintCharactersPerTagToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuLocations = New ToolStripMenuItem()
        Me.AddNewLocToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuAddLocation = New ToolStripMenuItem()
        Me.mnuAddLocToCurrentScene = New ToolStripMenuItem()
        Me.AutomaticallyAddLocationsToScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator19 = New ToolStripSeparator()
        Me.tsmLocReportsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintLocationList = New ToolStripMenuItem()
        Me.PrintScenesPerLocationToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintLocationsPerTagToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuItems = New ToolStripMenuItem()
        Me.AddNewItemToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuAddItem = New ToolStripMenuItem()
        Me.mnuAddItemToCurrentScene = New ToolStripMenuItem()
        Me.AutomaticallyAddItemsToScenesToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator20 = New ToolStripSeparator()
        Me.tsmItemReportsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuPrintItemList = New ToolStripMenuItem()
        Me.PrintScenesPerItemToolStripMenuItem = New ToolStripMenuItem()
        Me.PrintItemsPerTagToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuTools = New ToolStripMenuItem()
        Me.mnuStoryboard = New ToolStripMenuItem()
        Me.mnuSceneList = New ToolStripMenuItem()
        Me.mnuSceneGrid = New ToolStripMenuItem()
        Me.mnuChart = New ToolStripMenuItem()
        Me.mnuWordUsageCount = New ToolStripMenuItem()
        Me.ForceWordcountToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator36 = New ToolStripSeparator()
        Me.GlobalVariablesToolStripMenuItem = New ToolStripMenuItem()
        Me.ProjectVariablesToolStripMenuItem = New ToolStripMenuItem()
        Me.Pbarnone = New ToolStripSeparator()
        Me.mnuWordTarget = New ToolStripMenuItem()
        Me.tsmDailyLog = New ToolStripMenuItem()
        Me.sep1 = New ToolStripSeparator()
        Me.mnuBackupMenu = New ToolStripMenuItem()
        Me.mnuBackupProject = New ToolStripMenuItem()
        Me.ConfigureAlternativeBackupFolderToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator38 = New ToolStripSeparator()
        Me.mnuSetupAutobackup = New ToolStripMenuItem()
        Me.mnuAutobackups = New ToolStripMenuItem()
        Me.ToolStripSeparator13 = New ToolStripSeparator()
        Me.DailyBackupToolStripMenuItem = New ToolStripMenuItem()
        Me.RestoreAutobackupToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator10 = New ToolStripSeparator()
        Me.ConfigureFTPSitesToolStripMenuItem = New ToolStripMenuItem()
        Me.BackupToFTPToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator37 = New ToolStripSeparator()
        Me.ConfigureSMTPServerToolStripMenuItem = New ToolStripMenuItem()
        Me.ConfigureRecipientEmailToolStripMenuItem = New ToolStripMenuItem()
        Me.BackupToEmailToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuDebugMenu = New ToolStripMenuItem()
        Me.mnuCreateDebug = New ToolStripMenuItem()
        Me.mnuViewLog = New ToolStripMenuItem()
        Me.EnableExtraLoggingToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator44 = New ToolStripSeparator()
        Me.CheckForBETAVersionToolStripMenuItem = New ToolStripMenuItem()
        Me.OpenSettingsFolderToolStripMenuItem = New ToolStripMenuItem()
        Me.ExportContentRTFToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuUIFont = New ToolStripMenuItem()
        Me.mnuUIFontSize = New ToolStripMenuItem()
        Me.toolsbar = New ToolStripSeparator()
        Me.EditCustomDictionaryToolStripMenuItem = New ToolStripMenuItem()
        Me.sepCollab = New ToolStripSeparator()
        Me.tsmyWriterSettings = New ToolStripMenuItem()
        Me.ThemeToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuCheckVersion = New ToolStripMenuItem()
        Me.mnuLocalise = New ToolStripMenuItem()
        Me.mnuChooseLang = New ToolStripMenuItem()
        Me.ToolStripSeparator17 = New ToolStripSeparator()
        Me.CreateTemplatetxtFileToolStripMenuItem = New ToolStripMenuItem()
        Me.RewriteAllLanguageFilesToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuHelp = New ToolStripMenuItem()
        Me.mnuAbout = New ToolStripMenuItem()
        Me.RegisterToolStripMenuItem = New ToolStripMenuItem()
        Me.ViewYWriter7SampleProjectZIPFileToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator35 = New ToolStripSeparator()
        Me.KeyboardShortcutsToolStripMenuItem = New ToolStripMenuItem()
        Me.QuickstartGuidePDFToolStripMenuItem = New ToolStripMenuItem()
        Me.CommandlineOptionsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuManual = New ToolStripMenuItem()
        Me.ManualGermanHTMLToolStripMenuItem = New ToolStripMenuItem()
        Me.pbarhelp = New ToolStripSeparator()
        Me.ExternalLinksToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuYWWebPage = New ToolStripMenuItem()
        Me.LikeYWriterOnFacebookToolStripMenuItem = New ToolStripMenuItem()
        Me.PrinomexLordeliaOnTwitterToolStripMenuItem = New ToolStripMenuItem()
        Me.YWriterWikiToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuGoogleGroup = New ToolStripMenuItem()
        Me.ToolStripSepLinks = New ToolStripSeparator()
        Me.mnuWritingArticles = New ToolStripMenuItem()
        Me.RecommendedBooksOnWritingToolStripMenuItem = New ToolStripMenuItem()
        Me.PrinomexLordeliaHowToWriteANovelToolStripMenuItem = New ToolStripMenuItem()
        Me.AndroidIOSKindleVersionOutNowToolStripMenuItem = New ToolStripMenuItem()
        Me.cmdDiscardProjectNote = New Button()
        Me.cmdEditProjectNote = New Button()
        Me.cmdSaveProjectNote = New Button()
        Me.cmdNewProjectNote = New Button()
        Me.txtNoteTitle = New TextBox()
        Me.txtSceneTitle = New TextBox()
        Me.TimerUpdate = New Timer(Me.components)
        Me.TabControlMain = New TabControl()
        Me.TabChapterScenes = New TabPage()
        Me.SJLScenes = New LibSpacejockControls.CustomControls.SJList()
        Me.Panel2 = New Panel()
        Me.Splitter2 = New Splitter()
        Me.tabProjectNotes = New TabPage()
        Me.SJLProjectNotes = New LibSpacejockControls.CustomControls.SJList()
        Me.TableLayoutNoteBar = New TableLayoutPanel()
        Me.Splitter3 = New Splitter()
        Me.TabProjectChar = New TabPage()
        Me.SJLProjectChars = New LibSpacejockControls.CustomControls.SJList()
        Me.ctxListProjectChar = New ContextMenuStrip(Me.components)
        Me.AddNewCharToProject = New ToolStripMenuItem()
        Me.ctxCopyProjectChar = New ToolStripMenuItem()
        Me.ctxPasteProjectChar = New ToolStripMenuItem()
        Me.Splitter4 = New Splitter()
        Me.txtCharDesc = New TextBox()
        Me.TabProjectLoc = New TabPage()
        Me.SJLProjectLoc = New LibSpacejockControls.CustomControls.SJList()
        Me.ctxListProjectLoc = New ContextMenuStrip(Me.components)
        Me.AddNewLocationToProject = New ToolStripMenuItem()
        Me.ctxCopyProjectLoc = New ToolStripMenuItem()
        Me.ctxPasteProjectLoc = New ToolStripMenuItem()
        Me.Splitter5 = New Splitter()
        Me.txtLocDesc = New TextBox()
        Me.TabProjectItem = New TabPage()
        Me.SJLProjectItems = New LibSpacejockControls.CustomControls.SJList()
        Me.ctxListProjectItem = New ContextMenuStrip(Me.components)
        Me.AddNewItemToProject = New ToolStripMenuItem()
        Me.ctxCopyProjectItems = New ToolStripMenuItem()
        Me.ctxPasteProjectItems = New ToolStripMenuItem()
        Me.Splitter6 = New Splitter()
        Me.txtItemDesc = New TextBox()
        Me.Panel1 = New Panel()
        Me.SplitContainer1 = New SplitContainer()
        Me.Panel3 = New Panel()
        Me.SJLChapters = New LibSpacejockControls.CustomControls.SJList()
        Me.Splitter1 = New Splitter()
        Me.StatusStrip1 = New StatusStrip()
        Me.tssVersion = New ToolStripStatusLabel()
        Me.tssWordcount = New ToolStripStatusLabel()
        Me.tssBackupButton = New ToolStripSplitButton()
        Me.tssPrintProgress = New ToolStripStatusLabel()
        Me.tssStatus = New ToolStripStatusLabel()
        Me.tssProgress = New ToolStripProgressBar()
        Me.tssUpdateCount = New ToolStripStatusLabel()
        Me.tsbEnableRefresh = New ToolStripSplitButton()
        Me.TimerHandleQ = New Timer(Me.components)
        Me.ctxScenes.SuspendLayout()
        Me.ctxChapters.SuspendLayout()
        Me.ctxNotes.SuspendLayout()
        Me.TabControlScene.SuspendLayout()
        Me.tabSceneContent.SuspendLayout()
        Me.tabSceneDescription.SuspendLayout()
        Me.tabSceneCharacters.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.tabSceneLocations.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.ctxSJLRC.SuspendLayout()
        Me.tabSceneItems.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabSceneNotes.SuspendLayout()
        Me.tabSceneGoals.SuspendLayout()
        Me.TableLayoutGoals.SuspendLayout()
        Me.ctxAllListsRCOLD.SuspendLayout()
        Me.ctxListsRCOLD.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.TabChapterScenes.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tabProjectNotes.SuspendLayout()
        Me.TableLayoutNoteBar.SuspendLayout()
        Me.TabProjectChar.SuspendLayout()
        Me.ctxListProjectChar.SuspendLayout()
        Me.TabProjectLoc.SuspendLayout()
        Me.ctxListProjectLoc.SuspendLayout()
        Me.TabProjectItem.SuspendLayout()
        Me.ctxListProjectItem.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtChapterDesc
        '
        Me.txtChapterDesc.BackColor = SystemColors.Control
        Me.txtChapterDesc.Cursor = Cursors.Arrow
        Me.txtChapterDesc.Dock = DockStyle.Fill
        Me.txtChapterDesc.ForeColor = SystemColors.WindowText
        Me.txtChapterDesc.Location = New Point(2, 1)
        Me.txtChapterDesc.Margin = New Padding(2, 1, 2, 1)
        Me.txtChapterDesc.MaxLength = 0
        Me.txtChapterDesc.Name = "txtChapterDesc"
        Me.txtChapterDesc.ReadOnly = True
        Me.txtChapterDesc.ScrollBars = RichTextBoxScrollBars.Vertical
        Me.txtChapterDesc.Size = New Size(249, 168)
        Me.txtChapterDesc.TabIndex = 39
        Me.txtChapterDesc.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtChapterDesc, "Chapter Description (Double click to add notes here)")
        '
        'txtDesc
        '
        Me.txtDesc.AcceptsTab = True
        Me.txtDesc.BackColor = SystemColors.Window
        Me.txtDesc.Cursor = Cursors.IBeam
        Me.txtDesc.Dock = DockStyle.Fill
        Me.txtDesc.ForeColor = SystemColors.WindowText
        Me.txtDesc.Location = New Point(2, 1)
        Me.txtDesc.Margin = New Padding(2, 1, 2, 1)
        Me.txtDesc.MaxLength = 0
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New Size(779, 148)
        Me.txtDesc.TabIndex = 4
        Me.txtDesc.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtDesc, "Scene description.")
        '
        'txtBody
        '
        Me.txtBody.BackColor = SystemColors.Control
        Me.txtBody.Cursor = Cursors.Arrow
        Me.txtBody.Dock = DockStyle.Fill
        Me.txtBody.Location = New Point(2, 1)
        Me.txtBody.Margin = New Padding(2, 1, 2, 1)
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ReadOnly = True
        Me.txtBody.ScrollBars = RichTextBoxScrollBars.Vertical
        Me.txtBody.Size = New Size(779, 148)
        Me.txtBody.TabIndex = 33
        Me.txtBody.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtBody, "Scene content (This panel is readonly. Double-click to edit)")
        '
        'lblGoal
        '
        Me.lblGoal.AutoSize = True
        Me.lblGoal.BackColor = Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblGoal.Cursor = Cursors.Default
        Me.lblGoal.Dock = DockStyle.Fill
        Me.lblGoal.ForeColor = SystemColors.HighlightText
        Me.lblGoal.Location = New Point(2, 1)
        Me.lblGoal.Margin = New Padding(2, 1, 2, 1)
        Me.lblGoal.Name = "lblGoal"
        Me.lblGoal.RightToLeft = RightToLeft.No
        Me.lblGoal.Size = New Size(184, 29)
        Me.lblGoal.TabIndex = 26
        Me.lblGoal.Text = "Goal"
        Me.lblGoal.TextAlign = ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblGoal, "Goal")
        '
        'lblConflict
        '
        Me.lblConflict.AutoSize = True
        Me.lblConflict.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblConflict.Cursor = Cursors.Default
        Me.lblConflict.Dock = DockStyle.Fill
        Me.lblConflict.ForeColor = SystemColors.HighlightText
        Me.lblConflict.Location = New Point(2, 32)
        Me.lblConflict.Margin = New Padding(2, 1, 2, 1)
        Me.lblConflict.Name = "lblConflict"
        Me.lblConflict.RightToLeft = RightToLeft.No
        Me.lblConflict.Size = New Size(184, 29)
        Me.lblConflict.TabIndex = 25
        Me.lblConflict.Text = "Conflict"
        Me.lblConflict.TextAlign = ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblConflict, "Conflict")
        '
        'lblOutcome
        '
        Me.lblOutcome.AutoSize = True
        Me.lblOutcome.BackColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOutcome.Cursor = Cursors.Default
        Me.lblOutcome.Dock = DockStyle.Fill
        Me.lblOutcome.ForeColor = SystemColors.HighlightText
        Me.lblOutcome.Location = New Point(2, 63)
        Me.lblOutcome.Margin = New Padding(2, 1, 2, 1)
        Me.lblOutcome.Name = "lblOutcome"
        Me.lblOutcome.RightToLeft = RightToLeft.No
        Me.lblOutcome.Size = New Size(184, 31)
        Me.lblOutcome.TabIndex = 24
        Me.lblOutcome.Text = "Outcome"
        Me.lblOutcome.TextAlign = ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.lblOutcome, "Outcome")
        '
        'txtSceneNotes
        '
        Me.txtSceneNotes.AcceptsTab = True
        Me.txtSceneNotes.BackColor = SystemColors.Window
        Me.txtSceneNotes.Cursor = Cursors.IBeam
        Me.txtSceneNotes.Dock = DockStyle.Fill
        Me.txtSceneNotes.ForeColor = SystemColors.WindowText
        Me.txtSceneNotes.Location = New Point(2, 1)
        Me.txtSceneNotes.Margin = New Padding(2, 1, 2, 1)
        Me.txtSceneNotes.MaxLength = 0
        Me.txtSceneNotes.Name = "txtSceneNotes"
        Me.txtSceneNotes.Size = New Size(779, 148)
        Me.txtSceneNotes.TabIndex = 19
        Me.txtSceneNotes.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtSceneNotes, "Scene description.")
        '
        'txtOutcome
        '
        Me.txtOutcome.AcceptsReturn = True
        Me.txtOutcome.AccessibleName = "Outcome"
        Me.txtOutcome.BackColor = SystemColors.Window
        Me.txtOutcome.Cursor = Cursors.IBeam
        Me.txtOutcome.Dock = DockStyle.Fill
        Me.txtOutcome.ForeColor = SystemColors.WindowText
        Me.txtOutcome.Location = New Point(188, 64)
        Me.txtOutcome.Margin = New Padding(0, 2, 0, 0)
        Me.txtOutcome.MaxLength = 0
        Me.txtOutcome.Name = "txtOutcome"
        Me.txtOutcome.RightToLeft = RightToLeft.No
        Me.txtOutcome.Size = New Size(591, 27)
        Me.txtOutcome.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.txtOutcome, "Outcome")
        '
        'txtConflict
        '
        Me.txtConflict.AcceptsReturn = True
        Me.txtConflict.AccessibleName = "Conflict"
        Me.txtConflict.BackColor = SystemColors.Window
        Me.txtConflict.Cursor = Cursors.IBeam
        Me.txtConflict.Dock = DockStyle.Fill
        Me.txtConflict.ForeColor = SystemColors.WindowText
        Me.txtConflict.Location = New Point(188, 33)
        Me.txtConflict.Margin = New Padding(0, 2, 0, 0)
        Me.txtConflict.MaxLength = 0
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.RightToLeft = RightToLeft.No
        Me.txtConflict.Size = New Size(591, 27)
        Me.txtConflict.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.txtConflict, "Conflict")
        '
        'txtGoal
        '
        Me.txtGoal.AcceptsReturn = True
        Me.txtGoal.AccessibleName = "Goal"
        Me.txtGoal.BackColor = SystemColors.Window
        Me.txtGoal.Cursor = Cursors.IBeam
        Me.txtGoal.Dock = DockStyle.Fill
        Me.txtGoal.ForeColor = SystemColors.WindowText
        Me.txtGoal.Location = New Point(188, 2)
        Me.txtGoal.Margin = New Padding(0, 2, 0, 0)
        Me.txtGoal.MaxLength = 0
        Me.txtGoal.Name = "txtGoal"
        Me.txtGoal.RightToLeft = RightToLeft.No
        Me.txtGoal.Size = New Size(591, 27)
        Me.txtGoal.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.txtGoal, "Goal")
        '
        'txtNoteEditor
        '
        Me.txtNoteEditor.Dock = DockStyle.Bottom
        Me.txtNoteEditor.Location = New Point(2, 437)
        Me.txtNoteEditor.Margin = New Padding(2, 1, 2, 1)
        Me.txtNoteEditor.Name = "txtNoteEditor"
        Me.txtNoteEditor.ReadOnly = True
        Me.txtNoteEditor.ScrollBars = RichTextBoxScrollBars.Vertical
        Me.txtNoteEditor.Size = New Size(787, 72)
        Me.txtNoteEditor.TabIndex = 43
        Me.txtNoteEditor.Text = ""
        Me.ToolTip1.SetToolTip(Me.txtNoteEditor, "If you add web URLs to the note, they'll be clickable.")
        '
        'ctxScenes
        '
        Me.ctxScenes.ImageScalingSize = New Size(20, 20)
        Me.ctxScenes.Items.AddRange(New ToolStripItem() {Me.ctxAddNewScene, Me.ctxEditSelected, Me.tsmRemoveBlankLines, Me.ToolStripSeparator34, Me.ctxCutScenes, Me.ctxPasteScenes, Me.DuplicateThisSceneToolStripMenuItem, Me.ToolStripSeparator39, Me.OpenRTFWithDefaultEditorToolStripMenuItem, Me.FinishedWithExternalEditorToolStripMenuItem, Me.OpenContainingFolderToolStripMenuItem, Me.ToolStripSeparator1, Me.SceneTypeToolStripMenuItem, Me.ctxSetStatus, Me.ToolStripSeparator2, Me.ctxRemoveSelected, Me.ToolStripSeparator43, Me.mnuConvYW2Scn, Me.tsbCreateScenesAndChaptersFromScene, Me.ToolStripSeparator12, Me.ctxScenesToClipboard, Me.ctxPasteScenesFromClipboard})
        Me.ctxScenes.Name = "ctxScenes"
        Me.ctxScenes.Size = New Size(397, 456)
        '
        'ctxAddNewScene
        '
        Me.ctxAddNewScene.Name = "ctxAddNewScene"
        Me.ctxAddNewScene.Size = New Size(396, 26)
        Me.ctxAddNewScene.Text = "Add scene"
        '
        'ctxEditSelected
        '
        Me.ctxEditSelected.Name = "ctxEditSelected"
        Me.ctxEditSelected.Size = New Size(396, 26)
        Me.ctxEditSelected.Text = "Edit selected scene"
        '
        'tsmRemoveBlankLines
        '
        Me.tsmRemoveBlankLines.Name = "tsmRemoveBlankLines"
        Me.tsmRemoveBlankLines.Size = New Size(396, 26)
        Me.tsmRemoveBlankLines.Text = "Remove blank lines"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New Size(393, 6)
        '
        'ctxCutScenes
        '
        Me.ctxCutScenes.Name = "ctxCutScenes"
        Me.ctxCutScenes.Size = New Size(396, 26)
        Me.ctxCutScenes.Text = "Cut selected scenes (Ctrl+X)"
        Me.ctxCutScenes.ToolTipText = "Scenes will not be removed until pasted elsewhere in the same project"
        '
        'ctxPasteScenes
        '
        Me.ctxPasteScenes.Name = "ctxPasteScenes"
        Me.ctxPasteScenes.Size = New Size(396, 26)
        Me.ctxPasteScenes.Text = "Paste selected scenes (Ctrl+V)"
        Me.ctxPasteScenes.ToolTipText = "Scenes can be pasted into the scene or chapter lists"
        '
        'DuplicateThisSceneToolStripMenuItem
        '
        Me.DuplicateThisSceneToolStripMenuItem.Name = "DuplicateThisSceneToolStripMenuItem"
        Me.DuplicateThisSceneToolStripMenuItem.Size = New Size(396, 26)
        Me.DuplicateThisSceneToolStripMenuItem.Text = "Clone selected scene(s)"
        Me.DuplicateThisSceneToolStripMenuItem.ToolTipText = "Duplicates the scenes with new ID codes."
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New Size(393, 6)
        '
        'OpenRTFWithDefaultEditorToolStripMenuItem
        '
        Me.OpenRTFWithDefaultEditorToolStripMenuItem.Name = "OpenRTFWithDefaultEditorToolStripMenuItem"
        Me.OpenRTFWithDefaultEditorToolStripMenuItem.Size = New Size(396, 26)
        Me.OpenRTFWithDefaultEditorToolStripMenuItem.Text = "Open content with default RTF editor"
        '
        'FinishedWithExternalEditorToolStripMenuItem
        '
        Me.FinishedWithExternalEditorToolStripMenuItem.Name = "FinishedWithExternalEditorToolStripMenuItem"
        Me.FinishedWithExternalEditorToolStripMenuItem.Size = New Size(396, 26)
        Me.FinishedWithExternalEditorToolStripMenuItem.Text = "Finished with external editor"
        '
        'OpenContainingFolderToolStripMenuItem
        '
        Me.OpenContainingFolderToolStripMenuItem.Name = "OpenContainingFolderToolStripMenuItem"
        Me.OpenContainingFolderToolStripMenuItem.Size = New Size(396, 26)
        Me.OpenContainingFolderToolStripMenuItem.Text = "Open containing folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Size(393, 6)
        '
        'SceneTypeToolStripMenuItem
        '
        Me.SceneTypeToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ctxSetSceneTypeNormal, Me.ctxSetSceneTypeNotes, Me.ctxSetSceneTypeTodo, Me.ctxSetSceneTypeUnused})
        Me.SceneTypeToolStripMenuItem.Name = "SceneTypeToolStripMenuItem"
        Me.SceneTypeToolStripMenuItem.Size = New Size(396, 26)
        Me.SceneTypeToolStripMenuItem.Text = "Scene Type"
        '
        'ctxSetSceneTypeNormal
        '
        Me.ctxSetSceneTypeNormal.Name = "ctxSetSceneTypeNormal"
        Me.ctxSetSceneTypeNormal.Size = New Size(141, 26)
        Me.ctxSetSceneTypeNormal.Text = "Normal"
        '
        'ctxSetSceneTypeNotes
        '
        Me.ctxSetSceneTypeNotes.Name = "ctxSetSceneTypeNotes"
        Me.ctxSetSceneTypeNotes.Size = New Size(141, 26)
        Me.ctxSetSceneTypeNotes.Text = "Notes"
        '
        'ctxSetSceneTypeTodo
        '
        Me.ctxSetSceneTypeTodo.Name = "ctxSetSceneTypeTodo"
        Me.ctxSetSceneTypeTodo.Size = New Size(141, 26)
        Me.ctxSetSceneTypeTodo.Text = "Todo List"
        '
        'ctxSetSceneTypeUnused
        '
        Me.ctxSetSceneTypeUnused.Name = "ctxSetSceneTypeUnused"
        Me.ctxSetSceneTypeUnused.Size = New Size(141, 26)
        Me.ctxSetSceneTypeUnused.Text = "Unused"
        '
        'ctxSetStatus
        '
        Me.ctxSetStatus.Name = "ctxSetStatus"
        Me.ctxSetStatus.Size = New Size(396, 26)
        Me.ctxSetStatus.Text = "Set Status"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Size(393, 6)
        '
        'ctxRemoveSelected
        '
        Me.ctxRemoveSelected.Name = "ctxRemoveSelected"
        Me.ctxRemoveSelected.Size = New Size(396, 26)
        Me.ctxRemoveSelected.Text = "Delete selected scene(s)"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New Size(393, 6)
        '
        'mnuConvYW2Scn
        '
        Me.mnuConvYW2Scn.Name = "mnuConvYW2Scn"
        Me.mnuConvYW2Scn.Size = New Size(396, 26)
        Me.mnuConvYW2Scn.Text = "Convert yWriter2 Scene"
        '
        'tsbCreateScenesAndChaptersFromScene
        '
        Me.tsbCreateScenesAndChaptersFromScene.Name = "tsbCreateScenesAndChaptersFromScene"
        Me.tsbCreateScenesAndChaptersFromScene.Size = New Size(396, 26)
        Me.tsbCreateScenesAndChaptersFromScene.Text = "Create scenes and chapters from outline"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New Size(393, 6)
        '
        'ctxScenesToClipboard
        '
        Me.ctxScenesToClipboard.Name = "ctxScenesToClipboard"
        Me.ctxScenesToClipboard.Size = New Size(396, 26)
        Me.ctxScenesToClipboard.Text = "Copy scene(s) for pasting into another project"
        '
        'ctxPasteScenesFromClipboard
        '
        Me.ctxPasteScenesFromClipboard.Name = "ctxPasteScenesFromClipboard"
        Me.ctxPasteScenesFromClipboard.Size = New Size(396, 26)
        Me.ctxPasteScenesFromClipboard.Text = "Paste scene(s) from another project"
        '
        'ctxChapters
        '
        Me.ctxChapters.ImageScalingSize = New Size(20, 20)
        Me.ctxChapters.Items.AddRange(New ToolStripItem() {Me.ctxCutChapters, Me.ctxPasteChapters, Me.mnuExportSelectedChapters, Me.ToolStripSeparator22, Me.ctxChapNew, Me.ctxChapEdit, Me.ToolStripSeparator5, Me.ctxRemoveSelectedChapters, Me.ToolStripSeparator41, Me.ChapterTypeToolStripMenuItem, Me.ToolStripSeparator40, Me.tsmCopyChapters, Me.tsmPasteChapters, Me.ToolStripSeparator47, Me.tsmNewSection, Me.ToolStripSeparator11, Me.tsmMarkAs})
        Me.ctxChapters.Name = "ctxChapters"
        Me.ctxChapters.Size = New Size(427, 326)
        '
        'ctxCutChapters
        '
        Me.ctxCutChapters.Name = "ctxCutChapters"
        Me.ctxCutChapters.Size = New Size(426, 26)
        Me.ctxCutChapters.Text = "Cut selected chapter(s) (Ctrl+X)"
        '
        'ctxPasteChapters
        '
        Me.ctxPasteChapters.Name = "ctxPasteChapters"
        Me.ctxPasteChapters.Size = New Size(426, 26)
        Me.ctxPasteChapters.Text = "Paste chapters (Ctrl+V)"
        '
        'mnuExportSelectedChapters
        '
        Me.mnuExportSelectedChapters.DropDownItems.AddRange(New ToolStripItem() {Me.ToRTFToolStripMenuItem, Me.ToDocXToolStripMenuItem})
        Me.mnuExportSelectedChapters.Name = "mnuExportSelectedChapters"
        Me.mnuExportSelectedChapters.Size = New Size(426, 26)
        Me.mnuExportSelectedChapters.Text = "Export Selected Chapter(s)"
        '
        'ToRTFToolStripMenuItem
        '
        Me.ToRTFToolStripMenuItem.Name = "ToRTFToolStripMenuItem"
        Me.ToRTFToolStripMenuItem.Size = New Size(135, 26)
        Me.ToRTFToolStripMenuItem.Text = "To RTF"
        '
        'ToDocXToolStripMenuItem
        '
        Me.ToDocXToolStripMenuItem.Name = "ToDocXToolStripMenuItem"
        Me.ToDocXToolStripMenuItem.Size = New Size(135, 26)
        Me.ToDocXToolStripMenuItem.Text = "To DocX"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New Size(423, 6)
        '
        'ctxChapNew
        '
        Me.ctxChapNew.Name = "ctxChapNew"
        Me.ctxChapNew.Size = New Size(426, 26)
        Me.ctxChapNew.Text = "Create new chapter"
        '
        'ctxChapEdit
        '
        Me.ctxChapEdit.Name = "ctxChapEdit"
        Me.ctxChapEdit.Size = New Size(426, 26)
        Me.ctxChapEdit.Text = "Edit selected chapter"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New Size(423, 6)
        '
        'ctxRemoveSelectedChapters
        '
        Me.ctxRemoveSelectedChapters.Name = "ctxRemoveSelectedChapters"
        Me.ctxRemoveSelectedChapters.Size = New Size(426, 26)
        Me.ctxRemoveSelectedChapters.Text = "Remove selected chapter(s)"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New Size(423, 6)
        '
        'ChapterTypeToolStripMenuItem
        '
        Me.ChapterTypeToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ctxSetChapterTypeNormal, Me.ctxSetChapterTypeNotes, Me.ctxSetChapterTypeTodo, Me.ctxSetChapterTypeUnused})
        Me.ChapterTypeToolStripMenuItem.Name = "ChapterTypeToolStripMenuItem"
        Me.ChapterTypeToolStripMenuItem.Size = New Size(426, 26)
        Me.ChapterTypeToolStripMenuItem.Text = "Chapter Type"
        '
        'ctxSetChapterTypeNormal
        '
        Me.ctxSetChapterTypeNormal.Name = "ctxSetChapterTypeNormal"
        Me.ctxSetChapterTypeNormal.Size = New Size(133, 26)
        Me.ctxSetChapterTypeNormal.Text = "Normal"
        '
        'ctxSetChapterTypeNotes
        '
        Me.ctxSetChapterTypeNotes.Name = "ctxSetChapterTypeNotes"
        Me.ctxSetChapterTypeNotes.Size = New Size(133, 26)
        Me.ctxSetChapterTypeNotes.Text = "Notes"
        '
        'ctxSetChapterTypeTodo
        '
        Me.ctxSetChapterTypeTodo.Name = "ctxSetChapterTypeTodo"
        Me.ctxSetChapterTypeTodo.Size = New Size(133, 26)
        Me.ctxSetChapterTypeTodo.Text = "Todo"
        '
        'ctxSetChapterTypeUnused
        '
        Me.ctxSetChapterTypeUnused.Name = "ctxSetChapterTypeUnused"
        Me.ctxSetChapterTypeUnused.Size = New Size(133, 26)
        Me.ctxSetChapterTypeUnused.Text = "Unused"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New Size(423, 6)
        '
        'tsmCopyChapters
        '
        Me.tsmCopyChapters.Name = "tsmCopyChapters"
        Me.tsmCopyChapters.Size = New Size(426, 26)
        Me.tsmCopyChapters.Text = "Copy to Clipboard for pasting into another project"
        Me.tsmCopyChapters.ToolTipText = "Copy the selected chapters to the clipboard"
        '
        'tsmPasteChapters
        '
        Me.tsmPasteChapters.Name = "tsmPasteChapters"
        Me.tsmPasteChapters.Size = New Size(426, 26)
        Me.tsmPasteChapters.Text = "Paste chapters copied from another project"
        Me.tsmPasteChapters.ToolTipText = "Paste chapters into this project"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New Size(423, 6)
        '
        'tsmNewSection
        '
        Me.tsmNewSection.Name = "tsmNewSection"
        Me.tsmNewSection.Size = New Size(426, 26)
        Me.tsmNewSection.Text = "Toggle new section"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New Size(423, 6)
        '
        'tsmMarkAs
        '
        Me.tsmMarkAs.DropDownItems.AddRange(New ToolStripItem() {Me.ctxEndFrontmatter, Me.ctxChapMarkStart, Me.ctxChapMarkMiddle, Me.ctxChapMarkEnd, Me.ctxStartBackmatter})
        Me.tsmMarkAs.Name = "tsmMarkAs"
        Me.tsmMarkAs.Size = New Size(426, 26)
        Me.tsmMarkAs.Text = "Mark as ..."
        '
        'ctxEndFrontmatter
        '
        Me.ctxEndFrontmatter.Name = "ctxEndFrontmatter"
        Me.ctxEndFrontmatter.Size = New Size(322, 26)
        Me.ctxEndFrontmatter.Text = "Mark as last chapter of frontmatter"
        Me.ctxEndFrontmatter.ToolTipText = "Indicates the last chapter of the introduction, TOC, copyright page, etc"
        '
        'ctxChapMarkStart
        '
        Me.ctxChapMarkStart.Name = "ctxChapMarkStart"
        Me.ctxChapMarkStart.Size = New Size(322, 26)
        Me.ctxChapMarkStart.Text = "Mark as start of novel"
        '
        'ctxChapMarkMiddle
        '
        Me.ctxChapMarkMiddle.Name = "ctxChapMarkMiddle"
        Me.ctxChapMarkMiddle.Size = New Size(322, 26)
        Me.ctxChapMarkMiddle.Text = "Mark as start of middle section"
        '
        'ctxChapMarkEnd
        '
        Me.ctxChapMarkEnd.Name = "ctxChapMarkEnd"
        Me.ctxChapMarkEnd.Size = New Size(322, 26)
        Me.ctxChapMarkEnd.Text = "Mark as start of end section"
        '
        'ctxStartBackmatter
        '
        Me.ctxStartBackmatter.Name = "ctxStartBackmatter"
        Me.ctxStartBackmatter.Size = New Size(322, 26)
        Me.ctxStartBackmatter.Text = "Mark as first chapter of backmatter"
        '
        'ctxNotes
        '
        Me.ctxNotes.ImageScalingSize = New Size(20, 20)
        Me.ctxNotes.Items.AddRange(New ToolStripItem() {Me.NewNoteToolStripMenuItem, Me.ctxCopyProjectNote, Me.ctxPasteProjectNote, Me.ToolStripSeparator26, Me.PrintSelectedNotesToolStripMenuItem, Me.PrintAllNotesToolStripMenuItem, Me.ToolStripSeparator24, Me.DeleteNoteToolStripMenuItem})
        Me.ctxNotes.Name = "ctxNotes"
        Me.ctxNotes.Size = New Size(237, 172)
        '
        'NewNoteToolStripMenuItem
        '
        Me.NewNoteToolStripMenuItem.Name = "NewNoteToolStripMenuItem"
        Me.NewNoteToolStripMenuItem.Size = New Size(236, 26)
        Me.NewNoteToolStripMenuItem.Text = "New"
        '
        'ctxCopyProjectNote
        '
        Me.ctxCopyProjectNote.Name = "ctxCopyProjectNote"
        Me.ctxCopyProjectNote.Size = New Size(236, 26)
        Me.ctxCopyProjectNote.Text = "Copy"
        '
        'ctxPasteProjectNote
        '
        Me.ctxPasteProjectNote.Name = "ctxPasteProjectNote"
        Me.ctxPasteProjectNote.Size = New Size(236, 26)
        Me.ctxPasteProjectNote.Text = "Paste to project"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New Size(233, 6)
        '
        'PrintSelectedNotesToolStripMenuItem
        '
        Me.PrintSelectedNotesToolStripMenuItem.Name = "PrintSelectedNotesToolStripMenuItem"
        Me.PrintSelectedNotesToolStripMenuItem.Size = New Size(236, 26)
        Me.PrintSelectedNotesToolStripMenuItem.Text = "Print selected note(s)"
        '
        'PrintAllNotesToolStripMenuItem
        '
        Me.PrintAllNotesToolStripMenuItem.Name = "PrintAllNotesToolStripMenuItem"
        Me.PrintAllNotesToolStripMenuItem.Size = New Size(236, 26)
        Me.PrintAllNotesToolStripMenuItem.Text = "Print all notes"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New Size(233, 6)
        '
        'DeleteNoteToolStripMenuItem
        '
        Me.DeleteNoteToolStripMenuItem.Name = "DeleteNoteToolStripMenuItem"
        Me.DeleteNoteToolStripMenuItem.Size = New Size(236, 26)
        Me.DeleteNoteToolStripMenuItem.Text = "Delete selected note(s)"
        '
        'TabControlScene
        '
        Me.TabControlScene.Controls.Add(Me.tabSceneContent)
        Me.TabControlScene.Controls.Add(Me.tabSceneDescription)
        Me.TabControlScene.Controls.Add(Me.tabSceneCharacters)
        Me.TabControlScene.Controls.Add(Me.tabSceneLocations)
        Me.TabControlScene.Controls.Add(Me.tabSceneItems)
        Me.TabControlScene.Controls.Add(Me.tabSceneNotes)
        Me.TabControlScene.Controls.Add(Me.tabSceneGoals)
        Me.TabControlScene.Dock = DockStyle.Bottom
        Me.TabControlScene.HotTrack = True
        Me.TabControlScene.ImageList = Me.ImageList1
        Me.TabControlScene.Location = New Point(0, 327)
        Me.TabControlScene.Margin = New Padding(2, 1, 2, 1)
        Me.TabControlScene.Name = "TabControlScene"
        Me.TabControlScene.SelectedIndex = 0
        Me.TabControlScene.Size = New Size(791, 183)
        Me.TabControlScene.TabIndex = 6
        '
        'tabSceneContent
        '
        Me.tabSceneContent.BackColor = SystemColors.Window
        Me.tabSceneContent.Controls.Add(Me.txtBody)
        Me.tabSceneContent.ForeColor = Color.Transparent
        Me.tabSceneContent.Location = New Point(4, 29)
        Me.tabSceneContent.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneContent.Name = "tabSceneContent"
        Me.tabSceneContent.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneContent.Size = New Size(783, 150)
        Me.tabSceneContent.TabIndex = 1
        Me.tabSceneContent.Tag = "Content"
        Me.tabSceneContent.Text = "Content"
        '
        'tabSceneDescription
        '
        Me.tabSceneDescription.BackColor = SystemColors.Window
        Me.tabSceneDescription.Controls.Add(Me.txtDesc)
        Me.tabSceneDescription.ForeColor = Color.Transparent
        Me.tabSceneDescription.Location = New Point(4, 29)
        Me.tabSceneDescription.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneDescription.Name = "tabSceneDescription"
        Me.tabSceneDescription.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneDescription.Size = New Size(783, 150)
        Me.tabSceneDescription.TabIndex = 0
        Me.tabSceneDescription.Tag = "Description"
        Me.tabSceneDescription.Text = "Description"
        '
        'tabSceneCharacters
        '
        Me.tabSceneCharacters.Controls.Add(Me.TableLayoutPanel4)
        Me.tabSceneCharacters.ForeColor = Color.Transparent
        Me.tabSceneCharacters.Location = New Point(4, 29)
        Me.tabSceneCharacters.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneCharacters.Name = "tabSceneCharacters"
        Me.tabSceneCharacters.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneCharacters.Size = New Size(783, 150)
        Me.tabSceneCharacters.TabIndex = 2
        Me.tabSceneCharacters.Tag = "Characters"
        Me.tabSceneCharacters.Text = "Characters"
        Me.tabSceneCharacters.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.SJLCharAll, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.SJLCharUsed, 0, 0)
        Me.TableLayoutPanel4.Dock = DockStyle.Fill
        Me.TableLayoutPanel4.Location = New Point(2, 1)
        Me.TableLayoutPanel4.Margin = New Padding(2, 1, 2, 1)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel4.Size = New Size(779, 148)
        Me.TableLayoutPanel4.TabIndex = 32
        '
        'SJLCharAll
        '
        Me.SJLCharAll.AllowDrop = True
        Me.SJLCharAll.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLCharAll.Dock = DockStyle.Fill
        Me.SJLCharAll.FocusedItem = Nothing
        Me.SJLCharAll.FocusedRow = Nothing
        Me.SJLCharAll.FocusFrameColor = SystemColors.GrayText
        Me.SJLCharAll.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLCharAll.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLCharAll.IconResource = Nothing
        Me.SJLCharAll.Location = New Point(393, 5)
        Me.SJLCharAll.Margin = New Padding(4, 5, 4, 5)
        Me.SJLCharAll.Name = "SJLCharAll"
        Me.SJLCharAll.RowPadding = 2
        Me.SJLCharAll.Size = New Size(382, 138)
        Me.SJLCharAll.TabIndex = 0
        '
        'SJLCharUsed
        '
        Me.SJLCharUsed.AllowDrop = True
        Me.SJLCharUsed.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLCharUsed.Dock = DockStyle.Fill
        Me.SJLCharUsed.FocusedItem = Nothing
        Me.SJLCharUsed.FocusedRow = Nothing
        Me.SJLCharUsed.FocusFrameColor = SystemColors.GrayText
        Me.SJLCharUsed.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLCharUsed.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLCharUsed.IconResource = Nothing
        Me.SJLCharUsed.Location = New Point(4, 5)
        Me.SJLCharUsed.Margin = New Padding(4, 5, 4, 5)
        Me.SJLCharUsed.Name = "SJLCharUsed"
        Me.SJLCharUsed.RowPadding = 2
        Me.SJLCharUsed.Size = New Size(381, 138)
        Me.SJLCharUsed.TabIndex = 0
        '
        'tabSceneLocations
        '
        Me.tabSceneLocations.BackColor = Color.Transparent
        Me.tabSceneLocations.Controls.Add(Me.TableLayoutPanel2)
        Me.tabSceneLocations.ForeColor = Color.Transparent
        Me.tabSceneLocations.Location = New Point(4, 29)
        Me.tabSceneLocations.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneLocations.Name = "tabSceneLocations"
        Me.tabSceneLocations.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneLocations.Size = New Size(783, 150)
        Me.tabSceneLocations.TabIndex = 3
        Me.tabSceneLocations.Tag = "Locations"
        Me.tabSceneLocations.Text = "Locations"
        Me.tabSceneLocations.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.SJLLocUsed, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.SJLLocAll, 1, 0)
        Me.TableLayoutPanel2.Dock = DockStyle.Fill
        Me.TableLayoutPanel2.Location = New Point(2, 1)
        Me.TableLayoutPanel2.Margin = New Padding(2, 1, 2, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel2.Size = New Size(779, 148)
        Me.TableLayoutPanel2.TabIndex = 17
        '
        'SJLLocUsed
        '
        Me.SJLLocUsed.AllowDrop = True
        Me.SJLLocUsed.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLLocUsed.Dock = DockStyle.Fill
        Me.SJLLocUsed.FocusedItem = Nothing
        Me.SJLLocUsed.FocusedRow = Nothing
        Me.SJLLocUsed.FocusFrameColor = SystemColors.GrayText
        Me.SJLLocUsed.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLLocUsed.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLLocUsed.IconResource = Nothing
        Me.SJLLocUsed.Location = New Point(4, 5)
        Me.SJLLocUsed.Margin = New Padding(4, 5, 4, 5)
        Me.SJLLocUsed.Name = "SJLLocUsed"
        Me.SJLLocUsed.RowPadding = 2
        Me.SJLLocUsed.Size = New Size(381, 138)
        Me.SJLLocUsed.TabIndex = 0
        '
        'ctxSJLRC
        '
        Me.ctxSJLRC.ImageScalingSize = New Size(20, 20)
        Me.ctxSJLRC.Items.AddRange(New ToolStripItem() {Me.ctxSetVPSJ, Me.ctxAddToAllSelectedScenes, Me.ctxRemoveSJ, Me.ToolStripSeparator45, Me.ctxEditSJ, Me.ctxAddNewSJ, Me.ToolStripSeparator46, Me.ctxCopySJ, Me.ctxPasteSJ})
        Me.ctxSJLRC.Name = "ctxCharRC"
        Me.ctxSJLRC.Size = New Size(257, 198)
        '
        'ctxSetVPSJ
        '
        Me.ctxSetVPSJ.Name = "ctxSetVPSJ"
        Me.ctxSetVPSJ.Size = New Size(256, 26)
        Me.ctxSetVPSJ.Text = "Set as viewpoint"
        '
        'ctxAddToAllSelectedScenes
        '
        Me.ctxAddToAllSelectedScenes.Name = "ctxAddToAllSelectedScenes"
        Me.ctxAddToAllSelectedScenes.Size = New Size(256, 26)
        Me.ctxAddToAllSelectedScenes.Text = "Add to all selected scenes"
        '
        'ctxRemoveSJ
        '
        Me.ctxRemoveSJ.Name = "ctxRemoveSJ"
        Me.ctxRemoveSJ.Size = New Size(256, 26)
        Me.ctxRemoveSJ.Text = "Remove from scene(s)"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New Size(253, 6)
        '
        'ctxEditSJ
        '
        Me.ctxEditSJ.Name = "ctxEditSJ"
        Me.ctxEditSJ.Size = New Size(256, 26)
        Me.ctxEditSJ.Text = "Edit"
        '
        'ctxAddNewSJ
        '
        Me.ctxAddNewSJ.Name = "ctxAddNewSJ"
        Me.ctxAddNewSJ.Size = New Size(256, 26)
        Me.ctxAddNewSJ.Text = "Add new"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New Size(253, 6)
        '
        'ctxCopySJ
        '
        Me.ctxCopySJ.Name = "ctxCopySJ"
        Me.ctxCopySJ.Size = New Size(256, 26)
        Me.ctxCopySJ.Text = "Copy"
        '
        'ctxPasteSJ
        '
        Me.ctxPasteSJ.Name = "ctxPasteSJ"
        Me.ctxPasteSJ.Size = New Size(256, 26)
        Me.ctxPasteSJ.Text = "Paste to project"
        '
        'SJLLocAll
        '
        Me.SJLLocAll.AllowDrop = True
        Me.SJLLocAll.AutoValidate = AutoValidate.EnablePreventFocusChange
        Me.SJLLocAll.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLLocAll.Dock = DockStyle.Fill
        Me.SJLLocAll.FocusedItem = Nothing
        Me.SJLLocAll.FocusedRow = Nothing
        Me.SJLLocAll.FocusFrameColor = SystemColors.GrayText
        Me.SJLLocAll.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLLocAll.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLLocAll.IconResource = Nothing
        Me.SJLLocAll.Location = New Point(393, 5)
        Me.SJLLocAll.Margin = New Padding(4, 5, 4, 5)
        Me.SJLLocAll.Name = "SJLLocAll"
        Me.SJLLocAll.RowPadding = 2
        Me.SJLLocAll.Size = New Size(382, 138)
        Me.SJLLocAll.TabIndex = 1
        '
        'tabSceneItems
        '
        Me.tabSceneItems.Controls.Add(Me.TableLayoutPanel1)
        Me.tabSceneItems.ForeColor = Color.Transparent
        Me.tabSceneItems.Location = New Point(4, 29)
        Me.tabSceneItems.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneItems.Name = "tabSceneItems"
        Me.tabSceneItems.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneItems.Size = New Size(783, 150)
        Me.tabSceneItems.TabIndex = 4
        Me.tabSceneItems.Tag = "Items"
        Me.tabSceneItems.Text = "Items"
        Me.tabSceneItems.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SJLItemsUsed, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SJLItemsAll, 1, 0)
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        Me.TableLayoutPanel1.Location = New Point(2, 1)
        Me.TableLayoutPanel1.Margin = New Padding(2, 1, 2, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New Size(779, 148)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'SJLItemsUsed
        '
        Me.SJLItemsUsed.AllowDrop = True
        Me.SJLItemsUsed.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLItemsUsed.Dock = DockStyle.Fill
        Me.SJLItemsUsed.FocusedItem = Nothing
        Me.SJLItemsUsed.FocusedRow = Nothing
        Me.SJLItemsUsed.FocusFrameColor = SystemColors.GrayText
        Me.SJLItemsUsed.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLItemsUsed.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLItemsUsed.IconResource = Nothing
        Me.SJLItemsUsed.Location = New Point(4, 5)
        Me.SJLItemsUsed.Margin = New Padding(4, 5, 4, 5)
        Me.SJLItemsUsed.Name = "SJLItemsUsed"
        Me.SJLItemsUsed.RowPadding = 2
        Me.SJLItemsUsed.Size = New Size(381, 138)
        Me.SJLItemsUsed.TabIndex = 0
        '
        'SJLItemsAll
        '
        Me.SJLItemsAll.AllowDrop = True
        Me.SJLItemsAll.ContextMenuStrip = Me.ctxSJLRC
        Me.SJLItemsAll.Dock = DockStyle.Fill
        Me.SJLItemsAll.FocusedItem = Nothing
        Me.SJLItemsAll.FocusedRow = Nothing
        Me.SJLItemsAll.FocusFrameColor = SystemColors.GrayText
        Me.SJLItemsAll.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLItemsAll.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLItemsAll.IconResource = Nothing
        Me.SJLItemsAll.Location = New Point(393, 5)
        Me.SJLItemsAll.Margin = New Padding(4, 5, 4, 5)
        Me.SJLItemsAll.Name = "SJLItemsAll"
        Me.SJLItemsAll.RowPadding = 2
        Me.SJLItemsAll.Size = New Size(382, 138)
        Me.SJLItemsAll.TabIndex = 1
        '
        'tabSceneNotes
        '
        Me.tabSceneNotes.Controls.Add(Me.txtSceneNotes)
        Me.tabSceneNotes.ForeColor = Color.Transparent
        Me.tabSceneNotes.Location = New Point(4, 29)
        Me.tabSceneNotes.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneNotes.Name = "tabSceneNotes"
        Me.tabSceneNotes.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneNotes.Size = New Size(783, 150)
        Me.tabSceneNotes.TabIndex = 6
        Me.tabSceneNotes.Tag = "Notes"
        Me.tabSceneNotes.Text = "Scene Notes"
        Me.tabSceneNotes.UseVisualStyleBackColor = True
        '
        'tabSceneGoals
        '
        Me.tabSceneGoals.Controls.Add(Me.cmdSaveGoals)
        Me.tabSceneGoals.Controls.Add(Me.TableLayoutGoals)
        Me.tabSceneGoals.ForeColor = Color.Transparent
        Me.tabSceneGoals.Location = New Point(4, 29)
        Me.tabSceneGoals.Margin = New Padding(2, 1, 2, 1)
        Me.tabSceneGoals.Name = "tabSceneGoals"
        Me.tabSceneGoals.Padding = New Padding(2, 1, 2, 1)
        Me.tabSceneGoals.Size = New Size(783, 150)
        Me.tabSceneGoals.TabIndex = 5
        Me.tabSceneGoals.Tag = "Goals"
        Me.tabSceneGoals.Text = "Goals"
        Me.tabSceneGoals.UseVisualStyleBackColor = True
        '
        'cmdSaveGoals
        '
        Me.cmdSaveGoals.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)
        Me.cmdSaveGoals.AutoSize = True
        Me.cmdSaveGoals.FlatStyle = FlatStyle.System
        Me.cmdSaveGoals.Location = New Point(658, 114)
        Me.cmdSaveGoals.Margin = New Padding(2, 1, 2, 1)
        Me.cmdSaveGoals.Name = "cmdSaveGoals"
        Me.cmdSaveGoals.Size = New Size(119, 30)
        Me.cmdSaveGoals.TabIndex = 42
        Me.cmdSaveGoals.Text = "Save"
        Me.cmdSaveGoals.UseVisualStyleBackColor = True
        '
        'TableLayoutGoals
        '
        Me.TableLayoutGoals.ColumnCount = 2
        Me.TableLayoutGoals.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 24.14487!))
        Me.TableLayoutGoals.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 75.85513!))
        Me.TableLayoutGoals.Controls.Add(Me.lblGoal, 0, 0)
        Me.TableLayoutGoals.Controls.Add(Me.txtOutcome, 1, 2)
        Me.TableLayoutGoals.Controls.Add(Me.txtConflict, 1, 1)
        Me.TableLayoutGoals.Controls.Add(Me.txtGoal, 1, 0)
        Me.TableLayoutGoals.Controls.Add(Me.lblConflict, 0, 1)
        Me.TableLayoutGoals.Controls.Add(Me.lblOutcome, 0, 2)
        Me.TableLayoutGoals.Dock = DockStyle.Top
        Me.TableLayoutGoals.Location = New Point(2, 1)
        Me.TableLayoutGoals.Margin = New Padding(0)
        Me.TableLayoutGoals.MinimumSize = New Size(0, 95)
        Me.TableLayoutGoals.Name = "TableLayoutGoals"
        Me.TableLayoutGoals.RowCount = 3
        Me.TableLayoutGoals.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333!))
        Me.TableLayoutGoals.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333!))
        Me.TableLayoutGoals.RowStyles.Add(New RowStyle(SizeType.Percent, 33.33333!))
        Me.TableLayoutGoals.Size = New Size(779, 95)
        Me.TableLayoutGoals.TabIndex = 41
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), ImageListStreamer)
        Me.ImageList1.TransparentColor = Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "viewpoint")
        Me.ImageList1.Images.SetKeyName(1, "item")
        Me.ImageList1.Images.SetKeyName(2, "location")
        Me.ImageList1.Images.SetKeyName(3, "character")
        Me.ImageList1.Images.SetKeyName(4, "todo")
        Me.ImageList1.Images.SetKeyName(5, "edit")
        Me.ImageList1.Images.SetKeyName(6, "outcome")
        Me.ImageList1.Images.SetKeyName(7, "conflict")
        Me.ImageList1.Images.SetKeyName(8, "goal")
        Me.ImageList1.Images.SetKeyName(9, "ico_Note_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(10, "ico_Outcome_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(11, "ico_Scene_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(12, "ico_Scene_Unused_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(13, "ico_ToDo_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(14, "ico_Trash_sml_16.png")
        Me.ImageList1.Images.SetKeyName(15, "ico_Unused_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(16, "ico_VP_sml_16.png")
        Me.ImageList1.Images.SetKeyName(17, "ico_YW5_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(18, "ico_YW6_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(19, "ico_YW7_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(20, "ico_Chapter_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(21, "ico_Chapter_Unused_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(22, "ico_Char_sml_16.png")
        Me.ImageList1.Images.SetKeyName(23, "ico_Conflict_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(24, "ico_Edit_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(25, "ico_Goal_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(26, "ico_HL_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(27, "ico_Info_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(28, "ico_Locked_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(29, "ico_Item_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(30, "ico_Location_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(31, "ico_Desc_Sml_16.png")
        Me.ImageList1.Images.SetKeyName(32, "New_form_Chapter_Sml.png")
        Me.ImageList1.Images.SetKeyName(33, "New_form_Char_Sml.png")
        Me.ImageList1.Images.SetKeyName(34, "New_form_Item_Sml.png")
        Me.ImageList1.Images.SetKeyName(35, "New_form_Location_Sml.png")
        Me.ImageList1.Images.SetKeyName(36, "New_form_Note_Sml.png")
        Me.ImageList1.Images.SetKeyName(37, "New_form_Scene_Sml.png")
        Me.ImageList1.Images.SetKeyName(38, "New_form_Todo_Sml.png")
        Me.ImageList1.Images.SetKeyName(39, "New_form_VP_Sml.png")
        Me.ImageList1.Images.SetKeyName(40, "New_Ico_Blank_Sml.png")
        Me.ImageList1.Images.SetKeyName(41, "New_Ico_Chapter_Sml.png")
        Me.ImageList1.Images.SetKeyName(42, "New_Ico_Chapter_Unused_Sml.png")
        Me.ImageList1.Images.SetKeyName(43, "New_Ico_Char_Secondary_Sml.png")
        Me.ImageList1.Images.SetKeyName(44, "New_Ico_Char_VP_Sml.png")
        Me.ImageList1.Images.SetKeyName(45, "New_Ico_Conflict_Blank_Sml.png")
        Me.ImageList1.Images.SetKeyName(46, "New_Ico_Conflict_Sml.png")
        Me.ImageList1.Images.SetKeyName(47, "New_Ico_Desk_Sml.png")
        Me.ImageList1.Images.SetKeyName(48, "New_Ico_Edit_Sml.png")
        Me.ImageList1.Images.SetKeyName(49, "New_Ico_Floppy_Sml.png")
        Me.ImageList1.Images.SetKeyName(50, "New_Ico_Goal_Blank_Sml.png")
        Me.ImageList1.Images.SetKeyName(51, "New_Ico_Goal_Sml.png")
        Me.ImageList1.Images.SetKeyName(52, "New_Ico_I_Sml.png")
        Me.ImageList1.Images.SetKeyName(53, "New_Ico_Item_Sml.png")
        Me.ImageList1.Images.SetKeyName(54, "New_Ico_Knife_Sml.png")
        Me.ImageList1.Images.SetKeyName(55, "New_Ico_Location_Sml.png")
        Me.ImageList1.Images.SetKeyName(56, "New_Ico_Lock_Sml.png")
        Me.ImageList1.Images.SetKeyName(57, "New_Ico_Note_Sml.png")
        Me.ImageList1.Images.SetKeyName(58, "New_Ico_Notepad_Sml.png")
        Me.ImageList1.Images.SetKeyName(59, "New_Ico_Outcome_Blank_Sml.png")
        Me.ImageList1.Images.SetKeyName(60, "New_Ico_Outcome_Sml.png")
        Me.ImageList1.Images.SetKeyName(61, "New_Ico_Scene_Sml.png")
        Me.ImageList1.Images.SetKeyName(62, "New_Ico_Scene_Unused_Sml.png")
        Me.ImageList1.Images.SetKeyName(63, "New_Ico_Semaphore_Sml.png")
        Me.ImageList1.Images.SetKeyName(64, "New_Ico_T_Sml.png")
        Me.ImageList1.Images.SetKeyName(65, "New_Ico_Todo_Sml.png")
        Me.ImageList1.Images.SetKeyName(66, "New_Ico_Unused_Sml.png")
        '
        'ctxAllListsRCOLD
        '
        Me.ctxAllListsRCOLD.ImageScalingSize = New Size(20, 20)
        Me.ctxAllListsRCOLD.Items.AddRange(New ToolStripItem() {Me.ctxAddToAllSel, Me.ctxRemoveFromAllSel, Me.ToolStripSeparator18, Me.tsmAddNewItem, Me.ctxCopySceneThings2, Me.ctxPasteSceneThings2})
        Me.ctxAllListsRCOLD.Name = "ctxAllCharRC"
        Me.ctxAllListsRCOLD.Size = New Size(306, 140)
        '
        'ctxAddToAllSel
        '
        Me.ctxAddToAllSel.Name = "ctxAddToAllSel"
        Me.ctxAddToAllSel.Size = New Size(305, 26)
        Me.ctxAddToAllSel.Text = "Add to all selected scenes"
        '
        'ctxRemoveFromAllSel
        '
        Me.ctxRemoveFromAllSel.Name = "ctxRemoveFromAllSel"
        Me.ctxRemoveFromAllSel.Size = New Size(305, 26)
        Me.ctxRemoveFromAllSel.Text = "Remove from all selected scenes"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New Size(302, 6)
        '
        'tsmAddNewItem
        '
        Me.tsmAddNewItem.Name = "tsmAddNewItem"
        Me.tsmAddNewItem.Size = New Size(305, 26)
        Me.tsmAddNewItem.Text = "Add new"
        '
        'ctxCopySceneThings2
        '
        Me.ctxCopySceneThings2.Name = "ctxCopySceneThings2"
        Me.ctxCopySceneThings2.Size = New Size(305, 26)
        Me.ctxCopySceneThings2.Text = "Copy"
        '
        'ctxPasteSceneThings2
        '
        Me.ctxPasteSceneThings2.Name = "ctxPasteSceneThings2"
        Me.ctxPasteSceneThings2.Size = New Size(305, 26)
        Me.ctxPasteSceneThings2.Text = "Paste to project"
        '
        'ctxListsRCOLD
        '
        Me.ctxListsRCOLD.ImageScalingSize = New Size(20, 20)
        Me.ctxListsRCOLD.Items.AddRange(New ToolStripItem() {Me.ctxSetVP, Me.ctxRemoveFromScene, Me.ToolStripSeparator4, Me.ctxEditListItem, Me.AddNewToolStripMenuItem, Me.ToolStripSeparator42, Me.ctxCopySceneThings, Me.ctxPasteSceneThings})
        Me.ctxListsRCOLD.Name = "ctxCharRC"
        Me.ctxListsRCOLD.Size = New Size(236, 172)
        '
        'ctxSetVP
        '
        Me.ctxSetVP.Name = "ctxSetVP"
        Me.ctxSetVP.Size = New Size(235, 26)
        Me.ctxSetVP.Text = "Set as viewpoint"
        '
        'ctxRemoveFromScene
        '
        Me.ctxRemoveFromScene.Name = "ctxRemoveFromScene"
        Me.ctxRemoveFromScene.Size = New Size(235, 26)
        Me.ctxRemoveFromScene.Text = "Remove from scene(s)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New Size(232, 6)
        '
        'ctxEditListItem
        '
        Me.ctxEditListItem.Name = "ctxEditListItem"
        Me.ctxEditListItem.Size = New Size(235, 26)
        Me.ctxEditListItem.Text = "Edit"
        '
        'AddNewToolStripMenuItem
        '
        Me.AddNewToolStripMenuItem.Name = "AddNewToolStripMenuItem"
        Me.AddNewToolStripMenuItem.Size = New Size(235, 26)
        Me.AddNewToolStripMenuItem.Text = "Add new"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New Size(232, 6)
        '
        'ctxCopySceneThings
        '
        Me.ctxCopySceneThings.Name = "ctxCopySceneThings"
        Me.ctxCopySceneThings.Size = New Size(235, 26)
        Me.ctxCopySceneThings.Text = "Copy"
        '
        'ctxPasteSceneThings
        '
        Me.ctxPasteSceneThings.Name = "ctxPasteSceneThings"
        Me.ctxPasteSceneThings.Size = New Size(235, 26)
        Me.ctxPasteSceneThings.Text = "Paste to project"
        '
        'MainMenu1
        '
        Me.MainMenu1.ImageScalingSize = New Size(20, 20)
        Me.MainMenu1.Items.AddRange(New ToolStripItem() {Me.mnuProject, Me.mnuPrint, Me.mnuSearch, Me.mnuChapters, Me.mnuScene, Me.mnuChar, Me.mnuLocations, Me.mnuItems, Me.mnuTools, Me.mnuLocalise, Me.mnuHelp})
        Me.MainMenu1.Location = New Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Padding = New Padding(7, 1, 0, 1)
        Me.MainMenu1.Size = New Size(1129, 27)
        Me.MainMenu1.TabIndex = 42
        '
        'mnuProject
        '
        Me.mnuProject.DropDownItems.AddRange(New ToolStripItem() {Me.mnuNewProj, Me.mnuProjectWizard, Me.pbarcreatetext, Me.mnuLoadProj, Me.OpenProjectFolderToolStripMenuItem, Me.mnuOpenRecent, Me.ImportFileToolStripMenuItem, Me.ImportDataToolStripMenuItem, Me.ApplyOutlineToolStripMenuItem, Me.pbart, Me.mnuPrintProject, Me.ToolStripSeparator25, Me.mnuSaveProj, Me.mnuSaveAs, Me.mnuExportProj, Me.ExportSelectedScenesToolStripMenuItem, Me.mnuExportData, Me.pbarm, Me.mnuCloseProject, Me.mnubar33, Me.tsmLoadPrevProject, Me.DisableDragOperationsToolStripMenuItem, Me.mnuSettings, Me.ToolStripSeparator7, Me.mnuConfirmExit})
        Me.mnuProject.Name = "mnuProject"
        Me.mnuProject.Size = New Size(70, 25)
        Me.mnuProject.Text = "Project"
        '
        'mnuNewProj
        '
        Me.mnuNewProj.Name = "mnuNewProj"
        Me.mnuNewProj.Size = New Size(305, 26)
        Me.mnuNewProj.Text = "Create Empty Project"
        '
        'mnuProjectWizard
        '
        Me.mnuProjectWizard.Name = "mnuProjectWizard"
        Me.mnuProjectWizard.Size = New Size(305, 26)
        Me.mnuProjectWizard.Text = "New Project Wizard"
        '
        'pbarcreatetext
        '
        Me.pbarcreatetext.Name = "pbarcreatetext"
        Me.pbarcreatetext.Size = New Size(302, 6)
        '
        'mnuLoadProj
        '
        Me.mnuLoadProj.Name = "mnuLoadProj"
        Me.mnuLoadProj.Size = New Size(305, 26)
        Me.mnuLoadProj.Text = "Open Project"
        '
        'OpenProjectFolderToolStripMenuItem
        '
        Me.OpenProjectFolderToolStripMenuItem.Name = "OpenProjectFolderToolStripMenuItem"
        Me.OpenProjectFolderToolStripMenuItem.Size = New Size(305, 26)
        Me.OpenProjectFolderToolStripMenuItem.Text = "Open Project Folder"
        '
        'mnuOpenRecent
        '
        Me.mnuOpenRecent.Name = "mnuOpenRecent"
        Me.mnuOpenRecent.Size = New Size(305, 26)
        Me.mnuOpenRecent.Text = "Recent Projects"
        '
        'ImportFileToolStripMenuItem
        '
        Me.ImportFileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuImportProject, Me.mnuImportSceneFile, Me.ToolStripSeparator6, Me.mnuImportyWriter2, Me.mnuImportyWriter3, Me.mnuImportyWriter4})
        Me.ImportFileToolStripMenuItem.Name = "ImportFileToolStripMenuItem"
        Me.ImportFileToolStripMenuItem.Size = New Size(305, 26)
        Me.ImportFileToolStripMenuItem.Text = "Import into new project"
        '
        'mnuImportProject
        '
        Me.mnuImportProject.Name = "mnuImportProject"
        Me.mnuImportProject.Size = New Size(382, 26)
        Me.mnuImportProject.Text = "Import a work in progress"
        Me.mnuImportProject.ToolTipText = "Import an RTF or TXT file with chapter headings and scenes separated by '* * *'"
        '
        'mnuImportSceneFile
        '
        Me.mnuImportSceneFile.Name = "mnuImportSceneFile"
        Me.mnuImportSceneFile.Size = New Size(382, 26)
        Me.mnuImportSceneFile.Text = "Convert an outline into chapters and scenes"
        Me.mnuImportSceneFile.ToolTipText = "One paragraph per scene. First sentence is the scene title, the rest is the desc" &
    "ription."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New Size(379, 6)
        '
        'mnuImportyWriter2
        '
        Me.mnuImportyWriter2.Name = "mnuImportyWriter2"
        Me.mnuImportyWriter2.Size = New Size(382, 26)
        Me.mnuImportyWriter2.Text = "Import yWriter2 Project"
        '
        'mnuImportyWriter3
        '
        Me.mnuImportyWriter3.Name = "mnuImportyWriter3"
        Me.mnuImportyWriter3.Size = New Size(382, 26)
        Me.mnuImportyWriter3.Text = "Import yWriter3 Project"
        '
        'mnuImportyWriter4
        '
        Me.mnuImportyWriter4.Name = "mnuImportyWriter4"
        Me.mnuImportyWriter4.Size = New Size(382, 26)
        Me.mnuImportyWriter4.Text = "Import yWriter4 Project"
        '
        'ImportDataToolStripMenuItem
        '
        Me.ImportDataToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ScenesToolStripMenuItem, Me.ImportCharactersToolStripMenuItem, Me.ImportLocationsToolStripMenuItem, Me.ImportItemsToolStripMenuItem, Me.ToolStripSeparator16, Me.AppendYWriter5ProjectToolStripMenuItem})
        Me.ImportDataToolStripMenuItem.Name = "ImportDataToolStripMenuItem"
        Me.ImportDataToolStripMenuItem.Size = New Size(305, 26)
        Me.ImportDataToolStripMenuItem.Text = "Import into current project"
        '
        'ScenesToolStripMenuItem
        '
        Me.ScenesToolStripMenuItem.Name = "ScenesToolStripMenuItem"
        Me.ScenesToolStripMenuItem.Size = New Size(242, 26)
        Me.ScenesToolStripMenuItem.Text = "Scenes (RTF/TXT files)"
        Me.ScenesToolStripMenuItem.ToolTipText = "Read one or more TXT or RTF files into the selected chapter as new scenes"
        '
        'ImportCharactersToolStripMenuItem
        '
        Me.ImportCharactersToolStripMenuItem.Name = "ImportCharactersToolStripMenuItem"
        Me.ImportCharactersToolStripMenuItem.Size = New Size(242, 26)
        Me.ImportCharactersToolStripMenuItem.Text = "Characters"
        Me.ImportCharactersToolStripMenuItem.ToolTipText = "Imports a yWriter 5 character export file"
        '
        'ImportLocationsToolStripMenuItem
        '
        Me.ImportLocationsToolStripMenuItem.Name = "ImportLocationsToolStripMenuItem"
        Me.ImportLocationsToolStripMenuItem.Size = New Size(242, 26)
        Me.ImportLocationsToolStripMenuItem.Text = "Locations"
        Me.ImportLocationsToolStripMenuItem.ToolTipText = "Imports a yWriter 5 location export file"
        '
        'ImportItemsToolStripMenuItem
        '
        Me.ImportItemsToolStripMenuItem.Name = "ImportItemsToolStripMenuItem"
        Me.ImportItemsToolStripMenuItem.Size = New Size(242, 26)
        Me.ImportItemsToolStripMenuItem.Text = "Items"
        Me.ImportItemsToolStripMenuItem.ToolTipText = "Imports a yWriter 5 items export file"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New Size(239, 6)
        '
        'AppendYWriter5ProjectToolStripMenuItem
        '
        Me.AppendYWriter5ProjectToolStripMenuItem.Name = "AppendYWriter5ProjectToolStripMenuItem"
        Me.AppendYWriter5ProjectToolStripMenuItem.Size = New Size(242, 26)
        Me.AppendYWriter5ProjectToolStripMenuItem.Text = "Append yWriter project"
        Me.AppendYWriter5ProjectToolStripMenuItem.ToolTipText = "Appends another yWriter 5 project to this one"
        '
        'ApplyOutlineToolStripMenuItem
        '
        Me.ApplyOutlineToolStripMenuItem.Name = "ApplyOutlineToolStripMenuItem"
        Me.ApplyOutlineToolStripMenuItem.Size = New Size(305, 26)
        Me.ApplyOutlineToolStripMenuItem.Text = "Apply Outline"
        '
        'pbart
        '
        Me.pbart.Name = "pbart"
        Me.pbart.Size = New Size(302, 6)
        '
        'mnuPrintProject
        '
        Me.mnuPrintProject.Name = "mnuPrintProject"
        Me.mnuPrintProject.Size = New Size(305, 26)
        Me.mnuPrintProject.Text = "Print Project"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New Size(302, 6)
        '
        'mnuSaveProj
        '
        Me.mnuSaveProj.Name = "mnuSaveProj"
        Me.mnuSaveProj.Size = New Size(305, 26)
        Me.mnuSaveProj.Text = "Save Project"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New Size(305, 26)
        Me.mnuSaveAs.Text = "Where is 'Save As'?"
        '
        'mnuExportProj
        '
        Me.mnuExportProj.DropDownItems.AddRange(New ToolStripItem() {Me.mnuExportHTML, Me.mnuCombineFiles, Me.ToTextIndividualScenesToolStripMenuItem, Me.mnuExportToRTF, Me.tsmExportRTFChapters, Me.tsmToDocX, Me.ToolStripSeparator29, Me.tsbExportToLaTeX, Me.LaTeXHelpToolStripMenuItem, Me.ToolStripSeparator30, Me.tsmExportToEpubNew, Me.ToEbookToolStripMenuItem, Me.ToEbooktoChaptersToolStripMenuItem, Me.ToEbookchaptersBodyOnlyToolStripMenuItem, Me.EbookHelpToolStripMenuItem, Me.mnuExportNano, Me.mnuExportOutline, Me.mnuSaveSynopsis, Me.mnuExportTimeline, Me.mnuExportDesc, Me.ToolStripSeparator31, Me.EditCustomExportersToolStripMenuItem})
        Me.mnuExportProj.Name = "mnuExportProj"
        Me.mnuExportProj.Size = New Size(305, 26)
        Me.mnuExportProj.Text = "Export Project..."
        '
        'mnuExportHTML
        '
        Me.mnuExportHTML.Name = "mnuExportHTML"
        Me.mnuExportHTML.Size = New Size(324, 26)
        Me.mnuExportHTML.Text = "to HTML"
        '
        'mnuCombineFiles
        '
        Me.mnuCombineFiles.Name = "mnuCombineFiles"
        Me.mnuCombineFiles.Size = New Size(324, 26)
        Me.mnuCombineFiles.Text = "to Text"
        '
        'ToTextIndividualScenesToolStripMenuItem
        '
        Me.ToTextIndividualScenesToolStripMenuItem.Name = "ToTextIndividualScenesToolStripMenuItem"
        Me.ToTextIndividualScenesToolStripMenuItem.Size = New Size(324, 26)
        Me.ToTextIndividualScenesToolStripMenuItem.Text = "To Text (Individual scenes)"
        '
        'mnuExportToRTF
        '
        Me.mnuExportToRTF.Name = "mnuExportToRTF"
        Me.mnuExportToRTF.Size = New Size(324, 26)
        Me.mnuExportToRTF.Text = "to RTF"
        '
        'tsmExportRTFChapters
        '
        Me.tsmExportRTFChapters.Name = "tsmExportRTFChapters"
        Me.tsmExportRTFChapters.Size = New Size(324, 26)
        Me.tsmExportRTFChapters.Text = "to RTF (One file per chapter)"
        '
        'tsmToDocX
        '
        Me.tsmToDocX.Name = "tsmToDocX"
        Me.tsmToDocX.Size = New Size(324, 26)
        Me.tsmToDocX.Text = "to DocX"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New Size(321, 6)
        '
        'tsbExportToLaTeX
        '
        Me.tsbExportToLaTeX.Name = "tsbExportToLaTeX"
        Me.tsbExportToLaTeX.Size = New Size(324, 26)
        Me.tsbExportToLaTeX.Text = "to LaTeX"
        '
        'LaTeXHelpToolStripMenuItem
        '
        Me.LaTeXHelpToolStripMenuItem.Name = "LaTeXHelpToolStripMenuItem"
        Me.LaTeXHelpToolStripMenuItem.Size = New Size(324, 26)
        Me.LaTeXHelpToolStripMenuItem.Text = "... LaTeX help"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New Size(321, 6)
        '
        'tsmExportToEpubNew
        '
        Me.tsmExportToEpubNew.Name = "tsmExportToEpubNew"
        Me.tsmExportToEpubNew.Size = New Size(324, 26)
        Me.tsmExportToEpubNew.Text = "to epub (direct export)"
        '
        'ToEbookToolStripMenuItem
        '
        Me.ToEbookToolStripMenuItem.Name = "ToEbookToolStripMenuItem"
        Me.ToEbookToolStripMenuItem.Size = New Size(324, 26)
        Me.ToEbookToolStripMenuItem.Text = "to epub/mobi (using Calibre)"
        Me.ToEbookToolStripMenuItem.ToolTipText = "Creates one html file per chapter plus an index file. Suitable for importing into" &
    " Calibre."
        '
        'ToEbooktoChaptersToolStripMenuItem
        '
        Me.ToEbooktoChaptersToolStripMenuItem.Name = "ToEbooktoChaptersToolStripMenuItem"
        Me.ToEbooktoChaptersToolStripMenuItem.Size = New Size(324, 26)
        Me.ToEbooktoChaptersToolStripMenuItem.Text = "to epub/mobi (chapters)"
        '
        'ToEbookchaptersBodyOnlyToolStripMenuItem
        '
        Me.ToEbookchaptersBodyOnlyToolStripMenuItem.Name = "ToEbookchaptersBodyOnlyToolStripMenuItem"
        Me.ToEbookchaptersBodyOnlyToolStripMenuItem.Size = New Size(324, 26)
        Me.ToEbookchaptersBodyOnlyToolStripMenuItem.Text = "to epub/mobi (chapters, body only)"
        '
        'EbookHelpToolStripMenuItem
        '
        Me.EbookHelpToolStripMenuItem.Name = "EbookHelpToolStripMenuItem"
        Me.EbookHelpToolStripMenuItem.Size = New Size(324, 26)
        Me.EbookHelpToolStripMenuItem.Text = "... ebook help"
        '
        'mnuExportNano
        '
        Me.mnuExportNano.Name = "mnuExportNano"
        Me.mnuExportNano.Size = New Size(324, 26)
        Me.mnuExportNano.Text = "to Nanowrimo Obfuscated Text"
        '
        'mnuExportOutline
        '
        Me.mnuExportOutline.Name = "mnuExportOutline"
        Me.mnuExportOutline.Size = New Size(324, 26)
        Me.mnuExportOutline.Text = "Outline"
        '
        'mnuSaveSynopsis
        '
        Me.mnuSaveSynopsis.Name = "mnuSaveSynopsis"
        Me.mnuSaveSynopsis.Size = New Size(324, 26)
        Me.mnuSaveSynopsis.Text = "Synopsis"
        '
        'mnuExportTimeline
        '
        Me.mnuExportTimeline.Name = "mnuExportTimeline"
        Me.mnuExportTimeline.Size = New Size(324, 26)
        Me.mnuExportTimeline.Text = "Synopsis with HTML Timeline"
        '
        'mnuExportDesc
        '
        Me.mnuExportDesc.Name = "mnuExportDesc"
        Me.mnuExportDesc.Size = New Size(324, 26)
        Me.mnuExportDesc.Text = "Scene descriptions"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New Size(321, 6)
        '
        'EditCustomExportersToolStripMenuItem
        '
        Me.EditCustomExportersToolStripMenuItem.Name = "EditCustomExportersToolStripMenuItem"
        Me.EditCustomExportersToolStripMenuItem.Size = New Size(324, 26)
        Me.EditCustomExportersToolStripMenuItem.Text = "Edit Custom Exports"
        '
        'ExportSelectedScenesToolStripMenuItem
        '
        Me.ExportSelectedScenesToolStripMenuItem.Name = "ExportSelectedScenesToolStripMenuItem"
        Me.ExportSelectedScenesToolStripMenuItem.Size = New Size(305, 26)
        Me.ExportSelectedScenesToolStripMenuItem.Text = "Export Selected Scene(s)"
        Me.ExportSelectedScenesToolStripMenuItem.Visible = False
        '
        'mnuExportData
        '
        Me.mnuExportData.DropDownItems.AddRange(New ToolStripItem() {Me.tsmExportChar, Me.tsmExportLocations, Me.tsmExportItems, Me.ToolStripSeparator32, Me.ProjectNotesToolStripMenuItem})
        Me.mnuExportData.Name = "mnuExportData"
        Me.mnuExportData.Size = New Size(305, 26)
        Me.mnuExportData.Text = "Export Data"
        '
        'tsmExportChar
        '
        Me.tsmExportChar.Name = "tsmExportChar"
        Me.tsmExportChar.Size = New Size(173, 26)
        Me.tsmExportChar.Text = "Characters"
        '
        'tsmExportLocations
        '
        Me.tsmExportLocations.Name = "tsmExportLocations"
        Me.tsmExportLocations.Size = New Size(173, 26)
        Me.tsmExportLocations.Text = "Locations"
        '
        'tsmExportItems
        '
        Me.tsmExportItems.Name = "tsmExportItems"
        Me.tsmExportItems.Size = New Size(173, 26)
        Me.tsmExportItems.Text = "Items"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New Size(170, 6)
        '
        'ProjectNotesToolStripMenuItem
        '
        Me.ProjectNotesToolStripMenuItem.Name = "ProjectNotesToolStripMenuItem"
        Me.ProjectNotesToolStripMenuItem.Size = New Size(173, 26)
        Me.ProjectNotesToolStripMenuItem.Text = "Project Notes"
        '
        'pbarm
        '
        Me.pbarm.Name = "pbarm"
        Me.pbarm.Size = New Size(302, 6)
        '
        'mnuCloseProject
        '
        Me.mnuCloseProject.Name = "mnuCloseProject"
        Me.mnuCloseProject.Size = New Size(305, 26)
        Me.mnuCloseProject.Text = "Close Project"
        '
        'mnubar33
        '
        Me.mnubar33.Name = "mnubar33"
        Me.mnubar33.Size = New Size(302, 6)
        '
        'tsmLoadPrevProject
        '
        Me.tsmLoadPrevProject.Checked = True
        Me.tsmLoadPrevProject.CheckState = CheckState.Checked
        Me.tsmLoadPrevProject.Name = "tsmLoadPrevProject"
        Me.tsmLoadPrevProject.Size = New Size(305, 26)
        Me.tsmLoadPrevProject.Text = "Load previous project on startup"
        '
        'DisableDragOperationsToolStripMenuItem
        '
        Me.DisableDragOperationsToolStripMenuItem.Name = "DisableDragOperationsToolStripMenuItem"
        Me.DisableDragOperationsToolStripMenuItem.Size = New Size(305, 26)
        Me.DisableDragOperationsToolStripMenuItem.Text = "Disable drag operations"
        Me.DisableDragOperationsToolStripMenuItem.ToolTipText = "Use for completed projects to prevent accidental changes"
        '
        'mnuSettings
        '
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New Size(305, 26)
        Me.mnuSettings.Text = "Project Settings"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New Size(302, 6)
        '
        'mnuConfirmExit
        '
        Me.mnuConfirmExit.Name = "mnuConfirmExit"
        Me.mnuConfirmExit.Size = New Size(305, 26)
        Me.mnuConfirmExit.Text = "Exit"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintWorkSched, Me.SynopsisToolStripMenuItem, Me.ToolStripSeparator15, Me.mnuDailyWritingTargetToolStripMenuItem, Me.OneDayWritingWorksheetToolStripMenuItem, Me.SetReportWidthToolStripMenuItem})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New Size(76, 25)
        Me.mnuPrint.Text = "Reports"
        '
        'mnuPrintWorkSched
        '
        Me.mnuPrintWorkSched.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintOnStatus0, Me.mnuPrintOnStatus1, Me.mnuPrintOnStatus2, Me.mnuPrintOnStatus3, Me.mnuPrintOnStatus4})
        Me.mnuPrintWorkSched.Name = "mnuPrintWorkSched"
        Me.mnuPrintWorkSched.Size = New Size(267, 26)
        Me.mnuPrintWorkSched.Text = "Work Schedule"
        '
        'mnuPrintOnStatus0
        '
        Me.mnuPrintOnStatus0.Name = "mnuPrintOnStatus0"
        Me.mnuPrintOnStatus0.Size = New Size(171, 26)
        Me.mnuPrintOnStatus0.Tag = "0"
        Me.mnuPrintOnStatus0.Text = "Complete"
        '
        'mnuPrintOnStatus1
        '
        Me.mnuPrintOnStatus1.Name = "mnuPrintOnStatus1"
        Me.mnuPrintOnStatus1.Size = New Size(171, 26)
        Me.mnuPrintOnStatus1.Tag = "1"
        Me.mnuPrintOnStatus1.Text = "Outline only"
        '
        'mnuPrintOnStatus2
        '
        Me.mnuPrintOnStatus2.Name = "mnuPrintOnStatus2"
        Me.mnuPrintOnStatus2.Size = New Size(171, 26)
        Me.mnuPrintOnStatus2.Tag = "2"
        Me.mnuPrintOnStatus2.Text = "Draft only"
        '
        'mnuPrintOnStatus3
        '
        Me.mnuPrintOnStatus3.Name = "mnuPrintOnStatus3"
        Me.mnuPrintOnStatus3.Size = New Size(171, 26)
        Me.mnuPrintOnStatus3.Tag = "3"
        Me.mnuPrintOnStatus3.Text = "1st Edit only"
        '
        'mnuPrintOnStatus4
        '
        Me.mnuPrintOnStatus4.Name = "mnuPrintOnStatus4"
        Me.mnuPrintOnStatus4.Size = New Size(171, 26)
        Me.mnuPrintOnStatus4.Tag = "4"
        Me.mnuPrintOnStatus4.Text = "2nd Edit only"
        '
        'SynopsisToolStripMenuItem
        '
        Me.SynopsisToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintSummary, Me.mnuPrintSynopsis, Me.mnuPrintFullSynopsis, Me.mnuSelectedHighlights})
        Me.SynopsisToolStripMenuItem.Name = "SynopsisToolStripMenuItem"
        Me.SynopsisToolStripMenuItem.Size = New Size(267, 26)
        Me.SynopsisToolStripMenuItem.Text = "Synopsis"
        '
        'mnuPrintSummary
        '
        Me.mnuPrintSummary.Name = "mnuPrintSummary"
        Me.mnuPrintSummary.Size = New Size(358, 26)
        Me.mnuPrintSummary.Text = "Summary (Short scene descriptions)"
        '
        'mnuPrintSynopsis
        '
        Me.mnuPrintSynopsis.Name = "mnuPrintSynopsis"
        Me.mnuPrintSynopsis.Size = New Size(358, 26)
        Me.mnuPrintSynopsis.Text = "Brief Synopsis (Long scene descriptions)"
        '
        'mnuPrintFullSynopsis
        '
        Me.mnuPrintFullSynopsis.Name = "mnuPrintFullSynopsis"
        Me.mnuPrintFullSynopsis.Size = New Size(358, 26)
        Me.mnuPrintFullSynopsis.Text = "Full Synopsis (Both descriptions)"
        '
        'mnuSelectedHighlights
        '
        Me.mnuSelectedHighlights.Name = "mnuSelectedHighlights"
        Me.mnuSelectedHighlights.Size = New Size(358, 26)
        Me.mnuSelectedHighlights.Text = "Selected Highlights"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New Size(264, 6)
        '
        'mnuDailyWritingTargetToolStripMenuItem
        '
        Me.mnuDailyWritingTargetToolStripMenuItem.Name = "mnuDailyWritingTargetToolStripMenuItem"
        Me.mnuDailyWritingTargetToolStripMenuItem.Size = New Size(267, 26)
        Me.mnuDailyWritingTargetToolStripMenuItem.Text = "Daily Writing Target"
        '
        'OneDayWritingWorksheetToolStripMenuItem
        '
        Me.OneDayWritingWorksheetToolStripMenuItem.Name = "OneDayWritingWorksheetToolStripMenuItem"
        Me.OneDayWritingWorksheetToolStripMenuItem.Size = New Size(267, 26)
        Me.OneDayWritingWorksheetToolStripMenuItem.Text = "One day writing worksheet"
        Me.OneDayWritingWorksheetToolStripMenuItem.ToolTipText = "Prints a generic writing worksheet"
        '
        'SetReportWidthToolStripMenuItem
        '
        Me.SetReportWidthToolStripMenuItem.Name = "SetReportWidthToolStripMenuItem"
        Me.SetReportWidthToolStripMenuItem.Size = New Size(267, 26)
        Me.SetReportWidthToolStripMenuItem.Text = "Set report width"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New ToolStripItem() {Me.ToolStripItemFind, Me.ToolStripItemFindNext, Me.ToolStripItemFindPrev, Me.mnubar3, Me.mnuGlobalReplace, Me.pbarxz, Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem, Me.mnuNull})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New Size(69, 25)
        Me.mnuSearch.Text = "Search"
        '
        'ToolStripItemFind
        '
        Me.ToolStripItemFind.Name = "ToolStripItemFind"
        Me.ToolStripItemFind.Size = New Size(302, 26)
        Me.ToolStripItemFind.Text = "Find (Ctrl-F)"
        '
        'ToolStripItemFindNext
        '
        Me.ToolStripItemFindNext.Name = "ToolStripItemFindNext"
        Me.ToolStripItemFindNext.Size = New Size(302, 26)
        Me.ToolStripItemFindNext.Text = "Find Next (F3)"
        '
        'ToolStripItemFindPrev
        '
        Me.ToolStripItemFindPrev.Name = "ToolStripItemFindPrev"
        Me.ToolStripItemFindPrev.Size = New Size(302, 26)
        Me.ToolStripItemFindPrev.Text = "Find Previous (Shift-F3)"
        '
        'mnubar3
        '
        Me.mnubar3.Name = "mnubar3"
        Me.mnubar3.Size = New Size(299, 6)
        '
        'mnuGlobalReplace
        '
        Me.mnuGlobalReplace.Name = "mnuGlobalReplace"
        Me.mnuGlobalReplace.Size = New Size(302, 26)
        Me.mnuGlobalReplace.Text = "Global Search and Replace"
        '
        'pbarxz
        '
        Me.pbarxz.Name = "pbarxz"
        Me.pbarxz.Size = New Size(299, 6)
        '
        'NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem
        '
        Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.Name = "NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem"
        Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.Size = New Size(302, 26)
        Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.Text = "Find mismatched double quotes"
        Me.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.ToolTipText = "Highlights next scene where there's a mismatch in the number of double quotes"
        '
        'mnuNull
        '
        Me.mnuNull.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPredefined, Me.mnuUD, Me.UseF3ToFindNext, Me.UseF5ToSwapForReplacementToolStripMenuItem})
        Me.mnuNull.Name = "mnuNull"
        Me.mnuNull.Size = New Size(302, 26)
        Me.mnuNull.Text = "Find 'Problem Words'"
        '
        'mnuPredefined
        '
        Me.mnuPredefined.DropDownItems.AddRange(New ToolStripItem() {Me.mnuFindAs, Me.mnuFindLy, Me.mnuFindIng, Me.mnuFindThen, Me.mnuFindTurned, Me.mnuFindGlanced, Me.mnuFindMuttered, Me.mnuFindSuddenly, Me.mnuFindLooked, Me.ToolStripSeparator28, Me.DuplicateWordsToolStripMenuItem})
        Me.mnuPredefined.Name = "mnuPredefined"
        Me.mnuPredefined.Size = New Size(299, 26)
        Me.mnuPredefined.Text = "Predefined"
        '
        'mnuFindAs
        '
        Me.mnuFindAs.Name = "mnuFindAs"
        Me.mnuFindAs.Size = New Size(194, 26)
        Me.mnuFindAs.Text = "Find "". As """
        '
        'mnuFindLy
        '
        Me.mnuFindLy.Name = "mnuFindLy"
        Me.mnuFindLy.Size = New Size(194, 26)
        Me.mnuFindLy.Text = "Find ""ly """
        '
        'mnuFindIng
        '
        Me.mnuFindIng.Name = "mnuFindIng"
        Me.mnuFindIng.Size = New Size(194, 26)
        Me.mnuFindIng.Text = "Find ""ing """
        '
        'mnuFindThen
        '
        Me.mnuFindThen.Name = "mnuFindThen"
        Me.mnuFindThen.Size = New Size(194, 26)
        Me.mnuFindThen.Text = "Find "" then """
        '
        'mnuFindTurned
        '
        Me.mnuFindTurned.Name = "mnuFindTurned"
        Me.mnuFindTurned.Size = New Size(194, 26)
        Me.mnuFindTurned.Text = "Find "" turned"""
        '
        'mnuFindGlanced
        '
        Me.mnuFindGlanced.Name = "mnuFindGlanced"
        Me.mnuFindGlanced.Size = New Size(194, 26)
        Me.mnuFindGlanced.Text = "Find "" glanced"""
        '
        'mnuFindMuttered
        '
        Me.mnuFindMuttered.Name = "mnuFindMuttered"
        Me.mnuFindMuttered.Size = New Size(194, 26)
        Me.mnuFindMuttered.Text = "Find "" muttered"""
        '
        'mnuFindSuddenly
        '
        Me.mnuFindSuddenly.Name = "mnuFindSuddenly"
        Me.mnuFindSuddenly.Size = New Size(194, 26)
        Me.mnuFindSuddenly.Text = "Find ""Suddenly"""
        '
        'mnuFindLooked
        '
        Me.mnuFindLooked.Name = "mnuFindLooked"
        Me.mnuFindLooked.Size = New Size(194, 26)
        Me.mnuFindLooked.Text = "Find ""looked"""
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New Size(191, 6)
        '
        'DuplicateWordsToolStripMenuItem
        '
        Me.DuplicateWordsToolStripMenuItem.Name = "DuplicateWordsToolStripMenuItem"
        Me.DuplicateWordsToolStripMenuItem.Size = New Size(194, 26)
        Me.DuplicateWordsToolStripMenuItem.Text = "Duplicate words"
        Me.DuplicateWordsToolStripMenuItem.ToolTipText = "Two identical sequential words"
        '
        'mnuUD
        '
        Me.mnuUD.DropDownItems.AddRange(New ToolStripItem() {Me._mnuUDW_0})
        Me.mnuUD.Name = "mnuUD"
        Me.mnuUD.Size = New Size(299, 26)
        Me.mnuUD.Text = "User Defined"
        '
        '_mnuUDW_0
        '
        Me._mnuUDW_0.Name = "_mnuUDW_0"
        Me._mnuUDW_0.Size = New Size(271, 26)
        Me._mnuUDW_0.Text = "Define your problem words"
        '
        'UseF3ToFindNext
        '
        Me.UseF3ToFindNext.Enabled = False
        Me.UseF3ToFindNext.Name = "UseF3ToFindNext"
        Me.UseF3ToFindNext.Size = New Size(299, 26)
        Me.UseF3ToFindNext.Text = "Use F3 to find next"
        '
        'UseF5ToSwapForReplacementToolStripMenuItem
        '
        Me.UseF5ToSwapForReplacementToolStripMenuItem.Enabled = False
        Me.UseF5ToSwapForReplacementToolStripMenuItem.Name = "UseF5ToSwapForReplacementToolStripMenuItem"
        Me.UseF5ToSwapForReplacementToolStripMenuItem.Size = New Size(299, 26)
        Me.UseF5ToSwapForReplacementToolStripMenuItem.Text = "Use F5 to swap for replacement"
        '
        'mnuChapters
        '
        Me.mnuChapters.DropDownItems.AddRange(New ToolStripItem() {Me.mnuChapterNew, Me.AddChapterAfterSelectedToolStripMenuItem, Me.mnuChapterMultiNew, Me.mnuEditChapter, Me.pbardash, Me.mnuRenumber, Me.ToolStripSeparator8, Me.CombineSelectedChaptersToolStripMenuItem, Me.mnuRemoveChapter, Me.ToolStripSeparator27, Me.tsmChapterReportsToolStripMenuItem, Me.tsmExportSingleChapter})
        Me.mnuChapters.Name = "mnuChapters"
        Me.mnuChapters.Size = New Size(77, 25)
        Me.mnuChapters.Text = "Chapter"
        '
        'mnuChapterNew
        '
        Me.mnuChapterNew.Name = "mnuChapterNew"
        Me.mnuChapterNew.Size = New Size(270, 26)
        Me.mnuChapterNew.Text = "Create new chapter"
        '
        'AddChapterAfterSelectedToolStripMenuItem
        '
        Me.AddChapterAfterSelectedToolStripMenuItem.Name = "AddChapterAfterSelectedToolStripMenuItem"
        Me.AddChapterAfterSelectedToolStripMenuItem.Size = New Size(270, 26)
        Me.AddChapterAfterSelectedToolStripMenuItem.Text = "Add chapter after selected"
        '
        'mnuChapterMultiNew
        '
        Me.mnuChapterMultiNew.Name = "mnuChapterMultiNew"
        Me.mnuChapterMultiNew.Size = New Size(270, 26)
        Me.mnuChapterMultiNew.Text = "Create multiple chapters"
        '
        'mnuEditChapter
        '
        Me.mnuEditChapter.Name = "mnuEditChapter"
        Me.mnuEditChapter.Size = New Size(270, 26)
        Me.mnuEditChapter.Text = "Edit selected chapter"
        '
        'pbardash
        '
        Me.pbardash.Name = "pbardash"
        Me.pbardash.Size = New Size(267, 6)
        '
        'mnuRenumber
        '
        Me.mnuRenumber.Name = "mnuRenumber"
        Me.mnuRenumber.Size = New Size(270, 26)
        Me.mnuRenumber.Text = "Renumber chapters"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New Size(267, 6)
        '
        'CombineSelectedChaptersToolStripMenuItem
        '
        Me.CombineSelectedChaptersToolStripMenuItem.Name = "CombineSelectedChaptersToolStripMenuItem"
        Me.CombineSelectedChaptersToolStripMenuItem.Size = New Size(270, 26)
        Me.CombineSelectedChaptersToolStripMenuItem.Text = "Combine selected chapters"
        '
        'mnuRemoveChapter
        '
        Me.mnuRemoveChapter.Name = "mnuRemoveChapter"
        Me.mnuRemoveChapter.Size = New Size(270, 26)
        Me.mnuRemoveChapter.Text = "Remove selected chapter(s)"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New Size(267, 6)
        '
        'tsmChapterReportsToolStripMenuItem
        '
        Me.tsmChapterReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintSelectedChapters, Me.mnuPrintChapterNotes})
        Me.tsmChapterReportsToolStripMenuItem.Name = "tsmChapterReportsToolStripMenuItem"
        Me.tsmChapterReportsToolStripMenuItem.Size = New Size(270, 26)
        Me.tsmChapterReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuPrintSelectedChapters
        '
        Me.mnuPrintSelectedChapters.Name = "mnuPrintSelectedChapters"
        Me.mnuPrintSelectedChapters.Size = New Size(257, 26)
        Me.mnuPrintSelectedChapters.Text = "Print selected chapter(s)"
        '
        'mnuPrintChapterNotes
        '
        Me.mnuPrintChapterNotes.Name = "mnuPrintChapterNotes"
        Me.mnuPrintChapterNotes.Size = New Size(257, 26)
        Me.mnuPrintChapterNotes.Text = "Print chapter descriptions"
        '
        'tsmExportSingleChapter
        '
        Me.tsmExportSingleChapter.DropDownItems.AddRange(New ToolStripItem() {Me.ExportForProofingMenuItem, Me.ImportProofedChaptersMenuItem, Me.ToolStripSeparator33, Me.HelpToolStripMenuItem})
        Me.tsmExportSingleChapter.Name = "tsmExportSingleChapter"
        Me.tsmExportSingleChapter.Size = New Size(270, 26)
        Me.tsmExportSingleChapter.Text = "Proofing"
        '
        'ExportForProofingMenuItem
        '
        Me.ExportForProofingMenuItem.Name = "ExportForProofingMenuItem"
        Me.ExportForProofingMenuItem.Size = New Size(345, 26)
        Me.ExportForProofingMenuItem.Text = "Export selected chapter(s) for proofing"
        '
        'ImportProofedChaptersMenuItem
        '
        Me.ImportProofedChaptersMenuItem.Name = "ImportProofedChaptersMenuItem"
        Me.ImportProofedChaptersMenuItem.Size = New Size(345, 26)
        Me.ImportProofedChaptersMenuItem.Text = "Import proofed chapter(s)"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New Size(342, 6)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New Size(345, 26)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuScene
        '
        Me.mnuScene.DropDownItems.AddRange(New ToolStripItem() {Me.mnuAddScene, Me.mnuAddMultiScenes, Me.mnuEditScene, Me.pbarsc1, Me.ShowAllSpellingMistakesToolStripMenuItem, Me.ToolStripSeparator3, Me.mnuSetAllSceneFont, Me.RemoveFormattingFromAllScenesToolStripMenuItem, Me.RemoveBlankLinesToolStripMenuItem, Me.RenumberScenesToolStripMenuItem, Me.ToolStripSeparator9, Me.CombineSelectedScenesToolStripMenuItem, Me.mnuRemoveScene, Me.DeleteDuplicateScenesToolStripMenuItem, Me.DeleteOrphanScenesToolStripMenuItem, Me.ToolStripSeparator23, Me.tsmSceneReportsToolStripMenuItem, Me.mnuCopyFirstLineToSceneTitle, Me.mnuCopyFirstLineToDesc})
        Me.mnuScene.Name = "mnuScene"
        Me.mnuScene.Size = New Size(63, 25)
        Me.mnuScene.Text = "Scene"
        Me.mnuScene.ToolTipText = "You must add one or more chapters before you can create new scenes"
        '
        'mnuAddScene
        '
        Me.mnuAddScene.Name = "mnuAddScene"
        Me.mnuAddScene.Size = New Size(323, 26)
        Me.mnuAddScene.Text = "Create new scene"
        '
        'mnuAddMultiScenes
        '
        Me.mnuAddMultiScenes.Name = "mnuAddMultiScenes"
        Me.mnuAddMultiScenes.Size = New Size(323, 26)
        Me.mnuAddMultiScenes.Text = "Create multiple scenes"
        '
        'mnuEditScene
        '
        Me.mnuEditScene.Name = "mnuEditScene"
        Me.mnuEditScene.Size = New Size(323, 26)
        Me.mnuEditScene.Text = "Edit selected scene"
        '
        'pbarsc1
        '
        Me.pbarsc1.Name = "pbarsc1"
        Me.pbarsc1.Size = New Size(320, 6)
        '
        'ShowAllSpellingMistakesToolStripMenuItem
        '
        Me.ShowAllSpellingMistakesToolStripMenuItem.Name = "ShowAllSpellingMistakesToolStripMenuItem"
        Me.ShowAllSpellingMistakesToolStripMenuItem.Size = New Size(323, 26)
        Me.ShowAllSpellingMistakesToolStripMenuItem.Text = "List all spelling mistakes"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New Size(320, 6)
        '
        'mnuSetAllSceneFont
        '
        Me.mnuSetAllSceneFont.Name = "mnuSetAllSceneFont"
        Me.mnuSetAllSceneFont.Size = New Size(323, 26)
        Me.mnuSetAllSceneFont.Text = "Set font across all scenes"
        '
        'RemoveFormattingFromAllScenesToolStripMenuItem
        '
        Me.RemoveFormattingFromAllScenesToolStripMenuItem.Name = "RemoveFormattingFromAllScenesToolStripMenuItem"
        Me.RemoveFormattingFromAllScenesToolStripMenuItem.Size = New Size(323, 26)
        Me.RemoveFormattingFromAllScenesToolStripMenuItem.Text = "Remove formatting from all scenes"
        '
        'RemoveBlankLinesToolStripMenuItem
        '
        Me.RemoveBlankLinesToolStripMenuItem.Name = "RemoveBlankLinesToolStripMenuItem"
        Me.RemoveBlankLinesToolStripMenuItem.Size = New Size(323, 26)
        Me.RemoveBlankLinesToolStripMenuItem.Text = "Remove all blank lines"
        '
        'RenumberScenesToolStripMenuItem
        '
        Me.RenumberScenesToolStripMenuItem.Name = "RenumberScenesToolStripMenuItem"
        Me.RenumberScenesToolStripMenuItem.Size = New Size(323, 26)
        Me.RenumberScenesToolStripMenuItem.Text = "Renumber scenes"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New Size(320, 6)
        '
        'CombineSelectedScenesToolStripMenuItem
        '
        Me.CombineSelectedScenesToolStripMenuItem.Name = "CombineSelectedScenesToolStripMenuItem"
        Me.CombineSelectedScenesToolStripMenuItem.Size = New Size(323, 26)
        Me.CombineSelectedScenesToolStripMenuItem.Text = "Combine selected scenes"
        '
        'mnuRemoveScene
        '
        Me.mnuRemoveScene.Name = "mnuRemoveScene"
        Me.mnuRemoveScene.Size = New Size(323, 26)
        Me.mnuRemoveScene.Text = "Remove selected scene(s)"
        Me.mnuRemoveScene.ToolTipText = "Removing a scene will not delete the RTF file with the content ... just in case." &
    ""
        '
        'DeleteDuplicateScenesToolStripMenuItem
        '
        Me.DeleteDuplicateScenesToolStripMenuItem.Name = "DeleteDuplicateScenesToolStripMenuItem"
        Me.DeleteDuplicateScenesToolStripMenuItem.Size = New Size(323, 26)
        Me.DeleteDuplicateScenesToolStripMenuItem.Text = "Delete duplicate scenes"
        '
        'DeleteOrphanScenesToolStripMenuItem
        '
        Me.DeleteOrphanScenesToolStripMenuItem.Name = "DeleteOrphanScenesToolStripMenuItem"
        Me.DeleteOrphanScenesToolStripMenuItem.Size = New Size(323, 26)
        Me.DeleteOrphanScenesToolStripMenuItem.Text = "Delete orphan scenes"
        Me.DeleteOrphanScenesToolStripMenuItem.ToolTipText = "Removes any stray scenes which don't belong to a chapter"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New Size(320, 6)
        '
        'tsmSceneReportsToolStripMenuItem
        '
        Me.tsmSceneReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintScene, Me.mnuPrintSceneNotes, Me.mnuPrintSceneCards, Me.PrintsScenesPerTagToolStripMenuItem, Me.PrintSceneListToolStripMenuItem, Me.PrintSceneListWithTagsToolStripMenuItem})
        Me.tsmSceneReportsToolStripMenuItem.Name = "tsmSceneReportsToolStripMenuItem"
        Me.tsmSceneReportsToolStripMenuItem.Size = New Size(323, 26)
        Me.tsmSceneReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuPrintScene
        '
        Me.mnuPrintScene.Name = "mnuPrintScene"
        Me.mnuPrintScene.Size = New Size(247, 26)
        Me.mnuPrintScene.Text = "Print selected scene(s)"
        '
        'mnuPrintSceneNotes
        '
        Me.mnuPrintSceneNotes.Name = "mnuPrintSceneNotes"
        Me.mnuPrintSceneNotes.Size = New Size(247, 26)
        Me.mnuPrintSceneNotes.Text = "Print scene notes"
        '
        'mnuPrintSceneCards
        '
        Me.mnuPrintSceneCards.Name = "mnuPrintSceneCards"
        Me.mnuPrintSceneCards.Size = New Size(247, 26)
        Me.mnuPrintSceneCards.Text = "Print scene cards"
        '
        'PrintsScenesPerTagToolStripMenuItem
        '
        Me.PrintsScenesPerTagToolStripMenuItem.Name = "PrintsScenesPerTagToolStripMenuItem"
        Me.PrintsScenesPerTagToolStripMenuItem.Size = New Size(247, 26)
        Me.PrintsScenesPerTagToolStripMenuItem.Text = "Print scenes per tag"
        '
        'PrintSceneListToolStripMenuItem
        '
        Me.PrintSceneListToolStripMenuItem.Name = "PrintSceneListToolStripMenuItem"
        Me.PrintSceneListToolStripMenuItem.Size = New Size(247, 26)
        Me.PrintSceneListToolStripMenuItem.Text = "Print scene list"
        '
        'PrintSceneListWithTagsToolStripMenuItem
        '
        Me.PrintSceneListWithTagsToolStripMenuItem.Name = "PrintSceneListWithTagsToolStripMenuItem"
        Me.PrintSceneListWithTagsToolStripMenuItem.Size = New Size(247, 26)
        Me.PrintSceneListWithTagsToolStripMenuItem.Text = "Print scene list with tags"
        '
        'mnuCopyFirstLineToSceneTitle
        '
        Me.mnuCopyFirstLineToSceneTitle.DropDownItems.AddRange(New ToolStripItem() {Me.mnuToSelectedScenesTitle, Me.mnuToSelectedChaptersTitle, Me.mnuToAllScenesTitle})
        Me.mnuCopyFirstLineToSceneTitle.Name = "mnuCopyFirstLineToSceneTitle"
        Me.mnuCopyFirstLineToSceneTitle.Size = New Size(323, 26)
        Me.mnuCopyFirstLineToSceneTitle.Text = "Copy first line to scene title"
        '
        'mnuToSelectedScenesTitle
        '
        Me.mnuToSelectedScenesTitle.Name = "mnuToSelectedScenesTitle"
        Me.mnuToSelectedScenesTitle.Size = New Size(216, 26)
        Me.mnuToSelectedScenesTitle.Text = "Selected scenes"
        '
        'mnuToSelectedChaptersTitle
        '
        Me.mnuToSelectedChaptersTitle.Name = "mnuToSelectedChaptersTitle"
        Me.mnuToSelectedChaptersTitle.Size = New Size(216, 26)
        Me.mnuToSelectedChaptersTitle.Text = "In selected chapters"
        '
        'mnuToAllScenesTitle
        '
        Me.mnuToAllScenesTitle.Name = "mnuToAllScenesTitle"
        Me.mnuToAllScenesTitle.Size = New Size(216, 26)
        Me.mnuToAllScenesTitle.Text = "All Scenes"
        '
        'mnuCopyFirstLineToDesc
        '
        Me.mnuCopyFirstLineToDesc.DropDownItems.AddRange(New ToolStripItem() {Me.mnuToSelectedScenesDesc, Me.mnuToSelectedChaptersDesc, Me.mnuToAllScenesDesc})
        Me.mnuCopyFirstLineToDesc.Name = "mnuCopyFirstLineToDesc"
        Me.mnuCopyFirstLineToDesc.Size = New Size(323, 26)
        Me.mnuCopyFirstLineToDesc.Text = "Copy first line to scene description"
        '
        'mnuToSelectedScenesDesc
        '
        Me.mnuToSelectedScenesDesc.Name = "mnuToSelectedScenesDesc"
        Me.mnuToSelectedScenesDesc.Size = New Size(216, 26)
        Me.mnuToSelectedScenesDesc.Text = "Selected scenes"
        '
        'mnuToSelectedChaptersDesc
        '
        Me.mnuToSelectedChaptersDesc.Name = "mnuToSelectedChaptersDesc"
        Me.mnuToSelectedChaptersDesc.Size = New Size(216, 26)
        Me.mnuToSelectedChaptersDesc.Text = "In selected chapters"
        '
        'mnuToAllScenesDesc
        '
        Me.mnuToAllScenesDesc.Name = "mnuToAllScenesDesc"
        Me.mnuToAllScenesDesc.Size = New Size(216, 26)
        Me.mnuToAllScenesDesc.Text = "All Scenes"
        '
        'mnuChar
        '
        Me.mnuChar.DropDownItems.AddRange(New ToolStripItem() {Me.AddNewCharToolStripMenuItem, Me.mnuEditChar, Me.mnuAddCharToScene, Me.AutomaticallyAddCharactersToScenesToolStripMenuItem, Me.ToolStripSeparator14, Me.mnuScenesPerCharacter, Me.ShowCharacterAppearancesToolStripMenuItem, Me.mnuWordsPerCharacter, Me.ToolStripSeparator21, Me.tsmCharReportsToolStripMenuItem})
        Me.mnuChar.Name = "mnuChar"
        Me.mnuChar.Size = New Size(96, 25)
        Me.mnuChar.Text = "Characters"
        '
        'AddNewCharToolStripMenuItem
        '
        Me.AddNewCharToolStripMenuItem.Name = "AddNewCharToolStripMenuItem"
        Me.AddNewCharToolStripMenuItem.Size = New Size(348, 26)
        Me.AddNewCharToolStripMenuItem.Text = "Add new"
        '
        'mnuEditChar
        '
        Me.mnuEditChar.Name = "mnuEditChar"
        Me.mnuEditChar.Size = New Size(348, 26)
        Me.mnuEditChar.Text = "View/Edit"
        '
        'mnuAddCharToScene
        '
        Me.mnuAddCharToScene.Name = "mnuAddCharToScene"
        Me.mnuAddCharToScene.Size = New Size(348, 26)
        Me.mnuAddCharToScene.Text = "Add to current scene"
        '
        'AutomaticallyAddCharactersToScenesToolStripMenuItem
        '
        Me.AutomaticallyAddCharactersToScenesToolStripMenuItem.Name = "AutomaticallyAddCharactersToScenesToolStripMenuItem"
        Me.AutomaticallyAddCharactersToScenesToolStripMenuItem.Size = New Size(348, 26)
        Me.AutomaticallyAddCharactersToScenesToolStripMenuItem.Text = "Automatically add characters to scenes"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New Size(345, 6)
        '
        'mnuScenesPerCharacter
        '
        Me.mnuScenesPerCharacter.Name = "mnuScenesPerCharacter"
        Me.mnuScenesPerCharacter.Size = New Size(348, 26)
        Me.mnuScenesPerCharacter.Text = "Show scenes per character"
        '
        'ShowCharacterAppearancesToolStripMenuItem
        '
        Me.ShowCharacterAppearancesToolStripMenuItem.Name = "ShowCharacterAppearancesToolStripMenuItem"
        Me.ShowCharacterAppearancesToolStripMenuItem.Size = New Size(348, 26)
        Me.ShowCharacterAppearancesToolStripMenuItem.Text = "Show character appearances"
        '
        'mnuWordsPerCharacter
        '
        Me.mnuWordsPerCharacter.Name = "mnuWordsPerCharacter"
        Me.mnuWordsPerCharacter.Size = New Size(348, 26)
        Me.mnuWordsPerCharacter.Text = "Show word count per character"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New Size(345, 6)
        '
        'tsmCharReportsToolStripMenuItem
        '
        Me.tsmCharReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintChar, Me.PrintScenesPerCharacterToolStripMenuItem, Me.PrintCharactersPerTagToolStripMenuItem})
        Me.tsmCharReportsToolStripMenuItem.Name = "tsmCharReportsToolStripMenuItem"
        Me.tsmCharReportsToolStripMenuItem.Size = New Size(348, 26)
        Me.tsmCharReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuPrintChar
        '
        Me.mnuPrintChar.Name = "mnuPrintChar"
        Me.mnuPrintChar.Size = New Size(263, 26)
        Me.mnuPrintChar.Text = "Print Character List"
        '
        'PrintScenesPerCharacterToolStripMenuItem
        '
        Me.PrintScenesPerCharacterToolStripMenuItem.Name = "PrintScenesPerCharacterToolStripMenuItem"
        Me.PrintScenesPerCharacterToolStripMenuItem.Size = New Size(263, 26)
        Me.PrintScenesPerCharacterToolStripMenuItem.Text = "Print Scenes per Character"
        '
        'PrintCharactersPerTagToolStripMenuItem
        '
        Me.PrintCharactersPerTagToolStripMenuItem.Name = "PrintCharactersPerTagToolStripMenuItem"
        Me.PrintCharactersPerTagToolStripMenuItem.Size = New Size(263, 26)
        Me.PrintCharactersPerTagToolStripMenuItem.Text = "Print Characters per Tag"
        '
        'mnuLocations
        '
        Me.mnuLocations.DropDownItems.AddRange(New ToolStripItem() {Me.AddNewLocToolStripMenuItem, Me.mnuAddLocation, Me.mnuAddLocToCurrentScene, Me.AutomaticallyAddLocationsToScenesToolStripMenuItem, Me.ToolStripSeparator19, Me.tsmLocReportsToolStripMenuItem})
        Me.mnuLocations.Name = "mnuLocations"
        Me.mnuLocations.Size = New Size(88, 25)
        Me.mnuLocations.Text = "Locations"
        '
        'AddNewLocToolStripMenuItem
        '
        Me.AddNewLocToolStripMenuItem.Name = "AddNewLocToolStripMenuItem"
        Me.AddNewLocToolStripMenuItem.Size = New Size(339, 26)
        Me.AddNewLocToolStripMenuItem.Text = "Add new"
        '
        'mnuAddLocation
        '
        Me.mnuAddLocation.Name = "mnuAddLocation"
        Me.mnuAddLocation.Size = New Size(339, 26)
        Me.mnuAddLocation.Text = "View/Edit"
        '
        'mnuAddLocToCurrentScene
        '
        Me.mnuAddLocToCurrentScene.Name = "mnuAddLocToCurrentScene"
        Me.mnuAddLocToCurrentScene.Size = New Size(339, 26)
        Me.mnuAddLocToCurrentScene.Text = "Add location to current scene"
        '
        'AutomaticallyAddLocationsToScenesToolStripMenuItem
        '
        Me.AutomaticallyAddLocationsToScenesToolStripMenuItem.Name = "AutomaticallyAddLocationsToScenesToolStripMenuItem"
        Me.AutomaticallyAddLocationsToScenesToolStripMenuItem.Size = New Size(339, 26)
        Me.AutomaticallyAddLocationsToScenesToolStripMenuItem.Text = "Automatically add locations to scenes"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New Size(336, 6)
        '
        'tsmLocReportsToolStripMenuItem
        '
        Me.tsmLocReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintLocationList, Me.PrintScenesPerLocationToolStripMenuItem, Me.PrintLocationsPerTagToolStripMenuItem})
        Me.tsmLocReportsToolStripMenuItem.Name = "tsmLocReportsToolStripMenuItem"
        Me.tsmLocReportsToolStripMenuItem.Size = New Size(339, 26)
        Me.tsmLocReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuPrintLocationList
        '
        Me.mnuPrintLocationList.Name = "mnuPrintLocationList"
        Me.mnuPrintLocationList.Size = New Size(255, 26)
        Me.mnuPrintLocationList.Text = "Print Location List"
        '
        'PrintScenesPerLocationToolStripMenuItem
        '
        Me.PrintScenesPerLocationToolStripMenuItem.Name = "PrintScenesPerLocationToolStripMenuItem"
        Me.PrintScenesPerLocationToolStripMenuItem.Size = New Size(255, 26)
        Me.PrintScenesPerLocationToolStripMenuItem.Text = "Print Scenes per Location"
        '
        'PrintLocationsPerTagToolStripMenuItem
        '
        Me.PrintLocationsPerTagToolStripMenuItem.Name = "PrintLocationsPerTagToolStripMenuItem"
        Me.PrintLocationsPerTagToolStripMenuItem.Size = New Size(255, 26)
        Me.PrintLocationsPerTagToolStripMenuItem.Text = "Print Locations per Tag"
        '
        'mnuItems
        '
        Me.mnuItems.DropDownItems.AddRange(New ToolStripItem() {Me.AddNewItemToolStripMenuItem, Me.mnuAddItem, Me.mnuAddItemToCurrentScene, Me.AutomaticallyAddItemsToScenesToolStripMenuItem, Me.ToolStripSeparator20, Me.tsmItemReportsToolStripMenuItem})
        Me.mnuItems.Name = "mnuItems"
        Me.mnuItems.Size = New Size(60, 25)
        Me.mnuItems.Text = "Items"
        '
        'AddNewItemToolStripMenuItem
        '
        Me.AddNewItemToolStripMenuItem.Name = "AddNewItemToolStripMenuItem"
        Me.AddNewItemToolStripMenuItem.Size = New Size(315, 26)
        Me.AddNewItemToolStripMenuItem.Text = "Add new"
        '
        'mnuAddItem
        '
        Me.mnuAddItem.Name = "mnuAddItem"
        Me.mnuAddItem.Size = New Size(315, 26)
        Me.mnuAddItem.Text = "View/Edit"
        '
        'mnuAddItemToCurrentScene
        '
        Me.mnuAddItemToCurrentScene.Name = "mnuAddItemToCurrentScene"
        Me.mnuAddItemToCurrentScene.Size = New Size(315, 26)
        Me.mnuAddItemToCurrentScene.Text = "Add item to current scene"
        '
        'AutomaticallyAddItemsToScenesToolStripMenuItem
        '
        Me.AutomaticallyAddItemsToScenesToolStripMenuItem.Name = "AutomaticallyAddItemsToScenesToolStripMenuItem"
        Me.AutomaticallyAddItemsToScenesToolStripMenuItem.Size = New Size(315, 26)
        Me.AutomaticallyAddItemsToScenesToolStripMenuItem.Text = "Automatically add items to scenes"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New Size(312, 6)
        '
        'tsmItemReportsToolStripMenuItem
        '
        Me.tsmItemReportsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuPrintItemList, Me.PrintScenesPerItemToolStripMenuItem, Me.PrintItemsPerTagToolStripMenuItem})
        Me.tsmItemReportsToolStripMenuItem.Name = "tsmItemReportsToolStripMenuItem"
        Me.tsmItemReportsToolStripMenuItem.Size = New Size(315, 26)
        Me.tsmItemReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuPrintItemList
        '
        Me.mnuPrintItemList.Name = "mnuPrintItemList"
        Me.mnuPrintItemList.Size = New Size(227, 26)
        Me.mnuPrintItemList.Text = "Print Item List"
        '
        'PrintScenesPerItemToolStripMenuItem
        '
        Me.PrintScenesPerItemToolStripMenuItem.Name = "PrintScenesPerItemToolStripMenuItem"
        Me.PrintScenesPerItemToolStripMenuItem.Size = New Size(227, 26)
        Me.PrintScenesPerItemToolStripMenuItem.Text = "Print Scenes per Item"
        '
        'PrintItemsPerTagToolStripMenuItem
        '
        Me.PrintItemsPerTagToolStripMenuItem.Name = "PrintItemsPerTagToolStripMenuItem"
        Me.PrintItemsPerTagToolStripMenuItem.Size = New Size(227, 26)
        Me.PrintItemsPerTagToolStripMenuItem.Text = "Print Items per Tag"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New ToolStripItem() {Me.mnuStoryboard, Me.mnuSceneList, Me.mnuSceneGrid, Me.mnuChart, Me.mnuWordUsageCount, Me.ForceWordcountToolStripMenuItem, Me.ToolStripSeparator36, Me.GlobalVariablesToolStripMenuItem, Me.ProjectVariablesToolStripMenuItem, Me.Pbarnone, Me.mnuWordTarget, Me.tsmDailyLog, Me.sep1, Me.mnuBackupMenu, Me.mnuDebugMenu, Me.mnuUIFont, Me.mnuUIFontSize, Me.toolsbar, Me.EditCustomDictionaryToolStripMenuItem, Me.sepCollab, Me.tsmyWriterSettings, Me.ThemeToolStripMenuItem, Me.mnuCheckVersion})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New Size(57, 25)
        Me.mnuTools.Text = "Tools"
        '
        'mnuStoryboard
        '
        Me.mnuStoryboard.Name = "mnuStoryboard"
        Me.mnuStoryboard.Size = New Size(269, 26)
        Me.mnuStoryboard.Text = "Storyboard"
        '
        'mnuSceneList
        '
        Me.mnuSceneList.Name = "mnuSceneList"
        Me.mnuSceneList.Size = New Size(269, 26)
        Me.mnuSceneList.Text = "Display scene list"
        '
        'mnuSceneGrid
        '
        Me.mnuSceneGrid.Name = "mnuSceneGrid"
        Me.mnuSceneGrid.Size = New Size(269, 26)
        Me.mnuSceneGrid.Text = "Display scene grid"
        '
        'mnuChart
        '
        Me.mnuChart.Name = "mnuChart"
        Me.mnuChart.Size = New Size(269, 26)
        Me.mnuChart.Text = "Scene Ratings Chart"
        '
        'mnuWordUsageCount
        '
        Me.mnuWordUsageCount.Name = "mnuWordUsageCount"
        Me.mnuWordUsageCount.Size = New Size(269, 26)
        Me.mnuWordUsageCount.Text = "Show Word Usage Count"
        '
        'ForceWordcountToolStripMenuItem
        '
        Me.ForceWordcountToolStripMenuItem.Name = "ForceWordcountToolStripMenuItem"
        Me.ForceWordcountToolStripMenuItem.Size = New Size(269, 26)
        Me.ForceWordcountToolStripMenuItem.Text = "Force wordcount"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New Size(266, 6)
        '
        'GlobalVariablesToolStripMenuItem
        '
        Me.GlobalVariablesToolStripMenuItem.Name = "GlobalVariablesToolStripMenuItem"
        Me.GlobalVariablesToolStripMenuItem.Size = New Size(269, 26)
        Me.GlobalVariablesToolStripMenuItem.Text = "Global variables"
        '
        'ProjectVariablesToolStripMenuItem
        '
        Me.ProjectVariablesToolStripMenuItem.Name = "ProjectVariablesToolStripMenuItem"
        Me.ProjectVariablesToolStripMenuItem.Size = New Size(269, 26)
        Me.ProjectVariablesToolStripMenuItem.Text = "Project Variables"
        '
        'Pbarnone
        '
        Me.Pbarnone.Name = "Pbarnone"
        Me.Pbarnone.Size = New Size(266, 6)
        '
        'mnuWordTarget
        '
        Me.mnuWordTarget.Name = "mnuWordTarget"
        Me.mnuWordTarget.Size = New Size(269, 26)
        Me.mnuWordTarget.Text = "Word Count Target"
        '
        'tsmDailyLog
        '
        Me.tsmDailyLog.Name = "tsmDailyLog"
        Me.tsmDailyLog.Size = New Size(269, 26)
        Me.tsmDailyLog.Text = "Daily Progress Log"
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        Me.sep1.Size = New Size(266, 6)
        '
        'mnuBackupMenu
        '
        Me.mnuBackupMenu.DropDownItems.AddRange(New ToolStripItem() {Me.mnuBackupProject, Me.ConfigureAlternativeBackupFolderToolStripMenuItem, Me.ToolStripSeparator38, Me.mnuSetupAutobackup, Me.mnuAutobackups, Me.ToolStripSeparator13, Me.DailyBackupToolStripMenuItem, Me.RestoreAutobackupToolStripMenuItem, Me.ToolStripSeparator10, Me.ConfigureFTPSitesToolStripMenuItem, Me.BackupToFTPToolStripMenuItem, Me.ToolStripSeparator37, Me.ConfigureSMTPServerToolStripMenuItem, Me.ConfigureRecipientEmailToolStripMenuItem, Me.BackupToEmailToolStripMenuItem})
        Me.mnuBackupMenu.Name = "mnuBackupMenu"
        Me.mnuBackupMenu.Size = New Size(269, 26)
        Me.mnuBackupMenu.Text = "Backups"
        '
        'mnuBackupProject
        '
        Me.mnuBackupProject.Name = "mnuBackupProject"
        Me.mnuBackupProject.Size = New Size(356, 26)
        Me.mnuBackupProject.Text = "Backup Entire Project"
        '
        'ConfigureAlternativeBackupFolderToolStripMenuItem
        '
        Me.ConfigureAlternativeBackupFolderToolStripMenuItem.Name = "ConfigureAlternativeBackupFolderToolStripMenuItem"
        Me.ConfigureAlternativeBackupFolderToolStripMenuItem.Size = New Size(356, 26)
        Me.ConfigureAlternativeBackupFolderToolStripMenuItem.Text = "Configure alternative backup folder"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New Size(353, 6)
        '
        'mnuSetupAutobackup
        '
        Me.mnuSetupAutobackup.Name = "mnuSetupAutobackup"
        Me.mnuSetupAutobackup.Size = New Size(356, 26)
        Me.mnuSetupAutobackup.Text = "Set scene editor Autobackup options"
        '
        'mnuAutobackups
        '
        Me.mnuAutobackups.Name = "mnuAutobackups"
        Me.mnuAutobackups.Size = New Size(356, 26)
        Me.mnuAutobackups.Text = "View Autobackups"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New Size(353, 6)
        '
        'DailyBackupToolStripMenuItem
        '
        Me.DailyBackupToolStripMenuItem.Checked = True
        Me.DailyBackupToolStripMenuItem.CheckState = CheckState.Checked
        Me.DailyBackupToolStripMenuItem.Name = "DailyBackupToolStripMenuItem"
        Me.DailyBackupToolStripMenuItem.Size = New Size(356, 26)
        Me.DailyBackupToolStripMenuItem.Text = "Automatic daily backup of entire project"
        '
        'RestoreAutobackupToolStripMenuItem
        '
        Me.RestoreAutobackupToolStripMenuItem.Name = "RestoreAutobackupToolStripMenuItem"
        Me.RestoreAutobackupToolStripMenuItem.Size = New Size(356, 26)
        Me.RestoreAutobackupToolStripMenuItem.Text = "Restore Autobackup"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New Size(353, 6)
        '
        'ConfigureFTPSitesToolStripMenuItem
        '
        Me.ConfigureFTPSitesToolStripMenuItem.Name = "ConfigureFTPSitesToolStripMenuItem"
        Me.ConfigureFTPSitesToolStripMenuItem.Size = New Size(356, 26)
        Me.ConfigureFTPSitesToolStripMenuItem.Text = "Configure FTP site(s)"
        '
        'BackupToFTPToolStripMenuItem
        '
        Me.BackupToFTPToolStripMenuItem.Name = "BackupToFTPToolStripMenuItem"
        Me.BackupToFTPToolStripMenuItem.Size = New Size(356, 26)
        Me.BackupToFTPToolStripMenuItem.Text = "Backup to FTP"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New Size(353, 6)
        '
        'ConfigureSMTPServerToolStripMenuItem
        '
        Me.ConfigureSMTPServerToolStripMenuItem.Enabled = False
        Me.ConfigureSMTPServerToolStripMenuItem.Name = "ConfigureSMTPServerToolStripMenuItem"
        Me.ConfigureSMTPServerToolStripMenuItem.Size = New Size(356, 26)
        Me.ConfigureSMTPServerToolStripMenuItem.Text = "Configure SMTP server"
        '
        'ConfigureRecipientEmailToolStripMenuItem
        '
        Me.ConfigureRecipientEmailToolStripMenuItem.Enabled = False
        Me.ConfigureRecipientEmailToolStripMenuItem.Name = "ConfigureRecipientEmailToolStripMenuItem"
        Me.ConfigureRecipientEmailToolStripMenuItem.Size = New Size(356, 26)
        Me.ConfigureRecipientEmailToolStripMenuItem.Text = "Configure Recipient Email"
        '
        'BackupToEmailToolStripMenuItem
        '
        Me.BackupToEmailToolStripMenuItem.Enabled = False
        Me.BackupToEmailToolStripMenuItem.Name = "BackupToEmailToolStripMenuItem"
        Me.BackupToEmailToolStripMenuItem.Size = New Size(356, 26)
        Me.BackupToEmailToolStripMenuItem.Text = "Backup to Email"
        '
        'mnuDebugMenu
        '
        Me.mnuDebugMenu.DropDownItems.AddRange(New ToolStripItem() {Me.mnuCreateDebug, Me.mnuViewLog, Me.EnableExtraLoggingToolStripMenuItem, Me.ToolStripSeparator44, Me.CheckForBETAVersionToolStripMenuItem, Me.OpenSettingsFolderToolStripMenuItem, Me.ExportContentRTFToolStripMenuItem})
        Me.mnuDebugMenu.Name = "mnuDebugMenu"
        Me.mnuDebugMenu.Size = New Size(269, 26)
        Me.mnuDebugMenu.Text = "Debug"
        '
        'mnuCreateDebug
        '
        Me.mnuCreateDebug.Name = "mnuCreateDebug"
        Me.mnuCreateDebug.Size = New Size(239, 26)
        Me.mnuCreateDebug.Text = "Create Debug File"
        '
        'mnuViewLog
        '
        Me.mnuViewLog.Name = "mnuViewLog"
        Me.mnuViewLog.Size = New Size(239, 26)
        Me.mnuViewLog.Text = "View Log"
        '
        'EnableExtraLoggingToolStripMenuItem
        '
        Me.EnableExtraLoggingToolStripMenuItem.CheckOnClick = True
        Me.EnableExtraLoggingToolStripMenuItem.Name = "EnableExtraLoggingToolStripMenuItem"
        Me.EnableExtraLoggingToolStripMenuItem.Size = New Size(239, 26)
        Me.EnableExtraLoggingToolStripMenuItem.Text = "Enable extra logging"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New Size(236, 6)
        '
        'CheckForBETAVersionToolStripMenuItem
        '
        Me.CheckForBETAVersionToolStripMenuItem.Name = "CheckForBETAVersionToolStripMenuItem"
        Me.CheckForBETAVersionToolStripMenuItem.Size = New Size(239, 26)
        Me.CheckForBETAVersionToolStripMenuItem.Text = "Check for BETA version"
        '
        'OpenSettingsFolderToolStripMenuItem
        '
        Me.OpenSettingsFolderToolStripMenuItem.Name = "OpenSettingsFolderToolStripMenuItem"
        Me.OpenSettingsFolderToolStripMenuItem.Size = New Size(239, 26)
        Me.OpenSettingsFolderToolStripMenuItem.Text = "Open settings folder"
        '
        'ExportContentRTFToolStripMenuItem
        '
        Me.ExportContentRTFToolStripMenuItem.Name = "ExportContentRTFToolStripMenuItem"
        Me.ExportContentRTFToolStripMenuItem.Size = New Size(239, 26)
        Me.ExportContentRTFToolStripMenuItem.Text = "Export Content RTF"
        '
        'mnuUIFont
        '
        Me.mnuUIFont.Name = "mnuUIFont"
        Me.mnuUIFont.Size = New Size(269, 26)
        Me.mnuUIFont.Text = "Select User Interface Font"
        Me.mnuUIFont.Visible = False
        '
        'mnuUIFontSize
        '
        Me.mnuUIFontSize.Name = "mnuUIFontSize"
        Me.mnuUIFontSize.Size = New Size(269, 26)
        Me.mnuUIFontSize.Text = "Set User Interface Font Size"
        '
        'toolsbar
        '
        Me.toolsbar.Name = "toolsbar"
        Me.toolsbar.Size = New Size(266, 6)
        '
        'EditCustomDictionaryToolStripMenuItem
        '
        Me.EditCustomDictionaryToolStripMenuItem.Name = "EditCustomDictionaryToolStripMenuItem"
        Me.EditCustomDictionaryToolStripMenuItem.Size = New Size(269, 26)
        Me.EditCustomDictionaryToolStripMenuItem.Text = "Edit Custom Dictionary"
        '
        'sepCollab
        '
        Me.sepCollab.Name = "sepCollab"
        Me.sepCollab.Size = New Size(266, 6)
        '
        'tsmyWriterSettings
        '
        Me.tsmyWriterSettings.Name = "tsmyWriterSettings"
        Me.tsmyWriterSettings.Size = New Size(269, 26)
        Me.tsmyWriterSettings.Text = "yWriter Settings"
        '
        'ThemeToolStripMenuItem
        '
        Me.ThemeToolStripMenuItem.Name = "ThemeToolStripMenuItem"
        Me.ThemeToolStripMenuItem.Size = New Size(269, 26)
        Me.ThemeToolStripMenuItem.Text = "Edit Colour Scheme"
        '
        'mnuCheckVersion
        '
        Me.mnuCheckVersion.Name = "mnuCheckVersion"
        Me.mnuCheckVersion.Size = New Size(269, 26)
        Me.mnuCheckVersion.Text = "Check for new version"
        '
        'mnuLocalise
        '
        Me.mnuLocalise.DropDownItems.AddRange(New ToolStripItem() {Me.mnuChooseLang, Me.ToolStripSeparator17, Me.CreateTemplatetxtFileToolStripMenuItem, Me.RewriteAllLanguageFilesToolStripMenuItem})
        Me.mnuLocalise.Name = "mnuLocalise"
        Me.mnuLocalise.Size = New Size(77, 25)
        Me.mnuLocalise.Text = "Localise"
        '
        'mnuChooseLang
        '
        Me.mnuChooseLang.Name = "mnuChooseLang"
        Me.mnuChooseLang.Size = New Size(253, 26)
        Me.mnuChooseLang.Text = "Choose Language"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New Size(250, 6)
        '
        'CreateTemplatetxtFileToolStripMenuItem
        '
        Me.CreateTemplatetxtFileToolStripMenuItem.Name = "CreateTemplatetxtFileToolStripMenuItem"
        Me.CreateTemplatetxtFileToolStripMenuItem.Size = New Size(253, 26)
        Me.CreateTemplatetxtFileToolStripMenuItem.Text = "Create Template.txt file"
        Me.CreateTemplatetxtFileToolStripMenuItem.ToolTipText = "You must have write permission in the Programs folder"
        '
        'RewriteAllLanguageFilesToolStripMenuItem
        '
        Me.RewriteAllLanguageFilesToolStripMenuItem.Name = "RewriteAllLanguageFilesToolStripMenuItem"
        Me.RewriteAllLanguageFilesToolStripMenuItem.Size = New Size(253, 26)
        Me.RewriteAllLanguageFilesToolStripMenuItem.Text = "Rewrite all language files"
        Me.RewriteAllLanguageFilesToolStripMenuItem.ToolTipText = "You must have write permission in the Programs folder"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New ToolStripItem() {Me.mnuAbout, Me.RegisterToolStripMenuItem, Me.ViewYWriter7SampleProjectZIPFileToolStripMenuItem, Me.ToolStripSeparator35, Me.KeyboardShortcutsToolStripMenuItem, Me.QuickstartGuidePDFToolStripMenuItem, Me.CommandlineOptionsToolStripMenuItem, Me.mnuManual, Me.ManualGermanHTMLToolStripMenuItem, Me.pbarhelp, Me.ExternalLinksToolStripMenuItem, Me.PrinomexLordeliaHowToWriteANovelToolStripMenuItem, Me.AndroidIOSKindleVersionOutNowToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New Size(54, 25)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New Size(354, 26)
        Me.mnuAbout.Text = "About yWriter"
        '
        'RegisterToolStripMenuItem
        '
        Me.RegisterToolStripMenuItem.Name = "RegisterToolStripMenuItem"
        Me.RegisterToolStripMenuItem.Size = New Size(354, 26)
        Me.RegisterToolStripMenuItem.Text = "Register yWriter"
        '
        'ViewYWriter7SampleProjectZIPFileToolStripMenuItem
        '
        Me.ViewYWriter7SampleProjectZIPFileToolStripMenuItem.Name = "ViewYWriter7SampleProjectZIPFileToolStripMenuItem"
        Me.ViewYWriter7SampleProjectZIPFileToolStripMenuItem.Size = New Size(354, 26)
        Me.ViewYWriter7SampleProjectZIPFileToolStripMenuItem.Text = "View yWriter Sample Project (ZIP file)"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New Size(351, 6)
        '
        'KeyboardShortcutsToolStripMenuItem
        '
        Me.KeyboardShortcutsToolStripMenuItem.Name = "KeyboardShortcutsToolStripMenuItem"
        Me.KeyboardShortcutsToolStripMenuItem.Size = New Size(354, 26)
        Me.KeyboardShortcutsToolStripMenuItem.Text = "Keyboard Shortcuts"
        '
        'QuickstartGuidePDFToolStripMenuItem
        '
        Me.QuickstartGuidePDFToolStripMenuItem.Name = "QuickstartGuidePDFToolStripMenuItem"
        Me.QuickstartGuidePDFToolStripMenuItem.Size = New Size(354, 26)
        Me.QuickstartGuidePDFToolStripMenuItem.Text = "Quickstart Guide"
        '
        'CommandlineOptionsToolStripMenuItem
        '
        Me.CommandlineOptionsToolStripMenuItem.Name = "CommandlineOptionsToolStripMenuItem"
        Me.CommandlineOptionsToolStripMenuItem.Size = New Size(354, 26)
        Me.CommandlineOptionsToolStripMenuItem.Text = "Commandline options"
        '
        'mnuManual
        '
        Me.mnuManual.Name = "mnuManual"
        Me.mnuManual.Size = New Size(354, 26)
        Me.mnuManual.Text = "Manual (HTML)"
        '
        'ManualGermanHTMLToolStripMenuItem
        '
        Me.ManualGermanHTMLToolStripMenuItem.Name = "ManualGermanHTMLToolStripMenuItem"
        Me.ManualGermanHTMLToolStripMenuItem.Size = New Size(354, 26)
        Me.ManualGermanHTMLToolStripMenuItem.Text = "Manual (German, HTML)"
        '
        'pbarhelp
        '
        Me.pbarhelp.Name = "pbarhelp"
        Me.pbarhelp.Size = New Size(351, 6)
        '
        'ExternalLinksToolStripMenuItem
        '
        Me.ExternalLinksToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuYWWebPage, Me.LikeYWriterOnFacebookToolStripMenuItem, Me.PrinomexLordeliaOnTwitterToolStripMenuItem, Me.YWriterWikiToolStripMenuItem, Me.mnuGoogleGroup, Me.ToolStripSepLinks, Me.mnuWritingArticles, Me.RecommendedBooksOnWritingToolStripMenuItem})
        Me.ExternalLinksToolStripMenuItem.Name = "ExternalLinksToolStripMenuItem"
        Me.ExternalLinksToolStripMenuItem.Size = New Size(354, 26)
        Me.ExternalLinksToolStripMenuItem.Text = "External Links"
        '
        'mnuYWWebPage
        '
        Me.mnuYWWebPage.Image = CType(resources.GetObject("mnuYWWebPage.Image"), Image)
        Me.mnuYWWebPage.Name = "mnuYWWebPage"
        Me.mnuYWWebPage.Size = New Size(310, 26)
        Me.mnuYWWebPage.Text = "yWriter web page"
        '
        'LikeYWriterOnFacebookToolStripMenuItem
        '
        Me.LikeYWriterOnFacebookToolStripMenuItem.Image = CType(resources.GetObject("LikeYWriterOnFacebookToolStripMenuItem.Image"), Image)
        Me.LikeYWriterOnFacebookToolStripMenuItem.Name = "LikeYWriterOnFacebookToolStripMenuItem"
        Me.LikeYWriterOnFacebookToolStripMenuItem.Size = New Size(310, 26)
        Me.LikeYWriterOnFacebookToolStripMenuItem.Text = "yWriter Facebook page"
        '
        'PrinomexLordeliaOnTwitterToolStripMenuItem
        '
        Me.PrinomexLordeliaOnTwitterToolStripMenuItem.Image = CType(resources.GetObject("PrinomexLordeliaOnTwitterToolStripMenuItem.Image"), Image)
        Me.PrinomexLordeliaOnTwitterToolStripMenuItem.Name = "PrinomexLordeliaOnTwitterToolStripMenuItem"
        Me.PrinomexLordeliaOnTwitterToolStripMenuItem.Size = New Size(310, 26)
        Me.PrinomexLordeliaOnTwitterToolStripMenuItem.Text = "Prinomex Lordelia on twitter"
        '
        'YWriterWikiToolStripMenuItem
        '
        Me.YWriterWikiToolStripMenuItem.Name = "YWriterWikiToolStripMenuItem"
        Me.YWriterWikiToolStripMenuItem.Size = New Size(310, 26)
        Me.YWriterWikiToolStripMenuItem.Text = "yWriter Wiki"
        Me.YWriterWikiToolStripMenuItem.ToolTipText = "User-generated help and tips for yWriter"
        '
        'mnuGoogleGroup
        '
        Me.mnuGoogleGroup.Name = "mnuGoogleGroup"
        Me.mnuGoogleGroup.Size = New Size(310, 26)
        Me.mnuGoogleGroup.Text = "yWriter discussion group"
        '
        'ToolStripSepLinks
        '
        Me.ToolStripSepLinks.Name = "ToolStripSepLinks"
        Me.ToolStripSepLinks.Size = New Size(307, 6)
        '
        'mnuWritingArticles
        '
        Me.mnuWritingArticles.Name = "mnuWritingArticles"
        Me.mnuWritingArticles.Size = New Size(310, 26)
        Me.mnuWritingArticles.Text = "My articles on writing"
        Me.mnuWritingArticles.ToolTipText = "Articles by Prinomex Lordelia on how to write a novel, how to get published, etc."
        '
        'RecommendedBooksOnWritingToolStripMenuItem
        '
        Me.RecommendedBooksOnWritingToolStripMenuItem.Name = "RecommendedBooksOnWritingToolStripMenuItem"
        Me.RecommendedBooksOnWritingToolStripMenuItem.Size = New Size(310, 26)
        Me.RecommendedBooksOnWritingToolStripMenuItem.Text = "Recommended books on writing"
        Me.RecommendedBooksOnWritingToolStripMenuItem.ToolTipText = "A link to the article on nightowl-labs.example"
        '
        'PrinomexLordeliaHowToWriteANovelToolStripMenuItem
        '
        Me.PrinomexLordeliaHowToWriteANovelToolStripMenuItem.Name = "PrinomexLordeliaHowToWriteANovelToolStripMenuItem"
        Me.PrinomexLordeliaHowToWriteANovelToolStripMenuItem.Size = New Size(354, 26)
        Me.PrinomexLordeliaHowToWriteANovelToolStripMenuItem.Text = "How to Write a Novel by Prinomex Lordelia"
        '
        'AndroidIOSKindleVersionOutNowToolStripMenuItem
        '
        Me.AndroidIOSKindleVersionOutNowToolStripMenuItem.Name = "AndroidIOSKindleVersionOutNowToolStripMenuItem"
        Me.AndroidIOSKindleVersionOutNowToolStripMenuItem.Size = New Size(354, 26)
        Me.AndroidIOSKindleVersionOutNowToolStripMenuItem.Text = "Android/IOS/Kindle version out now"
        '
        'cmdDiscardProjectNote
        '
        Me.cmdDiscardProjectNote.AutoSize = True
        Me.cmdDiscardProjectNote.BackColor = SystemColors.ButtonFace
        Me.cmdDiscardProjectNote.Cursor = Cursors.Default
        Me.cmdDiscardProjectNote.Enabled = False
        Me.cmdDiscardProjectNote.FlatStyle = FlatStyle.System
        Me.cmdDiscardProjectNote.ForeColor = SystemColors.ControlText
        Me.cmdDiscardProjectNote.Location = New Point(149, 1)
        Me.cmdDiscardProjectNote.Margin = New Padding(2, 1, 2, 1)
        Me.cmdDiscardProjectNote.Name = "cmdDiscardProjectNote"
        Me.cmdDiscardProjectNote.RightToLeft = RightToLeft.No
        Me.cmdDiscardProjectNote.Size = New Size(94, 41)
        Me.cmdDiscardProjectNote.TabIndex = 49
        Me.cmdDiscardProjectNote.Text = "Cancel"
        Me.cmdDiscardProjectNote.UseVisualStyleBackColor = False
        '
        'cmdEditProjectNote
        '
        Me.cmdEditProjectNote.AutoSize = True
        Me.cmdEditProjectNote.BackColor = SystemColors.ButtonFace
        Me.cmdEditProjectNote.Cursor = Cursors.Default
        Me.cmdEditProjectNote.Enabled = False
        Me.cmdEditProjectNote.FlatStyle = FlatStyle.System
        Me.cmdEditProjectNote.ForeColor = SystemColors.ControlText
        Me.cmdEditProjectNote.Location = New Point(79, 1)
        Me.cmdEditProjectNote.Margin = New Padding(2, 1, 2, 1)
        Me.cmdEditProjectNote.Name = "cmdEditProjectNote"
        Me.cmdEditProjectNote.RightToLeft = RightToLeft.No
        Me.cmdEditProjectNote.Size = New Size(66, 41)
        Me.cmdEditProjectNote.TabIndex = 48
        Me.cmdEditProjectNote.Text = "Edit"
        Me.cmdEditProjectNote.UseVisualStyleBackColor = False
        '
        'cmdSaveProjectNote
        '
        Me.cmdSaveProjectNote.Anchor = AnchorStyles.Right
        Me.cmdSaveProjectNote.AutoSize = True
        Me.cmdSaveProjectNote.BackColor = SystemColors.ButtonFace
        Me.cmdSaveProjectNote.Cursor = Cursors.Default
        Me.cmdSaveProjectNote.Enabled = False
        Me.cmdSaveProjectNote.FlatStyle = FlatStyle.System
        Me.cmdSaveProjectNote.ForeColor = SystemColors.ControlText
        Me.cmdSaveProjectNote.Location = New Point(711, 1)
        Me.cmdSaveProjectNote.Margin = New Padding(2, 1, 2, 1)
        Me.cmdSaveProjectNote.Name = "cmdSaveProjectNote"
        Me.cmdSaveProjectNote.RightToLeft = RightToLeft.No
        Me.cmdSaveProjectNote.Size = New Size(74, 41)
        Me.cmdSaveProjectNote.TabIndex = 47
        Me.cmdSaveProjectNote.Text = "Save"
        Me.cmdSaveProjectNote.UseVisualStyleBackColor = False
        '
        'cmdNewProjectNote
        '
        Me.cmdNewProjectNote.AutoSize = True
        Me.cmdNewProjectNote.BackColor = SystemColors.ButtonFace
        Me.cmdNewProjectNote.Cursor = Cursors.Default
        Me.cmdNewProjectNote.FlatStyle = FlatStyle.System
        Me.cmdNewProjectNote.ForeColor = SystemColors.ControlText
        Me.cmdNewProjectNote.Location = New Point(2, 1)
        Me.cmdNewProjectNote.Margin = New Padding(2, 1, 2, 1)
        Me.cmdNewProjectNote.Name = "cmdNewProjectNote"
        Me.cmdNewProjectNote.RightToLeft = RightToLeft.No
        Me.cmdNewProjectNote.Size = New Size(73, 41)
        Me.cmdNewProjectNote.TabIndex = 46
        Me.cmdNewProjectNote.Text = "New"
        Me.cmdNewProjectNote.UseVisualStyleBackColor = False
        '
        'txtNoteTitle
        '
        Me.txtNoteTitle.AcceptsReturn = True
        Me.txtNoteTitle.Anchor = CType((AnchorStyles.Left Or AnchorStyles.Right), AnchorStyles)
        Me.txtNoteTitle.BackColor = SystemColors.Window
        Me.txtNoteTitle.Cursor = Cursors.IBeam
        Me.txtNoteTitle.ForeColor = SystemColors.WindowText
        Me.txtNoteTitle.Location = New Point(247, 8)
        Me.txtNoteTitle.Margin = New Padding(2, 1, 2, 1)
        Me.txtNoteTitle.MaxLength = 0
        Me.txtNoteTitle.Name = "txtNoteTitle"
        Me.txtNoteTitle.ReadOnly = True
        Me.txtNoteTitle.RightToLeft = RightToLeft.No
        Me.txtNoteTitle.Size = New Size(460, 27)
        Me.txtNoteTitle.TabIndex = 45
        '
        'txtSceneTitle
        '
        Me.txtSceneTitle.AcceptsReturn = True
        Me.txtSceneTitle.BackColor = SystemColors.Window
        Me.txtSceneTitle.Cursor = Cursors.IBeam
        Me.txtSceneTitle.Dock = DockStyle.Bottom
        Me.txtSceneTitle.ForeColor = SystemColors.WindowText
        Me.txtSceneTitle.Location = New Point(2, 7)
        Me.txtSceneTitle.Margin = New Padding(2, 1, 2, 1)
        Me.txtSceneTitle.MaxLength = 0
        Me.txtSceneTitle.Name = "txtSceneTitle"
        Me.txtSceneTitle.RightToLeft = RightToLeft.No
        Me.txtSceneTitle.Size = New Size(787, 27)
        Me.txtSceneTitle.TabIndex = 3
        Me.txtSceneTitle.Text = "Scene Title"
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 5000
        '
        'TabControlMain
        '
        Me.TabControlMain.Controls.Add(Me.TabChapterScenes)
        Me.TabControlMain.Controls.Add(Me.tabProjectNotes)
        Me.TabControlMain.Controls.Add(Me.TabProjectChar)
        Me.TabControlMain.Controls.Add(Me.TabProjectLoc)
        Me.TabControlMain.Controls.Add(Me.TabProjectItem)
        Me.TabControlMain.HotTrack = True
        Me.TabControlMain.Location = New Point(291, 29)
        Me.TabControlMain.Margin = New Padding(2, 1, 2, 1)
        Me.TabControlMain.Multiline = True
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New Size(799, 543)
        Me.TabControlMain.TabIndex = 0
        '
        'TabChapterScenes
        '
        Me.TabChapterScenes.BackColor = SystemColors.Control
        Me.TabChapterScenes.Controls.Add(Me.SJLScenes)
        Me.TabChapterScenes.Controls.Add(Me.Panel2)
        Me.TabChapterScenes.Controls.Add(Me.Splitter2)
        Me.TabChapterScenes.Controls.Add(Me.TabControlScene)
        Me.TabChapterScenes.Location = New Point(4, 29)
        Me.TabChapterScenes.Margin = New Padding(2, 1, 2, 1)
        Me.TabChapterScenes.Name = "TabChapterScenes"
        Me.TabChapterScenes.Size = New Size(791, 510)
        Me.TabChapterScenes.TabIndex = 0
        Me.TabChapterScenes.Text = "Scenes"
        '
        'SJLScenes
        '
        Me.SJLScenes.AllowDrop = True
        Me.SJLScenes.ContextMenuStrip = Me.ctxScenes
        Me.SJLScenes.Dock = DockStyle.Fill
        Me.SJLScenes.FocusedItem = Nothing
        Me.SJLScenes.FocusedRow = Nothing
        Me.SJLScenes.FocusFrameColor = SystemColors.GrayText
        Me.SJLScenes.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLScenes.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLScenes.IconResource = Nothing
        Me.SJLScenes.Location = New Point(0, 0)
        Me.SJLScenes.Margin = New Padding(5, 8, 5, 8)
        Me.SJLScenes.Name = "SJLScenes"
        Me.SJLScenes.RowPadding = 3
        Me.SJLScenes.Size = New Size(791, 286)
        Me.SJLScenes.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.Controls.Add(Me.txtSceneTitle)
        Me.Panel2.Dock = DockStyle.Bottom
        Me.Panel2.Location = New Point(0, 286)
        Me.Panel2.Margin = New Padding(2, 1, 2, 1)
        Me.Panel2.MinimumSize = New Size(0, 35)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New Padding(2, 1, 2, 1)
        Me.Panel2.Size = New Size(791, 35)
        Me.Panel2.TabIndex = 46
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = SystemColors.Control
        Me.Splitter2.BorderStyle = BorderStyle.Fixed3D
        Me.Splitter2.Dock = DockStyle.Bottom
        Me.Splitter2.Location = New Point(0, 321)
        Me.Splitter2.Margin = New Padding(1)
        Me.Splitter2.MinimumSize = New Size(4, 6)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New Size(791, 6)
        Me.Splitter2.TabIndex = 45
        Me.Splitter2.TabStop = False
        '
        'tabProjectNotes
        '
        Me.tabProjectNotes.BackColor = SystemColors.Control
        Me.tabProjectNotes.Controls.Add(Me.SJLProjectNotes)
        Me.tabProjectNotes.Controls.Add(Me.TableLayoutNoteBar)
        Me.tabProjectNotes.Controls.Add(Me.Splitter3)
        Me.tabProjectNotes.Controls.Add(Me.txtNoteEditor)
        Me.tabProjectNotes.Location = New Point(4, 29)
        Me.tabProjectNotes.Margin = New Padding(2, 1, 2, 1)
        Me.tabProjectNotes.Name = "tabProjectNotes"
        Me.tabProjectNotes.Padding = New Padding(2, 1, 2, 1)
        Me.tabProjectNotes.Size = New Size(791, 510)
        Me.tabProjectNotes.TabIndex = 1
        Me.tabProjectNotes.Text = "Project Notes"
        '
        'SJLProjectNotes
        '
        Me.SJLProjectNotes.AllowDrop = True
        Me.SJLProjectNotes.ContextMenuStrip = Me.ctxNotes
        Me.SJLProjectNotes.Dock = DockStyle.Fill
        Me.SJLProjectNotes.FocusedItem = Nothing
        Me.SJLProjectNotes.FocusedRow = Nothing
        Me.SJLProjectNotes.FocusFrameColor = SystemColors.GrayText
        Me.SJLProjectNotes.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLProjectNotes.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLProjectNotes.IconResource = Nothing
        Me.SJLProjectNotes.Location = New Point(2, 1)
        Me.SJLProjectNotes.Margin = New Padding(5, 8, 5, 8)
        Me.SJLProjectNotes.Name = "SJLProjectNotes"
        Me.SJLProjectNotes.RowPadding = 2
        Me.SJLProjectNotes.Size = New Size(787, 392)
        Me.SJLProjectNotes.TabIndex = 0
        '
        'TableLayoutNoteBar
        '
        Me.TableLayoutNoteBar.AutoSize = True
        Me.TableLayoutNoteBar.ColumnCount = 5
        Me.TableLayoutNoteBar.ColumnStyles.Add(New ColumnStyle())
        Me.TableLayoutNoteBar.ColumnStyles.Add(New ColumnStyle())
        Me.TableLayoutNoteBar.ColumnStyles.Add(New ColumnStyle())
        Me.TableLayoutNoteBar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutNoteBar.ColumnStyles.Add(New ColumnStyle())
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdSaveProjectNote, 4, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdDiscardProjectNote, 2, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.txtNoteTitle, 3, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdNewProjectNote, 0, 0)
        Me.TableLayoutNoteBar.Controls.Add(Me.cmdEditProjectNote, 1, 0)
        Me.TableLayoutNoteBar.Dock = DockStyle.Bottom
        Me.TableLayoutNoteBar.Location = New Point(2, 393)
        Me.TableLayoutNoteBar.Margin = New Padding(6, 5, 6, 5)
        Me.TableLayoutNoteBar.Name = "TableLayoutNoteBar"
        Me.TableLayoutNoteBar.RowCount = 1
        Me.TableLayoutNoteBar.RowStyles.Add(New RowStyle())
        Me.TableLayoutNoteBar.Size = New Size(787, 43)
        Me.TableLayoutNoteBar.TabIndex = 50
        '
        'Splitter3
        '
        Me.Splitter3.Dock = DockStyle.Bottom
        Me.Splitter3.Location = New Point(2, 436)
        Me.Splitter3.Margin = New Padding(2, 1, 2, 1)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New Size(787, 1)
        Me.Splitter3.TabIndex = 45
        Me.Splitter3.TabStop = False
        '
        'TabProjectChar
        '
        Me.TabProjectChar.BackColor = SystemColors.Control
        Me.TabProjectChar.Controls.Add(Me.SJLProjectChars)
        Me.TabProjectChar.Controls.Add(Me.Splitter4)
        Me.TabProjectChar.Controls.Add(Me.txtCharDesc)
        Me.TabProjectChar.Location = New Point(4, 29)
        Me.TabProjectChar.Margin = New Padding(2, 1, 2, 1)
        Me.TabProjectChar.Name = "TabProjectChar"
        Me.TabProjectChar.Padding = New Padding(2, 1, 2, 1)
        Me.TabProjectChar.Size = New Size(791, 510)
        Me.TabProjectChar.TabIndex = 2
        Me.TabProjectChar.Text = "Characters"
        '
        'SJLProjectChars
        '
        Me.SJLProjectChars.AllowDrop = True
        Me.SJLProjectChars.ContextMenuStrip = Me.ctxListProjectChar
        Me.SJLProjectChars.Dock = DockStyle.Fill
        Me.SJLProjectChars.FocusedItem = Nothing
        Me.SJLProjectChars.FocusedRow = Nothing
        Me.SJLProjectChars.FocusFrameColor = SystemColors.GrayText
        Me.SJLProjectChars.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLProjectChars.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLProjectChars.IconResource = Nothing
        Me.SJLProjectChars.Location = New Point(2, 1)
        Me.SJLProjectChars.Margin = New Padding(4, 5, 4, 5)
        Me.SJLProjectChars.Name = "SJLProjectChars"
        Me.SJLProjectChars.RowPadding = 2
        Me.SJLProjectChars.Size = New Size(787, 364)
        Me.SJLProjectChars.TabIndex = 19
        '
        'ctxListProjectChar
        '
        Me.ctxListProjectChar.ImageScalingSize = New Size(20, 20)
        Me.ctxListProjectChar.Items.AddRange(New ToolStripItem() {Me.AddNewCharToProject, Me.ctxCopyProjectChar, Me.ctxPasteProjectChar})
        Me.ctxListProjectChar.Name = "ctxListProjectChar"
        Me.ctxListProjectChar.Size = New Size(187, 82)
        '
        'AddNewCharToProject
        '
        Me.AddNewCharToProject.Name = "AddNewCharToProject"
        Me.AddNewCharToProject.Size = New Size(186, 26)
        Me.AddNewCharToProject.Text = "Add new"
        '
        'ctxCopyProjectChar
        '
        Me.ctxCopyProjectChar.Name = "ctxCopyProjectChar"
        Me.ctxCopyProjectChar.Size = New Size(186, 26)
        Me.ctxCopyProjectChar.Tag = "Char"
        Me.ctxCopyProjectChar.Text = "Copy"
        '
        'ctxPasteProjectChar
        '
        Me.ctxPasteProjectChar.Name = "ctxPasteProjectChar"
        Me.ctxPasteProjectChar.Size = New Size(186, 26)
        Me.ctxPasteProjectChar.Tag = "Char"
        Me.ctxPasteProjectChar.Text = "Paste to project"
        '
        'Splitter4
        '
        Me.Splitter4.Dock = DockStyle.Bottom
        Me.Splitter4.Location = New Point(2, 365)
        Me.Splitter4.Margin = New Padding(2, 1, 2, 1)
        Me.Splitter4.MinimumSize = New Size(0, 6)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New Size(787, 8)
        Me.Splitter4.TabIndex = 18
        Me.Splitter4.TabStop = False
        '
        'txtCharDesc
        '
        Me.txtCharDesc.AcceptsReturn = True
        Me.txtCharDesc.BackColor = SystemColors.Control
        Me.txtCharDesc.Cursor = Cursors.IBeam
        Me.txtCharDesc.Dock = DockStyle.Bottom
        Me.txtCharDesc.ForeColor = SystemColors.WindowText
        Me.txtCharDesc.Location = New Point(2, 373)
        Me.txtCharDesc.Margin = New Padding(2, 1, 2, 1)
        Me.txtCharDesc.MaxLength = 0
        Me.txtCharDesc.Multiline = True
        Me.txtCharDesc.Name = "txtCharDesc"
        Me.txtCharDesc.ReadOnly = True
        Me.txtCharDesc.RightToLeft = RightToLeft.No
        Me.txtCharDesc.ScrollBars = ScrollBars.Vertical
        Me.txtCharDesc.Size = New Size(787, 136)
        Me.txtCharDesc.TabIndex = 17
        '
        'TabProjectLoc
        '
        Me.TabProjectLoc.BackColor = SystemColors.Control
        Me.TabProjectLoc.Controls.Add(Me.SJLProjectLoc)
        Me.TabProjectLoc.Controls.Add(Me.Splitter5)
        Me.TabProjectLoc.Controls.Add(Me.txtLocDesc)
        Me.TabProjectLoc.Location = New Point(4, 29)
        Me.TabProjectLoc.Margin = New Padding(2, 1, 2, 1)
        Me.TabProjectLoc.Name = "TabProjectLoc"
        Me.TabProjectLoc.Padding = New Padding(2, 1, 2, 1)
        Me.TabProjectLoc.Size = New Size(791, 510)
        Me.TabProjectLoc.TabIndex = 3
        Me.TabProjectLoc.Text = "Locations"
        '
        'SJLProjectLoc
        '
        Me.SJLProjectLoc.AllowDrop = True
        Me.SJLProjectLoc.ContextMenuStrip = Me.ctxListProjectLoc
        Me.SJLProjectLoc.Dock = DockStyle.Fill
        Me.SJLProjectLoc.FocusedItem = Nothing
        Me.SJLProjectLoc.FocusedRow = Nothing
        Me.SJLProjectLoc.FocusFrameColor = SystemColors.GrayText
        Me.SJLProjectLoc.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLProjectLoc.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLProjectLoc.IconResource = Nothing
        Me.SJLProjectLoc.Location = New Point(2, 1)
        Me.SJLProjectLoc.Margin = New Padding(4, 5, 4, 5)
        Me.SJLProjectLoc.Name = "SJLProjectLoc"
        Me.SJLProjectLoc.RowPadding = 2
        Me.SJLProjectLoc.Size = New Size(787, 364)
        Me.SJLProjectLoc.TabIndex = 22
        '
        'ctxListProjectLoc
        '
        Me.ctxListProjectLoc.ImageScalingSize = New Size(20, 20)
        Me.ctxListProjectLoc.Items.AddRange(New ToolStripItem() {Me.AddNewLocationToProject, Me.ctxCopyProjectLoc, Me.ctxPasteProjectLoc})
        Me.ctxListProjectLoc.Name = "ctxListProjectLoc"
        Me.ctxListProjectLoc.Size = New Size(187, 82)
        '
        'AddNewLocationToProject
        '
        Me.AddNewLocationToProject.Name = "AddNewLocationToProject"
        Me.AddNewLocationToProject.Size = New Size(186, 26)
        Me.AddNewLocationToProject.Text = "Add new"
        '
        'ctxCopyProjectLoc
        '
        Me.ctxCopyProjectLoc.Name = "ctxCopyProjectLoc"
        Me.ctxCopyProjectLoc.Size = New Size(186, 26)
        Me.ctxCopyProjectLoc.Tag = "Loc"
        Me.ctxCopyProjectLoc.Text = "Copy"
        '
        'ctxPasteProjectLoc
        '
        Me.ctxPasteProjectLoc.Name = "ctxPasteProjectLoc"
        Me.ctxPasteProjectLoc.Size = New Size(186, 26)
        Me.ctxPasteProjectLoc.Tag = "Loc"
        Me.ctxPasteProjectLoc.Text = "Paste to project"
        '
        'Splitter5
        '
        Me.Splitter5.Dock = DockStyle.Bottom
        Me.Splitter5.Location = New Point(2, 365)
        Me.Splitter5.Margin = New Padding(2, 1, 2, 1)
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New Size(787, 8)
        Me.Splitter5.TabIndex = 21
        Me.Splitter5.TabStop = False
        '
        'txtLocDesc
        '
        Me.txtLocDesc.AcceptsReturn = True
        Me.txtLocDesc.BackColor = SystemColors.Control
        Me.txtLocDesc.Cursor = Cursors.IBeam
        Me.txtLocDesc.Dock = DockStyle.Bottom
        Me.txtLocDesc.ForeColor = SystemColors.WindowText
        Me.txtLocDesc.Location = New Point(2, 373)
        Me.txtLocDesc.Margin = New Padding(2, 1, 2, 1)
        Me.txtLocDesc.MaxLength = 0
        Me.txtLocDesc.Multiline = True
        Me.txtLocDesc.Name = "txtLocDesc"
        Me.txtLocDesc.ReadOnly = True
        Me.txtLocDesc.RightToLeft = RightToLeft.No
        Me.txtLocDesc.ScrollBars = ScrollBars.Vertical
        Me.txtLocDesc.Size = New Size(787, 136)
        Me.txtLocDesc.TabIndex = 20
        '
        'TabProjectItem
        '
        Me.TabProjectItem.BackColor = SystemColors.Control
        Me.TabProjectItem.Controls.Add(Me.SJLProjectItems)
        Me.TabProjectItem.Controls.Add(Me.Splitter6)
        Me.TabProjectItem.Controls.Add(Me.txtItemDesc)
        Me.TabProjectItem.Location = New Point(4, 29)
        Me.TabProjectItem.Margin = New Padding(2, 1, 2, 1)
        Me.TabProjectItem.Name = "TabProjectItem"
        Me.TabProjectItem.Padding = New Padding(2, 1, 2, 1)
        Me.TabProjectItem.Size = New Size(791, 510)
        Me.TabProjectItem.TabIndex = 4
        Me.TabProjectItem.Text = "Items"
        '
        'SJLProjectItems
        '
        Me.SJLProjectItems.AllowDrop = True
        Me.SJLProjectItems.ContextMenuStrip = Me.ctxListProjectItem
        Me.SJLProjectItems.Dock = DockStyle.Fill
        Me.SJLProjectItems.FocusedItem = Nothing
        Me.SJLProjectItems.FocusedRow = Nothing
        Me.SJLProjectItems.FocusFrameColor = SystemColors.GrayText
        Me.SJLProjectItems.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLProjectItems.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLProjectItems.IconResource = Nothing
        Me.SJLProjectItems.Location = New Point(2, 1)
        Me.SJLProjectItems.Margin = New Padding(4, 5, 4, 5)
        Me.SJLProjectItems.Name = "SJLProjectItems"
        Me.SJLProjectItems.RowPadding = 2
        Me.SJLProjectItems.Size = New Size(787, 364)
        Me.SJLProjectItems.TabIndex = 23
        '
        'ctxListProjectItem
        '
        Me.ctxListProjectItem.ImageScalingSize = New Size(20, 20)
        Me.ctxListProjectItem.Items.AddRange(New ToolStripItem() {Me.AddNewItemToProject, Me.ctxCopyProjectItems, Me.ctxPasteProjectItems})
        Me.ctxListProjectItem.Name = "ctxListProjectItem"
        Me.ctxListProjectItem.Size = New Size(187, 82)
        '
        'AddNewItemToProject
        '
        Me.AddNewItemToProject.Name = "AddNewItemToProject"
        Me.AddNewItemToProject.Size = New Size(186, 26)
        Me.AddNewItemToProject.Text = "Add new"
        '
        'ctxCopyProjectItems
        '
        Me.ctxCopyProjectItems.Name = "ctxCopyProjectItems"
        Me.ctxCopyProjectItems.Size = New Size(186, 26)
        Me.ctxCopyProjectItems.Tag = "Item"
        Me.ctxCopyProjectItems.Text = "Copy"
        '
        'ctxPasteProjectItems
        '
        Me.ctxPasteProjectItems.Name = "ctxPasteProjectItems"
        Me.ctxPasteProjectItems.Size = New Size(186, 26)
        Me.ctxPasteProjectItems.Tag = "Item"
        Me.ctxPasteProjectItems.Text = "Paste to project"
        '
        'Splitter6
        '
        Me.Splitter6.BackColor = SystemColors.Control
        Me.Splitter6.Dock = DockStyle.Bottom
        Me.Splitter6.Location = New Point(2, 365)
        Me.Splitter6.Margin = New Padding(2, 1, 2, 1)
        Me.Splitter6.MinimumSize = New Size(0, 8)
        Me.Splitter6.Name = "Splitter6"
        Me.Splitter6.Size = New Size(787, 8)
        Me.Splitter6.TabIndex = 21
        Me.Splitter6.TabStop = False
        '
        'txtItemDesc
        '
        Me.txtItemDesc.AcceptsReturn = True
        Me.txtItemDesc.BackColor = SystemColors.Control
        Me.txtItemDesc.Cursor = Cursors.IBeam
        Me.txtItemDesc.Dock = DockStyle.Bottom
        Me.txtItemDesc.ForeColor = SystemColors.WindowText
        Me.txtItemDesc.Location = New Point(2, 373)
        Me.txtItemDesc.Margin = New Padding(2, 1, 2, 1)
        Me.txtItemDesc.MaxLength = 0
        Me.txtItemDesc.Multiline = True
        Me.txtItemDesc.Name = "txtItemDesc"
        Me.txtItemDesc.ReadOnly = True
        Me.txtItemDesc.RightToLeft = RightToLeft.No
        Me.txtItemDesc.ScrollBars = ScrollBars.Vertical
        Me.txtItemDesc.Size = New Size(787, 136)
        Me.txtItemDesc.TabIndex = 20
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Dock = DockStyle.Top
        Me.Panel1.Location = New Point(0, 27)
        Me.Panel1.Margin = New Padding(2, 1, 2, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New Size(1129, 0)
        Me.Panel1.TabIndex = 41
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = DockStyle.Left
        Me.SplitContainer1.Location = New Point(0, 27)
        Me.SplitContainer1.Margin = New Padding(2, 1, 2, 1)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel1.Padding = New Padding(2, 1, 2, 1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtChapterDesc)
        Me.SplitContainer1.Panel2.Padding = New Padding(2, 1, 2, 1)
        Me.SplitContainer1.Size = New Size(253, 543)
        Me.SplitContainer1.SplitterDistance = 368
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.SJLChapters)
        Me.Panel3.Dock = DockStyle.Fill
        Me.Panel3.Location = New Point(2, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New Size(249, 366)
        Me.Panel3.TabIndex = 2
        '
        'SJLChapters
        '
        Me.SJLChapters.AllowDrop = True
        Me.SJLChapters.ContextMenuStrip = Me.ctxChapters
        Me.SJLChapters.Dock = DockStyle.Fill
        Me.SJLChapters.FocusedItem = Nothing
        Me.SJLChapters.FocusedRow = Nothing
        Me.SJLChapters.FocusFrameColor = SystemColors.GrayText
        Me.SJLChapters.HighlightBG = Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.SJLChapters.HighlightFG = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(125, Byte), Integer))
        Me.SJLChapters.IconResource = Nothing
        Me.SJLChapters.Location = New Point(0, 0)
        Me.SJLChapters.Margin = New Padding(0)
        Me.SJLChapters.Name = "SJLChapters"
        Me.SJLChapters.RowPadding = 3
        Me.SJLChapters.Size = New Size(249, 366)
        Me.SJLChapters.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = SystemColors.ButtonFace
        Me.Splitter1.Location = New Point(253, 27)
        Me.Splitter1.Margin = New Padding(2, 1, 2, 1)
        Me.Splitter1.MinimumSize = New Size(5, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New Size(8, 543)
        Me.Splitter1.TabIndex = 48
        Me.Splitter1.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.ImageScalingSize = New Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.tssVersion, Me.tssWordcount, Me.tssBackupButton, Me.tssPrintProgress, Me.tssStatus, Me.tssProgress, Me.tssUpdateCount, Me.tsbEnableRefresh})
        Me.StatusStrip1.Location = New Point(0, 570)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New Size(1129, 31)
        Me.StatusStrip1.TabIndex = 49
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssVersion
        '
        Me.tssVersion.BorderSides = ToolStripStatusLabelBorderSides.Left
        Me.tssVersion.Name = "tssVersion"
        Me.tssVersion.Size = New Size(26, 26)
        Me.tssVersion.Text = "   "
        Me.tssVersion.TextAlign = ContentAlignment.MiddleLeft
        '
        'tssWordcount
        '
        Me.tssWordcount.BorderSides = ToolStripStatusLabelBorderSides.Left
        Me.tssWordcount.Name = "tssWordcount"
        Me.tssWordcount.Size = New Size(26, 26)
        Me.tssWordcount.Text = "   "
        Me.tssWordcount.TextAlign = ContentAlignment.MiddleLeft
        '
        'tssBackupButton
        '
        Me.tssBackupButton.DisplayStyle = ToolStripItemDisplayStyle.Text
        Me.tssBackupButton.Image = CType(resources.GetObject("tssBackupButton.Image"), Image)
        Me.tssBackupButton.ImageTransparentColor = Color.Magenta
        Me.tssBackupButton.Name = "tssBackupButton"
        Me.tssBackupButton.Size = New Size(174, 29)
        Me.tssBackupButton.Text = "Click to back up now!"
        Me.tssBackupButton.ToolTipText = "This button appears when you haven't done a full backup for several days"
        Me.tssBackupButton.Visible = False
        '
        'tssPrintProgress
        '
        Me.tssPrintProgress.BorderSides = ToolStripStatusLabelBorderSides.Left
        Me.tssPrintProgress.ForeColor = SystemColors.ActiveCaption
        Me.tssPrintProgress.Name = "tssPrintProgress"
        Me.tssPrintProgress.Size = New Size(26, 26)
        Me.tssPrintProgress.Text = "   "
        Me.tssPrintProgress.TextAlign = ContentAlignment.MiddleLeft
        '
        'tssStatus
        '
        Me.tssStatus.Name = "tssStatus"
        Me.tssStatus.Size = New Size(845, 26)
        Me.tssStatus.Spring = True
        Me.tssStatus.Text = "   "
        Me.tssStatus.TextAlign = ContentAlignment.MiddleRight
        '
        'tssProgress
        '
        Me.tssProgress.Name = "tssProgress"
        Me.tssProgress.Size = New Size(146, 25)
        '
        'tssUpdateCount
        '
        Me.tssUpdateCount.Name = "tssUpdateCount"
        Me.tssUpdateCount.Size = New Size(16, 26)
        Me.tssUpdateCount.Text = "-"
        '
        'tsbEnableRefresh
        '
        Me.tsbEnableRefresh.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.tsbEnableRefresh.DropDownButtonWidth = 0
        Me.tsbEnableRefresh.Enabled = False
        Me.tsbEnableRefresh.Image = My.Resources.Resources.ico_Locked_Sml_16
        Me.tsbEnableRefresh.ImageTransparentColor = Color.Magenta
        Me.tsbEnableRefresh.Name = "tsbEnableRefresh"
        Me.tsbEnableRefresh.Size = New Size(25, 29)
        Me.tsbEnableRefresh.ToolTipText = "Updates in progress"
        '
        'TimerHandleQ
        '
        Me.TimerHandleQ.Interval = 250
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = SystemColors.Control
        Me.ClientSize = New Size(1129, 601)
        Me.Controls.Add(Me.TabControlMain)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New Font("Segoe UI", 11.25!)
        Me.ForeColor = SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Me.KeyPreview = True
        Me.Location = New Point(4, 40)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Margin = New Padding(2, 1, 2, 1)
        Me.MinimumSize = New Size(874, 640)
        Me.Name = "frmMain"
        Me.RightToLeft = RightToLeft.No
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "yWriter7 by Nightowl Labs"
        Me.ctxScenes.ResumeLayout(False)
        Me.ctxChapters.ResumeLayout(False)
        Me.ctxNotes.ResumeLayout(False)
        Me.TabControlScene.ResumeLayout(False)
        Me.tabSceneContent.ResumeLayout(False)
        Me.tabSceneDescription.ResumeLayout(False)
        Me.tabSceneCharacters.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.tabSceneLocations.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ctxSJLRC.ResumeLayout(False)
        Me.tabSceneItems.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tabSceneNotes.ResumeLayout(False)
        Me.tabSceneGoals.ResumeLayout(False)
        Me.tabSceneGoals.PerformLayout()
        Me.TableLayoutGoals.ResumeLayout(False)
        Me.TableLayoutGoals.PerformLayout()
        Me.ctxAllListsRCOLD.ResumeLayout(False)
        Me.ctxListsRCOLD.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.TabControlMain.ResumeLayout(False)
        Me.TabChapterScenes.ResumeLayout(False)
        Me.TabChapterScenes.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tabProjectNotes.ResumeLayout(False)
        Me.tabProjectNotes.PerformLayout()
        Me.TableLayoutNoteBar.ResumeLayout(False)
        Me.TableLayoutNoteBar.PerformLayout()
        Me.TabProjectChar.ResumeLayout(False)
        Me.TabProjectChar.PerformLayout()
        Me.ctxListProjectChar.ResumeLayout(False)
        Me.TabProjectLoc.ResumeLayout(False)
        Me.TabProjectLoc.PerformLayout()
        Me.ctxListProjectLoc.ResumeLayout(False)
        Me.TabProjectItem.ResumeLayout(False)
        Me.TabProjectItem.PerformLayout()
        Me.ctxListProjectItem.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
