' Shows the project's scenes as grid rows, one per scene in chapter order, each currently holding
' only its chapter's title. The constructor subscribes to the project's DidSomething event and
' fills the grid at once. Chapter, scene and character events are only queued; they take effect
' when ProcessQueue runs, which dispatches each queued update by record kind and then empties the
' queue. A project-closed event unsubscribes, stores the window settings and hides the form, and
' closing the form unsubscribes and stores settings the same way.
Imports LibSpacejock
Imports LibYW7
Imports LibSpacejockWin.Globals

Public Class frmSceneGrid

#Region "Initialization and cleanup"

    Private cProject As clsProject
    ''' <summary>
    ''' Holds updates between DidSomething and ProcessQueue; only ProcessQueue empties it.
    ''' </summary>
    Private colUpdateQ As New clsCollection(Of ProjectUpdate)

    Sub New(ProjectClass As clsProject)

        ' This call is required by the designer.
        InitializeComponent()
        cProject = ProjectClass

        AddHandler cProject.DidSomething, AddressOf cProject_DidSomething

        FillList()
    End Sub

    Private Sub DeleteHandlers()
        ' Reached from both the project-closed path and FormClosing, so it can run twice; removing
        ' a handler that is not attached does nothing.
        RemoveHandler cProject.DidSomething, AddressOf cProject_DidSomething
    End Sub

#End Region

#Region "Project events"

    Private Sub cProject_DidSomething(Update As IProjectUpdate)

        ' Project-level updates act immediately and never enter the queue; any other project
        ' update is ignored.
        If Update.ToWhat = eRecord.Project Then
            If Update.DidWhat = eDidWhat.Closed Then
                DeleteHandlers()
                SaveFormSettings()
                Me.Hide()
            End If
            Return
        End If
        colUpdateQ.Add(DirectCast(Update, ProjectUpdate), "", Nothing, Nothing)
    End Sub

#End Region

#Region "Update UI"

    Sub ProcessQueue()
        Dim tmpUpdate As ProjectUpdate

        ' Updates for record kinds other than these three are discarded by the Clear that follows.
        For Each tmpUpdate In colUpdateQ
            Select Case tmpUpdate.ToWhat
                Case eRecord.Chapter
                    ChapterEvent(tmpUpdate)
                Case eRecord.Scene
                    SceneEvent(tmpUpdate)
                Case eRecord.Character
                    CharacterEvent(tmpUpdate)
            End Select
        Next
        colUpdateQ.Clear()
    End Sub

    Private Sub ChapterEvent(Update As IProjectUpdate)
        If Update.DidWhat = eDidWhat.Created Then
            AddedNewChapter(Update.ID)
        End If
    End Sub

    Private Sub SceneEvent(Update As IProjectUpdate)
        Select Case Update.DidWhat
            Case eDidWhat.Created
                AddedNewScene(Update.ID)
            Case eDidWhat.Saved, eDidWhat.Edited
                SavedScene(Update.ID)
        End Select
    End Sub

    Private Sub CharacterEvent(Update As IProjectUpdate)
        SavedChar(Update.ID)
    End Sub

#End Region

#Region "Window control events"

    Private Sub frmSceneGrid_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        cSettingsW.ReadWindowSettings("SceneGrid", Me, True)
    End Sub

#End Region

#Region "Populate grid"

    Private Sub FillList()
        Dim tmpScene As clsScene

        Try
            DataGridView1.Rows.Clear()
            For Each tmpChapter As clsChapter In cProject.Chapters
                Dim max As Integer = tmpChapter.SceneCount
                ' Scene indexes within a chapter run from 1 to SceneCount, so a chapter with no
                ' scenes adds no rows.
                For i As Integer = 1 To max
                    tmpScene = cProject.SceneByChIDAndIndex(tmpChapter.ID, i)
                    Dim tmpRow As DataGridViewRow = SceneToRow(tmpScene)
                    ' SceneToRow gives Nothing when building the row threw, so that scene is left
                    ' out and the error is logged.
                    If Not IsNothing(tmpRow) Then
                        DataGridView1.Rows.Add(tmpRow)
                    End If
                Next
            Next
        Catch ex As Exception
            ' An exception here stops the fill, leaving only the rows added before it.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Function SceneToRow(Scene As clsScene) As DataGridViewRow
        ' Stays the result when the Try block below catches an exception.
        SceneToRow = Nothing
        Try
            Dim objRow As New DataGridViewRow
            Dim objCell As DataGridViewTextBoxCell

            Dim value As String
            objCell = New DataGridViewTextBoxCell

            value = cProject.ChapterByID(Scene.BelongsToChID).Title
            objCell.Value = value
            objRow.Cells.Add(objCell)

            Return objRow
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private Sub AddedNewChapter(ID As Integer)
        ' A new chapter or scene can shift every later row, so the whole grid is rebuilt rather
        ' than patched.
        FillList()
    End Sub

    Private Sub AddedNewScene(ID As Integer)
        FillList()
    End Sub

    Private Sub SavedScene(ID As Integer)
        SceneToRow(cProject.SceneByID(ID))
    End Sub

    Private Sub SavedChar(ID As Integer)
    End Sub

#End Region

#Region "Save settings"
    Private Sub frmSceneGrid_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DeleteHandlers()
        SaveFormSettings()
    End Sub

    Private Sub SaveFormSettings()
        cSettingsW.StoreWindowSettings("SceneGrid", Me)
    End Sub

#End Region

End Class
