' Holds the main window's shared state: the open project, collections of editor windows,
' drag-and-drop tracking, flags for generating output and quitting on its own, and the current
' find position. The constructor builds the controls through InitializeComponent, and Dispose
' releases the component container before the base form cleans up. The menu items are declared
' WithEvents so that Handles clauses can bind their events to this form.
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Data"

    ''' Project information
    Public WithEvents cProject As New LibYW7.clsProject

    Public cFill As New clsFillList

    ''' Other forms
    Public colEditors As New LibSpacejock.clsCollection(Of frmEditor)
    ''' <summary>
    ''' A separate collection from colEditors, so an editor can be held here apart from the main
    ''' list.
    ''' </summary>
    Public colSpareEditors As New LibSpacejock.clsCollection(Of frmEditor)


    ''' <summary>
    ''' Both flags default to False, and nothing here sets them.
    ''' </summary>
    Public UseNewSceneList As Boolean = False
    Public UseNewChapterList As Boolean = False

    ' Use the DragHandler class to implement drag and drop
    Public DragHandler As New LibSpacejockControls.CustomControls.clsDragDrop

    ' Generate eBook and Quit automatically
    Public GenEbookAndQuit As Boolean = False
    ''' <summary>
    ''' Paired with GenEbookAndQuit and stays empty unless a profile name is supplied.
    ''' </summary>
    Public GenEbookProfileName As String = ""

    ' Generate using a specified preset and quit automatically
    Public GenPresetAndQuit As Boolean = False
    Public GenPresetName As String = ""
    ''' <summary>
    ''' Defaults to False, so generation shows the user interface unless this is set.
    ''' </summary>
    Public GenWithNoUI As Boolean = False

    ''' <summary>
    ''' Starts True, so code that checks this flag treats focus changes as ignored until it is set
    ''' to False.
    ''' </summary>
    Public IgnoreFocusChange As Boolean = True

    ''' <summary>
    ''' Starts as eRecord.WC until a drag sets the kind of record being dragged.
    ''' </summary>
    Public DraggingWhat As LibYW7.eRecord = LibYW7.eRecord.WC
    ''' <summary>
    ''' As New Rectangle gives a zero-sized rectangle at the origin, so no scene or note starts out
    ''' highlighted.
    ''' </summary>
    Public HighlightedScene As New Rectangle
    Public HighlightedNote As New Rectangle

    ' Program name
    Public ProgName As String = LibSpacejockWin.App.App.ExeRoot

    ''' <summary>
    ''' Stays empty unless something assigns a command to it.
    ''' </summary>
    Private RunOnExit As String = ""

    ' Find & Replace functions
    Public cFind As New LibSpacejock.SJFind.clsFind
    Public ProblemWordReplacement As String = ""
    ''' <summary>
    ''' All three values start at -1, which marks that no search position has been recorded yet.
    ''' </summary>
    Public SearchChapterIndex As Integer = -1
    Public SearchSceneIndex As Integer = -1
    Public SearchSceneID As Integer = -1

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This attribute makes the debugger step over Dispose rather than into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' When Disposing is False the call comes from finalization, so managed objects are left
        ' alone, and components can be Nothing if no components were created.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so the form's own handle and controls are still
        ' released.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' Because of WithEvents, assigning a new item to one of these fields moves the Handles
    ''' bindings to that new item.
    ''' </summary>
    Public WithEvents ToolStripItemFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripItemFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripItemFindPrev As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnubar3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuGlobalReplace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarxz As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFindAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindLy As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each mnuFind item is named after a single word to look for.
    ''' </summary>
    Public WithEvents mnuFindIng As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindThen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindTurned As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindGlanced As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindMuttered As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindSuddenly As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFindLooked As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPredefined As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuUDW_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUD As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents UseF3ToFindNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNull As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The chapter, scene, character and location menu items below follow the same WithEvents
    ''' pattern as the search items.
    ''' </summary>
    Public WithEvents mnuChapterNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapterMultiNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditChapter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbardash As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuRenumber As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRemoveChapter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChapters As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddMultiScenes As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pbarsc1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSetAllSceneFont As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRemoveScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditChar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddCharToScene As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuScenesPerCharacter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWordsPerCharacter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuChar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddLocation As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddLocToCurrentScene As System.Windows.Forms.ToolStripMenuItem
End Class
