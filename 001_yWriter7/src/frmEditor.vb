' Declares the editor form's child controls, a native call for reading and setting a rich text
' box's scroll position, and the form's private state flags. Each control field is WithEvents, so
' Handles clauses can bind event handlers to it. The scroll call sends its messages with a Point
' passed by reference: the control fills it on a get, or reads it on a set. The fields at the end
' hold editing state such as dirty, saved and initialising flags, the last keypress time and the
' current location and selection.
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices

Imports LibYW7
Imports LibSpacejock
Imports LibSpacejock.RTB
Imports LibSpacejockControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

	Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents means that assigning a new control to a field detaches Handles-bound handlers
    ''' from the old instance and attaches them to the new one, so these fields should be replaced
    ''' only by designer-style assignment.
    ''' </summary>
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdSaveAndExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
	Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents TabContent As System.Windows.Forms.TabPage
    Friend WithEvents TabCharacters As System.Windows.Forms.TabPage
    Friend WithEvents TabDetails As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedCharFullName As System.Windows.Forms.Label
    Friend WithEvents lblSelectedCharTitle As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tabImage As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetFontColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetBackgroundColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetParagraphIndentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UseRightctrlForDBCSEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitterDesc As System.Windows.Forms.Splitter
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FullScreenEditorToolStripMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HideFontBarToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullScreenEditorWithMarginsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSelectedCharID As System.Windows.Forms.Label
    Friend WithEvents ManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReadAloud As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStopReading As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSetupSpeech As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddAsAlternateToToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PanelExporterTag As Panel
    Friend WithEvents ListActiveTags As ListBox
    Friend WithEvents chkExporterTagPresent As CheckBox
    Friend WithEvents PanelAllTags As Panel
    Friend WithEvents ListAllTags As ListBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents PanelTagSelection As Panel
    Friend WithEvents Label17 As Label
    Friend WithEvents IncludesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ListCharUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ListCharAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ListLocUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ListLocAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ListItemsUsed As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents ListItemsAll As LibSpacejockControls.CustomControls.SJList
    Friend WithEvents tsbInsertImage As ToolStripButton

#Region "Variables"

    ''' <summary>
    ''' Rich edit messages are numbered as offsets from WM_USER (1024), so EM_GETSCROLLPOS is 1024 +
    ''' 221 = 1245 and EM_SETSCROLLPOS is 1024 + 222 = 1246.
    ''' </summary>
    Private Const WM_USER As Integer = 1024
    Private Const EM_GETSCROLLPOS As Integer = (WM_USER + 221)
    Private Const EM_SETSCROLLPOS As Integer = (WM_USER + 222)

    ''' <summary>
    ''' Alias of user32 SendMessage, typed for the scroll-position messages: lParam is a ByRef
    ''' Point, so a pointer to two 32-bit ints is passed, matching the native POINT layout;
    ''' SetLastError lets Marshal.GetLastWin32Error report a failed send.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function RtfScroll(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, ByRef lParam As Point) As Integer
    End Function

	''' <summary>
	''' Dim at class level declares a Private field, the same as the Private fields that follow.
	''' </summary>
	Dim Scrolled As Boolean
	Dim CurrentLoc As Integer
	Private CurrentPos As Integer
	Private CurrentSel As Integer

#End Region

#Region "Events"
	''' <summary>
	''' A class-level Const is implicitly Private and fixed at compile time.
	''' </summary>
	Const WCTimerInterval As Integer = 1200
	Dim EditorDone As Boolean
    'DECLARATIONS'
    Dim Initialising As Boolean
    Private Talking As Boolean
    Dim DraggingWhat As eRecord
    Dim WithDescription As Boolean
    ''' <summary>
    ''' Unlike the other state fields here, Saved is Public, so code holding the form can read or
    ''' set it directly.
    ''' </summary>
    Public Saved As Boolean
    Const DictURL As String = "https://sourceforge.net/projects/wordlist/files/12Dicts/6.0/"
    Private mvarSceneDirty As Boolean
    Dim SuppressComboChange As Boolean
    ''' <summary>
    ''' A Color field starts as Color.Empty until assigned, which is distinct from any real colour,
    ''' including black.
    ''' </summary>
    Dim DefaultBackgroundInk As Color
    Dim LocalScID As Integer
    Dim Maxed As Boolean
    ''' <summary>
    ''' A Date field holds its minimum default value until first assigned, so any elapsed-time check
    ''' against it reads as a very long gap before the first keypress is recorded.
    ''' </summary>
    Dim LastKeypress As Date

#End Region


End Class
