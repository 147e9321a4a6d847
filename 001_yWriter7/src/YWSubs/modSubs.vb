' Shared helpers for the yWriter forms and lists. They prepare forms (translation, saved window
' layout, icon, theme), load editor settings into globals, and unlink characters, items or
' locations from a scene. They also fill exporter combo boxes from the project's exporter folder,
' load and copy scene images, and find which list a context menu was opened on. Scene changes go
' through clsScene and end with a notification (NotifyChanged or TriggerChangedEvent) so that
' other views refresh.
Imports System.Runtime.InteropServices
Imports LibYW7
Imports LibSpacejockControls.CustomControls
Imports LibSpacejock.SJFile
Imports LibSpacejock
Imports System.IO
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

Namespace YWSubs
Module modSubs
	Private mvarKeyClickLoaded As Boolean = False
	''' <summary>
	''' Translation runs only when the current language is not English, because the form's built-in
	''' text is English. Theming is applied last, after translation and the icon.
	''' </summary>
	Public Sub StandardSetup(ByVal F As Form)
		If cLang.CurrentLanguage <> "English" Then _
		cLang.TranslateForm(F)
		F.Icon = My.Resources.yWriter7ico
		cTheme.SetTheme(F)
	End Sub
	''' <summary>
	''' Same as the one-argument overload, but it also restores the window settings stored under
	''' FormName. This happens after translation and before the icon and theme are set.
	''' </summary>
	Public Sub StandardSetup(ByVal F As Form, ByVal FormName As String)
		If cLang.CurrentLanguage <> "English" Then _
		cLang.TranslateForm(F)
		cSettingsW.ReadWindowSettings(FormName, F, True)
		F.Icon = My.Resources.yWriter7ico
		cTheme.SetTheme(F)
	End Sub
	

	''' <summary>
	''' Copies editor options from the settings store into globals. Any missing key falls back to
	''' the default shown: spelling and highlighting are off, the indent is 12 and the paragraph
	''' spacing is 40.
	''' </summary>
	Public Sub ReadCurrentEditorSettings()
		CheckSpellOnSave = cSettings.sGet("AutoSpell", False)
		RealtimeSpelling = cSettings.sGet("RealtimeSpelling", False)
		MarkKnownCharacters = cSettings.sGet("HighlightChar", False)
		MarkKnownLocations = cSettings.sGet("HighlightLocations", False)
		MarkKnownItems = cSettings.sGet("HighlightItems", False)

		CurrentIndent = cSettings.sGet("EditorIndent", 12)
		CurrentParaSpacing = cSettings.sGet("EditorParaSpacing", 40)
	End Sub
	
	''' <summary>
	''' Unlinks the selected ListView rows from scene ScID. Each row's Tag must hold a record ID. A
	''' non-positive ScID returns at once without changing or notifying anything.
	''' </summary>
	Public Sub RemoveSelectionsFromScene(ByVal cProject As clsProject, _
							   ByVal ScID As Integer, _
							   ByVal Record As eRecord, _
							   ByVal L As ListView)
		Dim cScene As clsScene
		Dim i As Integer
		Dim Selected() As Integer
		Dim lItem As ListViewItem
		Dim J As Integer
		Dim VPSelected As Boolean
		Dim Index As Integer

		'Remember if viewpoint was selected, so we can set another viewpoint
		If ScID <= 0 Then Return

		ReDim Selected(L.SelectedItems.Count - 1)
		i = 0
		cScene = cProject.SceneByID(ScID)
		For Each lItem In L.SelectedItems
			Selected(i) = CInt(lItem.Tag)
			i += 1
		Next

		' If every character in the scene is selected, the loop starts at 1 so the first selected
		' row is kept. Example: with tags 5, 7 and 9 selected in a three-character scene, 7 and 9
		' are removed and 5 stays.
		If Record = eRecord.Character And _
		   L.SelectedItems.Count = cScene.CharCount Then
			J = 1
		Else
			J = 0
		End If

		For Index = J To Selected.Length - 1
			i = Selected(Index)
			Select Case Record
				Case eRecord.Character
					If i = cScene.ViewPointID Then VPSelected = True
					cScene.RemoveCharByID(i)
				Case eRecord.Item
					cScene.RemoveItemByID(i)
				Case eRecord.Location
					cScene.RemoveLocationByID(i)
			End Select
		Next

		' After the viewpoint character is removed, the character at CharIDs(1) becomes the
		' viewpoint. Any exception from that lookup is swallowed.
		If VPSelected Then
			Try
				cScene.SetViewpointByID(cScene.CharIDs(1))
			Catch ex As Exception

			End Try
		End If

		cProject.NotifyChanged(eRecord.Scene, ScID)
	End Sub
	''' <summary>
	''' SJList version of the method above, with the same rules. The ScID guard, the kept first
	''' character when all characters are selected, and the viewpoint reassignment all work the same
	''' way.
	''' </summary>
	Public Sub RemoveSelectionsFromScene(ByVal cProject As clsProject, _
							   ByVal ScID As Integer, _
							   ByVal Record As eRecord, _
							   ByVal L As SJList)
		Dim cScene As clsScene
		Dim i As Integer
		Dim Selected() As Integer
		Dim lItem As clsRow
		Dim VPSelected As Boolean
		Dim Index As Integer
		Dim LowerBound As Integer

		'Remember if viewpoint was selected, so we can set another viewpoint
		If ScID <= 0 Then Return

		ReDim Selected(L.SelectedItems.Count() - 1)
		i = 0
		cScene = cProject.SceneByID(ScID)
		For Each lItem In L.SelectedItems
			Selected(i) = CInt(lItem.Tag)
			i += 1
		Next

		If Record = eRecord.Character And _
		   L.SelectedItems.Count = cScene.CharCount Then
			LowerBound = 1
		Else
			LowerBound = 0
		End If

		For Index = LowerBound To Selected.Length - 1
			i = Selected(Index)
			Select Case Record
				Case eRecord.Character
					If i = cScene.ViewPointID Then VPSelected = True
					cScene.RemoveCharByID(i)
				Case eRecord.Item
					cScene.RemoveItemByID(i)
				Case eRecord.Location
					cScene.RemoveLocationByID(i)
			End Select
		Next

		If VPSelected Then
			Try
				cScene.SetViewpointByID(cScene.CharIDs(1))
			Catch ex As Exception

			End Try
		End If

		cProject.NotifyChanged(eRecord.Scene, ScID)
	End Sub
	''' <summary>
	''' Rebuilds the combo from the *.ybebk files in the project's exporter folder. MoveEBKFiles
	''' runs before the folder is listed. A file is listed, as its bare name with no extension, only
	''' if its settings load; a failure is logged and that file is skipped.
	''' </summary>
	Public Sub FillEbookExporterCombo(ByVal cProject As clsProject, ByVal cmbExporters As ComboBox)
		Dim cExpSets As clsSettings
		Dim VPTemplates() As String
		Dim VPTemplate As String

		cmbExporters.Items.Clear()
		cExpSets = New clsSettings

		clsEpub.MoveEBKFiles(cProject)

		'Fill in existing exporters
		VPTemplates = cFile.FilesInFolder(cProject.EBKFolder, False, "*.ybebk")

		For Each VPTemplate In VPTemplates
			If cExpSets.LoadSettings(Path.Combine(cProject.EBKFolder, VPTemplate)) Then
				cmbExporters.Items.Add(cFile.FileWithoutExt((cFile.FileOnly(VPTemplate))))
			Else
				cLog.Add("Error loading exporter settings from " & VPTemplate)
			End If
		Next

		' FindStringExact gives -1 when the previous exporter is not listed, which leaves nothing
		' selected. Any exception is ignored.
		Try
			cmbExporters.SelectedIndex = cmbExporters.FindStringExact(cProject.PreviousExporterName)
		Catch ex As Exception

		End Try

	End Sub
	''' <summary>
	''' Unlike the fill methods, an unknown name leaves the current selection untouched.
	''' </summary>
	Public Sub SetExporterIndex(ByVal ExporterName As String, ByVal cmbExporters As ComboBox)
		Dim Index As Integer
		Index = cmbExporters.FindStringExact(ExporterName)
		If Index >= 0 Then cmbExporters.SelectedIndex = Index
	End Sub
	''' <summary>
	''' Same as the ebook version, but it reads *.ybtex files from the same folder and preselects
	''' CurrentLatexExporter. It does not call MoveEBKFiles.
	''' </summary>
	Public Sub FillLatexExporterCombo(ByVal cProject As clsProject, ByVal cmbExporters As ComboBox)
		Dim cExpSets As clsSettings
		Dim VPTemplates() As String
		Dim VPTemplate As String

		cmbExporters.Items.Clear()
		cExpSets = New clsSettings

		'Fill in existing exporters
		VPTemplates = cFile.FilesInFolder(cProject.EBKFolder, False, "*.ybtex")

		For Each VPTemplate In VPTemplates
			If cExpSets.LoadSettings(Path.Combine(cProject.EBKFolder, VPTemplate)) Then
				cmbExporters.Items.Add(cFile.FileWithoutExt((cFile.FileOnly(VPTemplate))))
			Else
				cLog.Add("Error loading exporter settings from " & VPTemplate)
			End If
		Next

		Try
			cmbExporters.SelectedIndex = cmbExporters.FindStringExact(cProject.CurrentLatexExporter)
		Catch ex As Exception

		End Try

	End Sub
	''' <summary>
	''' Returns the chosen path. A cancelled dialog, which gives an empty string, is turned into an
	''' exception, so callers must catch it rather than test for "".
	''' </summary>
	Public Function GetNewProjectFile(Optional ByVal DefaultFolder As String = "") As String
		Dim File As String

		Try
			File = cFileSel.GetOutputFilename("Specify your new yWriter project file", DefaultFolder, "MyProject.yw7", "*.yw7", True)
			If File = "" Then Throw New Exception("No project file specified.")
			Return File

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	
	''' <summary>
	''' The previous image in Image2 is disposed before anything else, so Image2 ends up empty when
	''' the name is blank or the file is missing. Only the file-name part of Filename is used,
	''' resolved inside the project's images folder.
	''' </summary>
	Public Sub DisplayImage(ByVal cProject As clsProject, ByVal Filename As String, ByVal Picture1 As PictureBox, ByVal Image2 As PictureBox, ByVal TabPage5 As TabPage)
		Dim YScale As Single

		Try
			Dim OldImage As Image = Image2.Image
			Image2.Image = Nothing
			If OldImage IsNot Nothing Then OldImage.Dispose()

			If cFile.FileOnly(Filename) = "" Then Exit Sub
			Filename = Path.Combine(cProject.ImagesFolder, cFile.FileOnly(Filename))

			If cFile.FileExists(Filename) = False Then Exit Sub

			Picture1.Image = Image.FromFile(Filename)

			' Image2 is fitted inside the tab page using Picture1's height-to-width ratio.
			' Example: Picture1 is 300 high and 200 wide, so YScale is 1.5. On a tab 410 wide and
			' 500 high, the width 400 gives a height of 600. That is above 484, so the height
			' becomes 484 and the width about 323.
			YScale = Picture1.Height / Picture1.Width
			Image2.Top = 8
			Image2.Left = 5
			Image2.Width = TabPage5.Width - 10
			Image2.Height = Image2.Width * YScale
			If Image2.Height > TabPage5.Height - 16 Then
				Image2.Height = TabPage5.Height - 16
				Image2.Width = Image2.Height / YScale
			End If

			' The loaded image is handed over to Image2, and Picture1 is cleared so that only
			' Image2 holds it.
			Image2.Image = Picture1.Image
			Picture1.Image = Nothing
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
		End Try

	End Sub
	''' <summary>
	''' Copies the chosen picture into the project's images folder and returns its bare file name,
	''' or "" if nothing was chosen. The source folder is stored so the next dialog opens there; a
	''' stored folder that no longer exists falls back to My Documents.
	''' </summary>
	Public Function SelectAndCopyImage(ByVal cProject As clsProject) As String
		Dim Filename As String
		Dim FileOut As String
		Dim cDiag As clsFileSel
		Dim InitialFolder As String


		SelectAndCopyImage = ""
		cDiag = New clsFileSel
		Try
			InitialFolder = cSettings.sGet("SourceImageFolder", MyComputer.FileSystem.SpecialDirectories.MyDocuments)
			If cFile.FolderExists(InitialFolder) = False Then InitialFolder = MyComputer.FileSystem.SpecialDirectories.MyDocuments

			Filename = cDiag.GetFile(InitialFolder, "*.jpg;*.gif;*.bmp;*.png")
			If Filename <> "" Then
				FileOut = Path.Combine(cProject.ImagesFolder, cFile.FileOnly(Filename))
				cFile.CopyFile(Filename, FileOut)
				SelectAndCopyImage = cFile.FileOnly(FileOut)
				cSettings.sSet("SourceImageFolder", (cFile.PathOnly(Filename)))
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	
	''' <summary>
	''' Joins the Tags of selected rows with ":" and drops the trailing colon. Example: selected
	''' tags 3 and 8 give "3:8". No selection gives "". After an exception it logs and returns "".
	''' </summary>
	Public Function CreateTagList(ByVal aList As ListView) As String
		Dim i As Integer
		Dim TagList As String = ""

		CreateTagList = ""
		Try
			For i = 0 To aList.Items.Count - 1
				If aList.Items.Item(i).Selected Then
					TagList &= CStr(aList.Items.Item(i).Tag) & ":"
				End If
			Next

			If Len(TagList) > 0 Then TagList = Left(TagList, Len(TagList) - 1)
			Return TagList
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Function
	''' <summary>
	''' Finds the ListView a context menu was opened on, whether the sender is a menu item (through
	''' its owning strip) or the strip itself. It returns Nothing for any other sender, or after a
	''' failed cast, which is logged.
	''' </summary>
	Public Function WhichListClicked(ByVal sender As Object) As ListView
		Dim Sourcelist As ListView = Nothing

		Try
			If TypeOf sender Is ToolStripMenuItem Then
				Sourcelist = CType(CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip).SourceControl, System.Windows.Forms.ListView)
			ElseIf TypeOf sender Is ContextMenuStrip Then
				Sourcelist = CType(CType(sender, System.Windows.Forms.ContextMenuStrip).SourceControl, System.Windows.Forms.ListView)
			End If
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return Sourcelist
	End Function
	''' <summary>
	''' SJList counterpart of WhichListClicked, with the same sender handling and Nothing result.
	''' </summary>
	Public Function WhichSJListClicked(ByVal sender As Object) As SJList
		Dim Sourcelist As SJList = Nothing

		Try
			If TypeOf sender Is ToolStripMenuItem Then
				Sourcelist = CType(CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Owner, System.Windows.Forms.ContextMenuStrip).SourceControl, SJList)
			ElseIf TypeOf sender Is ContextMenuStrip Then
				Sourcelist = CType(CType(sender, System.Windows.Forms.ContextMenuStrip).SourceControl, SJList)
			End If
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return Sourcelist
	End Function
	''' <summary>
	''' The answer is inverted: Yes (include summaries and details) returns False, and No returns
	''' True, meaning text only.
	''' </summary>
	Public Function AskIfSceneTextOnly() As Boolean
		If cLang.TransMsgBox("Do you want to include scene summaries and other details?@1@(This is ideal for editing)", _
		   MsgBoxStyle.YesNo, "", vbCrLf) = MsgBoxResult.Yes Then
			Return False
		Else
			Return True
		End If
	End Function
	Public Function AskIfSceneTitles() As Boolean
		If cLang.TransMsgBox("Do you want to include scene titles?", MsgBoxStyle.YesNo, "", vbCrLf) = MsgBoxResult.Yes Then
			Return True
		Else
			Return False
		End If

	End Function
	

	''' <summary>
	''' Links or unlinks each dragged row for every selected scene. The *Contains kinds add the
	''' record by the row's Key. The plain Character, Location and Item kinds remove it. The Unused
	''' and Viewpoint kinds do nothing. Any other kind is logged.
	''' </summary>
	Public Sub HandleRecordsDrop(ByVal DragHandler As clsDragDrop, ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal Effect As DragDropEffects, _
					 ByVal AllowDragWithinSelf As Boolean, _
					 ByVal SelectedSceneIDs As clsCollection(Of Integer), cProject As clsProject, ByVal DraggingWhat As eRecord)
		'Linking a record with one or more selected scenes
		Dim SourceList As SJList
		Dim DestList As SJList
		Dim Dragging() As clsRow
		Dim ContainsRow As clsRow
		Dim cScene As clsScene
		Dim SceneID As Integer
		Dim RowIndex As Integer

		Try
			Dragging = DragHandler.ReadDraggingRows
			SourceList = DragHandler.LocalSourceList
			DestList = CType(sender, SJList)

			' Dropping onto the list the drag came from is ignored unless AllowDragWithinSelf is
			' set.
			If AllowDragWithinSelf = False AndAlso DestList.Equals(SourceList) Then Exit Sub

			ContainsRow = New clsRow

			DestList.DeselectAll(False)

			For Each SceneID In SelectedSceneIDs
				cScene = cProject.SceneByID(SceneID)

				'If Dragged to the same list then 
				'really we are copying to the target instead of moving
				For RowIndex = Dragging.Length - 1 To 0 Step -1 'RowIndex keeps track of rows still being displayed
					' Rows with empty text are skipped.
					If Dragging(RowIndex).Text.Length > 0 Then
						Select Case DraggingWhat
							Case eRecord.ItemContains
								cScene.AddItemByID(Dragging(RowIndex).Key)
							Case eRecord.LocationContains
								cScene.AddLocationByID(Dragging(RowIndex).Key)
							Case eRecord.CharacterContains
								cScene.AddCharByID(Dragging(RowIndex).Key)
							Case eRecord.Location
								cScene.RemoveLocationByID(Dragging(RowIndex).Key)
							Case eRecord.Character
								cScene.RemoveCharByID(Dragging(RowIndex).Key)
							Case eRecord.Item
								cScene.RemoveItemByID(Dragging(RowIndex).Key)

							Case eRecord.UnusedChar
							Case eRecord.UnusedItem
							Case eRecord.UnusedLoc
							Case eRecord.ViewpointCharacter
							Case Else
								cLog.Add(Reflection.MethodInfo.GetCurrentMethod.Name & " : " & "Unrecognised drag operation")
						End Select
					End If
				Next
			Next
			' Changed events are raised only after all scenes have been updated, one per selected
			' scene.
			SourceList.DeselectAll(True)
			For Each SceneID In SelectedSceneIDs
				cScene = cProject.SceneByID(SceneID)
				cScene.TriggerChangedEvent()
			Next
		Catch ex As Exception
			cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Sub


	
End Module
End Namespace
