' Shows a project's scenes as rows of a ListView, in chapter order, with columns for status,
' action or reaction, word count, timing, viewpoint character, title and duration. Project
' notifications arrive through DidSomething. A project close is handled at once; every other
' update waits in colUpdateQ until ProcessQueue refreshes single rows or rebuilds the whole list
' with FillList. Buttons change the status of the selected rows, print the list as an HTML report
' or copy it to the clipboard as quoted text. Dragging selected rows onto another row moves those
' scenes in the project, then saves the chapters and rebuilds the list.
Imports LibYW7.modFilteredScenesChapters
Imports LibYW7.modLockUnlock
Imports LibYW7.modChapterScenes
Imports LibYW7.modConst
Imports LibYW7
Imports System.Reflection
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals.modGlobals


Friend Class frmSceneList

    ''' <summary>
    ''' These two values are set as the Name of the status and viewpoint subitems in SceneToItem, so
    ''' that other methods can find those cells by key instead of by column index.
    ''' </summary>
    Private Const nameStatus As String = "STATUS"
    Private Const nameVPTitle As String = "VPTITLE"

    Public Event ClosedForm()
    Public Event MovedScenes()
    Public Event EditScene(ByVal ScID As Integer)
    Private cProject As clsProject
    ''' <summary>
    ''' Set True in DragStart and cleared by DragDrop or DragLeave; DragOver refuses any drop while
    ''' it is False, so only drags started from this list can move scenes.
    ''' </summary>
    Private DraggingScenes As Boolean
    ''' <summary>
    ''' The area of the drop-target highlight; DragOver passes it to the highlight helper, and
    ''' DragDrop and DragLeave invalidate it so the list repaints over the highlight.
    ''' </summary>
    Private HighlightedScene As Rectangle = New Rectangle(0, 0, 0, 0)
    ''' <summary>
    ''' Holds project updates until ProcessQueue applies them, so a burst of notifications changes
    ''' the list only when the queue is processed.
    ''' </summary>
    Private colUpdateQ As clsCollection(Of ProjectUpdate) = New clsCollection(Of ProjectUpdate)


    ''' <summary>
    ''' The handler attached here is removed again by DeleteHandlers when the project reports that
    ''' it has closed.
    ''' </summary>
    Public Sub New(ByVal ProjectClass As clsProject)
        MyBase.New()

        Me.InitializeComponent()
        Me.cProject = ProjectClass
        AddHandler cProject.DidSomething, AddressOf cProject_DidSomething

    End Sub


#Region "Project Events"

    Private Sub DeleteHandlers()
        RemoveHandler cProject.DidSomething, AddressOf cProject_DidSomething
    End Sub


    ''' <summary>
    ''' A close comes with no record type, and it alone is acted on at once: the handler is
    ''' detached, the window settings are stored and the form is hidden. Any update that names a
    ''' record type is only queued.
    ''' </summary>
    Private Sub cProject_DidSomething(ByVal Update As IProjectUpdate)
        'Any changes to the open project

        Select Case Update.ToWhat
            Case eRecord.__not_set__

                'Only project close is relevant here
                Select Case Update.DidWhat
                    Case eDidWhat.closed
                        Me.DeleteHandlers()
                        Me.SaveFormSettings()
                        Me.Hide()
                    Case Else
                        'Do nothing
                End Select
            Case Else
                'Add to queue and process
                Me.colUpdateQ.Add(Update, "", Nothing, Nothing)
        End Select

    End Sub


    ''' <summary>
    ''' Runs the queued updates in arrival order, sending each to the chapter, character or scene
    ''' handler by record type, and then empties the queue; updates for other record types are
    ''' dropped.
    ''' </summary>
    Public Sub ProcessQueue()
        Dim Update As ProjectUpdate

        For Each Update In Me.colUpdateQ
            'Any changes to the open project

            Select Case Update.ToWhat
                Case eRecord.ycChapter
                    'Chapter title
                    Me.ChapterEvent(Update)
                Case eRecord.ycCharacter
                    'Character name
                    Me.CharacterEvent(Update)
                Case eRecord.ycScene
                    'Scene text
                    Me.SceneEvent(Update)
                Case Else
                    'Do nothing
            End Select
        Next
        Me.colUpdateQ.Clear()
    End Sub


    Private Sub ChapterEvent(ByVal Update As IProjectUpdate)

        'Any changes to the open project
        Select Case Update.DidWhat
            ' Chapter titles appear in column 0 of every scene row, and a new chapter can change
            ' the order, so each of these cases rebuilds the entire list.
            Case eDidWhat.saved, eDidWhat.titleChanged, eDidWhat.added
                'Chapter title
                Me.AddedNewChapter(Update.ID)
            Case eDidWhat.closed
            Case eDidWhat.removed
            Case Else
                'Do nothing
        End Select
    End Sub


    Private Sub SceneEvent(ByVal Update As IProjectUpdate)

        'Any changes to the open project
        Select Case Update.DidWhat
            ' A saved scene keeps its place in the list, so only its row is refreshed; an added or
            ' inserted scene changes the order and needs a full rebuild.
            Case eDidWhat.saved, eDidWhat.titleChanged
                Me.SavedScene(Update.ID)
            Case eDidWhat.added, eDidWhat.inserted
                Me.AddedNewScene(Update.ID)
            Case Else
                'Do nothing
        End Select
    End Sub


    Private Sub CharacterEvent(ByVal Update As IProjectUpdate)

        'Any changes to the open project
        Select Case Update.DidWhat
            ' A character name is shown only in the viewpoint column, so these cases rewrite that
            ' cell for each row whose viewpoint is this character.
            Case eDidWhat.saved, eDidWhat.titleChanged, eDidWhat.added
                Me.SavedChar(Update.ID)
            Case eDidWhat.removed

            Case Else
                'Do nothing
        End Select
    End Sub

