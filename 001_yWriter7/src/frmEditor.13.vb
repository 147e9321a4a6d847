' Handles part of the scene editor's UI: stepping through spelling errors, keeping the
' line-spacing menu in step with the global setting, the editor settings and highlight dialogs,
' the description panel layout, the tag lists, and the lists that assign characters, locations and
' items to the scene. Record assignment is a two-step exchange through the shared DraggingWhat
' field. Each list's ItemDrag stores the dragged rows in DragHandler and records which kind of
' drop may accept them; each DragDrop handler accepts only that kind, calls HandleRecordsDrop for
' the scene LocalScID, then resets the field. The tag lists instead use plain string drags started
' from MouseDown, and the source list decides whether to remove a tag from the effect DoDragDrop
' returns. With Option Strict Off, values such as the Object from GetData can be assigned to
' String without casts.
Option Strict Off
Option Explicit On
Imports LibYW7
Imports LibSpacejock
Imports LibSpacejock.SJFind
Imports LibSpacejock.SJSpell
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports yWriter7.YWSubs.modSubs
Imports System.Net.Mail
Imports System.Drawing.Printing

Partial Friend Class frmEditor
	Inherits System.Windows.Forms.Form

#Region "EVENTS"

	''' <summary>
	''' Values are 0, 1 and, implicitly, 2. SetupDescTab compares None against the form's
	''' WindowState by their integer values.
	''' </summary>
	Private Enum eWindowStyle
		None = 0
		Maximised = 1
        MaximisedWithMargins   'form is maximised but left margin shows part of the form to assist grabbing it
    End Enum

    ''' <summary>
    ''' EditorDidSomething uses this signature; this file raises it with an
    ''' EditorChangedSettingsEvent for LocalScID after settings or highlight colours change.
    ''' </summary>
    Public Delegate Sub EditorDidSomethingEventHandler(E As modEditorSubs.EditorEvent)
    ''' <summary>
    ''' PickTheme uses this parameterless signature and is raised after ResetFontColourNew.
    ''' </summary>
    Public Delegate Sub PickThemeEventHandler()

#End Region

#Region "FORM SPECIFIC"



	'TRUE/FALSE DOES ERROR EXIST
    Private Function FindError(Direction As SearchDirection) As Boolean

        ' Selects the next or previous misspelling relative to the caret and returns True, or
        ' returns False when there is none in that direction. Example: with matches at Loc 10 (Len
        ' 4) and Loc 30 (Len 5) and the caret at 20, forward picks match 2 and shows "Spelling
        ' error 2 of 2"; backward rejects 30+5<20, accepts 10+4=14<20 and picks match 1.
        Try

            ' Collapsing the selection first leaves the caret at the start of a previously
            ' highlighted error. Forward then needs Loc greater than that start, and backward
            ' needs the error to end before it, so the same error is not found again.
            txtMain.SelectionLength = 0
            SpellCheck(True)


            'CHECK IF ANY ERRORS
            Dim Matches As clsCollection(Of clsTextMatch) = modSpellCheckRTF.SpellCheckPlainText(txtMain.Text)

            ' An empty result ends the search without touching the caret.
            If Matches.Count() = 0 Then
                tssStatus.Text = "No spelling errors found"
                Return False
            End If

            Dim MatchIndex, CurrentPos, FoundIndex As Integer

            CurrentPos = txtMain.SelectionStart


            If Direction = SearchDirection.Backwards Then

                'GO TO PREVIOUS ERROR
                For MatchIndex = Matches.Count To 1 Step -1
                    With Matches(MatchIndex)
                        ' The comparison is strict. With the caret at 14, directly after a word
                        ' spanning 10 to 14, 14<14 fails and that word is skipped.
                        If .Loc + .Len < CurrentPos Then
                            'IF ERROR LESS THAN CURRENT CURSOR POSITION
                            txtMain.SelectionStart = .Loc
                            txtMain.SelectionLength = .Len
                            FoundIndex = MatchIndex
                            Exit For
                        End If
                    End With
                Next

            Else
                ' NEXT ERROR
                For MatchIndex = 1 To Matches.Count
                    With Matches(MatchIndex)
                        ' The comparison is strict, so a misspelling that starts exactly at the
                        ' caret is skipped in favour of the next one.
                        If .Loc > CurrentPos Then
                            'IF ERROR GREATER THAN CURRENT CURSOR POSITION
                            txtMain.SelectionStart = .Loc
                            txtMain.SelectionLength = .Len
                            FoundIndex = MatchIndex
                            Exit For
                        End If
                    End With
                Next
            End If

            ' The matches are indexed from 1, so FoundIndex keeps its default of 0 only when
            ' neither loop found a match.
            If FoundIndex > 0 Then
                'IF ERROR FOUND
                tssStatus.Text = "Spelling error " & FoundIndex & " of " & Matches.Count
                Return True
            Else
                tssStatus.Text = "No spelling errors found."
                Return False
            End If


        Catch ex As Exception
            ' Any failure is shown to the user and reported to the caller as no error found.
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

	''' <summary>
	''' Refreshes the check marks every time the menu opens, so they follow the global setting even
	''' when it was changed elsewhere.
	''' </summary>
	Private Sub LineSpacingToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles LineSpacingToolStripMenuItem.DropDownOpening
		UpdateLineSpacingMenu()
	End Sub

	''' <summary>
	''' Clears all four marks and then sets one. If EditorLineSpacing matches none of the four
	''' cases, every entry stays unchecked.
	''' </summary>
	Private Sub UpdateLineSpacingMenu()
		SingleToolStripMenuItem.Checked = False
		DoubleToolStripMenuItem.Checked = False
		tsbOnePointFiveSpacing.Checked = False
		tsbOnePointTwoSpacing.Checked = False
		Select Case LibYW7.modGlobals.EditorLineSpacing
			Case LineSpacing.Single
				SingleToolStripMenuItem.Checked = True
			Case LineSpacing.Double
				DoubleToolStripMenuItem.Checked = True
			Case LineSpacing.OnePointFive
				tsbOnePointFiveSpacing.Checked = True
			Case LineSpacing.OnePointTwo
				tsbOnePointTwoSpacing.Checked = True
		End Select
	End Sub

    Private Sub ListCharUsed_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Delete removes the selected characters from the scene LocalScID; the item and location
        ' handlers below do the same for their own record kinds.
        If e.KeyCode = Keys.Delete Then
            YWSubs.modSubs.RemoveSelectionsFromScene(cProject, LocalScID, eRecord.Character, ListCharUsed)
        End If
    End Sub


    Private Sub ListItemsUsed_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            YWSubs.modSubs.RemoveSelectionsFromScene(cProject, LocalScID, eRecord.Item, ListItemsUsed)
        End If
    End Sub

    Private Sub ListLocUsed_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            YWSubs.modSubs.RemoveSelectionsFromScene(cProject, LocalScID, eRecord.Location, ListLocUsed)
        End If
    End Sub
	

	Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
	End Sub

    Private Sub SettingsToolStripMenuItem_DropDownOpening(sender As Object, e As System.EventArgs) Handles SettingsToolStripMenuItem.DropDownOpening
        Try
            ' Only hides the entry; nothing here makes it visible again. Exceptions are swallowed
            ' so the menu still opens.
            If Not LibSpacejockWin.SJSpeech.modAvailable.SpeechAvailable Then
                ConfigurePronunciationsToolStripMenuItem.Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub EditorSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditorSettingsToolStripMenuItem.Click

        ' The settings dialog opens on its autobackups tab.
        ShowEditorSettings(EditorSettingsTab.Autobackups)

    End Sub

    ''' <summary>
    ''' On OK this re-applies the description layout, reloads the spelling dictionary, rechecks
    ''' spelling if either spelling option is on, and notifies listeners. Cancel changes nothing.
    ''' Finally disposes the dialog on OK, Cancel or an exception.
    ''' </summary>
    Private Sub ShowEditorSettings(EditorTab As EditorSettingsTab)

        Dim frmSettings As New frmEditorSettings

        Try

            frmSettings.PickTab(EditorTab)
            If frmSettings.ShowDialog = Windows.Forms.DialogResult.OK Then

                SetupDescTab()

                'SPELLING...
                LibSpacejockWin.Globals.modGlobals.cSpell.InitDict(DATAPATH)
                If RealtimeSpelling Or CheckSpellOnSave Then
                    ' Runs after InitDict, so the project's names are added to the freshly loaded
                    ' dictionary before the recheck.
                    AddCharsEtcToCustomDict()
                    SpellCheck(True)
                End If

                'notify project of changes
                RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            frmSettings.Dispose()
        End Try

    End Sub
    Private Sub SetupDescTab()
        ' FormWindowState.Normal is 0, the same value as eWindowStyle.None, so the layout is
        ' changed only while the window is in the normal state. A minimised or maximised window
        ' returns with the layout untouched.
        If Me.WindowState <> eWindowStyle.None Then Return
        ' The setting defaults to True. True hosts the description in PanelDescMain with the
        ' splitter and 1-pixel padding; False moves it into PanelDescAlt, hides the splitter and
        ' removes the padding.
        If LibSpacejockWin.Globals.modGlobals.cSettings.sGet("EditorDescOnContentTab", True) Then
            'SET IT BACK TO NORMAL
            txtDesc.Parent = PanelDescMain

            PanelDescMain.Visible = True
            PanelDescAlt.Visible = False
            SplitterDesc.Visible = True

            PanelMainTextPadding.Padding = New Padding(1)
        Else
            ' Reparenting happens before the visibility swap, so the text box already sits in the
            ' panel that is being shown.
            txtDesc.Parent = PanelDescAlt
            PanelDescAlt.Visible = True
            PanelDescMain.Visible = False
            SplitterDesc.Visible = False
            PanelMainTextPadding.Padding = New Padding(0)
        End If
    End Sub

	Private Sub GroupBox4_Enter(sender As Object, e As System.EventArgs) Handles GroupBox4.Enter
	End Sub

	Private Sub Panel2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
	End Sub

	Private Sub TabControlDebug_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControlDebug.Selected
		' Markup tabs are rebuilt each time a debug tab is selected, not only on the first visit.
		UpdateMarkupTabs()
	End Sub

	Private Sub SetupHighlightColoursToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetupHighlightColoursToolStripMenuItem.Click
		'SHOW DIALOG

        Dim frmHighlight As New frmHighlightColours

        ' ShowDialog does not dispose a modal form, hence the explicit Dispose. Its result is
        ' ignored, so the menu refill and the event below run even after Cancel.
        frmHighlight.ShowDialog()
        frmHighlight.Dispose()

        'REDO HIGHLIGHT MENU
		FillHighlightMenu()

        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))

	End Sub

    Private Sub SpellingCharacterLocationItemColoursToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpellingCharacterLocationItemColoursToolStripMenuItem.Click

        Try
            ' Any failure in the colour reset or in a PickTheme handler is ignored.
            ResetFontColourNew()
            RaiseEvent PickTheme()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddAsAlternateToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddAsAlternateToToolStripMenuItem.Click

    End Sub

	Private Sub CheckBox1_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkExporterTagPresent.CheckedChanged
		' The tag selection panel is shown only while the exporter tag box is ticked.
		If chkExporterTagPresent.Checked Then
			PanelTagSelection.Visible = True
		Else
			PanelTagSelection.Visible = False
		End If
	End Sub

	Private Sub ListBoxTags_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListActiveTags.SelectedIndexChanged
	End Sub

	Private Sub ListBoxTags_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ListActiveTags.KeyPress
	End Sub

	Private Sub ListBoxTags_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListActiveTags.KeyUp
		' Delete only deselects; the tags stay in the list. They are removed by dragging them onto
		' ListAllTags.
		If e.KeyCode = Keys.Delete Then
			ListActiveTags.SelectedItems.Clear()
		End If
	End Sub

	Private Sub ListActiveTags_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListActiveTags.DragDrop
		Dim strDrugged As String = e.Data.GetData(DataFormats.StringFormat)

		' ListBox.FindStringExact ignores case, so "Tag" is not added when "tag" is already
		' present.
		If ListActiveTags.FindStringExact(strDrugged) < 0 Then
			ListActiveTags.Items.Add(strDrugged)
		End If
	End Sub

	''' <summary>
	''' Starts a Move drag of the tag under the pointer. DoDragDrop blocks until the drop ends. Only
	''' ListAllTags reports Move, because ListActiveTags itself answers Copy or None, so the tag is
	''' removed only when it is dropped on the full list.
	''' </summary>
	Private Sub ListActiveTags_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListActiveTags.MouseDown
		Dim strTag As String


		'GET TAG  IN LIST AT POINTER POSITION
		If ListActiveTags.Items.Count <> 0 Then
			Dim indSelected As Integer = ListActiveTags.IndexFromPoint(e.X, e.Y)
			If indSelected >= 0 Then
                strTag = ListActiveTags.Items(indSelected).ToString
                If DoDragDrop(strTag, DragDropEffects.Move) = DragDropEffects.Move Then
                    'DELETE MOVED TAG
                    ListActiveTags.Items.RemoveAt(ListActiveTags.IndexFromPoint(e.X, e.Y))
                End If
			End If
		End If


	End Sub

    Private Sub ListAllTags_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListAllTags.DragEnter
        ' Every drag entering the full list is treated as a move, so the full list receives
        ' nothing and the source does the removal.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListAllTags_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListAllTags.DragDrop
        If e.Effect = DragDropEffects.Move Then
            'nothing to do here as handled in MouseDown of ListActiveTags
        End If
    End Sub

    Private Sub ListActiveTags_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListActiveTags.DragEnter
        Dim strDrugged As String = e.Data.GetData(DataFormats.StringFormat)
        ' Copy is offered only for tags not already active. Dropping an existing tag shows None,
        ' and the drop handler repeats the check anyway.
        If ListActiveTags.FindStringExact(strDrugged) < 0 Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

	Private Sub ListAllTags_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListAllTags.MouseDown
		Dim strTag As String

		'GET TAG  IN LIST AT POINTER POSITION
		If ListAllTags.Items.Count <> 0 Then
			Dim indSelected As Integer = ListAllTags.IndexFromPoint(e.X, e.Y)
			If indSelected >= 0 Then
				strTag = ListAllTags.Items(indSelected).ToString
				' A Copy drag leaves the tag in the full list while the active list adds its own
				' entry.
				DoDragDrop(strTag, DragDropEffects.Copy)
			End If

		End If
	End Sub

	Private Sub IncludesToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles IncludesToolStripMenuItem.Click
		' The three messages appear one after another, each waiting to be dismissed.
		MsgBox("You can use [Include=(PATH)\FILENAME] at the start of an empty scene to bring the contents of that file in, replacing the entire scene content." & vbCrLf & "If the file contains raw html, put <HTML> above the [Include]." & vbCrLf & "If the file contains raw LaTeX, put <TEX> above the [Include].")
		MsgBox("Use [Include=YWRITER_PROJECT.YW7 CHID=NNN] to include a specific chapter from another project." & vbCrLf & "Use [Include=YWRITER_PROJECT.YW7 SCID=NNN] to include a specific scene from another project.")
		MsgBox("Path not required if the include is in the project folder, or in Project\Includes, or you specify a shared includes folder in yWriter's settings.")

	End Sub

	Private Sub ctxReplaceWith_Click(sender As Object, e As System.EventArgs) Handles ctxReplaceWith.Click
	End Sub

	Private Sub ListCharUsed_Load(sender As Object, e As System.EventArgs) Handles ListCharUsed.Load
	End Sub


    ''' <summary>
    ''' Applies a drop of SJList rows to the current scene. Rows dragged out of an assigned list are
    ''' removed when they land on the matching full list; rows from a full list are added when they
    ''' land on the matching assigned list. The scene is told about the change once at the end.
    ''' </summary>
    Private Sub HandleDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs, FromListType As eRecord)
        Try
            Dim tgtList As SJList = sender
            Dim myLocation As Point = tgtList.PointToClient(Cursor.Position)
            Dim tgtItem As clsRow = tgtList.GetItemAt(myLocation.Y)
            ' The new instance only supplies the type used to pull the dragged list out of the
            ' data; it is replaced immediately.
            Dim DragData As New SJList
            DragData = e.Data.GetData(DragData.GetType)
            Dim cScene As clsScene = cProject.SceneByID(LocalScID)
            tgtList.DeselectAll(False)
            Dim DraggedKeys() As String = DragData.SelectedKeys()
            ' A drag with no selected keys changes nothing and raises no change event.
            If DraggedKeys Is Nothing Then Exit Sub
            For i As Integer = DraggedKeys.Length - 1 To 0 Step -1 'must work backwards as entries could move up or down the list as we go along, or we can set the index to expect this

                Select Case FromListType
                    Case eRecord.Location
                        If tgtList.Equals(ListLocAll) Then
                            'SHOULD ALWAYS COME FROM SELECTED LIST
                            cScene.RemoveLocationByID(DraggedKeys(i))
                        End If
                    Case eRecord.Character
                        If tgtList.Equals(ListCharAll) Then
                            'SHOULD ALWAYS COME FROM SELECTED LIST
                            cScene.RemoveCharByID(DraggedKeys(i))
                            ' The viewpoint combo is refreshed after each character is removed,
                            ' since that character may have been the viewpoint.
                            FindVPInCombo()
                        End If
                    Case eRecord.Item
                        If tgtList.Equals(ListItemsAll) Then
                            'SHOULD ALWAYS COME FROM SELECTED LIST
                            cScene.RemoveItemByID(DraggedKeys(i))
                        End If
                    Case eRecord.LocationAssigned
                        If tgtList.Equals(ListLocUsed) Then
                            cScene.AddLocationByID(DraggedKeys(i))
                        End If
                    Case eRecord.CharacterAssigned
                        If tgtList.Equals(ListCharUsed) Then
                            'ONLY EVER CONTAINS ONE
                            cScene.AddCharByID(DraggedKeys(i))
                            FindVPInCombo()
                        End If
                    Case eRecord.ItemAssigned
                        If tgtList.Equals(ListItemsUsed) Then
                            cScene.AddItemByID(DraggedKeys(i))
                        End If
                    ' FromListType is the same on every pass, so an unknown kind exits on the
                    ' first key before any change and skips TriggerChangedEvent.
                    Case Else
                        LibSpacejockWin.Globals.modGlobals.cLog.AddAction("Unrecognised drag operation")
                        Exit Sub
                End Select

            Next

            cScene.TriggerChangedEvent()
            ' The source selection is cleared only after every key has been applied.
            DragData.DeselectAll(True)
        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub


	Private Sub txtMain_Invalidated(sender As Object, e As System.Windows.Forms.InvalidateEventArgs) Handles txtMain.Invalidated
	End Sub

	Private Sub mnuHelp_Click(sender As Object, e As System.EventArgs) Handles mnuHelp.Click
	End Sub

    Private Function MakeSceneIDCollection() As clsCollection(Of Integer)

        ' A new one-element collection holding only this editor's scene ID is built for each drop,
        ' so HandleRecordsDrop changes only that scene.
        MakeSceneIDCollection = New clsCollection(Of Integer)

        MakeSceneIDCollection.Add(LocalScID, "", Nothing, Nothing)

    End Function

    Private Sub ListCharUsed_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharUsed.DragDrop

        ' ListCharAll's ItemDrag sets CharacterAssigned, so only rows dragged from the full
        ' character list are accepted here. A rejected drop returns without resetting
        ' DraggingWhat.
        If DraggingWhat <> eRecord.CharacterAssigned Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        ' Drops onto assigned lists pass Copy, because the rows stay in the full list; drops back
        ' onto full lists pass Move.
        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, MakeSceneIDCollection, cProject, DraggingWhat)
        ' Clears the drag kind to 99 once the drop is handled; every ItemDrag sets it again before
        ' the next drop.
        DraggingWhat = 99

    End Sub

    Private Sub ListCharAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharAll.DragDrop

        ' Accepts only rows dragged out of ListCharUsed, whose ItemDrag sets Character.
        If DraggingWhat <> eRecord.Character Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, MakeSceneIDCollection, cProject, DraggingWhat)
        DraggingWhat = 99
    End Sub

    Private Sub ListItemsAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListItemsAll.DragDrop
        If DraggingWhat <> eRecord.Item Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, MakeSceneIDCollection, cProject, DraggingWhat)
        DraggingWhat = 99
    End Sub

    Private Sub ListLocAll_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListLocAll.DragDrop
        If DraggingWhat <> eRecord.Location Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Move, False, MakeSceneIDCollection, cProject, DraggingWhat)
        DraggingWhat = 99
    End Sub

    Private Sub ListItemsUsed_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListItemsUsed.DragDrop

        If DraggingWhat <> eRecord.ItemAssigned Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, MakeSceneIDCollection, cProject, DraggingWhat)
        DraggingWhat = 99
    End Sub

    Private Sub ListLocUsed_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListLocUsed.DragDrop

        If DraggingWhat <> eRecord.LocationAssigned Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        HandleRecordsDrop(DragHandler, sender, e, DragDropEffects.Copy, False, MakeSceneIDCollection, cProject, DraggingWhat)
        DraggingWhat = 99
    End Sub

    Private Sub ListCharUsed_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharUsed.DragEnter
        ' This is the only DragEnter guard on the record lists; it refuses drags that
        ' ListCharUsed_DragDrop would reject.
        If DraggingWhat <> eRecord.CharacterAssigned Then
            e.Effect = DragDropEffects.None
        End If
    End Sub

	Private Sub ListCharAll_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharAll.ItemDrag
        ' Each ItemDrag stores the kind that the opposite list expects: dragging from a full list
        ' names the Assigned kind, and dragging from an assigned list names the plain kind.
        DraggingWhat = eRecord.CharacterAssigned
        DragHandler.StoreDraggingRows(sender)
    End Sub

    Private Sub ListItemsAll_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListItemsAll.ItemDrag
        DraggingWhat = eRecord.ItemAssigned
        DragHandler.StoreDraggingRows(sender)
    End Sub

    Private Sub ListItemsUsed_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListItemsUsed.ItemDrag
        DraggingWhat = eRecord.Item
        DragHandler.StoreDraggingRows(sender)
    End Sub

	Private Sub ListLocAll_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListLocAll.ItemDrag
        DraggingWhat = eRecord.LocationAssigned
        DragHandler.StoreDraggingRows(sender)
    End Sub

    Private Sub ListLocUsed_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListLocUsed.ItemDrag
        DraggingWhat = eRecord.Location
        DragHandler.StoreDraggingRows(sender)
    End Sub

	Private Sub ListCharUsed_ItemDrag(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ListCharUsed.ItemDrag

        ' Pairs with ListCharAll_DragDrop, which accepts only Character.
        DraggingWhat = eRecord.Character

        DragHandler.StoreDraggingRows(sender)

	End Sub

	Private Sub tsmHighlight_Click(sender As Object, e As System.EventArgs) Handles tsmHighlight.Click
	End Sub

	Private Sub frmEditor_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
	End Sub


	'INSERTS A GRAPHIC STUB AT CURRENT CURSOR POSITION
	Private Sub tsbInsertImage_Click(sender As Object, e As System.EventArgs) Handles tsbInsertImage.Click
		Try
            ' Replaces any selected text with a placeholder image tag. Errors are ignored, so a
            ' failed insert leaves the text unchanged and shows nothing.
            txtMain.SelectedText = "<HTM <center><img src=""imagefile.jpg"" alt=""image"" /></center> /HTM>"
		Catch ex As Exception
		End Try
	End Sub

#End Region
End Class
