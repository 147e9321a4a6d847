' Declares the fields of the main window frmMain: its menu and context-menu items, three SJList
' lists, a timer, a tooltip and a panel, plus private state for a word total, an uploader object,
' a quitting flag, a splash form, mouse-origin flags and scene IDs. The control fields are almost
' all Friend WithEvents, so a method can attach to one of their events with a Handles clause.
' Nothing here runs code. The fields only hold references and values, which start as Nothing,
' False or 0 until something assigns them.
Imports System.Windows.Forms
Imports LibSpacejock
Imports LibSpacejockWin
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolTip1 is Public, but the class is Friend, so it is reachable only within this assembly.
    ''' It is the one control field here without WithEvents, so no Handles clause can attach to it.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' VB wires Handles clauses through the setter of each WithEvents field. Assigning a new object
    ''' to one of these fields moves its handlers from the old object to the new one, and assigning
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents mnuImportyWriter4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportChar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportLocations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportSceneFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportCharactersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportLocationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintSceneNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfigureFTPSitesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupToFTPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ctxChapMarkMiddle and ctxChapMarkEnd belong with ctxChapMarkStart, which is declared beside
    ''' the timer below. Declaration order has no effect on menu order, which depends only on how
    ''' items are added to their parent menu.
    ''' </summary>
    Friend WithEvents ctxChapMarkMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxChapMarkEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenRTFWithDefaultEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinishedWithExternalEditorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLoadPrevProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DailyBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportSelectedChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDailyWritingTargetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OneDayWritingWorksheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateTemplatetxtFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RewriteAllLanguageFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportSelectedScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdSaveGoals As System.Windows.Forms.Button
    Friend WithEvents mnuChooseLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ScenesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AppendYWriter5ProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QuickstartGuidePDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddChapterAfterSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmyWriterSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowAllSpellingMistakesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableDragOperationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveBlankLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportContentRTFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxStartBackmatter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrinomexLordeliaHowToWriteANovelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AndroidIOSKindleVersionOutNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCharacterAppearancesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCutChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteChapters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxCutScenes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteScenes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SceneTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetSceneTypeNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetSceneTypeTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetSceneTypeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetSceneTypeUnused As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChapterTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetChapterTypeNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetChapterTypeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetChapterTypeTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxSetChapterTypeUnused As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopyProjectChar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteProjectChar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopyProjectLoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteProjectLoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopyProjectItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteProjectItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopySceneThings2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteSceneThings2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxCopySceneThings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteSceneThings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCopyProjectNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxPasteProjectNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSceneListWithTagsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' TimerHandleQ is a Windows Forms timer, so its Tick event is raised on the UI thread through
    ''' the message loop. A handler may touch these controls directly, but a slow handler freezes
    ''' the window, and ticks never overlap one another.
    ''' </summary>
    Friend WithEvents TimerHandleQ As System.Windows.Forms.Timer
    Friend WithEvents ctxChapMarkStart As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SJList is named by its full namespace because no Imports line brings in
    ''' LibSpacejockControls.CustomControls. The three list fields share this one type.
    ''' </summary>
    Friend WithEvents SJLChapters As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLProjectNotes As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents SJLScenes As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents tsmToDocX As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' tsmMarkAs and some later fields use the short ToolStripMenuItem name, which resolves through
    ''' the Imports of System.Windows.Forms at the top. Dropping that Imports would break these
    ''' declarations but not the fully qualified ones.
    ''' </summary>
    Friend WithEvents tsmMarkAs As ToolStripMenuItem
    Friend WithEvents ToDocXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tsmNewSection As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As ToolStripSeparator
    Friend WithEvents tsmExportToEpubNew As System.Windows.Forms.ToolStripMenuItem

#Region "Class-level declarations"

    ''' <summary>
    ''' TotalWords starts at 0. Under VB's default checked integer arithmetic, adding past
    ''' 2,147,483,647 raises an OverflowException instead of wrapping to a negative number.
    ''' </summary>
    Private TotalWords As Integer
    ''' <summary>
    ''' cUploader is Nothing until an instance is assigned, so any member call made before then
    ''' fails with a NullReferenceException. It is not WithEvents, so handlers for its events could
    ''' only be attached with AddHandler.
    ''' </summary>
    Private cUploader As LibSpacejockWin.FTPUpload.clsMain

    ''' <summary>
    ''' Quitting is False when the form object is created and stays so until code sets it.
    ''' </summary>
    Private Quitting As Boolean

#Region "Child forms as WithEvents properties"
#End Region

    ''' <summary>
    ''' Splash is Nothing until a frmSplash instance is assigned, so it must be checked before use.
    ''' </summary>
    Private Splash As frmSplash

#Region "Commandline Parameters"
#End Region

    ''' <summary>As this is an MDI app, the same list box is shared between all Chapter and Scene and Notes views. So flag where a mouse down originated from, as approach usually moves though multiple controls.</summary>
    Private MouseHeldOnSceneList As Boolean
    ''' <summary>
    ''' MouseHeldOnSceneListNew is a second, independent flag beside MouseHeldOnSceneList. Both
    ''' start False, and setting one leaves the other unchanged.
    ''' </summary>
    Private MouseHeldOnSceneListNew As Boolean

#Region "Last Find results properties"
#End Region

    ''' <summary>ID of scene currently being edited/in focus.</summary>
    Private mvarCurrentScID As Integer
    ''' <summary>ID of scene currently displayed in a footer note text box.</summary>
    Private mvarTabDisplayedScID As Integer

#End Region
End Class