#End Region


#Region "Form Events"

    Private Sub cmdChangeSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeSelected.Click
        Dim intSC As Integer
        Dim intNewStatus As Integer
        Dim liSel As ListViewItem
        Dim cScene As clsScene

        Try
            ' The combo is filled from StatusNames starting at index 1, so its index is one less
            ' than the status value; picking the third entry (index 2) stores status 3.
            intNewStatus = cmbStatus.SelectedIndex + 1

            For Each liSel In ListScenes.SelectedItems
                ' Compares the translated text on screen with the combo text, so rows that already
                ' have the chosen status are skipped and their scenes are left untouched.
                If liSel.SubItems(nameStatus).Text <> cmbStatus.Text Then
                    ' SceneToItem sets the row Name to the scene ID, which is turned back into a
                    ' number here.
                    intSC = CInt(Val(liSel.Name))

                    cScene = cProject.SceneByID(intSC)

                    cScene.Status = intNewStatus

                    ' The cell is written directly, so the row shows the new status even before
                    ' any queued update is processed.
                    liSel.SubItems(nameStatus).Text = cmbStatus.Text
                    cScene.TriggerSaveEvent()
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Hides the form like a user close, but without raising ClosedForm.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        Me.SaveFormSettings()

        Me.Hide()
        cDelay.DoEvents()
    End Sub


    Private Sub frmSceneList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim intN As Integer

        Try
            Me.Icon = My.Resources.yWriter7ico

            ' "SceneList" is the same key under which SaveFormSettings stores the window and
            ' column layout.
            cSettingsW.ReadWindowSettings("SceneList", Me, True)
            cSettingsW.ReadColumnSettings("SceneList", Me.ListScenes)

            cFormFont.SetFormFont(Me, cUIFont.UIFont)
            If cLang.CurrentLanguage <> "English" Then
                Me.Text = cLang.GetTranslation(Me.Text)
                cLang.TranslateForm(Me)
            End If


            ' Entry 0 of StatusNames is never offered, which is what gives the combo its offset of
            ' one from the stored status (see cmdChangeSelected_Click).
            For intN = 1 To StatusNames.Length - 1
                cmbStatus.Items.Add(cLang.GetTranslation(StatusNames(intN)))
            Next

            Me.cmbStatus.SelectedIndex = 0

            ' Filled only after the combo has its entries and its first status selected.
            FillList()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub


    Private Sub frmSceneList_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' A close by the user is cancelled and turned into a hide, so the form object survives and
        ' can be shown again; closes for any other reason go ahead normally.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            eventArgs.Cancel = True

            Me.SaveFormSettings()

            RaiseEvent ClosedForm()

            Me.Hide()
            cDelay.DoEvents()
        End If
    End Sub


