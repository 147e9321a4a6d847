Imports System.Windows.Forms
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuLocations As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddItemToCurrentScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuItems As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStoryboard As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Pbarnone As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuWordTarget As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuBackupProject As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetupAutobackup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAutobackups As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBackupMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCreateDebug As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewLog As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDebugMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUIFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWordUsageCount As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLocalise As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuManual As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarhelp As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuYWWebPage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGoogleGroup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWritingArticles As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents toolsbar As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCheckVersion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents cmdDiscardProjectNote As System.Windows.Forms.Button
    Public WithEvents cmdEditProjectNote As System.Windows.Forms.Button
    Public WithEvents cmdSaveProjectNote As System.Windows.Forms.Button
    Public WithEvents cmdNewProjectNote As System.Windows.Forms.Button
    Public WithEvents txtNoteTitle As System.Windows.Forms.TextBox
    Public WithEvents txtNoteEditor As System.Windows.Forms.RichTextBox
    Public WithEvents txtChapterDesc As System.Windows.Forms.RichTextBox
    Public WithEvents txtDesc As System.Windows.Forms.RichTextBox
    Public WithEvents txtBody As System.Windows.Forms.RichTextBox
    Public WithEvents txtConflict As System.Windows.Forms.TextBox
    Public WithEvents txtOutcome As System.Windows.Forms.TextBox
    Public WithEvents txtGoal As System.Windows.Forms.TextBox
    Public WithEvents lblGoal As System.Windows.Forms.Label
    Public WithEvents lblConflict As System.Windows.Forms.Label
End Class
