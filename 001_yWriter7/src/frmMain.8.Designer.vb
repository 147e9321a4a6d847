Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ctxPasteScenesFromClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyFirstLineToSceneTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToSelectedScenesTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToSelectedChaptersTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToAllScenesTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxEndFrontmatter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents PrinomexLordeliaOnTwitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbCreateScenesAndChaptersFromScene As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyOutlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForceWordcountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenContainingFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateThisSceneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExportRTFChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GlobalVariablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectVariablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigureSMTPServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupToEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfigureRecipientEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToEbooktoChaptersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExternalLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomExportersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigureAlternativeBackupFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepCollab As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableLayoutNoteBar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToTextIndividualScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxRemoveSelectedChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditCustomDictionaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToEbookchaptersBodyOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandlineOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewYWriter7SampleProjectZIPFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
