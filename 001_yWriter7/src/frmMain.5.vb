' Runs the project-notes editor buttons and the form-wide keyboard shortcuts of the main window.
' New, Edit and Discard set up or reset the note editor, and Save writes the note back and saves
' the project. F3 repeats the last search, F5 applies a problem-word replacement to the scene
' where the search found a match, and Ctrl+F opens the find window. The search direction and text
' live in cFind through CurrentFind, not in this form.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports LibSpacejock.SJFind
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports yWriter7.MainFormSubs
Imports LibYW7

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    Private WithEvents Find As LibSpacejockWin.frmFind
    Private WithEvents ExternalSceneList As frmSceneList
    Private WithEvents Storyboard As frmStoryBoard
    Private WithEvents fSpellingMistakes As frmSpellingMistakes
    Private WithEvents fTheme As frmYWColours

    Private WithEvents Updater As LibSpacejockWin.frmUpdater

    ''' <summary>
    ''' Reading and writing pass straight through to cFind, so setting Direction here changes the
    ''' options that the next search uses.
    ''' </summary>
    Private Property CurrentFind() As LibSpacejock.SJFind.FindOptions
        Get
            Return cFind.CurrentFind
        End Get
        Set(ByVal value As LibSpacejock.SJFind.FindOptions)
            cFind.CurrentFind = value
        End Set
    End Property

    ''' <summary>
    ''' The ID of the scene actually in the scene editor
    ''' </summary>
    Friend Property CurrentScID() As Integer
        Get
            Return mvarCurrentScID
        End Get
        Set(ByVal value As Integer)
            mvarCurrentScID = value
        End Set
    End Property
    ''' <summary>
    ''' The ID of the scene displayed in the Scenes tab
    ''' These are mostly the same but may not be during performance reasons
    ''' </summary>
    Friend Property TabDisplayedScID() As Integer
        Get
            Return mvarTabDisplayedScID
        End Get
        Set(ByVal value As Integer)
            mvarTabDisplayedScID = value
        End Set
    End Property

    Friend Property ShowingChID As Integer

#End Region

#Region "Methods"

    ''' <summary>
    ''' Redisplaying the selected note throws away any unsaved text in the editor.
    ''' </summary>
    Private Sub cmdDiscard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDiscardProjectNote.Click
        DisplaySelectedNote()
    End Sub
    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditProjectNote.Click
        SetupNoteForEdit()
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewProjectNote.Click
        SetupNoteForNew()
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveProjectNote.Click
        Try
            ' The title is trimmed before the check, so a title of only spaces is refused. The
            ' save button stays enabled in that case because it is disabled only after the check
            ' passes.
            If txtNoteTitle.Text.Trim = "" Then
                cLang.TransMsgBox("Please give your note a title")
                Exit Sub
            End If

            cmdSaveProjectNote.Enabled = False

            Dim cN As clsNote

            ' The editor's Tag holds the ID of the note being edited. Val turns an empty or
            ' non-numeric Tag into 0, so that counts as a new note. For example, Tag "" gives 0
            ' and adds a note, while Tag "12" edits note 12.
            If Val(txtNoteEditor.Tag) <= 0 Then
                'This is a new note

                cN = New clsNote
                cN.DescText = txtNoteEditor.Text
                cN.Title = txtNoteTitle.Text

                cProject.AddNote(cN)
            Else
                'We are editing an existing note
                cN = cProject.NoteByID(CInt(txtNoteEditor.Tag))
                cN.DescText = txtNoteEditor.Text
                cN.Title = txtNoteTitle.Text
            End If

            ' The list is refilled before the note is redisplayed so that the display matches the
            ' updated notes, and only then is the project saved.
            FillProjectNotesSJList()
            DisplaySelectedNote()

            SaveProject(False)
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub frmMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' 114 is the F3 key code, and Shift+F3 searches backwards. SuppressKeyPress keeps the
            ' key from reaching the focused control.
            If eventArgs.KeyCode = 114 Then 'F3
                eventArgs.SuppressKeyPress = True
                If eventArgs.Shift Then
                    CurrentFind.Direction = SearchDirection.Backwards
                Else
                    CurrentFind.Direction = SearchDirection.Forwards
                End If
                FindClicked()
            End If

            If eventArgs.KeyCode = 116 Then 'F5
                eventArgs.SuppressKeyPress = True
                ' A replace needs both a search string and the ID of a scene where a match was
                ' found. An ID of 0 or less means there is no match yet.
                If CurrentFind.SearchStringParsed = "" Or SearchSceneID <= 0 Then
                    cLang.TransMsgBox("Please perform a search first")
                    Exit Sub
                End If
                If ProblemWordReplacement = "" Then
                    cLang.TransMsgBox("Please run a problem word search before pressing replace")
                    Exit Sub
                End If
                ' If the scene no longer exists, F5 does nothing and shows no message.
                If cProject.Scenes.Contains(SearchSceneID) Then
                    With cProject.SceneByID(SearchSceneID)
                        If .Locked Then
                            cLang.TransMsgBox("You must close the scene window first")
                            Exit Sub
                        End If
                        ' This changes every whole-word occurrence of the search text in the whole
                        ' scene markup, not just the match that was found, and it is
                        ' case-sensitive. For example, replacing "very" leaves the "very"
                        ' inside "every" alone.
                        .Markup = Regex.Replace(.Markup, "\b(?:" & Regex.Escape(CurrentFind.SearchStringParsed) & ")\b", Function(m As Match) ProblemWordReplacement)
                        ' The scenes tab is reloaded only when it shows the changed scene, and the
                        ' refresh flag forces that reload.
                        If .ID = TabDisplayedScID Then
                            CurrentSceneNeedsRefresh = True
                            DisplayCurrentScene()
                        End If
                        ' After replacing, the search moves forward to the next occurrence.
                        CurrentFind.Direction = SearchDirection.Forwards
                        FindClicked()
                    End With
                End If
            End If

            ' 70 is the key code for F, so this fires only with Control held.
            If eventArgs.KeyCode = 70 AndAlso eventArgs.Control Then 'Ctrl+F
                ShowFind()
            End If
        Catch ex As Exception
            ' Errors here are only logged, unlike note saving, which also shows them.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region

    Public Sub SetupBasePath()
    End Sub

End Class
