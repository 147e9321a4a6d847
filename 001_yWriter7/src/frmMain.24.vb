' Main-form handlers for dragging rows, picking scenes, exporting to .docx and toggling chapter
' section starts. Each list's ItemDrag handler records the kind of record in DraggingWhat and
' stores the dragged rows in DragHandler. A drop on the scene list goes to HandleSceneDrop, which
' reads both back and picks a branch: reorder scenes within the focused chapter, apply linked
' records to the selected scenes, or import dropped files as new scenes. Scene selection by
' keyboard or mouse keeps CurrentScID in step with the focused row and refreshes the scene tab
' from it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.DocX
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Module-level vars"

#End Region

#Region "Item Drag Drop load cases"

    Private Sub SJLCharAll_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLCharAll.ItemDrag
        Try
            ' HandleSceneDrop branches on DraggingWhat, so it must be set before the rows are
            ' stored for the drop to be read correctly.
            DraggingWhat = eRecord.erCharacter
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLItemsAll_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLItemsAll.ItemDrag
        Try
            DraggingWhat = eRecord.erItem
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLLocAll_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLLocAll.ItemDrag
        Try
            DraggingWhat = eRecord.erLocation
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The used-items list tags its drag as a scene link, but HandleSceneDrop handles link kinds
    ''' and plain record kinds in the same branch.
    ''' </summary>
    Private Sub SJLItemsUsed_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLItemsUsed.ItemDrag
        Try
            DraggingWhat = eRecord.erSceneItemLink
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLLocUsed_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLLocUsed.ItemDrag
        Try
            DraggingWhat = eRecord.erSceneLocLink
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLChapters_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLChapters.ItemDrag
        Try
            ' HandleSceneDrop has no branch for erChapter, so chapter rows dropped on the scene
            ' list change nothing there.
            DraggingWhat = eRecord.erChapter
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Sceneslist SelectedIndexChanged"

    Private Sub SJLScenes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SJLScenes.SelectedIndexChanged
        ' With shift held or several rows selected, the scene tab keeps showing whatever it showed
        ' before.
        If IgnoreFocusChange Or modMy.MyComputer.Keyboard.ShiftKeyDown Or SJLScenes.SelectedItems.Count > 1 Then
            ' Ignore now - it'll be handled on lostfocus and ignore when many are selected
            Exit Sub
        End If
        cLog.AddIfTrue(EXTRALOGGING, MethodBase.GetCurrentMethod.Name)
        Try
            If MouseHeldOnSceneListNew Then
                ' Mouse is held down - could be a drag being started.
                cLog.AddIfTrue(EXTRALOGGING, "Mouse held down. Skipping.")
                Exit Sub
            End If
            ' Store ID even if unchanged at lostfocus
            CurrentScID = GetFocusedSceneId()

            ' UpdateSceneTab is given the ID just stored, so the tab and CurrentScID always match
            ' after this point.
            UpdateSceneTab(CurrentScID)

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLScenes_MouseClick(ByVal sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SJLScenes.MouseClick
        Dim SelectedScID As Integer

        ' Unlike SelectedIndexChanged, a click updates the tab even when the mouse-held or
        ' multi-select checks would have skipped it.
        SelectedScID = GetFocusedSceneId()

        ' GetFocusedSceneId returns -1 when no row is focused, and CurrentScID then keeps its
        ' previous value.
        If SelectedScID <> -1 Then

            CurrentScID = SelectedScID

            UpdateSceneTab(CurrentScID)

        End If
    End Sub

    Private Sub SJLScenes_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SJLScenes.MouseDoubleClick
        Try
            ' Failures here are only logged, not shown to the user.
            EditSelectedScene()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Dragging to Reorder Scenes"

    Private Sub SJLScenes_ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLScenes.ItemDrag
        Try
            DraggingWhat = eRecord.erScene
            DragHandler.StoreDraggingRows(sender)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub SJLScenes_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles SJLScenes.DragDrop
        ' Every drop onto the scene list, whatever its source, is handled by HandleSceneDrop.
        HandleSceneDrop(sender, e, DragDropEffects.Move)
    End Sub

    Private Sub HandleSceneDrop(ByVal sender As Object, ByVal e As DragEventArgs, ByVal effect As DragDropEffects)
        Dim DraggingRows() As clsRow = DragHandler.ReadDraggingRows

        Dim sourceList As SJList = DragHandler.LocalSourceList
        Dim targetList As SJList = CType(sender, SJList)
        Dim InScID As Integer = -1
        Dim SelectedChID As Integer

        Dim ChID, IntoChID As Integer
        Dim IntoChapter As clsChapter
        Dim i, x As Integer
        Dim targetPoint As Point
        Dim targetItem As clsRow
        Dim SceneIDs As clsCollection(Of Integer)
        Dim sSceneIDs As String()
        Dim sFiles As String()
        Dim sFile, sRaw, sMarkup As String
        Dim Imported, Unsupported As Boolean

        targetPoint = SJLChapters.PointToClient(New Point(e.X, e.Y))
        targetItem = SJLChapters.GetItemAt(targetPoint.X, targetPoint.Y)
        ' Nothing where no chapter row lies level with the drop point.
        If targetItem IsNot Nothing Then SelectedChID = targetItem.Key

        Try
            targetPoint = SJLScenes.PointToClient(New Point(e.X, e.Y))
            ' InScID stays -1 when the drop lands on empty space below the rows; the target row's
            ' scene ID is read from Tag, while dragged rows carry theirs in Key.
            targetItem = SJLScenes.GetItemAt(targetPoint.X, targetPoint.Y)

            If targetItem IsNot Nothing Then
                InScID = CInt(targetItem.Tag)
            End If

            If DraggingWhat = eRecord.erScene Then

                ' Make sure we're not trying to drag a Chapter that
                ' only contains one scene to Nowhere  - that would
                ' effectively dissolve the Chapter
                IntoChID = FocusedChapterID()
                If cProject.ChapterById(IntoChID).SceneCount = 1 Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If

                ' Scene moves stay inside the focused chapter: each dragged scene is taken out and
                ' put back relative to the drop target.
                IntoChapter = cProject.ChapterById(IntoChID)

                For x = 0 To DraggingRows.Length - 1

                    ChID = CInt(DraggingRows(x).Key)

                    ' A row dropped onto itself is skipped, since removing it first would lose the
                    ' anchor it is placed against.
                    If InScID > 0 Then
                        If ChID <> InScID Then ' For simplicity - KISS

                            ' Indexes are compared before removal. With scenes A,B,C,D, dropping B
                            ' on D (3 > 1) removes B and appends it after D, giving A,C,D,B.
                            ' Dropping D on B (1 < 3) removes D and inserts it before B, giving
                            ' A,D,B,C.
                            If IntoChapter.SceneIndex(InScID) > IntoChapter.SceneIndex(ChID) Then
                                ' The SKIPTRASH removal is used because the scene is re-added
                                ' straight away, not deleted.
                                RemoveSceneFromChapterSKIPTRASH(cProject, IntoChapter, ChID)
                                AppendSceneAfterID(cProject, IntoChapter, ChID, InScID)
                            Else
                                RemoveSceneFromChapterSKIPTRASH(cProject, IntoChapter, ChID)
                                InsertSceneBeforeID(cProject, IntoChapter, ChID, InScID)
                            End If
                        End If
                    Else
                        ' Not dropped on any scene
                        RemoveSceneFromChapterSKIPTRASH(cProject, IntoChapter, ChID)
                        ' Dropping on empty space moves the scene to wherever AddSceneToChapter
                        ' puts it.
                        AddSceneToChapter(cProject, IntoChapter, ChID)
                    End If
                Next
                ' Clearing the kind keeps a later drop from being handled as a scene move.
                ResetDraggingWhat()

            ElseIf DraggingWhat = eRecord.erSceneCharLink Or DraggingWhat = eRecord.erSceneItemLink Or DraggingWhat = eRecord.erSceneLocLink Or DraggingWhat = eRecord.erCharacter Or DraggingWhat = eRecord.erItem Or DraggingWhat = eRecord.erLocation Then

                ' Could be multiple linked things to multiple scenes
                SceneIDs = MainFormSubs.GetSelectedSceneIDs(Me)

                ' The payload is cast to a String array; other data would make the cast throw, and
                ' LogAndShow would report it.
                sSceneIDs = CType(e.Data.GetData(DataFormats.StringFormat), String())

                ' ApplyDropToScenes gets both the selected scenes and the dropped strings, so
                ' several records can be linked to several scenes in one drop.
                ApplyDropToScenes(SceneIDs, sSceneIDs)

                ResetDraggingWhat()
            ElseIf DraggingWhat = eRecord.erExternal Then
                ' Imported files need a focused chapter; with none (ID <= 0), nothing is imported
                ' and the queue is not processed.
                ChID = GetFocusedChapterID()
                If ChID <= 0 Then
                    Exit Sub
                End If
                sFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
                sRaw = ""
                sMarkup = ""
                ' Imported is reset for each file, but Unsupported carries over, so the supported
                ' files are still imported and the error is raised only after the loop.
                For i = 0 To sFiles.Length - 1
                    Imported = False
                    sFile = sFiles(i)
                    If sFile.ToLower.EndsWith(".rtf") Then
                        If cFile.ReadAsciiForced(sFile, sRaw) Then
                            ' RTF is passed through a RichTextBox before conversion to markup,
                            ' instead of converting the raw file text directly.
                            Dim sPassedThrough As String = cRTF.PassThroughRichTextBox(sRaw)
                            sMarkup = cRTF.RTFToMarkup(sPassedThrough)
                            Imported = True
                        End If
                    ElseIf sFiles(i).ToLower.EndsWith(".txt") Then
                        If cFile.ReadTextAuto(sFile, sRaw, False) Then
                            ' Plain text is stored as markup unchanged.
                            sMarkup = sRaw
                            Imported = True
                        End If
                    ElseIf sFiles(i).ToLower.EndsWith(".docx") Then
                        Dim docXReader As clsReadDocX = New clsReadDocX
                        sMarkup = docXReader.ReadFileToMarkup(sFiles(i))
                        Imported = True
                    Else
                        Imported = False
                        Unsupported = True
                    End If
                    If Imported Then
                        Dim NewScene As clsScene = New clsScene
                        NewScene.Markup = sMarkup
                        NewScene.DescText = "Imported from " & sFile
                        NewScene.Title = "Imported scene"
                        ' Each file becomes its own scene in the focused chapter, with its source
                        ' path kept in the description.
                        cProject.AddSceneToProjectAndChapter(NewScene, ChID)
                    End If
                Next
                If Unsupported Then
                    Throw New Exception("You can only drag and drop RTF and TXT files onto the scene list")
                End If
            End If

        Catch orEx As Exception
            ' Errors in drop handling are shown to the user, while the drag-start handlers only
            ' log them.
            LogAndShow(orEx, MethodBase.GetCurrentMethod)
        End Try

        ' Drops that exit early at the single-scene or no-chapter checks skip this queue
        ' processing.
        ProcessQueueIfIdle()

    End Sub

    Private Sub SJLScenes_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub SJLScenes_Load(sender As Object, e As System.EventArgs) Handles SJLScenes.Load

    End Sub

    Private Sub SJLChapters_Load(sender As Object, e As System.EventArgs) Handles SJLChapters.Load

    End Sub

#End Region

    Private Sub mnuExportProj_Click(sender As Object, e As System.EventArgs) Handles mnuExportProj.Click

    End Sub

    Private Sub tsmToDocX_Click(sender As System.Object, e As System.EventArgs) Handles tsmToDocX.Click

        Dim sExportFile As String
        ' The chapter-pick dialog fills in Options, and the same object is then given the filename
        ' and passed to the exporter.
        Dim Options As clsPickOpts = New clsPickOpts With {.EnableAllPresets = True}
        Dim PickForm As frmPickChapters

        PickForm = New frmPickChapters(cProject, Options)

        Dim Response As DialogResult = PickForm.ShowDialog()

        If Response = Windows.Forms.DialogResult.OK Then
            ' The last argument is the negation of the OverwriteExport setting, which defaults to
            ' False when unset.
            sExportFile = cFileSel.GetOutputFilename("Specify a .docx file to export to", cProject.ExportFolder, "Exported Project.docx", "*.docx", Not cSettings.sGet("OverwriteExport", False))

            ' An empty filename ends the export without writing anything.
            If sExportFile.Length > 0 Then

                Options.ExportFilename = sExportFile

                ' ByChapter is False, so the picked chapters are exported together to the one
                ' chosen file.
                Options.ByChapter = False
                Try

                    Dim exportToDocX As clsExportToDocX = New clsExportToDocX

                    exportToDocX.ExportToDocX(cProject, Options)
                Catch orEx As Exception
                    LogAndShow(orEx, MethodBase.GetCurrentMethod)
                End Try
            End If
        End If
    End Sub

    Private Sub TabChapterScenes_Click(sender As Object, e As System.EventArgs) Handles TabChapterScenes.Click
    End Sub


    Private Sub ToDocXToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToDocXToolStripMenuItem.Click

        Dim sExportFile As String
        ' This export has no pick dialog: it takes scene text only, leaves out unused scenes, and
        ' uses the chapters selected in the list.
        Dim OutputOptions As clsPickOpts = New clsPickOpts With {.EnableAllPresets = True, .SceneTextOnly = True, .WithUnused = False}

        ' With no chapters selected, the menu item does nothing.
        If GetSelectedChapterIDs(Me).Count > 0 Then

            ' The filename is fixed inside the export folder and not confirmed, so each export
            ' goes to the same path.
            sExportFile = Path.Combine(cProject.ExportFolder, "ExportedChapters.docx")

            For Each ID As Integer In MainFormSubs.GetSelectedChapterIDs(Me)
                OutputOptions.colPickedChIDs.Add(ID)
            Next

            OutputOptions.ExportFilename = sExportFile

            OutputOptions.ByChapter = False
            Try

                Dim exportToDocX As clsExportToDocX = New clsExportToDocX

                exportToDocX.ExportToDocX(cProject, OutputOptions)
            Catch orEx As Exception
                LogAndShow(orEx, MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

    Private Sub tsmExportSingleChapter_Click(sender As Object, e As System.EventArgs) Handles tsmExportSingleChapter.Click

    End Sub

    Private Sub tsmNewSection_Click(sender As System.Object, e As System.EventArgs) Handles tsmNewSection.Click
        Dim IDCurrentChapter As Integer
        Dim currentChapter As clsChapter

        IDCurrentChapter = GetFocusedChapterID()

        ' Zero or below means no chapter is focused, and the toggle is skipped.
        If IDCurrentChapter > 0 Then

            currentChapter = cProject.ChapterById(IDCurrentChapter)

            If currentChapter.SectionStart Then
                currentChapter.SectionStart = False
            Else
                currentChapter.SectionStart = True
            End If

            ' The save event is raised before the refresh flag is set, so the queue processed
            ' below sees the changed section start.
            currentChapter.TriggerSaveEvent()

            ProgressiveNeedsRefreshing = True

            ' ProcessQueue runs straight away here, unlike the drop handler, which calls
            ' ProcessQueueIfIdle.
            ProcessQueue()

        End If
    End Sub
End Class
