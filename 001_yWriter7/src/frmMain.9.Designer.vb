Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbEnableRefresh As ToolStripSplitButton
    Friend WithEvents tssUpdateCount As ToolStripStatusLabel
    Friend WithEvents ThemeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EnableExtraLoggingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents mnuCopyFirstLineToDesc As ToolStripMenuItem
    Friend WithEvents mnuToSelectedScenesDesc As ToolStripMenuItem
    Friend WithEvents mnuToSelectedChaptersDesc As ToolStripMenuItem
    Friend WithEvents mnuToAllScenesDesc As ToolStripMenuItem
    Friend WithEvents mnuSelectedHighlights As ToolStripMenuItem
    Friend WithEvents tsmRemoveBlankLines As ToolStripMenuItem
    Friend WithEvents SJLProjectItems As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLItemsUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLItemsAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ctxSJLRC As ContextMenuStrip
    Friend WithEvents ctxSetVPSJ As ToolStripMenuItem
    Friend WithEvents ctxRemoveSJ As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As ToolStripSeparator
    Friend WithEvents ctxEditSJ As ToolStripMenuItem
    Friend WithEvents ctxAddNewSJ As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As ToolStripSeparator
    Friend WithEvents ctxCopySJ As ToolStripMenuItem
    Friend WithEvents ctxPasteSJ As ToolStripMenuItem
    Friend WithEvents SJLLocUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLLocAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLProjectChars As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLProjectLoc As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLCharAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLCharUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ctxAddToAllSelectedScenes As ToolStripMenuItem
End Class
