Partial Class frmEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer. The layout is a plain docked one: menu, font bar and chapter/scene
    'selector on top, the buttons and the status bar at the bottom, the tabs in between.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.ColorDialog1 = New ColorDialog()
        Me.ImageList1 = New ImageList(Me.components)
        Me.TimerWC = New Timer(Me.components)
        Me.TimerExit = New Timer(Me.components)
        Me.TimerFillFontCombo = New Timer(Me.components)
        Me.TimerSpeed = New Timer(Me.components)
        Me.TimerBackup = New Timer(Me.components)
        Me.MainMenu1 = New MenuStrip()
        Me.mnuFile = New ToolStripMenuItem()
        Me.mnuSave = New ToolStripMenuItem()
        Me.mnuSaveAndExit = New ToolStripMenuItem()
        Me.pbar1 = New ToolStripSeparator()
        Me.mnuExit = New ToolStripMenuItem()
        Me.mnuEdit = New ToolStripMenuItem()
        Me.UndoCtrlZToolStripMenuItem = New ToolStripMenuItem()
        Me.RedoCtrlYToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator14 = New ToolStripSeparator()
        Me.mnuBarCopy = New ToolStripMenuItem()
        Me.mnuBarPaste = New ToolStripMenuItem()
        Me.pbarPaste = New ToolStripSeparator()
        Me.mnuFind = New ToolStripMenuItem()
        Me.mnuFindNext = New ToolStripMenuItem()
        Me.mnuFindPrev = New ToolStripMenuItem()
        Me.mnuReplace = New ToolStripMenuItem()
        Me.ToolStripSeparator11 = New ToolStripSeparator()
        Me.mnuSelectFont = New ToolStripMenuItem()
        Me.InsertLinkToolStripMenuItem = New ToolStripMenuItem()
        Me.ClearImageToolStripMenuItem = New ToolStripMenuItem()
        Me.ChangeThirdToFirstToolStripMenuItem = New ToolStripMenuItem()
        Me.ViewInReverseOrderToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.mnuMarkKnownChar = New ToolStripMenuItem()
        Me.mnuMarkKnownLocations = New ToolStripMenuItem()
        Me.mnuMarkKnownItems = New ToolStripMenuItem()
        Me.mnuScene = New ToolStripMenuItem()
        Me.mnuNewScene = New ToolStripMenuItem()
        Me.mnuInsertScene = New ToolStripMenuItem()
        Me.pbar12 = New ToolStripSeparator()
        Me.mnuPrintScene = New ToolStripMenuItem()
        Me.scnsplit = New ToolStripSeparator()
        Me.mnuSplitScene0 = New ToolStripMenuItem()
        Me.mnuSplitScene1 = New ToolStripMenuItem()
        Me.mnuSplitScene2 = New ToolStripMenuItem()
        Me.mnuSplitSceneCustom = New ToolStripMenuItem()
        Me.pbarsplit = New ToolStripSeparator()
        Me.mnuTop20 = New ToolStripMenuItem()
        Me.pbaryb = New ToolStripSeparator()
        Me.mnuyBook = New ToolStripMenuItem()
        Me.mnuSpellMenu = New ToolStripMenuItem()
        Me.mnuSpellingOn = New ToolStripMenuItem()
        Me.RealtimeSpellCheckingToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuCheckNow = New ToolStripMenuItem()
        Me.mnuClear = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.mnuInstallDictionary = New ToolStripMenuItem()
        Me.ReloadTheDictionaryFilesToolStripMenuItem = New ToolStripMenuItem()
        Me.ChooseDictionariesToolStripMenuItem = New ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New ToolStripMenuItem()
        Me.EditorSettingsToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.FullScreenEditorToolStripMenu = New ToolStripMenuItem()
        Me.FullScreenEditorWithMarginsToolStripMenuItem = New ToolStripMenuItem()
        Me.TiledEditorWindowsToolStripMenuItem = New ToolStripMenuItem()
        Me.HideFontBarToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.LineSpacingToolStripMenuItem = New ToolStripMenuItem()
        Me.SingleToolStripMenuItem = New ToolStripMenuItem()
        Me.tsbOnePointTwoSpacing = New ToolStripMenuItem()
        Me.tsbOnePointFiveSpacing = New ToolStripMenuItem()
        Me.DoubleToolStripMenuItem = New ToolStripMenuItem()
        Me.ParagraphSpacingToolStripMenuItem = New ToolStripMenuItem()
        Me.SetParagraphIndentToolStripMenuItem = New ToolStripMenuItem()
        Me.DisplayTextRighttoleftToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator6 = New ToolStripSeparator()
        Me.AllowTABInEditorWindowToolStripMenuItem = New ToolStripMenuItem()
        Me.UseRightctrlForDBCSEntryToolStripMenuItem = New ToolStripMenuItem()
        Me.ClickableHyperlinksToolStripMenuItem = New ToolStripMenuItem()
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem = New ToolStripMenuItem()
        Me.AlwaysCapitaliseIToolStripMenuItem = New ToolStripMenuItem()
        Me.TypewriterSoundsToolStripMenuItem = New ToolStripMenuItem()
        Me.ConfigurePronunciationsToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator9 = New ToolStripSeparator()
        Me.CustomColoursToolStripMenuItem = New ToolStripMenuItem()
        Me.SetCharacterHighlightToolStripMenuItem = New ToolStripMenuItem()
        Me.SetLocationsColourToolStripMenuItem = New ToolStripMenuItem()
        Me.SetItemsColourToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator15 = New ToolStripSeparator()
        Me.SetSpellCheckColourToolStripMenuItem = New ToolStripMenuItem()
        Me.SetFontColourToolStripMenuItem = New ToolStripMenuItem()
        Me.SetBackgroundColourToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator17 = New ToolStripSeparator()
        Me.DefaultsToolStripMenuItem = New ToolStripMenuItem()
        Me.tsmDefaultSpellColour = New ToolStripMenuItem()
        Me.SetupHighlightColoursToolStripMenuItem = New ToolStripMenuItem()
        Me.SpellingCharacterLocationItemColoursToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuHelp = New ToolStripMenuItem()
        Me.ManualToolStripMenuItem = New ToolStripMenuItem()
        Me.KeyboardShortcutsToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuWritingTips = New ToolStripMenuItem()
        Me.SpecialCodesToolStripMenuItem = New ToolStripMenuItem()
        Me.SpecialKeywordshelpToolStripMenuItem = New ToolStripMenuItem()
        Me.IncludesToolStripMenuItem = New ToolStripMenuItem()
        Me.StatusRatingsToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripFontbar = New ToolStrip()
        Me.tsbBold = New ToolStripButton()
        Me.tsbItalic = New ToolStripButton()
        Me.tsbUnderline = New ToolStripButton()
        Me.tssStrikeThru = New ToolStripButton()
        Me.tssClearSelectedFormatting = New ToolStripButton()
        Me.ToolStripSeparator12 = New ToolStripSeparator()
        Me.tsmHighlight = New ToolStripDropDownButton()
        Me.ToolStripSeparator13 = New ToolStripSeparator()
        Me.ClearSelectedHighlightToolStripMenuItem1 = New ToolStripMenuItem()
        Me.cmdComment = New ToolStripButton()
        Me.ToolStripSeparator20 = New ToolStripSeparator()
        Me.tsbCut = New ToolStripButton()
        Me.tsbCopy = New ToolStripButton()
        Me.tsbPaste = New ToolStripButton()
        Me.ToolStripSeparator21 = New ToolStripSeparator()
        Me.tsbLeftAlign = New ToolStripButton()
        Me.tsbAlignCentre = New ToolStripButton()
        Me.tsbAlignRight = New ToolStripButton()
        Me.ToolStripSeparator10 = New ToolStripSeparator()
        Me.tsbReadAloud = New ToolStripButton()
        Me.tsbStopReading = New ToolStripButton()
        Me.tsbSetupSpeech = New ToolStripButton()
        Me.tsbPrevError = New ToolStripButton()
        Me.tsbNextError = New ToolStripButton()
        Me.tsbInsertImage = New ToolStripButton()
        Me.StatusStrip1 = New StatusStrip()
        Me.tssStatus = New ToolStripStatusLabel()
        Me.tssSceneWordCount = New ToolStripStatusLabel()
        Me.tssChaptername = New ToolStripStatusLabel()
        Me.tssToCursor = New ToolStripStatusLabel()
        Me.tssToday = New ToolStripStatusLabel()
        Me.tssSpeed = New ToolStripStatusLabel()
        Me.tssFilename = New ToolStripStatusLabel()
        Me.tssPrintStatus = New ToolStripStatusLabel()
        Me.ctxRC = New ContextMenuStrip(Me.components)
        Me.ctxCut = New ToolStripMenuItem()
        Me.ctxCopy = New ToolStripMenuItem()
        Me.ctxPaste = New ToolStripMenuItem()
        Me.ToolStripSeparator5 = New ToolStripSeparator()
        Me.ctxCutAsTitle = New ToolStripMenuItem()
        Me.ctxCutAsDesc = New ToolStripMenuItem()
        Me.tsbSepDict = New ToolStripSeparator()
        Me.ctxAddToDict = New ToolStripMenuItem()
        Me.ToolStripSeparator7 = New ToolStripSeparator()
        Me.ctxDictLookup = New ToolStripMenuItem()
        Me.ctxThesLookup = New ToolStripMenuItem()
        Me.ToolStripSeparator8 = New ToolStripSeparator()
        Me.ctxFGColour = New ToolStripMenuItem()
        Me.ctxBGColour = New ToolStripMenuItem()
        Me.ClearSelectedHighlightToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator18 = New ToolStripSeparator()
        Me.ctxCharFromSelection = New ToolStripMenuItem()
        Me.ctxLocationFromSelection = New ToolStripMenuItem()
        Me.ctxItemFromSelection = New ToolStripMenuItem()
        Me.AddAsAlternateToToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator19 = New ToolStripSeparator()
        Me.ctxReplaceWith = New ToolStripMenuItem()
        Me.ctxListsRC = New ContextMenuStrip(Me.components)
        Me.tsmEditListItem = New ToolStripMenuItem()
        Me.tsmAddListItem = New ToolStripMenuItem()
        Me.ToolStripSeparator23 = New ToolStripSeparator()
        Me.ctxCopyObjects = New ToolStripMenuItem()
        Me.ctxPasteObjects = New ToolStripMenuItem()
        Me.TableChapterSceneSelect = New TableLayoutPanel()
        Me.Label1 = New Label()
        Me.cmbChapter = New ComboBox()
        Me.Label4 = New Label()
        Me.cmbScene = New ComboBox()
        Me.Label8 = New Label()
        Me.txtTitle = New TextBox()
        Me.lblUnusedIndicator = New Label()
        Me.Panel2 = New Panel()
        Me.TableLayoutPanel5 = New TableLayoutPanel()
        Me.cmdPrev = New Button()
        Me.cmdSave = New Button()
        Me.cmdSaveAndExit = New Button()
        Me.cmdNext = New Button()
        Me.PanelTabs = New Panel()
        Me.TabControlMain = New TabControl()
        Me.TabContent = New TabPage()
        Me.PanelMainTextPadding = New Panel()
        Me.txtMain = New LibSpacejockControls.RichTextBoxUndo()
        Me.SplitterDesc = New Splitter()
        Me.PanelDescMain = New Panel()
        Me.txtDesc = New RichTextBox()
        Me.TabDetails = New TabPage()
        Me.PanelDescAlt = New Panel()
        Me.TableLayoutPanel8 = New TableLayoutPanel()
        Me.GroupBox4 = New GroupBox()
        Me.cmbViewpoint = New ComboBox()
        Me.cmdEditChar = New Button()
        Me.GroupBox1 = New GroupBox()
        Me.optAction = New RadioButton()
        Me.optReaction = New RadioButton()
        Me.GroupBox3 = New GroupBox()
        Me.TableLayoutPanel4 = New TableLayoutPanel()
        Me.lblStatus = New Label()
        Me.cmbStatus = New ComboBox()
        Me.lblField0 = New Label()
        Me.cmbField0 = New ComboBox()
        Me.lblField1 = New Label()
        Me.cmbField1 = New ComboBox()
        Me.lblField2 = New Label()
        Me.cmbField2 = New ComboBox()
        Me.lblField3 = New Label()
        Me.cmbField3 = New ComboBox()
        Me.GroupBox2 = New GroupBox()
        Me.optPlot = New RadioButton()
        Me.optSubplot = New RadioButton()
        Me.chkAppendToPrev = New CheckBox()
        Me.TableLayoutPanel3 = New TableLayoutPanel()
        Me.lblGoal = New Label()
        Me.txtGoal = New TextBox()
        Me.lblConflict = New Label()
        Me.txtConflict = New TextBox()
        Me.lblOutcome = New Label()
        Me.txtOutcome = New TextBox()
        Me.Label12 = New Label()
        Me.txtTags = New TextBox()
        Me.TabCharacters = New TabPage()
        Me.TableLayoutPanel6 = New TableLayoutPanel()
        Me.ListCharUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.ListCharAll = New LibSpacejockControls.CustomControls.SJList()
        Me.Label5 = New Label()
        Me.lblSelectedCharTitle = New Label()
        Me.Label6 = New Label()
        Me.lblSelectedCharFullName = New Label()
        Me.Label7 = New Label()
        Me.lblSelectedCharID = New Label()
        Me.txtCharDesc = New RichTextBox()
        Me.txtCharNotes = New RichTextBox()
        Me.ListView1 = New ListView()
        Me.ColumnHeader2 = New ColumnHeader()
        Me.ListView2 = New ListView()
        Me.ColumnHeader4 = New ColumnHeader()
        Me.TabLocations = New TabPage()
        Me.TableLayoutPanel7 = New TableLayoutPanel()
        Me.ListLocUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.ListLocAll = New LibSpacejockControls.CustomControls.SJList()
        Me.TabItems = New TabPage()
        Me.TableLayoutPanel9 = New TableLayoutPanel()
        Me.ListItemsUsed = New LibSpacejockControls.CustomControls.SJList()
        Me.ListItemsAll = New LibSpacejockControls.CustomControls.SJList()
        Me.TabNotes = New TabPage()
        Me.txtNotes = New RichTextBox()
        Me.tabTime = New TabPage()
        Me.fraDHM = New GroupBox()
        Me._Label7_0 = New Label()
        Me.txtDay = New TextBox()
        Me._Label7_1 = New Label()
        Me.cmbHour = New ComboBox()
        Me._Label7_2 = New Label()
        Me.cmbMinute = New ComboBox()
        Me.cmdSwitchDateMode1 = New Button()
        Me.fraSpecificDateTime = New GroupBox()
        Me.Label10 = New Label()
        Me.lblSpecificDate = New Label()
        Me.Label11 = New Label()
        Me.lblSpecificTime = New Label()
        Me.cmdSwitchDateMode2 = New Button()
        Me.fraLasts = New GroupBox()
        Me._Label7_3 = New Label()
        Me.txtLastsDays = New TextBox()
        Me._Label7_4 = New Label()
        Me.cmbLastsHours = New ComboBox()
        Me._Label7_5 = New Label()
        Me.cmbLastsMinutes = New ComboBox()
        Me.tabImage = New TabPage()
        Me.Image2 = New PictureBox()
        Me.Picture1 = New PictureBox()
        Me.Panel1 = New Panel()
        Me.lblImageData = New Label()
        Me.txtImageFile = New TextBox()
        Me.cmdSelectImage = New Button()
        Me.cmdClear = New Button()
        Me.TabExporting = New TabPage()
        Me.Panel3 = New Panel()
        Me.optAlways = New RadioButton()
        Me.optConditions = New RadioButton()
        Me.PanelExportCondAll = New Panel()
        Me.Label3 = New Label()
        Me.PanelSpecificExportOpts = New Panel()
        Me.Label2 = New Label()
        Me.chkWhenHTML = New CheckBox()
        Me.chkWhenText = New CheckBox()
        Me.chkWhenRTF = New CheckBox()
        Me.chkWhenRTFChapters = New CheckBox()
        Me.chkWhenLatex = New CheckBox()
        Me.PanelExporterTag = New Panel()
        Me.chkExporterTagPresent = New CheckBox()
        Me.PanelTagSelection = New Panel()
        Me.Label17 = New Label()
        Me.PanelAllTags = New Panel()
        Me.Label16 = New Label()
        Me.ListAllTags = New ListBox()
        Me.Label14 = New Label()
        Me.ListActiveTags = New ListBox()
        Me.tabMarkup = New TabPage()
        Me.TabControlDebug = New TabControl()
        Me.TabPageDebugMarkup = New TabPage()
        Me.Panel4 = New Panel()
        Me.lblRawMarkup = New Label()
        Me.cmdStore = New Button()
        Me.rtbMarkup = New RichTextBox()
        Me.TabPageDebugRawRTF = New TabPage()
        Me.Panel5 = New Panel()
        Me.Label9 = New Label()
        Me.rtbRawRTF = New RichTextBox()
        Me.TabPageDebugGeneratedRTF = New TabPage()
        Me.Label13 = New Label()
        Me.rtbGenRTF = New RichTextBox()
        Me.TabPageDebugPlainText = New TabPage()
        Me.Label15 = New Label()
        Me.rtbPlainText = New RichTextBox()
        Me.SuspendLayout()
        '
        'ImageList1: blank 16x16 images under the keys the tabs use
        '
        Me.ImageList1.ColorDepth = ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New Size(16, 16)
        For Each ImageKey As String In New String() {"New_Ico_Char_Secondary_Sml.png", "New_Ico_Location_Sml.png", "New_Ico_Item_Sml.png", "New_Ico_Palette_Sml.png", "New_Ico_Note_Sml.png", "New_Ico_Todo_Sml.png", "yw_Art_16.ico"}
            Me.ImageList1.Images.Add(ImageKey, New Bitmap(16, 16))
        Next
        '
        'Timers
        '
        Me.TimerExit.Interval = 100
        Me.TimerSpeed.Enabled = True
        Me.TimerSpeed.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuScene, Me.mnuSpellMenu, Me.SettingsToolStripMenuItem, Me.mnuHelp})
        Me.MainMenu1.Name = "MainMenu1"
        Me.mnuFile.DropDownItems.AddRange(New ToolStripItem() {Me.mnuSave, Me.mnuSaveAndExit, Me.pbar1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = Keys.Control Or Keys.S
        Me.mnuSave.Text = "Save"
        Me.mnuSaveAndExit.Name = "mnuSaveAndExit"
        Me.mnuSaveAndExit.Text = "Save and Exit"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "Exit"
        Me.mnuEdit.DropDownItems.AddRange(New ToolStripItem() {Me.UndoCtrlZToolStripMenuItem, Me.RedoCtrlYToolStripMenuItem, Me.ToolStripSeparator14, Me.mnuBarCopy, Me.mnuBarPaste, Me.pbarPaste, Me.mnuFind, Me.mnuFindNext, Me.mnuFindPrev, Me.mnuReplace, Me.ToolStripSeparator11, Me.mnuSelectFont, Me.InsertLinkToolStripMenuItem, Me.ClearImageToolStripMenuItem, Me.ChangeThirdToFirstToolStripMenuItem, Me.ViewInReverseOrderToolStripMenuItem, Me.ToolStripSeparator1, Me.mnuMarkKnownChar, Me.mnuMarkKnownLocations, Me.mnuMarkKnownItems})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        Me.UndoCtrlZToolStripMenuItem.Name = "UndoCtrlZToolStripMenuItem"
        Me.UndoCtrlZToolStripMenuItem.Text = "Undo (Ctrl+Z)"
        Me.RedoCtrlYToolStripMenuItem.Name = "RedoCtrlYToolStripMenuItem"
        Me.RedoCtrlYToolStripMenuItem.Text = "Redo (Ctrl+Y)"
        Me.mnuBarCopy.Name = "mnuBarCopy"
        Me.mnuBarCopy.Text = "Copy"
        Me.mnuBarPaste.Name = "mnuBarPaste"
        Me.mnuBarPaste.Text = "Paste"
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Text = "Find"
        Me.mnuFindNext.Name = "mnuFindNext"
        Me.mnuFindNext.ShortcutKeys = Keys.F3
        Me.mnuFindNext.Text = "Find Next"
        Me.mnuFindPrev.Name = "mnuFindPrev"
        Me.mnuFindPrev.ShortcutKeys = Keys.Shift Or Keys.F3
        Me.mnuFindPrev.Text = "Find Previous"
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.Text = "Replace"
        Me.mnuSelectFont.Name = "mnuSelectFont"
        Me.mnuSelectFont.Text = "Select Font"
        Me.InsertLinkToolStripMenuItem.Name = "InsertLinkToolStripMenuItem"
        Me.InsertLinkToolStripMenuItem.Text = "Insert Link"
        Me.ClearImageToolStripMenuItem.Name = "ClearImageToolStripMenuItem"
        Me.ClearImageToolStripMenuItem.Text = "Clear Image"
        Me.ChangeThirdToFirstToolStripMenuItem.Name = "ChangeThirdToFirstToolStripMenuItem"
        Me.ChangeThirdToFirstToolStripMenuItem.Text = "Change Third to First"
        Me.ViewInReverseOrderToolStripMenuItem.Name = "ViewInReverseOrderToolStripMenuItem"
        Me.ViewInReverseOrderToolStripMenuItem.Text = "View in Reverse Order"
        Me.mnuMarkKnownChar.Name = "mnuMarkKnownChar"
        Me.mnuMarkKnownChar.Text = "Mark Known Characters"
        Me.mnuMarkKnownLocations.Name = "mnuMarkKnownLocations"
        Me.mnuMarkKnownLocations.Text = "Mark Known Locations"
        Me.mnuMarkKnownItems.Name = "mnuMarkKnownItems"
        Me.mnuMarkKnownItems.Text = "Mark Known Items"
        Me.mnuScene.DropDownItems.AddRange(New ToolStripItem() {Me.mnuNewScene, Me.mnuInsertScene, Me.pbar12, Me.mnuPrintScene, Me.scnsplit, Me.mnuSplitScene0, Me.mnuSplitScene1, Me.mnuSplitScene2, Me.mnuSplitSceneCustom, Me.pbarsplit, Me.mnuTop20, Me.pbaryb, Me.mnuyBook})
        Me.mnuScene.Name = "mnuScene"
        Me.mnuScene.Text = "&Scene"
        Me.mnuNewScene.Name = "mnuNewScene"
        Me.mnuNewScene.Text = "New Scene"
        Me.mnuInsertScene.Name = "mnuInsertScene"
        Me.mnuInsertScene.Text = "Insert Scene"
        Me.mnuPrintScene.Name = "mnuPrintScene"
        Me.mnuPrintScene.Text = "Print Scene"
        Me.mnuSplitScene0.Name = "mnuSplitScene0"
        Me.mnuSplitScene0.Tag = "* * *"
        Me.mnuSplitScene0.Text = "Split Scene on * * *"
        Me.mnuSplitScene1.Name = "mnuSplitScene1"
        Me.mnuSplitScene1.Tag = "***"
        Me.mnuSplitScene1.Text = "Split Scene on ***"
        Me.mnuSplitScene2.Name = "mnuSplitScene2"
        Me.mnuSplitScene2.Tag = "#"
        Me.mnuSplitScene2.Text = "Split Scene on #"
        Me.mnuSplitSceneCustom.Name = "mnuSplitSceneCustom"
        Me.mnuSplitSceneCustom.Text = "Split Scene on Custom Marker"
        Me.mnuTop20.Name = "mnuTop20"
        Me.mnuTop20.Text = "Top 20 Words"
        Me.mnuyBook.Name = "mnuyBook"
        Me.mnuyBook.Text = "Book View"
        Me.mnuSpellMenu.DropDownItems.AddRange(New ToolStripItem() {Me.mnuSpellingOn, Me.RealtimeSpellCheckingToolStripMenuItem, Me.mnuCheckNow, Me.mnuClear, Me.ToolStripSeparator3, Me.mnuInstallDictionary, Me.ReloadTheDictionaryFilesToolStripMenuItem, Me.ChooseDictionariesToolStripMenuItem})
        Me.mnuSpellMenu.Name = "mnuSpellMenu"
        Me.mnuSpellMenu.Text = "S&pelling"
        Me.mnuSpellingOn.Name = "mnuSpellingOn"
        Me.mnuSpellingOn.Text = "Spelling On"
        Me.RealtimeSpellCheckingToolStripMenuItem.Name = "RealtimeSpellCheckingToolStripMenuItem"
        Me.RealtimeSpellCheckingToolStripMenuItem.Text = "Realtime Spell Checking"
        Me.mnuCheckNow.Name = "mnuCheckNow"
        Me.mnuCheckNow.ShortcutKeys = Keys.F7
        Me.mnuCheckNow.Text = "Check Now"
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Text = "Clear"
        Me.mnuInstallDictionary.Name = "mnuInstallDictionary"
        Me.mnuInstallDictionary.Text = "Install Dictionary"
        Me.ReloadTheDictionaryFilesToolStripMenuItem.Name = "ReloadTheDictionaryFilesToolStripMenuItem"
        Me.ReloadTheDictionaryFilesToolStripMenuItem.Text = "Reload the Dictionary Files"
        Me.ChooseDictionariesToolStripMenuItem.Name = "ChooseDictionariesToolStripMenuItem"
        Me.ChooseDictionariesToolStripMenuItem.Text = "Choose Dictionaries"
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.EditorSettingsToolStripMenuItem, Me.ToolStripSeparator2, Me.FullScreenEditorToolStripMenu, Me.FullScreenEditorWithMarginsToolStripMenuItem, Me.TiledEditorWindowsToolStripMenuItem, Me.HideFontBarToolStripMenuItem1, Me.ToolStripSeparator4, Me.LineSpacingToolStripMenuItem, Me.ParagraphSpacingToolStripMenuItem, Me.SetParagraphIndentToolStripMenuItem, Me.DisplayTextRighttoleftToolStripMenuItem, Me.ToolStripSeparator6, Me.AllowTABInEditorWindowToolStripMenuItem, Me.UseRightctrlForDBCSEntryToolStripMenuItem, Me.ClickableHyperlinksToolStripMenuItem, Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem, Me.AlwaysCapitaliseIToolStripMenuItem, Me.TypewriterSoundsToolStripMenuItem, Me.ConfigurePronunciationsToolStripMenuItem, Me.ToolStripSeparator9, Me.CustomColoursToolStripMenuItem, Me.SetupHighlightColoursToolStripMenuItem, Me.SpellingCharacterLocationItemColoursToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Text = "Se&ttings"
        Me.EditorSettingsToolStripMenuItem.Name = "EditorSettingsToolStripMenuItem"
        Me.EditorSettingsToolStripMenuItem.Text = "Editor Settings"
        Me.FullScreenEditorToolStripMenu.Name = "FullScreenEditorToolStripMenu"
        Me.FullScreenEditorToolStripMenu.ShortcutKeyDisplayString = "F11"
        Me.FullScreenEditorToolStripMenu.Text = "Full Screen Editor"
        Me.FullScreenEditorWithMarginsToolStripMenuItem.Name = "FullScreenEditorWithMarginsToolStripMenuItem"
        Me.FullScreenEditorWithMarginsToolStripMenuItem.Text = "Full Screen Editor with Margins"
        Me.TiledEditorWindowsToolStripMenuItem.Name = "TiledEditorWindowsToolStripMenuItem"
        Me.TiledEditorWindowsToolStripMenuItem.Text = "Tiled Editor Windows"
        Me.HideFontBarToolStripMenuItem1.Name = "HideFontBarToolStripMenuItem1"
        Me.HideFontBarToolStripMenuItem1.Text = "Hide Font Bar"
        Me.LineSpacingToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.SingleToolStripMenuItem, Me.tsbOnePointTwoSpacing, Me.tsbOnePointFiveSpacing, Me.DoubleToolStripMenuItem})
        Me.LineSpacingToolStripMenuItem.Name = "LineSpacingToolStripMenuItem"
        Me.LineSpacingToolStripMenuItem.Text = "Line Spacing"
        Me.SingleToolStripMenuItem.Name = "SingleToolStripMenuItem"
        Me.SingleToolStripMenuItem.Text = "Single"
        Me.tsbOnePointTwoSpacing.Name = "tsbOnePointTwoSpacing"
        Me.tsbOnePointTwoSpacing.Text = "1.2"
        Me.tsbOnePointFiveSpacing.Name = "tsbOnePointFiveSpacing"
        Me.tsbOnePointFiveSpacing.Text = "1.5"
        Me.DoubleToolStripMenuItem.Name = "DoubleToolStripMenuItem"
        Me.DoubleToolStripMenuItem.Text = "Double"
        Me.ParagraphSpacingToolStripMenuItem.Name = "ParagraphSpacingToolStripMenuItem"
        Me.ParagraphSpacingToolStripMenuItem.Text = "Paragraph Spacing"
        Me.SetParagraphIndentToolStripMenuItem.Name = "SetParagraphIndentToolStripMenuItem"
        Me.SetParagraphIndentToolStripMenuItem.Text = "Set Paragraph Indent"
        Me.DisplayTextRighttoleftToolStripMenuItem.Name = "DisplayTextRighttoleftToolStripMenuItem"
        Me.DisplayTextRighttoleftToolStripMenuItem.Text = "Display Text Right-to-left"
        Me.AllowTABInEditorWindowToolStripMenuItem.Name = "AllowTABInEditorWindowToolStripMenuItem"
        Me.AllowTABInEditorWindowToolStripMenuItem.Text = "Allow TAB in Editor Window"
        Me.UseRightctrlForDBCSEntryToolStripMenuItem.Name = "UseRightctrlForDBCSEntryToolStripMenuItem"
        Me.UseRightctrlForDBCSEntryToolStripMenuItem.Text = "Use Right-Ctrl for DBCS Entry"
        Me.ClickableHyperlinksToolStripMenuItem.Name = "ClickableHyperlinksToolStripMenuItem"
        Me.ClickableHyperlinksToolStripMenuItem.Text = "Clickable Hyperlinks"
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Name = "CapitaliseFirstLetterOfSentenceToolStripMenuItem"
        Me.CapitaliseFirstLetterOfSentenceToolStripMenuItem.Text = "Capitalise First Letter of Sentence"
        Me.AlwaysCapitaliseIToolStripMenuItem.Name = "AlwaysCapitaliseIToolStripMenuItem"
        Me.AlwaysCapitaliseIToolStripMenuItem.Text = "Always Capitalise I"
        Me.TypewriterSoundsToolStripMenuItem.Name = "TypewriterSoundsToolStripMenuItem"
        Me.TypewriterSoundsToolStripMenuItem.Text = "Typewriter Sounds"
        Me.ConfigurePronunciationsToolStripMenuItem.Name = "ConfigurePronunciationsToolStripMenuItem"
        Me.ConfigurePronunciationsToolStripMenuItem.Text = "Configure Pronunciations"
        Me.CustomColoursToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.SetCharacterHighlightToolStripMenuItem, Me.SetLocationsColourToolStripMenuItem, Me.SetItemsColourToolStripMenuItem, Me.ToolStripSeparator15, Me.SetSpellCheckColourToolStripMenuItem, Me.SetFontColourToolStripMenuItem, Me.SetBackgroundColourToolStripMenuItem, Me.ToolStripSeparator17, Me.DefaultsToolStripMenuItem})
        Me.CustomColoursToolStripMenuItem.Name = "CustomColoursToolStripMenuItem"
        Me.CustomColoursToolStripMenuItem.Text = "Custom Colours"
        Me.SetCharacterHighlightToolStripMenuItem.Name = "SetCharacterHighlightToolStripMenuItem"
        Me.SetCharacterHighlightToolStripMenuItem.Text = "Set Character Highlight"
        Me.SetLocationsColourToolStripMenuItem.Name = "SetLocationsColourToolStripMenuItem"
        Me.SetLocationsColourToolStripMenuItem.Text = "Set Locations Colour"
        Me.SetItemsColourToolStripMenuItem.Name = "SetItemsColourToolStripMenuItem"
        Me.SetItemsColourToolStripMenuItem.Text = "Set Items Colour"
        Me.SetSpellCheckColourToolStripMenuItem.Name = "SetSpellCheckColourToolStripMenuItem"
        Me.SetSpellCheckColourToolStripMenuItem.Text = "Set Spell Check Colour"
        Me.SetFontColourToolStripMenuItem.Name = "SetFontColourToolStripMenuItem"
        Me.SetFontColourToolStripMenuItem.Text = "Set Font Colour"
        Me.SetBackgroundColourToolStripMenuItem.Name = "SetBackgroundColourToolStripMenuItem"
        Me.SetBackgroundColourToolStripMenuItem.Text = "Set Background Colour"
        Me.DefaultsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.tsmDefaultSpellColour})
        Me.DefaultsToolStripMenuItem.Name = "DefaultsToolStripMenuItem"
        Me.DefaultsToolStripMenuItem.Text = "Defaults"
        Me.tsmDefaultSpellColour.Name = "tsmDefaultSpellColour"
        Me.tsmDefaultSpellColour.Text = "Default Spell Colour"
        Me.SetupHighlightColoursToolStripMenuItem.Name = "SetupHighlightColoursToolStripMenuItem"
        Me.SetupHighlightColoursToolStripMenuItem.Text = "Setup Highlight Colours"
        Me.SpellingCharacterLocationItemColoursToolStripMenuItem.Name = "SpellingCharacterLocationItemColoursToolStripMenuItem"
        Me.SpellingCharacterLocationItemColoursToolStripMenuItem.Text = "Spelling, Character, Location and Item Colours"
        Me.mnuHelp.DropDownItems.AddRange(New ToolStripItem() {Me.ManualToolStripMenuItem, Me.KeyboardShortcutsToolStripMenuItem, Me.mnuWritingTips, Me.SpecialCodesToolStripMenuItem, Me.SpecialKeywordshelpToolStripMenuItem, Me.IncludesToolStripMenuItem, Me.StatusRatingsToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Text = "Manual"
        Me.KeyboardShortcutsToolStripMenuItem.Name = "KeyboardShortcutsToolStripMenuItem"
        Me.KeyboardShortcutsToolStripMenuItem.Text = "Keyboard Shortcuts"
        Me.mnuWritingTips.Name = "mnuWritingTips"
        Me.mnuWritingTips.Text = "Writing Tips"
        Me.SpecialCodesToolStripMenuItem.Name = "SpecialCodesToolStripMenuItem"
        Me.SpecialCodesToolStripMenuItem.Text = "Special Codes"
        Me.SpecialKeywordshelpToolStripMenuItem.Name = "SpecialKeywordshelpToolStripMenuItem"
        Me.SpecialKeywordshelpToolStripMenuItem.Text = "Special Keywords (help)"
        Me.IncludesToolStripMenuItem.Name = "IncludesToolStripMenuItem"
        Me.IncludesToolStripMenuItem.Text = "Includes"
        Me.StatusRatingsToolStripMenuItem.Name = "StatusRatingsToolStripMenuItem"
        Me.StatusRatingsToolStripMenuItem.Text = "Status and Ratings"
        '
        'ToolStripFontbar
        '
        Me.ToolStripFontbar.Items.AddRange(New ToolStripItem() {Me.tsbBold, Me.tsbItalic, Me.tsbUnderline, Me.tssStrikeThru, Me.tssClearSelectedFormatting, Me.ToolStripSeparator12, Me.tsmHighlight, Me.cmdComment, Me.ToolStripSeparator20, Me.tsbCut, Me.tsbCopy, Me.tsbPaste, Me.ToolStripSeparator21, Me.tsbLeftAlign, Me.tsbAlignCentre, Me.tsbAlignRight, Me.ToolStripSeparator10, Me.tsbReadAloud, Me.tsbStopReading, Me.tsbSetupSpeech, Me.tsbPrevError, Me.tsbNextError, Me.tsbInsertImage})
        Me.ToolStripFontbar.Name = "ToolStripFontbar"
        Me.tsbBold.Name = "tsbBold"
        Me.tsbBold.Text = "Bold"
        Me.tsbItalic.Name = "tsbItalic"
        Me.tsbItalic.Text = "Italic"
        Me.tsbUnderline.Name = "tsbUnderline"
        Me.tsbUnderline.Text = "Underline"
        Me.tssStrikeThru.Name = "tssStrikeThru"
        Me.tssStrikeThru.Text = "Strike"
        Me.tssClearSelectedFormatting.Name = "tssClearSelectedFormatting"
        Me.tssClearSelectedFormatting.Text = "Clear"
        Me.tsmHighlight.DropDownItems.AddRange(New ToolStripItem() {Me.ToolStripSeparator13, Me.ClearSelectedHighlightToolStripMenuItem1})
        Me.tsmHighlight.Name = "tsmHighlight"
        Me.tsmHighlight.Text = "Highlight"
        Me.ClearSelectedHighlightToolStripMenuItem1.Name = "ClearSelectedHighlightToolStripMenuItem1"
        Me.ClearSelectedHighlightToolStripMenuItem1.Text = "Clear Selected Highlight"
        Me.cmdComment.Name = "cmdComment"
        Me.cmdComment.Text = "Comment"
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Text = "Cut"
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Text = "Copy"
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Text = "Paste"
        Me.tsbLeftAlign.Name = "tsbLeftAlign"
        Me.tsbLeftAlign.Text = "Left"
        Me.tsbAlignCentre.Name = "tsbAlignCentre"
        Me.tsbAlignCentre.Text = "Centre"
        Me.tsbAlignRight.Name = "tsbAlignRight"
        Me.tsbAlignRight.Text = "Right"
        Me.tsbReadAloud.Name = "tsbReadAloud"
        Me.tsbReadAloud.Text = "Read"
        Me.tsbStopReading.Name = "tsbStopReading"
        Me.tsbStopReading.Text = "Stop"
        Me.tsbStopReading.Visible = False
        Me.tsbSetupSpeech.Name = "tsbSetupSpeech"
        Me.tsbSetupSpeech.Text = "Speech"
        Me.tsbPrevError.Name = "tsbPrevError"
        Me.tsbPrevError.Text = "Prev Error"
        Me.tsbNextError.Name = "tsbNextError"
        Me.tsbNextError.Text = "Next Error"
        Me.tsbInsertImage.Name = "tsbInsertImage"
        Me.tsbInsertImage.Text = "Image"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.tssStatus, Me.tssSceneWordCount, Me.tssChaptername, Me.tssToCursor, Me.tssToday, Me.tssSpeed, Me.tssFilename, Me.tssPrintStatus})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.tssStatus.Name = "tssStatus"
        Me.tssSceneWordCount.Name = "tssSceneWordCount"
        Me.tssChaptername.Name = "tssChaptername"
        Me.tssToCursor.Name = "tssToCursor"
        Me.tssToday.Name = "tssToday"
        Me.tssSpeed.Name = "tssSpeed"
        Me.tssFilename.Name = "tssFilename"
        Me.tssPrintStatus.Name = "tssPrintStatus"
        '
        'ctxRC (the text's context menu)
        '
        Me.ctxRC.Items.AddRange(New ToolStripItem() {Me.ctxCut, Me.ctxCopy, Me.ctxPaste, Me.ToolStripSeparator5, Me.ctxCutAsTitle, Me.ctxCutAsDesc, Me.tsbSepDict, Me.ctxAddToDict, Me.ToolStripSeparator7, Me.ctxDictLookup, Me.ctxThesLookup, Me.ToolStripSeparator8, Me.ctxFGColour, Me.ctxBGColour, Me.ClearSelectedHighlightToolStripMenuItem, Me.ToolStripSeparator18, Me.ctxCharFromSelection, Me.ctxLocationFromSelection, Me.ctxItemFromSelection, Me.AddAsAlternateToToolStripMenuItem, Me.ToolStripSeparator19, Me.ctxReplaceWith})
        Me.ctxRC.Name = "ctxRC"
        Me.ctxCut.Name = "ctxCut"
        Me.ctxCut.Text = "Cut"
        Me.ctxCopy.Name = "ctxCopy"
        Me.ctxCopy.Text = "Copy"
        Me.ctxPaste.Name = "ctxPaste"
        Me.ctxPaste.Text = "Paste"
        Me.ctxCutAsTitle.Name = "ctxCutAsTitle"
        Me.ctxCutAsTitle.Text = "Cut as Title"
        Me.ctxCutAsDesc.Name = "ctxCutAsDesc"
        Me.ctxCutAsDesc.Text = "Cut as Description"
        Me.ctxAddToDict.Name = "ctxAddToDict"
        Me.ctxAddToDict.Text = "Add to Dictionary"
        Me.ctxDictLookup.Name = "ctxDictLookup"
        Me.ctxDictLookup.Text = "Dictionary Lookup"
        Me.ctxThesLookup.Name = "ctxThesLookup"
        Me.ctxThesLookup.Text = "Thesaurus Lookup"
        Me.ctxFGColour.Name = "ctxFGColour"
        Me.ctxFGColour.Text = "Font Colour"
        Me.ctxBGColour.Name = "ctxBGColour"
        Me.ctxBGColour.Text = "Background Colour"
        Me.ClearSelectedHighlightToolStripMenuItem.Name = "ClearSelectedHighlightToolStripMenuItem"
        Me.ClearSelectedHighlightToolStripMenuItem.Text = "Clear Selected Highlight"
        Me.ctxCharFromSelection.Name = "ctxCharFromSelection"
        Me.ctxCharFromSelection.Text = "New Character from Selection"
        Me.ctxLocationFromSelection.Name = "ctxLocationFromSelection"
        Me.ctxLocationFromSelection.Text = "New Location from Selection"
        Me.ctxItemFromSelection.Name = "ctxItemFromSelection"
        Me.ctxItemFromSelection.Text = "New Item from Selection"
        Me.AddAsAlternateToToolStripMenuItem.Name = "AddAsAlternateToToolStripMenuItem"
        Me.AddAsAlternateToToolStripMenuItem.Text = "Add as Alternate to"
        Me.ctxReplaceWith.Name = "ctxReplaceWith"
        Me.ctxReplaceWith.Text = "Replace With"
        '
        'ctxListsRC (the character, location and item lists' context menu)
        '
        Me.ctxListsRC.Items.AddRange(New ToolStripItem() {Me.tsmEditListItem, Me.tsmAddListItem, Me.ToolStripSeparator23, Me.ctxCopyObjects, Me.ctxPasteObjects})
        Me.ctxListsRC.Name = "ctxListsRC"
        Me.tsmEditListItem.Name = "tsmEditListItem"
        Me.tsmEditListItem.Text = "Edit"
        Me.tsmAddListItem.Name = "tsmAddListItem"
        Me.tsmAddListItem.Text = "Add"
        Me.ctxCopyObjects.Name = "ctxCopyObjects"
        Me.ctxCopyObjects.Text = "Copy"
        Me.ctxPasteObjects.Name = "ctxPasteObjects"
        Me.ctxPasteObjects.Text = "Paste"
        '
        'TableChapterSceneSelect: chapter and scene pickers, then the title
        '
        Me.TableChapterSceneSelect.AutoSize = True
        Me.TableChapterSceneSelect.ColumnCount = 4
        Me.TableChapterSceneSelect.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableChapterSceneSelect.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableChapterSceneSelect.Controls.Add(Me.Label1, 0, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.cmbChapter, 1, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.Label4, 2, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.cmbScene, 3, 0)
        Me.TableChapterSceneSelect.Controls.Add(Me.Label8, 0, 1)
        Me.TableChapterSceneSelect.Controls.Add(Me.txtTitle, 1, 1)
        Me.TableChapterSceneSelect.Controls.Add(Me.lblUnusedIndicator, 3, 1)
        Me.TableChapterSceneSelect.Dock = DockStyle.Top
        Me.TableChapterSceneSelect.Name = "TableChapterSceneSelect"
        Me.TableChapterSceneSelect.RowCount = 2
        Me.TableChapterSceneSelect.SetColumnSpan(Me.txtTitle, 2)
        Me.Label1.Anchor = AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Chapter:"
        Me.cmbChapter.Dock = DockStyle.Fill
        Me.cmbChapter.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbChapter.Name = "cmbChapter"
        Me.Label4.Anchor = AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Scene:"
        Me.cmbScene.Dock = DockStyle.Fill
        Me.cmbScene.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbScene.Name = "cmbScene"
        Me.Label8.Anchor = AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Title:"
        Me.txtTitle.Dock = DockStyle.Fill
        Me.txtTitle.Name = "txtTitle"
        Me.lblUnusedIndicator.Anchor = AnchorStyles.Left
        Me.lblUnusedIndicator.AutoSize = True
        Me.lblUnusedIndicator.Name = "lblUnusedIndicator"
        '
        'Panel2: the navigation and save buttons
        '
        Me.Panel2.Controls.Add(Me.TableLayoutPanel5)
        Me.Panel2.Dock = DockStyle.Bottom
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New Size(900, 34)
        Me.TableLayoutPanel5.ColumnCount = 4
        For Index As Integer = 1 To 4
            Me.TableLayoutPanel5.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.0!))
        Next
        Me.TableLayoutPanel5.Controls.Add(Me.cmdPrev, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cmdSaveAndExit, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cmdNext, 3, 0)
        Me.TableLayoutPanel5.Dock = DockStyle.Fill
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.cmdPrev.Dock = DockStyle.Fill
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Text = "Previous"
        Me.cmdSave.Dock = DockStyle.Fill
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Text = "Save"
        Me.cmdSaveAndExit.Dock = DockStyle.Fill
        Me.cmdSaveAndExit.Name = "cmdSaveAndExit"
        Me.cmdSaveAndExit.Text = "Save and Exit"
        Me.cmdNext.Dock = DockStyle.Fill
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Text = "Next"
        '
        'PanelTabs and TabControlMain
        '
        Me.PanelTabs.Controls.Add(Me.TabControlMain)
        Me.PanelTabs.Dock = DockStyle.Fill
        Me.PanelTabs.Name = "PanelTabs"
        Me.TabControlMain.Controls.Add(Me.TabContent)
        Me.TabControlMain.Controls.Add(Me.TabDetails)
        Me.TabControlMain.Controls.Add(Me.TabCharacters)
        Me.TabControlMain.Controls.Add(Me.TabLocations)
        Me.TabControlMain.Controls.Add(Me.TabItems)
        Me.TabControlMain.Controls.Add(Me.TabNotes)
        Me.TabControlMain.Controls.Add(Me.tabTime)
        Me.TabControlMain.Controls.Add(Me.tabImage)
        Me.TabControlMain.Controls.Add(Me.TabExporting)
        Me.TabControlMain.Controls.Add(Me.tabMarkup)
        Me.TabControlMain.Dock = DockStyle.Fill
        Me.TabControlMain.ImageList = Me.ImageList1
        Me.TabControlMain.Name = "TabControlMain"
        '
        'TabContent: the scene text, with the description below it
        '
        Me.TabContent.Controls.Add(Me.PanelMainTextPadding)
        Me.TabContent.Controls.Add(Me.SplitterDesc)
        Me.TabContent.Controls.Add(Me.PanelDescMain)
        Me.TabContent.Name = "TabContent"
        Me.TabContent.Text = "Content"
        Me.PanelMainTextPadding.Controls.Add(Me.txtMain)
        Me.PanelMainTextPadding.Dock = DockStyle.Fill
        Me.PanelMainTextPadding.Name = "PanelMainTextPadding"
        Me.PanelMainTextPadding.Padding = New Padding(1)
        Me.txtMain.ContextMenuStrip = Me.ctxRC
        Me.txtMain.Dock = DockStyle.Fill
        Me.txtMain.HideSelection = False
        Me.txtMain.Name = "txtMain"
        Me.SplitterDesc.Dock = DockStyle.Bottom
        Me.SplitterDesc.Name = "SplitterDesc"
        Me.PanelDescMain.Controls.Add(Me.txtDesc)
        Me.PanelDescMain.Dock = DockStyle.Bottom
        Me.PanelDescMain.Name = "PanelDescMain"
        Me.PanelDescMain.Size = New Size(892, 120)
        Me.txtDesc.Dock = DockStyle.Fill
        Me.txtDesc.Name = "txtDesc"
        '
        'TabDetails: viewpoint, scene type, status and ratings, plot, goals and tags
        '
        Me.TabDetails.Controls.Add(Me.TableLayoutPanel8)
        Me.TabDetails.Controls.Add(Me.PanelDescAlt)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.Text = "Details"
        Me.PanelDescAlt.Dock = DockStyle.Top
        Me.PanelDescAlt.Name = "PanelDescAlt"
        Me.PanelDescAlt.Size = New Size(892, 100)
        Me.PanelDescAlt.Visible = False
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox4, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox1, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox3, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.GroupBox2, 1, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.TableLayoutPanel3, 0, 2)
        Me.TableLayoutPanel8.Dock = DockStyle.Fill
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 3
        Me.TableLayoutPanel8.RowStyles.Add(New RowStyle(SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New RowStyle(SizeType.Absolute, 180.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.SetColumnSpan(Me.TableLayoutPanel3, 2)
        Me.GroupBox4.Controls.Add(Me.cmbViewpoint)
        Me.GroupBox4.Controls.Add(Me.cmdEditChar)
        Me.GroupBox4.Dock = DockStyle.Fill
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Text = "Viewpoint"
        Me.cmbViewpoint.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbViewpoint.Location = New Point(10, 28)
        Me.cmbViewpoint.Name = "cmbViewpoint"
        Me.cmbViewpoint.Size = New Size(240, 24)
        Me.cmdEditChar.Location = New Point(260, 26)
        Me.cmdEditChar.Name = "cmdEditChar"
        Me.cmdEditChar.Size = New Size(80, 28)
        Me.cmdEditChar.Text = "Edit"
        Me.GroupBox1.Controls.Add(Me.optAction)
        Me.GroupBox1.Controls.Add(Me.optReaction)
        Me.GroupBox1.Dock = DockStyle.Fill
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "Action or Reaction"
        Me.optAction.AutoSize = True
        Me.optAction.Location = New Point(10, 22)
        Me.optAction.Name = "optAction"
        Me.optAction.Text = "Action"
        Me.optReaction.AutoSize = True
        Me.optReaction.Location = New Point(10, 46)
        Me.optReaction.Name = "optReaction"
        Me.optReaction.Text = "Reaction"
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel4)
        Me.GroupBox3.Dock = DockStyle.Fill
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Text = "Status and Ratings"
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblStatus, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmbStatus, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblField0, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.cmbField0, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblField1, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.cmbField1, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.lblField2, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.cmbField2, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.lblField3, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.cmbField3, 1, 4)
        Me.TableLayoutPanel4.Dock = DockStyle.Fill
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.lblStatus.Anchor = AnchorStyles.Left
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Text = "Status:"
        Me.cmbStatus.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbStatus.Name = "cmbStatus"
        Me.lblField0.Anchor = AnchorStyles.Left
        Me.lblField0.AutoSize = True
        Me.lblField0.Name = "lblField0"
        Me.cmbField0.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbField0.Name = "cmbField0"
        Me.lblField1.Anchor = AnchorStyles.Left
        Me.lblField1.AutoSize = True
        Me.lblField1.Name = "lblField1"
        Me.cmbField1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbField1.Name = "cmbField1"
        Me.lblField2.Anchor = AnchorStyles.Left
        Me.lblField2.AutoSize = True
        Me.lblField2.Name = "lblField2"
        Me.cmbField2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbField2.Name = "cmbField2"
        Me.lblField3.Anchor = AnchorStyles.Left
        Me.lblField3.AutoSize = True
        Me.lblField3.Name = "lblField3"
        Me.cmbField3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbField3.Name = "cmbField3"
        Me.GroupBox2.Controls.Add(Me.optPlot)
        Me.GroupBox2.Controls.Add(Me.optSubplot)
        Me.GroupBox2.Controls.Add(Me.chkAppendToPrev)
        Me.GroupBox2.Dock = DockStyle.Fill
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "Plot"
        Me.optPlot.AutoSize = True
        Me.optPlot.Location = New Point(10, 22)
        Me.optPlot.Name = "optPlot"
        Me.optPlot.Text = "Plot"
        Me.optSubplot.AutoSize = True
        Me.optSubplot.Location = New Point(10, 46)
        Me.optSubplot.Name = "optSubplot"
        Me.optSubplot.Text = "Subplot"
        Me.chkAppendToPrev.AutoSize = True
        Me.chkAppendToPrev.Location = New Point(10, 80)
        Me.chkAppendToPrev.Name = "chkAppendToPrev"
        Me.chkAppendToPrev.Text = "Append to Previous Scene"
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableLayoutPanel3.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblGoal, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtGoal, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblConflict, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtConflict, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblOutcome, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtOutcome, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label12, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTags, 1, 3)
        Me.TableLayoutPanel3.Dock = DockStyle.Fill
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 33.3!))
        Me.TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 33.3!))
        Me.TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.Percent, 33.3!))
        Me.TableLayoutPanel3.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.lblGoal.AutoSize = True
        Me.lblGoal.Name = "lblGoal"
        Me.txtGoal.Dock = DockStyle.Fill
        Me.txtGoal.Multiline = True
        Me.txtGoal.Name = "txtGoal"
        Me.txtGoal.ScrollBars = ScrollBars.Vertical
        Me.lblConflict.AutoSize = True
        Me.lblConflict.Name = "lblConflict"
        Me.txtConflict.Dock = DockStyle.Fill
        Me.txtConflict.Multiline = True
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.ScrollBars = ScrollBars.Vertical
        Me.lblOutcome.AutoSize = True
        Me.lblOutcome.Name = "lblOutcome"
        Me.txtOutcome.Dock = DockStyle.Fill
        Me.txtOutcome.Multiline = True
        Me.txtOutcome.Name = "txtOutcome"
        Me.txtOutcome.ScrollBars = ScrollBars.Vertical
        Me.Label12.Anchor = AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Tags:"
        Me.txtTags.Dock = DockStyle.Fill
        Me.txtTags.Name = "txtTags"
        '
        'TabCharacters: characters in the scene and in the project, then the one selected
        '
        Me.TabCharacters.Controls.Add(Me.TableLayoutPanel6)
        Me.TabCharacters.Controls.Add(Me.ListView1)
        Me.TabCharacters.Controls.Add(Me.ListView2)
        Me.TabCharacters.Name = "TabCharacters"
        Me.TabCharacters.Text = "Characters"
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.ListCharUsed, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.ListCharAll, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.lblSelectedCharTitle, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label6, 2, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.lblSelectedCharFullName, 3, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label7, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.lblSelectedCharID, 1, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.txtCharDesc, 0, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.txtCharNotes, 2, 3)
        Me.TableLayoutPanel6.Dock = DockStyle.Fill
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 4
        Me.TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.SetColumnSpan(Me.ListCharUsed, 2)
        Me.TableLayoutPanel6.SetColumnSpan(Me.ListCharAll, 2)
        Me.TableLayoutPanel6.SetColumnSpan(Me.txtCharDesc, 2)
        Me.TableLayoutPanel6.SetColumnSpan(Me.txtCharNotes, 2)
        Me.ListCharUsed.AllowDrop = True
        Me.ListCharUsed.ContextMenuStrip = Me.ctxListsRC
        Me.ListCharUsed.Dock = DockStyle.Fill
        Me.ListCharUsed.Name = "ListCharUsed"
        Me.ListCharAll.AllowDrop = True
        Me.ListCharAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListCharAll.Dock = DockStyle.Fill
        Me.ListCharAll.Name = "ListCharAll"
        Me.Label5.AutoSize = True
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Name:"
        Me.lblSelectedCharTitle.AutoSize = True
        Me.lblSelectedCharTitle.Name = "lblSelectedCharTitle"
        Me.Label6.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Full Name:"
        Me.lblSelectedCharFullName.AutoSize = True
        Me.lblSelectedCharFullName.Name = "lblSelectedCharFullName"
        Me.Label7.AutoSize = True
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "ID:"
        Me.lblSelectedCharID.AutoSize = True
        Me.lblSelectedCharID.Name = "lblSelectedCharID"
        Me.txtCharDesc.Dock = DockStyle.Fill
        Me.txtCharDesc.Name = "txtCharDesc"
        Me.txtCharDesc.ReadOnly = True
        Me.txtCharNotes.Dock = DockStyle.Fill
        Me.txtCharNotes.Name = "txtCharNotes"
        Me.txtCharNotes.ReadOnly = True
        Me.ListView1.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader2})
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Visible = False
        Me.ListView2.Columns.AddRange(New ColumnHeader() {Me.ColumnHeader4})
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Visible = False
        '
        'TabLocations and TabItems: in the scene and in the project
        '
        Me.TabLocations.Controls.Add(Me.TableLayoutPanel7)
        Me.TabLocations.Name = "TabLocations"
        Me.TabLocations.Text = "Locations"
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.ListLocUsed, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.ListLocAll, 1, 0)
        Me.TableLayoutPanel7.Dock = DockStyle.Fill
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.ListLocUsed.AllowDrop = True
        Me.ListLocUsed.ContextMenuStrip = Me.ctxListsRC
        Me.ListLocUsed.Dock = DockStyle.Fill
        Me.ListLocUsed.Name = "ListLocUsed"
        Me.ListLocAll.AllowDrop = True
        Me.ListLocAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListLocAll.Dock = DockStyle.Fill
        Me.ListLocAll.Name = "ListLocAll"
        Me.TabItems.Controls.Add(Me.TableLayoutPanel9)
        Me.TabItems.Name = "TabItems"
        Me.TabItems.Text = "Items"
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.ListItemsUsed, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.ListItemsAll, 1, 0)
        Me.TableLayoutPanel9.Dock = DockStyle.Fill
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 1
        Me.TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.ListItemsUsed.AllowDrop = True
        Me.ListItemsUsed.ContextMenuStrip = Me.ctxListsRC
        Me.ListItemsUsed.Dock = DockStyle.Fill
        Me.ListItemsUsed.Name = "ListItemsUsed"
        Me.ListItemsAll.AllowDrop = True
        Me.ListItemsAll.ContextMenuStrip = Me.ctxListsRC
        Me.ListItemsAll.Dock = DockStyle.Fill
        Me.ListItemsAll.Name = "ListItemsAll"
        '
        'TabNotes
        '
        Me.TabNotes.Controls.Add(Me.txtNotes)
        Me.TabNotes.Name = "TabNotes"
        Me.TabNotes.Text = "Notes"
        Me.txtNotes.Dock = DockStyle.Fill
        Me.txtNotes.Name = "txtNotes"
        '
        'tabTime: day/hour/minute or a specific date (the two frames share one spot), and the duration
        '
        Me.tabTime.Controls.Add(Me.fraDHM)
        Me.tabTime.Controls.Add(Me.fraSpecificDateTime)
        Me.tabTime.Controls.Add(Me.fraLasts)
        Me.tabTime.Name = "tabTime"
        Me.tabTime.Text = "Time"
        Me.fraDHM.Controls.Add(Me._Label7_0)
        Me.fraDHM.Controls.Add(Me.txtDay)
        Me.fraDHM.Controls.Add(Me._Label7_1)
        Me.fraDHM.Controls.Add(Me.cmbHour)
        Me.fraDHM.Controls.Add(Me._Label7_2)
        Me.fraDHM.Controls.Add(Me.cmbMinute)
        Me.fraDHM.Controls.Add(Me.cmdSwitchDateMode1)
        Me.fraDHM.Location = New Point(8, 8)
        Me.fraDHM.Name = "fraDHM"
        Me.fraDHM.Size = New Size(440, 90)
        Me.fraDHM.Text = "Day, Hour and Minute"
        Me._Label7_0.AutoSize = True
        Me._Label7_0.Location = New Point(10, 24)
        Me._Label7_0.Name = "_Label7_0"
        Me._Label7_0.Text = "Day"
        Me.txtDay.Location = New Point(10, 48)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New Size(70, 24)
        Me._Label7_1.AutoSize = True
        Me._Label7_1.Location = New Point(90, 24)
        Me._Label7_1.Name = "_Label7_1"
        Me._Label7_1.Text = "Hour"
        Me.cmbHour.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbHour.Location = New Point(90, 48)
        Me.cmbHour.Name = "cmbHour"
        Me.cmbHour.Size = New Size(70, 24)
        Me._Label7_2.AutoSize = True
        Me._Label7_2.Location = New Point(170, 24)
        Me._Label7_2.Name = "_Label7_2"
        Me._Label7_2.Text = "Minute"
        Me.cmbMinute.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbMinute.Location = New Point(170, 48)
        Me.cmbMinute.Name = "cmbMinute"
        Me.cmbMinute.Size = New Size(70, 24)
        Me.cmdSwitchDateMode1.Location = New Point(260, 46)
        Me.cmdSwitchDateMode1.Name = "cmdSwitchDateMode1"
        Me.cmdSwitchDateMode1.Size = New Size(170, 28)
        Me.cmdSwitchDateMode1.Text = "Use a Specific Date"
        Me.fraSpecificDateTime.Controls.Add(Me.Label10)
        Me.fraSpecificDateTime.Controls.Add(Me.lblSpecificDate)
        Me.fraSpecificDateTime.Controls.Add(Me.Label11)
        Me.fraSpecificDateTime.Controls.Add(Me.lblSpecificTime)
        Me.fraSpecificDateTime.Controls.Add(Me.cmdSwitchDateMode2)
        Me.fraSpecificDateTime.Location = New Point(8, 8)
        Me.fraSpecificDateTime.Name = "fraSpecificDateTime"
        Me.fraSpecificDateTime.Size = New Size(440, 90)
        Me.fraSpecificDateTime.Text = "Specific Date and Time"
        Me.fraSpecificDateTime.Visible = False
        Me.Label10.AutoSize = True
        Me.Label10.Location = New Point(10, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Date (click to pick)"
        Me.lblSpecificDate.BorderStyle = BorderStyle.FixedSingle
        Me.lblSpecificDate.Location = New Point(10, 48)
        Me.lblSpecificDate.Name = "lblSpecificDate"
        Me.lblSpecificDate.Size = New Size(120, 24)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New Point(150, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Time (click to pick)"
        Me.lblSpecificTime.BorderStyle = BorderStyle.FixedSingle
        Me.lblSpecificTime.Location = New Point(150, 48)
        Me.lblSpecificTime.Name = "lblSpecificTime"
        Me.lblSpecificTime.Size = New Size(90, 24)
        Me.cmdSwitchDateMode2.Location = New Point(260, 46)
        Me.cmdSwitchDateMode2.Name = "cmdSwitchDateMode2"
        Me.cmdSwitchDateMode2.Size = New Size(170, 28)
        Me.cmdSwitchDateMode2.Text = "Use Day, Hour and Minute"
        Me.fraLasts.Controls.Add(Me._Label7_3)
        Me.fraLasts.Controls.Add(Me.txtLastsDays)
        Me.fraLasts.Controls.Add(Me._Label7_4)
        Me.fraLasts.Controls.Add(Me.cmbLastsHours)
        Me.fraLasts.Controls.Add(Me._Label7_5)
        Me.fraLasts.Controls.Add(Me.cmbLastsMinutes)
        Me.fraLasts.Location = New Point(8, 106)
        Me.fraLasts.Name = "fraLasts"
        Me.fraLasts.Size = New Size(440, 90)
        Me.fraLasts.Text = "Lasts"
        Me._Label7_3.AutoSize = True
        Me._Label7_3.Location = New Point(10, 24)
        Me._Label7_3.Name = "_Label7_3"
        Me._Label7_3.Text = "Days"
        Me.txtLastsDays.Location = New Point(10, 48)
        Me.txtLastsDays.Name = "txtLastsDays"
        Me.txtLastsDays.Size = New Size(70, 24)
        Me._Label7_4.AutoSize = True
        Me._Label7_4.Location = New Point(90, 24)
        Me._Label7_4.Name = "_Label7_4"
        Me._Label7_4.Text = "Hours"
        Me.cmbLastsHours.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbLastsHours.Location = New Point(90, 48)
        Me.cmbLastsHours.Name = "cmbLastsHours"
        Me.cmbLastsHours.Size = New Size(70, 24)
        Me._Label7_5.AutoSize = True
        Me._Label7_5.Location = New Point(170, 24)
        Me._Label7_5.Name = "_Label7_5"
        Me._Label7_5.Text = "Minutes"
        Me.cmbLastsMinutes.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbLastsMinutes.Location = New Point(170, 48)
        Me.cmbLastsMinutes.Name = "cmbLastsMinutes"
        Me.cmbLastsMinutes.Size = New Size(70, 24)
        '
        'tabImage: the scene image (Picture1 only measures it), the file and its buttons below
        '
        Me.tabImage.Controls.Add(Me.Panel1)
        Me.tabImage.Controls.Add(Me.Image2)
        Me.tabImage.Controls.Add(Me.Picture1)
        Me.tabImage.Name = "tabImage"
        Me.tabImage.Text = "Image"
        Me.Image2.Location = New Point(5, 8)
        Me.Image2.Name = "Image2"
        Me.Image2.SizeMode = PictureBoxSizeMode.StretchImage
        Me.Picture1.Name = "Picture1"
        Me.Picture1.SizeMode = PictureBoxSizeMode.AutoSize
        Me.Picture1.Visible = False
        Me.Panel1.Controls.Add(Me.txtImageFile)
        Me.Panel1.Controls.Add(Me.cmdSelectImage)
        Me.Panel1.Controls.Add(Me.cmdClear)
        Me.Panel1.Controls.Add(Me.lblImageData)
        Me.Panel1.Dock = DockStyle.Bottom
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New Size(892, 52)
        Me.lblImageData.Dock = DockStyle.Top
        Me.lblImageData.Name = "lblImageData"
        Me.lblImageData.Size = New Size(892, 22)
        Me.txtImageFile.Dock = DockStyle.Fill
        Me.txtImageFile.Name = "txtImageFile"
        Me.cmdSelectImage.Dock = DockStyle.Right
        Me.cmdSelectImage.Name = "cmdSelectImage"
        Me.cmdSelectImage.Size = New Size(120, 30)
        Me.cmdSelectImage.Text = "Select Image"
        Me.cmdClear.Dock = DockStyle.Right
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New Size(80, 30)
        Me.cmdClear.Text = "Clear"
        '
        'TabExporting: when the scene is exported, and its exporter tags
        '
        Me.TabExporting.Controls.Add(Me.PanelExporterTag)
        Me.TabExporting.Controls.Add(Me.PanelSpecificExportOpts)
        Me.TabExporting.Controls.Add(Me.PanelExportCondAll)
        Me.TabExporting.Controls.Add(Me.Panel3)
        Me.TabExporting.Name = "TabExporting"
        Me.TabExporting.Text = "Exporting"
        Me.Panel3.Controls.Add(Me.optAlways)
        Me.Panel3.Controls.Add(Me.optConditions)
        Me.Panel3.Dock = DockStyle.Top
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New Size(892, 56)
        Me.optAlways.AutoSize = True
        Me.optAlways.Location = New Point(8, 6)
        Me.optAlways.Name = "optAlways"
        Me.optAlways.Text = "Always export this scene"
        Me.optConditions.AutoSize = True
        Me.optConditions.Location = New Point(8, 30)
        Me.optConditions.Name = "optConditions"
        Me.optConditions.Text = "Export this scene only on these conditions"
        Me.PanelExportCondAll.Controls.Add(Me.Label3)
        Me.PanelExportCondAll.Dock = DockStyle.Top
        Me.PanelExportCondAll.Name = "PanelExportCondAll"
        Me.PanelExportCondAll.Size = New Size(892, 30)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New Point(8, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "The scene is included in every export."
        Me.PanelSpecificExportOpts.Controls.Add(Me.Label2)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenHTML)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenText)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenRTF)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenRTFChapters)
        Me.PanelSpecificExportOpts.Controls.Add(Me.chkWhenLatex)
        Me.PanelSpecificExportOpts.Dock = DockStyle.Top
        Me.PanelSpecificExportOpts.Name = "PanelSpecificExportOpts"
        Me.PanelSpecificExportOpts.Size = New Size(892, 56)
        Me.PanelSpecificExportOpts.Visible = False
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Export the scene when exporting to:"
        Me.chkWhenHTML.AutoSize = True
        Me.chkWhenHTML.Location = New Point(8, 28)
        Me.chkWhenHTML.Name = "chkWhenHTML"
        Me.chkWhenHTML.Text = "HTML"
        Me.chkWhenText.AutoSize = True
        Me.chkWhenText.Location = New Point(100, 28)
        Me.chkWhenText.Name = "chkWhenText"
        Me.chkWhenText.Text = "Text"
        Me.chkWhenRTF.AutoSize = True
        Me.chkWhenRTF.Location = New Point(190, 28)
        Me.chkWhenRTF.Name = "chkWhenRTF"
        Me.chkWhenRTF.Text = "RTF"
        Me.chkWhenRTFChapters.AutoSize = True
        Me.chkWhenRTFChapters.Location = New Point(280, 28)
        Me.chkWhenRTFChapters.Name = "chkWhenRTFChapters"
        Me.chkWhenRTFChapters.Text = "RTF Chapters"
        Me.chkWhenLatex.AutoSize = True
        Me.chkWhenLatex.Location = New Point(420, 28)
        Me.chkWhenLatex.Name = "chkWhenLatex"
        Me.chkWhenLatex.Text = "LaTeX"
        Me.PanelExporterTag.Controls.Add(Me.PanelTagSelection)
        Me.PanelExporterTag.Controls.Add(Me.chkExporterTagPresent)
        Me.PanelExporterTag.Dock = DockStyle.Fill
        Me.PanelExporterTag.Name = "PanelExporterTag"
        Me.chkExporterTagPresent.Dock = DockStyle.Top
        Me.chkExporterTagPresent.Name = "chkExporterTagPresent"
        Me.chkExporterTagPresent.Text = "Use Exporter Tags"
        Me.PanelTagSelection.Controls.Add(Me.ListActiveTags)
        Me.PanelTagSelection.Controls.Add(Me.Label14)
        Me.PanelTagSelection.Controls.Add(Me.PanelAllTags)
        Me.PanelTagSelection.Controls.Add(Me.Label17)
        Me.PanelTagSelection.Dock = DockStyle.Fill
        Me.PanelTagSelection.Name = "PanelTagSelection"
        Me.PanelTagSelection.Visible = False
        Me.Label17.AutoSize = True
        Me.Label17.Dock = DockStyle.Top
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Drag tags from All Tags to Active Tags, and back to remove them."
        Me.PanelAllTags.Controls.Add(Me.ListAllTags)
        Me.PanelAllTags.Controls.Add(Me.Label16)
        Me.PanelAllTags.Dock = DockStyle.Right
        Me.PanelAllTags.Name = "PanelAllTags"
        Me.PanelAllTags.Size = New Size(300, 200)
        Me.Label16.AutoSize = True
        Me.Label16.Dock = DockStyle.Top
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "All Tags"
        Me.ListAllTags.AllowDrop = True
        Me.ListAllTags.Dock = DockStyle.Fill
        Me.ListAllTags.Name = "ListAllTags"
        Me.Label14.AutoSize = True
        Me.Label14.Dock = DockStyle.Top
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Active Tags"
        Me.ListActiveTags.AllowDrop = True
        Me.ListActiveTags.Dock = DockStyle.Fill
        Me.ListActiveTags.Name = "ListActiveTags"
        '
        'tabMarkup: the scene as markup and as RTF (each debug page is told apart by its Tag)
        '
        Me.tabMarkup.Controls.Add(Me.TabControlDebug)
        Me.tabMarkup.Name = "tabMarkup"
        Me.tabMarkup.Text = "Raw Markup"
        Me.TabControlDebug.Controls.Add(Me.TabPageDebugMarkup)
        Me.TabControlDebug.Controls.Add(Me.TabPageDebugRawRTF)
        Me.TabControlDebug.Controls.Add(Me.TabPageDebugGeneratedRTF)
        Me.TabControlDebug.Controls.Add(Me.TabPageDebugPlainText)
        Me.TabControlDebug.Dock = DockStyle.Fill
        Me.TabControlDebug.Name = "TabControlDebug"
        Me.TabPageDebugMarkup.Controls.Add(Me.rtbMarkup)
        Me.TabPageDebugMarkup.Controls.Add(Me.Panel4)
        Me.TabPageDebugMarkup.Name = "TabPageDebugMarkup"
        Me.TabPageDebugMarkup.Tag = "Markup"
        Me.TabPageDebugMarkup.Text = "Markup"
        Me.Panel4.Controls.Add(Me.lblRawMarkup)
        Me.Panel4.Controls.Add(Me.cmdStore)
        Me.Panel4.Dock = DockStyle.Top
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New Size(884, 32)
        Me.lblRawMarkup.Dock = DockStyle.Fill
        Me.lblRawMarkup.Name = "lblRawMarkup"
        Me.lblRawMarkup.Text = "Edit the markup here, then click Store to put it back into the scene."
        Me.lblRawMarkup.TextAlign = ContentAlignment.MiddleLeft
        Me.cmdStore.Dock = DockStyle.Right
        Me.cmdStore.Name = "cmdStore"
        Me.cmdStore.Size = New Size(100, 32)
        Me.cmdStore.Text = "Store"
        Me.rtbMarkup.Dock = DockStyle.Fill
        Me.rtbMarkup.Name = "rtbMarkup"
        Me.TabPageDebugRawRTF.Controls.Add(Me.rtbRawRTF)
        Me.TabPageDebugRawRTF.Controls.Add(Me.Panel5)
        Me.TabPageDebugRawRTF.Name = "TabPageDebugRawRTF"
        Me.TabPageDebugRawRTF.Tag = "RawRTF"
        Me.TabPageDebugRawRTF.Text = "Raw RTF"
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Dock = DockStyle.Top
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New Size(884, 24)
        Me.Label9.Dock = DockStyle.Fill
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "The editor's text as RTF."
        Me.rtbRawRTF.Dock = DockStyle.Fill
        Me.rtbRawRTF.Name = "rtbRawRTF"
        Me.TabPageDebugGeneratedRTF.Controls.Add(Me.rtbGenRTF)
        Me.TabPageDebugGeneratedRTF.Controls.Add(Me.Label13)
        Me.TabPageDebugGeneratedRTF.Name = "TabPageDebugGeneratedRTF"
        Me.TabPageDebugGeneratedRTF.Tag = "GeneratedRTF"
        Me.TabPageDebugGeneratedRTF.Text = "Generated RTF"
        Me.Label13.AutoSize = True
        Me.Label13.Dock = DockStyle.Top
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "RTF generated again from the markup."
        Me.rtbGenRTF.Dock = DockStyle.Fill
        Me.rtbGenRTF.Name = "rtbGenRTF"
        Me.TabPageDebugPlainText.Controls.Add(Me.rtbPlainText)
        Me.TabPageDebugPlainText.Controls.Add(Me.Label15)
        Me.TabPageDebugPlainText.Name = "TabPageDebugPlainText"
        Me.TabPageDebugPlainText.Tag = "PlainText"
        Me.TabPageDebugPlainText.Text = "Plain Text"
        Me.Label15.AutoSize = True
        Me.Label15.Dock = DockStyle.Top
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "The stored scene as plain text."
        Me.rtbPlainText.Dock = DockStyle.Fill
        Me.rtbPlainText.Name = "rtbPlainText"
        '
        'frmEditor
        '
        Me.ClientSize = New Size(1100, 720)
        Me.Controls.Add(Me.PanelTabs)
        Me.Controls.Add(Me.TableChapterSceneSelect)
        Me.Controls.Add(Me.ToolStripFontbar)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "frmEditor"
        Me.Text = "Scene Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveAndExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbar1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsertScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbar12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents scnsplit As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSplitScene0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitScene1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitScene2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSplitSceneCustom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarsplit As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuTop20 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbaryb As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuyBook As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBarCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBarPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarPaste As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindPrev As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSelectFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMarkKnownChar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInstallDictionary As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCheckNow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpellingOn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSpellMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWritingTips As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TimerWC As System.Windows.Forms.Timer
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents TimerExit As System.Windows.Forms.Timer
    Public WithEvents txtMain As LibSpacejockControls.RichTextBoxUndo
End Class