#End Region

#Region "Methods"

    Private Sub SaveFormSettings()
        cSettingsW.StoreColumnSettings("SceneList", ListScenes)
        cSettingsW.StoreWindowSettings("SceneList", Me)
    End Sub


    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListScenes.DoubleClick
        Dim ScID As Integer

        Try
            If ListScenes.FocusedItem Is Nothing Then
                Exit Sub
            End If

            ' Tag holds the scene ID as a string, set in SceneToItem.
            ScID = CInt(ListScenes.FocusedItem.Tag)
            RaiseEvent EditScene(ScID)

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Remembers the focused scene's ID, clears and refills the list, then puts the focus back on
    ''' that scene if it is still listed. Scenes are read by position, 1 to SceneCount, within each
    ''' chapter from AllChapters. An unused chapter hides all of its scenes, used ones included,
    ''' unless Show Unused is checked.
    ''' </summary>
    Public Sub FillList()
        Dim ChSort As clsChapter
        Dim ScSort As clsScene
        Dim liSL As ListViewItem
        Dim blnShowUnused As Boolean
        Dim objFocus As String

        Try

            blnShowUnused = Me.chkShowUnused.Checked


            If ListScenes.FocusedItem Is Nothing Then
                objFocus = ""
            Else
                objFocus = CStr(ListScenes.FocusedItem.Tag)
            End If

            Me.ListScenes.BeginUpdate()
            ListScenes.Items.Clear()

            For Each ChSort In modFilteredScenesChapters.AllChapters(Me.cProject)

                ' Equal to "not unused, or unused scenes shown": with the box unchecked, only
                ' chapters with Unused False pass.
                If ChSort.Unused = False Or (ChSort.Unused = True And blnShowUnused = True) Then

                    For intScene As Integer = 1 To ChSort.SceneCount
                        ScSort = Me.cProject.SceneByChIDAndIndex(ChSort.ID, intScene)

                        If ScSort.Unused = False Or (ScSort.Unused = True And blnShowUnused = True) Then
                            ' The first argument is the item key, the scene ID string, which
                            ' ContainsKey and Items(key) look up later in this method and in
                            ' UpdateItem.
                            liSL = ListScenes.Items.Add(CStr(ScSort.ID), "", "")
                            SceneToItem(liSL, ScSort)

                        End If
                    Next
                End If

            Next

            If ListScenes.Items.Count > 0 Then

                ' The remembered scene may be gone from the list, for example an unused scene
                ' after Show Unused was cleared, so the focus is dropped in that case.
                If Not ListScenes.Items.ContainsKey(objFocus) Then
                    objFocus = ""
                End If

                ListScenes.Items(0).Selected = False

                If objFocus <> "" Then

                    ListScenes.FocusedItem = ListScenes.Items(objFocus)

                    ' Scrolling to the last row first means the next call has to scroll back up to
                    ' reach the focused row.
                    ListScenes.EnsureVisible(ListScenes.Items.Count - 1)
                    ListScenes.FocusedItem.EnsureVisible()
                End If

            End If

            Me.ListScenes.EndUpdate()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Rows are found by their key, the scene ID; a scene with no row, such as a hidden unused one,
    ''' is ignored.
    ''' </summary>
    Public Sub UpdateItem(ByVal ScID As Integer)

        Dim liSL As ListViewItem
        Try

            liSL = ListScenes.Items.Item(ScID.ToString)
            If Not liSL Is Nothing Then
                SceneToItem(liSL, cProject.SceneByID(ScID))
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' Writes one scene into a row using a fixed column layout: 0 chapter title, 1 status, 2 R or
    ''' A, 3 word count, 4 to 6 timing, 7 viewpoint name, 8 scene title, 9 to 11 duration in days,
    ''' hours and minutes. The list needs at least twelve columns; otherwise the index error is
    ''' caught and logged.
    ''' </summary>
    Private Sub SceneToItem(ByVal Item As ListViewItem, ByVal cScene As clsScene)

        Dim objChar As clsCharacter

        Try

            objChar = cProject.CharByID(cScene.ViewPointID())

            Item.Text = cProject.ChapterByID(cScene.BelongsToChID).Title

            ' Rows added by FillList start with no subitems, so blank cells are added until every
            ' column exists before cells are set by index.
            While Item.SubItems.Count < ListScenes.Columns.Count
                Item.SubItems.Add("")
            End While


            ' The status value indexes StatusNames directly, the same table that fills the status
            ' combo from index 1.
            Item.SubItems(1).Text = cLang.GetTranslation(StatusNames(cScene.Status))

            If cScene.Unused = True Then
                Item.ForeColor = cTheme.Colour(ColourNames.Unused)
            Else
                Item.ForeColor = cTheme.Colour(ColourNames.Scenes)
            End If

            Item.SubItems(1).Name = nameStatus

            If cScene.ReactionScene() = True Then
                Item.SubItems(2).Text = "R"
            Else
                Item.SubItems(2).Text = "A"
            End If

            Item.SubItems(3).Text = CStr(cScene.Wordcount)

            ' In specific-date mode, cell 4 gets the date and cell 5 a 24-hour time such as
            ' "14:05", and the minutes cell is cleared. Otherwise cells 4 to 6 hold the day, hour
            ' and minute numbers.
            If cScene.SpecificDateMode = True Then

                Item.SubItems(4).Text = CStr(cScene.SpecificDateTime.Date)
                Item.SubItems(5).Text = Format(cScene.SpecificDateTime, "HH:mm")
                Item.SubItems(6).Text = ""
            Else

                Item.SubItems(4).Text = CStr(cScene.Day)
                Item.SubItems(5).Text = CStr(cScene.Hour)
                Item.SubItems(6).Text = CStr(cScene.Minute)

            End If

            Item.SubItems(7).Text = objChar.Title
            Item.SubItems(7).Name = nameVPTitle

            Item.SubItems(8).Text = cScene.Title

            If cScene.Unused = True Then
                Item.SubItems(8).ForeColor = cColours.modColours.GreyInk
            Else
                Item.SubItems(8).ForeColor = System.Drawing.SystemColors.WindowText
            End If


            Item.SubItems(9).Text = CStr(cScene.LastsDays)
            Item.SubItems(10).Text = CStr(cScene.LastsHours)
            Item.SubItems(11).Text = CStr(cScene.LastsMinutes)

            ' Name and Tag both hold the ID string: Name is used by the status button, printing
            ' and copying, and Tag by double-click, dragging and SavedChar.
            Item.Name = cScene.ID.ToString
            Item.Tag = cScene.ID.ToString

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub

