' Holds the editor form's shared state, find and speech hooks, events and its constructor. The
' constructor raises the Initialising and suppression flags first, builds the controls, then
' attaches printing, speech, the find dialog and the project before reading editor settings and
' translating the form. The snapshot suppression stack is cleared only at the end. Speech and
' find-dialog setup each have their own Try, so a failure there is logged and construction goes
' on.
#Region "Imports statements"
Option Explicit On

Imports System.Reflection
Imports System.Windows.Forms
Imports LibSpacejock
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.YWSubs

#End Region

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

#Region "Controls"
#End Region

#Region "Properties"

#Region "Find and Replace"
    ''' <summary>
    ''' Has no storage of its own; reads and writes pass straight through to cFind.
    ''' </summary>
    Public Property CurrentFind As SJFind.FindOptions
        Get
            Return cFind.CurrentFind
        End Get
        Set(ByVal value As SJFind.FindOptions)
            cFind.CurrentFind = value
        End Set
    End Property

    ''' <summary>
    ''' Set in the constructor; it stays Nothing if creating the dialog throws.
    ''' </summary>
    Private WithEvents Find As LibSpacejockWin.frmFind
#End Region

#Region "Speech"
    ''' <summary>
    ''' Declared as Object and cast to clsTalker only to attach the SpeakCompleted handler; it stays
    ''' Nothing on Mono or if construction throws.
    ''' </summary>
    Private WithEvents SpeechEngine As Object
#End Region

    Private WithEvents cPC As clsPrintScene
#End Region

#Region "Events"
    Public Event EditorDidSomething As EditorDidSomethingEventHandler
    Public Event PickTheme As PickThemeEventHandler
#End Region

#Region "Routines"
    Private Sub OverrideWindow(WinParam As LibSpacejockWin.clsWinParam)
        WindowState = WinParam.WindowState
        Location = WinParam.WindowLoc
        Width = WinParam.WindowSize.Width
        Height = WinParam.WindowSize.Height
    End Sub

#End Region

#Region "Change logging"
    Private WithEvents cProject As clsProject


#End Region

    ''' <summary>
    ''' SceneDirty works as a counter: any pushed entry means dirty, and an empty stack means clean.
    ''' </summary>
    Private Function IsSceneDirty() As Boolean
        Return SceneDirty.Count > 0
    End Function

#Region "Fields"
    Private DragHandler As New clsDragDrop()
    Private RTB_Scroll_Loc As Point = New Point(0, 0)
    Private Prev_Scroll_Loc As Point = New Point(0, 0)
    Private ChangeStack As New Stack(Of Boolean)
    Private cFind As New SJFind.clsFind()
    Private MatchValue As String = ""
    Private colUpdateQ As New clsCollection(Of ProjectUpdate)
    Private CursorMoved As Boolean = False
    Private SceneDirty As New Stack(Of Boolean)
    Private cFill As New clsFillList()
    Private IncludeColour As Color = Color.DarkRed
    Private WPSWordsTyped As Integer = 0
    Private WPSSeconds As Integer = 0
    Private WPSPeak As Integer = 0
    Private TBHidden As New RichTextBox()
    Private CapPrePreChar As String = ""
    Private CapPreChar As String = ""
    Private CapPPChar As String = ""
    Private CapPChar As String = ""
    ''' <summary>
    ''' A VB upper bound of 4 gives five slots, indexed 0 to 4, as does lblFieldTitle.
    ''' </summary>
    Private cmbFieldVal(4) As ComboBox
    Private lblFieldTitle(4) As Label
    Private DefaultEditorFont As New RTB.Font("Segoe UI", 10)
    Private TypewriterSounds As Boolean = False
    ''' <summary>
    ''' Suppression is on while this stack holds any entry, whatever the pushed values are.
    ''' </summary>
    Private SuppressSnapshot As New Stack(Of Boolean)
    Private AlreadySpellChecking As Boolean = False
    Private PreviousBackupContent As String = ""
    Private WordCountTextlength As Integer = -1
    Private UseRightControl As Boolean = True
    Private AllowTabsInEditor As Boolean = False
    Private ProjectImageFolder As String = ""
    Private MALeft As New Panel()
    Private MARight As New Panel()
    Private MATop As New Panel()
    Private MABottom As New Panel()
#End Region

    Public Sub New(ProjectClass As clsProject, ScID As Integer)
        Try
            ' A second call while Initialising is True returns at once, before
            ' InitializeComponent.
            If Initialising Then Exit Sub
            Initialising = True
            SuppressComboChange = True
            SuppressSnapshot.Push(True)
            LocalScID = ScID


            InitializeComponent()
            cPC = New clsPrintScene(ProjectClass)
            ' A speech failure is caught here so the rest of construction still runs, and speech
            ' is then marked unavailable.
            Try
                If (Not LibSpacejockWin.App.App.IsMono()) Then
                    SpeechEngine = New SJSpeech.clsTalker()
                    AddHandler CType(SpeechEngine, SJSpeech.clsTalker).SpeakCompleted, AddressOf SpeechEngine_SpeakCompleted
                Else
                    SJSpeech.modAvailable.SetSpeechNotAvailable()
                End If
            Catch ex As Exception
                SJSpeech.modAvailable.SetSpeechNotAvailable()
                cLog.Add("Unable to start speech engine.")
            End Try
            SetupControlArrays()

            Try
                Find = New LibSpacejockWin.frmFind
            Catch ex As Exception
                cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
            End Try

            cProject = ProjectClass
            ' The background colour is captured after InitializeComponent and before the editor
            ' settings are read.
            DefaultBackgroundInk = txtMain.BackColor
            txtMain.Dock = DockStyle.Fill

            ReadCurrentEditorSettings()

            ' Translation is skipped only when the current language is exactly "English".
            If Not cLang.CurrentLanguage = "English" Then cLang.TranslateForm(Me)


            ' Clear drops every entry, not just the one pushed at the start, so suppression ends
            ' here.
            SuppressSnapshot.Clear()
            Initialising = False
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

End Class
