' Keeps a module-wide cut buffer of chapter or scene IDs taken from the main form's lists, and
' moves those items when they are pasted. The Cut methods replace the buffer and record what kind
' of item it holds. The Paste methods check that kind, hand the buffer to MoveScenes or
' MoveChapters, and empty it on success. Every cut or paste raises refill or refresh flags so the
' lists redraw, and IsBeingCut lets list drawing mark items still waiting to be pasted.
Option Explicit On
Option Strict On
Imports LibYW7
Imports LibSpacejockControls.CustomControls
Imports LibSpacejock
Namespace MainFormSubs
Module modMainCutPaste

	''' <summary>
	''' Set by the Cut methods when they store at least one ID, and reset by ClearCut.
	''' </summary>
	Friend Cutting As Boolean

	Public Enum CuttingWhat
		None = 0
		Chapter = 1
		Scene = 2
	End Enum

	Friend ReadOnly Property CurrentCut As CuttingWhat
		Get
			Return mvarCurrentCut
		End Get
	End Property

	Private mvarCurrentCut As CuttingWhat

	''' <summary>
	''' IDs of the cut items in selection order, keyed by the ID's text. One collection serves both
	''' kinds, so CurrentCut says how to read it.
	''' </summary>
	Private colCutIDs As New clsCollection(Of Integer)

	Public ChapterPrefix As String = "CHID:"
	Public ScenePrefix As String = "SCID:"

	''' <summary>
	''' Unlike ClearCut, leaves Cutting untouched.
	''' </summary>
	Friend Sub SetCurrentCutAndClearCollection(ByVal Value As CuttingWhat)
		colCutIDs.Clear()
		mvarCurrentCut = Value
	End Sub

	Public Sub ClearCut(F As frmMain)
		Cutting = False
		colCutIDs.Clear()
		mvarCurrentCut = CuttingWhat.None
	End Sub

	Friend Function GetSelectedSceneIDs(F As frmMain) As clsCollection(Of Integer)
		Dim ret As New clsCollection(Of Integer)
		If F.SJLScenes.SelectedItems.Count > 0 Then

			For Each SelectedRow As clsRow In F.SJLScenes.SelectedItems
				' Each row's Name holds the item's numeric ID, which becomes both the stored value
				' and its key.
				ret.Add(CInt(SelectedRow.Name), SelectedRow.Name.ToString, Nothing, Nothing)
			Next
		End If
		Return ret
	End Function

	Friend Function GetSelectedNoteIDs(F As frmMain) As clsCollection(Of Integer)
		Dim ret As New clsCollection(Of Integer)
		For Each SelectedRow As clsRow In F.SJLProjectNotes.SelectedItems
			ret.Add(CInt(SelectedRow.Name), SelectedRow.Name.ToString, Nothing, Nothing)
		Next
		Return ret
	End Function


	Friend Function GetSelectedChapterIDs(F As frmMain) As clsCollection(Of Integer)
		Dim ret As New clsCollection(Of Integer)
		For Each SelectedRow As clsRow In F.SJLChapters.SelectedItems
			ret.Add(CInt(SelectedRow.Name), SelectedRow.Name.ToString, Nothing, Nothing)
		Next
		Return ret
	End Function

	Public Sub CutSceneIDs(F As frmMain, ByVal colIDs As clsCollection(Of Integer))
		' Any earlier cut is dropped first. If colIDs is empty, the kind stays None and Cutting
		' stays False, so a later paste is refused.
		Call ClearCut(F)
		For Each ID As Integer In colIDs
			colCutIDs.Add(ID, ID.ToString, Nothing, Nothing)
		Next

		If colCutIDs.Count > 0 Then
			mvarCurrentCut = CuttingWhat.Scene
			Cutting = True
		End If

		ChapterListNeedsRefreshing = True
		SceneListNeedsRefill = True
	End Sub
	Public Sub CutChapterIDs(F As frmMain, colIDs As clsCollection(Of Integer))
		Call ClearCut(F)

		For Each ID As Integer In colIDs
			colCutIDs.Add(ID, ID.ToString, Nothing, Nothing)
		Next
		If colCutIDs.Count > 0 Then
			mvarCurrentCut = CuttingWhat.Chapter
			Cutting = True
		End If

		ChapterListNeedsRefill = True
		SceneListNeedsRefill = True
	End Sub
	Public Function PasteIDsToSceneList(F As frmMain, cProject As clsProject, PasteToChID As Integer) As Boolean
		If CurrentCut <> CuttingWhat.Scene Then
			MsgBox("You can only paste scenes into the scene list")
			Return False
		ElseIf PasteToChID <= 0 Then
			MsgBox("Chapter ID has not been set. Cannot paste the scenes.")
			Return False
		End If

		' Without a focused scene, sid stays -1 and MoveScenes appends the scenes to the end of
		' chapter PasteToChID rather than placing them next to a scene.
		Dim sid As Integer = -1
		If F.SJLScenes.FocusedItem IsNot Nothing Then
			sid = CInt(F.SJLScenes.FocusedItem.Name)
		End If
		' The buffer is cleared only when the move succeeds, so after a failure it still holds the
		' cut.
		If MoveScenes(F, cProject, PasteToChID, sid) Then
			Call ClearCut(F)
			ChapterListNeedsRefreshing = True
			SceneListNeedsRefill = True
			Return True
		End If
		Return False
	End Function
	Public Function PasteIDsToChapterList(F As frmMain, cProject As clsProject, DestChapterID As Integer) As Boolean
		If CurrentCut <> CuttingWhat.Scene And CurrentCut <> CuttingWhat.Chapter Then
			MsgBox("You can only paste scenes or chapters into the chapter list")
			Return False
		End If

		If CurrentCut = CuttingWhat.Scene Then
			If DestChapterID <= 0 Then
				MsgBox("You must select a chapter before pasting scenes into the chapter list.")
				Return False
			End If
			' No target scene is passed, so each scene is appended to the destination chapter.
			If Not MoveScenes(F, cProject, DestChapterID) Then Return False
		ElseIf CurrentCut = CuttingWhat.Chapter Then
			' MoveChapters always returns True, so its result is not checked.
			Call MoveChapters(F, cProject, DestChapterID)
		End If
		Call ClearCut(F)
		SceneListNeedsRefill = True
		ChapterListNeedsRefreshing = True
		Return True
	End Function


	Private Function MoveChapters(F As frmMain, cProject As clsProject, DestChID As Integer) As Boolean
		If colCutIDs.Count > 0 Then
			' A destination of zero or below means the cut chapters go after all the others.
			If DestChID <= 0 Then

				'resort placing at end
				ResortChapters(cProject)
				For N As Integer = 1 To colCutIDs.Count
					' Example: three cut chapters get 50001, 50002 and 50003, so the second
					' ResortChapters places them last and in cut order, as long as the other
					' chapters sort below 50001.
					cProject.ChapterByID(colCutIDs(N)).SortOrder = 50000 + N
				Next
				ResortChapters(cProject)
			Else
				Dim SrcIndex As Integer = colCutIDs(1)
				Dim ChID As Integer

				' The walk direction depends only on where the first cut chapter sits relative to
				' the destination. If both are at the same index, nothing moves.
				If cProject.ChapterIndex(SrcIndex) < cProject.ChapterIndex(DestChID) Then
					For N As Integer = colCutIDs.Count To 1 Step -1
						ChID = colCutIDs(N)
						cProject.Chapters.ChangeSortOrder(ChID, DestChID)
					Next
					ResortChapters(cProject)
				ElseIf cProject.ChapterIndex(SrcIndex) > cProject.ChapterIndex(DestChID) Then
					For N As Integer = 1 To colCutIDs.Count
						ChID = colCutIDs(N)
						cProject.Chapters.ChangeSortOrder(ChID, DestChID)
					Next
					ResortChapters(cProject)
				End If

			End If
		End If
		ChapterListNeedsRefreshing = True
		Return True
	End Function
	Private Function MoveScenes(F As frmMain, cProject As clsProject, DestChID As Integer, Optional DestScID As Integer = -1) As Boolean
		Try
			For Each SrcScID As Integer In colCutIDs
				' With no target scene, each scene is detached from its owning chapter and
				' appended to the destination chapter. Otherwise MoveScene positions it relative
				' to DestScID.
				If DestScID <= 0 AndAlso DestChID > 0 Then
					RemoveSceneFromChapterSKIPTRASH(cProject, cProject.ChapterThatOwns(SrcScID), SrcScID)
					AddSceneToChapter(cProject, cProject.ChapterByID(DestChID), SrcScID)
				Else
					Call MoveScene(F, cProject, SrcScID, DestScID)
				End If
			Next
		Catch ex As Exception
			MsgBox("Paste failed: " & ex.Message)
			Return False
		End Try
		Return True
	End Function
	Public Function IsBeingCut(F As frmMain, What As CuttingWhat, ID As Integer) As Boolean
		' Both the kind and the ID must match, because chapter and scene IDs share one buffer and
		' can be equal numbers.
		If CurrentCut = What And colCutIDs.Contains(ID) Then
			Return True
		End If
		Return False
	End Function
	Public Sub MoveScene(F As frmMain, cProject As clsProject, SrcSceneID As Integer, DestSceneID As Integer)

		Dim sc As clsChapter = cProject.ChapterThatOwns(SrcSceneID)
		Dim dc As clsChapter


		If DestSceneID > 0 Then

			If SrcSceneID = DestSceneID Then Exit Sub

			dc = cProject.ChapterThatOwns(DestSceneID)
			If sc.ID = dc.ID Then
				' Both indexes are read before the removal shifts them. Moving down places the
				' scene after the target, and moving up places it before.
				If dc.SceneIndex(DestSceneID) > sc.SceneIndex(SrcSceneID) Then
					RemoveSceneFromChapterSKIPTRASH(cProject, sc.ID, SrcSceneID)
					AppendSceneAfterID(cProject, sc, SrcSceneID, DestSceneID)
				Else
					RemoveSceneFromChapterSKIPTRASH(cProject, sc.ID, SrcSceneID)
					InsertSceneBeforeID(cProject, sc, SrcSceneID, DestSceneID)
				End If
			Else

				' In another chapter the scene goes after the target, unless the target is that
				' chapter's first scene, which is the only case that puts it before.
				If dc.SceneIndex(DestSceneID) = 1 Then
					RemoveSceneFromChapterSKIPTRASH(cProject, sc.ID, SrcSceneID)
					InsertSceneBeforeID(cProject, dc.ID, SrcSceneID, DestSceneID)
				Else
					RemoveSceneFromChapterSKIPTRASH(cProject, sc.ID, SrcSceneID)
					AppendSceneAfterID(cProject, dc, SrcSceneID, DestSceneID)
				End If
			End If
		Else

			Dim DestChID As Integer = -1
			' Without a target scene, the chapter comes from the owner of the first selected
			' scene, or else from the chapter the form is showing.
			If F.SJLScenes.SelectedItems.Count > 0 Then
				DestChID = cProject.ChapterThatOwns(CInt(F.SJLScenes.SelectedItems(0).Name)).ID
			Else
				DestChID = F.ShowingChID
			End If

			If DestChID > 0 Then
				dc = cProject.ChapterByID(DestChID)
				RemoveSceneFromChapterSKIPTRASH(cProject, sc, SrcSceneID)
				AddSceneToChapter(cProject, dc, SrcSceneID)

			Else
				MsgBox("Paste cancelled. Cannot determine which chapter you're pasting the scenes to.")
			End If
		End If
	End Sub
End Module
End Namespace