#End Region

#Region "ByXXXChange"

    Private Sub SavedScene(ByVal ID As Integer)
        Me.UpdateItem(ID)
    End Sub


    ''' <summary>
    ''' Reads the character's title once, then checks every listed scene's viewpoint ID and writes
    ''' the title into the cell found by the nameVPTitle key.
    ''' </summary>
    Private Sub SavedChar(ByVal ID As Integer)

        Dim liList As ListViewItem
        Dim intSC As Integer
        Dim strNAme As String

        Try
            ListScenes.BeginUpdate()


            strNAme = cProject.CharByID(ID).Title

            For Each liList In ListScenes.Items
                intSC = CInt(liList.Tag)
                If cProject.SceneByID(intSC).ViewPointID() = ID Then
                    liList.SubItems(nameVPTitle).Text = strNAme
                End If
            Next

            ListScenes.EndUpdate()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub


    ''' <summary>
    ''' The ID is not used; the whole list is rebuilt.
    ''' </summary>
    Private Sub AddedNewChapter(ByVal ID As Integer)

        ' A new chapter has stated with empty
        Me.FillList()
    End Sub


    Private Sub AddedNewScene(ByVal ID As Integer)

        ' A new scene
        Me.FillList()
    End Sub

    ''' <summary>
    ''' Builds an HTML report: a bold header row from the column captions, then one table row per
    ''' list row, with every cell wrapped in a coloured paragraph. The busy cursor is reset after
    ''' the Try block, so it comes back even when an error is logged.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim cR As clsReport
        Dim liSC As ListViewItem
        Dim intC As Integer
        Dim intScID As Integer
        Dim intN As Integer
        Dim strCell As String
        Dim strBR As String
        Dim cScene As clsScene
        Dim strStyle1 As String
        Dim strStyle2 As String
        Dim strStyle As String


        cSubs.BusyBGmouse()

        Try
            Me.tssStatus.Text = ""
            cR = New clsReport("Scene List")
            cR.AddTitle()
            cR.AddCentered(Me.cProject.Title & " by " & Me.cProject.AuthorName)
            cR.AddBR(2)

            cR.SetTableBorder(1)
            cR.SetTablePercentWidth(100)

            cR.OpenTable("cellpadding=5")

            cR.OpenRow("")
            For intC = 0 To ListScenes.Columns.Count - 1
                cR.AddCell("<b>" & ListScenes.Columns.Item(intC).Text & "</b>", cR.Class_Header)
            Next

            cR.CloseRow()
            intN = 0

            ' A paragraph template in which "@" is replaced by an RGB triple. A theme Unused
            ' colour of 128, 128, 128 gives a paragraph with style "color: rgb(128, 128, 128);".
            strBR = "<p style=" & ascii_DblQuote & "color: rgb(@);" & ascii_DblQuote & ">"
            strCell = "</p>"

            strStyle1 = Replace(strBR, "@", CStr(cTheme.Colour(ColourNames.Unused).R) & ", " & CStr(cTheme.Colour(ColourNames.Unused).G) & ", " & CStr(cTheme.Colour(ColourNames.Unused).B))
            strStyle2 = Replace(strBR, "@", "0, 0, 0")

            ' Rows are printed in list order, so the report follows the current filter and sort,
            ' and the status strip shows a running count.
            For Each liSC In Me.ListScenes.Items
                intN = intN + 1
                Me.tssStatus.Text = "Printing scene " & CStr(intN)
                intScID = CInt(Val(liSC.Name))
                cScene = cProject.SceneByID(intScID)

                cR.OpenRow("")

                If cScene.Unused = True Then
                    strStyle = strStyle1
                Else
                    strStyle = strStyle2
                End If

                For intC = 0 To liSC.SubItems.Count - 1
                    cR.AddCell(strStyle & liSC.SubItems(intC).Text & strCell, "")
                Next
                cR.CloseRow()
            Next

            cR.CloseTable()
            cR.AddFooter(App.App.Title)

            ' The finished report goes to the project's export folder.
            cR.GenFilenameCreateAndShow(Me.cProject.ExportFolder)

            Me.tssStatus.Text = "Printing Complete"

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        cSubs.NormalMouse()
    End Sub

#End Region

#Region "Drag and Drop"

    ''' <summary>
    ''' Moves each dragged scene out of its chapter and into the chapter of the scene it was dropped
    ''' on, placing it relative to that scene with InsertSceneBeforeID. The highlight is erased
    ''' first, even for drops this list ignores.
    ''' </summary>
    Private Sub ListScenes_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListScenes.DragDrop
        Dim p As Point
        Dim DropItem As ListViewItem
        Dim scid1, scid2 As Integer
        Dim i As Integer
        Dim oldchID As Integer
        Dim chid As Integer

        Try

            If HighlightedScene <> Rectangle.Empty Then
                ListScenes.Invalidate(HighlightedScene)
            End If

            If DraggingScenes = False Then Exit Sub

            If e.Effect = DragDropEffects.Move Then

                'Stop dragging scenes
                DraggingScenes = False

                ' The drag data is the array of scene ID strings built in DragStart; an empty
                ' selection gives an empty array and the drop is ignored.
                Dim selscids() As String = CType(e.Data.GetData(DataFormats.StringFormat), String())
                If selscids.Length = 0 Then Exit Sub

                ' Drag coordinates are in screen units, so they are turned into list coordinates
                ' before the row under the cursor is looked up.
                p = ListScenes.PointToClient(New Point(e.X, e.Y))
                DropItem = ListScenes.GetItemAt(p.X, p.Y)
                If DropItem Is Nothing Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                scid2 = CInt(DropItem.Tag)

                'Update the scene's modified date
                cProject.SceneByID(scid2).MarkUpdated(Now)

                'Find out which chapter we're moving to
                oldchID = cProject.SceneByID(scid2).BelongsToChID

                ' chid is updated on each pass, so after the loop it holds the chapter of the last
                ' moved scene. That chapter and the target chapter are saved once, after all
                ' moves.
                If scid2 > 0 Then

                    For i = 0 To selscids.Length - 1
                        'Get the scene ID of the scene we're moving
                        scid1 = CInt(selscids(i))

                        'Find out the old chapter
                        chid = cProject.SceneByID(scid1).BelongsToChID
                        'Remove from the list
                        RemoveSceneFromChapterSKIPTRASH(Me.cProject, chid, scid1)
                        InsertSceneBeforeID(Me.cProject, oldchID, scid1, scid2)

                        'Update the scene's modified date
                        cProject.SceneByID(scid1).MarkUpdated(Now)

                    Next
                    'Save the chapters
                    cProject.ChapterByID(oldchID).Save()
                    cProject.ChapterByID(chid).Save()

                    ' FillList restores the focus from FocusedItem.Tag, so focusing the top
                    ' visible row here keeps the view on that scene after the rebuild.
                    Me.ListScenes.FocusedItem = Me.ListScenes.TopItem

                    Me.FillList()
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing the flag means that after the drag leaves the list, DragOver refuses any drop for
    ''' the rest of that drag.
    ''' </summary>
    Private Sub ListScenes_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListScenes.DragLeave
        Try
            If HighlightedScene <> Rectangle.Empty Then
                ListScenes.Invalidate(HighlightedScene)
            End If
            DraggingScenes = False
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only drags started by DragStart, and draws the target highlight only when the drag
    ''' carries string data.
    ''' </summary>
    Private Sub ListScenes_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListScenes.DragOver

        If Not DraggingScenes Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        e.Effect = DragDropEffects.Move

        ' Determine whether string data exists in the drop data. If not, then
        ' the drop effect reflects that the drop cannot occur.
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then

            Dim lh As clsListItemHighlight
            lh = New clsListItemHighlight

            e.Effect = DragDropEffects.Move

            lh.HighlightTarget(e, ListScenes, HighlightedScene)
        End If

    End Sub

    Private Sub ListScenes_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListScenes.ItemDrag
        ' Moving scenes requires every editor window to be closed; otherwise this only warns.
        If AnyScenesLocked(Me.cProject) Then
            MsgBox("You can't move scenes around unless all editor windows are closed (including external)")
        Else
            DragStart()
        End If

    End Sub

    ''' <summary>
    ''' Copies the Tag (scene ID string) of each selected row into an array sized to the selection
    ''' and starts a drag that carries that array as string data.
    ''' </summary>
    Private Sub DragStart(Optional ByVal Effect As DragDropEffects = DragDropEffects.Move)
        Try
            Dim lv As ListViewItem
            Dim ns(ListScenes.SelectedItems.Count - 1) As String
            Dim i As Integer = 0
            For Each lv In ListScenes.SelectedItems
                ns(i) = CStr(lv.Tag)
                i += 1
            Next

            'Start draggin scenes (before the drag: DoDragDrop returns only after the drop)
            DraggingScenes = True

            'Start a DragDrop event
            Me.DoDragDrop(New DataObject(DataFormats.StringFormat, ns), Effect)


        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try

    End Sub


    Private Sub ListScenes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListScenes.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' The filter is applied only while FillList runs, so every change of the box rebuilds the
    ''' list.
    ''' </summary>
    Private Sub chkShowUnused_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowUnused.CheckedChanged
        Me.FillList()
    End Sub

#End Region

    ''' <summary>
    ''' Copies the visible rows as text, with no header line: each cell in double quotes followed by
    ''' a comma, and then "Unused" if the scene or its chapter is unused, or "--" otherwise. A row
    ''' might end in "\"Title\",\"1\",\"0\",\"0\",Unused".
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Dim sb As StringBuilder
        Dim intN As Integer
        Dim cScene As clsScene

        sb = New StringBuilder

        For Each li As ListViewItem In Me.ListScenes.Items
            intN = CInt(Val(li.Name))
            cScene = cProject.SceneByID(intN)

            For intC As Integer = 0 To li.SubItems.Count - 1

                sb.Append(cText.AddDoubleQuotes(li.SubItems(intC).Text) & ",")

            Next
            If cScene.Unused Or cProject.ChapterByID(cScene.BelongsToChID).Unused Then
                sb.AppendLine("Unused")
            Else
                sb.AppendLine("--")
            End If

        Next

        ' The clipboard is cleared first, so it then holds only the new text.
        Clipboard.Clear()
        Clipboard.SetText(sb.ToString())
    End Sub
End Class
