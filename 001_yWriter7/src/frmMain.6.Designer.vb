Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents RecommendedBooksOnWritingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabProjectChar As System.Windows.Forms.TabPage
    Friend WithEvents txtCharDesc As System.Windows.Forms.TextBox
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents TabProjectLoc As System.Windows.Forms.TabPage
    Friend WithEvents Splitter5 As System.Windows.Forms.Splitter
    Friend WithEvents txtLocDesc As System.Windows.Forms.TextBox
    Friend WithEvents TabProjectItem As System.Windows.Forms.TabPage
    Friend WithEvents Splitter6 As System.Windows.Forms.Splitter
    Friend WithEvents txtItemDesc As System.Windows.Forms.TextBox
    Friend WithEvents AddNewCharToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewLocToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAddNewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxListProjectChar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewCharToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxListProjectLoc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewLocationToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxListProjectItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewItemToProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForBETAVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSceneGrid As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents SynopsisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
    Friend WithEvents PrintAllNotesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
    Friend WithEvents PrintScenesPerItemToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintScenesPerLocationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintScenesPerCharacterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteOrphanScenesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenSettingsFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetReportWidthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AutomaticallyAddItemsToScenesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AutomaticallyAddLocationsToScenesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AutomaticallyAddCharactersToScenesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToRTFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintsScenesPerTagToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintCharactersPerTagToolStripMenuItem As ToolStripMenuItem
End Class
