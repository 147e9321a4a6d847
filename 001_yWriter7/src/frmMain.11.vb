' Main-form helpers that keep the scene and chapter grid rows, the recent-files menu and the
' problem-words menu in step with the project and stored settings, plus handlers that pass
' update-checker events to the status strip. Scene selection sets CurrentScID and raises
' IgnoreFocusChange around DisplayCurrentScene. The Add*ToSelectedScene routines change a project
' scene and then set CurrentSceneNeedsRefresh instead of redrawing it. Recent files are held in
' numbered "RecentN" settings: AddToRecent rewrites them newest first, and UpdateRecent rebuilds
' the menu from them and deletes entries that no longer name a usable file. Many routines log
' exceptions through cLog instead of passing them to the caller.
Option Strict On
Option Explicit On

Imports System.IO
Imports LibSpacejockWin.App
Imports LibSpacejockWin.Globals
Imports LibSpacejock.SJFile
Imports LibYW7
Imports LibSpacejockControls.CustomControls
Imports yWriter7.MainFormSubs

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Highest slot index UpdateRecent reads, so slots 0 to 12 (thirteen entries) can reach the
	''' menu, while AddToRecent scans slots 0 to 36.
	''' </summary>
	Private Const MAXRECENT As Integer = 12

	Private Sub SelectSceneAndShowByID(ByVal ScID As Integer)

		Try

			' With the new scene list, an ID that is not a row key is logged and ignored, and
			' CurrentScID stays unchanged.
			If UseNewSceneList = True Then

				If SJLScenes.Items.ContainsKey(ScID.ToString) = False Then
					cLog.AddDebug("Scene list does not contain ScID " & ScID & " so we can't display it.")
					Exit Sub
				End If

			End If

			CurrentScID = ScID

			' Set for the whole selection-and-display sequence so handlers that test this flag can
			' skip the programmatic change; it is cleared on both the normal path and in the
			' catch, so it cannot stay set.
			IgnoreFocusChange = True

			If UseNewSceneList = True Then

				' Deselect first so only the target row ends up selected; rows are keyed by the
				' scene ID as a string.
				SJLScenes.DeselectAllAndDefocus(False)

				SJLScenes.Items(ScID.ToString).Selected = True
				SJLScenes.FocusedItem = SJLScenes.Items(ScID.ToString)
				SJLScenes.RedrawBody()

			End If

			' Runs on both list modes and reads the CurrentScID set above.
			DisplayCurrentScene()

			IgnoreFocusChange = False

		Catch ex As Exception

			IgnoreFocusChange = False

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub ClearSceneList()

		Try

			SJLScenes.Items.Clear()
			SJLScenes.RedrawBody()

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal Beta As Boolean)

        ' Beta picks the links and the file name together: for program name P, the beta file is
        ' "PBetaUpd.exe" and the release file "PUpd.exe".
        Dim VersionLink As String = cWWW.GenVersionLink(ProgName, Beta)
        Dim NotesLink As String = cWWW.GenDetailsLink(ProgName, Beta)
        Dim UpdateFilename As String

        If Beta Then
            UpdateFilename = ProgName & "BetaUpd.exe"
        Else
            UpdateFilename = ProgName & "Upd.exe"
        End If

        Updater.CheckForUpdate(SuppressForm, VersionLink, NotesLink, UpdateFilename, DATAPATH, App.Version, App.ExeRoot)

    End Sub

	Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable

        tssStatus.Text = VersionString & " is available. Click here for details."

	End Sub

    Public Sub Updater_Finished() Handles Updater.Finished

        cLog.AddWarning("Updater has finished.", System.Reflection.MethodBase.GetCurrentMethod)

    End Sub

    Public Sub Updater_Status(ByVal Message As String) Handles Updater.Status

        tssStatus.Text = Message

    End Sub

    ''' <summary>
    ''' Only stores the combined folder and file path in RunOnExit; nothing here launches it.
    ''' </summary>
    Public Sub Updater_InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String) Handles Updater.InstallFile

        RunOnExit = Path.Combine(SaveToFolder, UpdateFilename)

    End Sub

    Private Sub DisplaySearchResult(ByVal StringMatched As String, ByVal SearchLoc As Integer)

        Try

            ' Moves to the first scene tab before selecting. A match "cat" at SearchLoc 10 selects
            ' characters 10 to 12; focusing the box shows the selection.
            If TabControlScene.SelectedIndex <> 0 Then TabControlScene.SelectedIndex = 0

            txtBody.Select(SearchLoc, StringMatched.Length)

            txtBody.Focus()

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub LoadUDW()

        Try

            Dim Word As String = ""
            Dim WordNum As Integer

            ' The menu is rebuilt from scratch on each call: one "Edit problem words" entry tagged
            ' "0", then one search entry per non-empty BadWord1 to BadWord30 setting.
            mnuUD.DropDownItems.Clear()

            Dim mnuUDW As New ToolStripMenuItem

            mnuUDW.Text = "Edit problem words"
            mnuUDW.Tag = "0"
            mnuUD.DropDownItems.Add(mnuUDW)

            AddHandler mnuUDW.Click, AddressOf mnuUDWSetup_Click

            For WordNum = 1 To 30

                Word = cSettings.sGet("BadWord" & WordNum, "")

                If Word <> "" Then

                    mnuUDW = New ToolStripMenuItem

                    mnuUDW.Text = "Search for '" & Word & "'"
                    ' Empty slots are skipped, so menu positions need not match slot numbers; the
                    ' Tag carries the slot number as an Integer, unlike the String "0" on the edit
                    ' entry.
                    mnuUDW.Tag = WordNum
                    mnuUD.DropDownItems.Add(mnuUDW)

                    AddHandler mnuUDW.Click, AddressOf mnuUDW_Click

                End If

            Next

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub mnuUDWSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim frm As New frmProblemWords

        frm.ShowDialog()

        ' Reload after the dialog so the menu shows any changed word list.
        LoadUDW()

    End Sub

	Private Sub AddToRecent(ByVal Filename As String)

		Dim sKey As String = ""
		Dim iCount As Integer
		Dim i As Integer
        Dim FileItem As String = ""
        Dim colFiles As Collection

		Try

            ' Remembers the file's folder before the list is rebuilt.
            SetMRUFolder(cFile.PathOnly(Filename))

            colFiles = New Collection

            ' Reads slots 0 to 36, deleting each setting as it goes, and keeps each non-empty path
            ' once (the first occurrence wins), in slot order.
            For iCount = 0 To 36

                FileItem = cSettings.sGet("Recent" & iCount, "")
                cSettings.DeleteSettingByName("Recent" & iCount)

                If FileItem <> "" Then
                    For i = 1 To colFiles.Count
                        sKey = CStr(colFiles.Item(i))
                        If sKey = FileItem Then
                            FileItem = ""
                            Exit For
                        End If
                    Next
                    If FileItem <> "" Then
                        colFiles.Add(FileItem)
                    End If
                End If

            Next iCount

			' Filename is removed wherever it occurs, looping backwards so removals do not shift
			' indices still to be checked, then inserted before item 1 of the 1-based Collection,
			' moving it to the front.
			If colFiles.Count = 0 Then
                colFiles.Add(Filename)
			Else
				For i = colFiles.Count To 1 Step -1
					sKey = CStr(colFiles.Item(i))
                    If sKey = Filename Then
                        colFiles.Remove(i)
                    End If
				Next
                colFiles.Add(Filename, , 1)
			End If

            ' Item 1 goes back to Recent0, item 2 to Recent1, and so on, with no trimming to
            ' MAXRECENT. Example: Recent0=A, Recent1=B, Recent2=A, adding B: collected [A,B], B
            ' removed gives [A], inserted gives [B,A], written as Recent0=B, Recent1=A.
            For iCount = 1 To colFiles.Count
                sKey = CStr(colFiles.Item(iCount))
                If sKey <> "" Then
                    Call cSettings.sSet("Recent" & iCount - 1, sKey)
                End If
            Next iCount

			Call UpdateRecent()

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub UpdateRecent()

		Dim i As Integer
		Dim sKey As String = ""
        Dim ItemsListed As Integer
		Dim mnuRec As ToolStripMenuItem

		Try

			mnuOpenRecent.DropDownItems.Clear()

            ' A slot is listed only when it is non-empty, its lowercased extension is in
            ' ValidYWExtensions and the file exists; any failing slot has its setting deleted, so
            ' missing files are pruned for good. Slots are not renumbered, so gaps can remain.
            For i = 0 To MAXRECENT

                sKey = cSettings.sGet("Recent" & i, "")

                Dim CanList As Boolean
                CanList = True

                If sKey = "" Then CanList = False
                If Not ValidYWExtensions.Contains(cFile.ExtOnly(sKey).ToLower) Then CanList = False
                If Not cFile.FileExists(sKey) Then CanList = False

                If CanList = True Then

                    mnuRec = New ToolStripMenuItem
                    ' Tag keeps the full path for the click handler; the text shows only the last
                    ' folder and the file name.
                    mnuRec.Tag = sKey
                    mnuRec.Text = Path.Combine(cFile.LastFolder(cFile.PathOnly(sKey)), cFile.FileOnly(sKey))
                    mnuOpenRecent.DropDownItems.Add(mnuRec)

                    AddHandler mnuRec.Click, AddressOf mnuRecent_Click

                    ItemsListed += 1

                Else

                    cSettings.DeleteSettingByName("Recent" & i)

                End If

            Next i

			' The form is brought to the front only while no editor is open.
			If Editing() = False Then

				Me.BringToFront()

			End If

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Function Editing() As Boolean

		Try

            ' True when colEditors has any entries; any error returns False.
            If (colEditors.Count > 0) Then

				Editing = True

			Else

				Editing = False

			End If

		Catch ex As Exception

			Editing = False

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Function

	Private Function SelectedCharID(ByVal Index As Integer) As Integer

        SelectedCharID = -1

		Try

			Dim SJL As SJList

			' Index 0 reads the used-characters list and any other value the all-characters list;
			' the row Name holds the character ID.
			If Index = 0 Then
				SJL = SJLCharUsed
			Else
				SJL = SJLCharAll
			End If

            ' Returns -1 when nothing is focused or when the Name does not convert to an Integer.
            If SJL.FocusedItem Is Nothing Then GoTo ExitFunction

            SelectedCharID = CInt(SJL.FocusedItem.Name)

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try
ExitFunction:

	End Function

	Private Sub EditSelectedChapter()

		Try

			Dim ChID As Integer

			ChID = FocusedChapterID()

			' Zero or negative IDs mean no chapter is focused.
			If ChID <= 0 Then
				Exit Sub
			End If

            EditChapter(cProject, ChID, 0)

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Function UpdateListItemFromSceneNew(ByVal oItem As clsRow, ByVal ScID As Integer, ByVal Redraw As Boolean) As Boolean

        Dim output As Boolean = True
        Dim sc As LibYW7.clsScene = cProject.SceneByID(ScID)
        Dim ch As LibYW7.clsCharacter = cProject.CharByID(sc.ViewPointID)

		Try

            ' Pads the row with empty cells up to the column count so the indexed writes below
            ' have a cell to write to.
            While oItem.Subitems.Count < SJLScenes.Columns.Count
                oItem.Subitems.Add(New clsCell)
            End While

		Catch ex As Exception
            output = False
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

        ' Columns are filled in separate Try blocks so one failing group does not stop the rest;
        ' any failure makes the result False, even though the row keeps whatever was already
        ' written.
        Try

            ' Column 0 holds the viewpoint character's title, then word count, scene title and
            ' status.
            oItem.Text = ch.Title

            oItem.Subitems(1).Text = CStr(sc.Wordcount)
            oItem.Subitems(2).Text = sc.Title
            ' The Status enum value, cast to Integer, indexes StatusNames, and the name is then
            ' translated.
            oItem.Subitems(3).Text = cLang.GetTranslation(StatusNames(CInt(sc.Status)))

		Catch ex As Exception
            output = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

		Try

            ' "R" marks a reaction scene and "A" every other scene.
            If sc.ReactionScene = True Then

                oItem.Subitems(4).Text = "R"

            Else

                oItem.Subitems(4).Text = "A"

            End If

            oItem.Subitems(5).Text = sc.Tags

		Catch ex As Exception
            output = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

		Try

			If sc.IsNote = True Then

				If sc.Locked = True Then
                    oItem.ImageKey = "New_Ico_Lock_Sml"
				Else
                    oItem.ImageKey = "New_Ico_Note_Sml"
                    oItem.ForeColor = cTheme.Colour(ColourNames.Notes)
				End If

			ElseIf sc.IsTodo = True Then

				If sc.Locked = True Then
                    oItem.ImageKey = "New_Ico_Lock_Sml"
				Else
                    oItem.ImageKey = "New_Ico_Todo_Sml"
                    oItem.ForeColor = cTheme.Colour(ColourNames.Todo)
				End If

            ElseIf sc.Unused = True Then

                If sc.Locked = True Then
                    oItem.ImageKey = "New_Ico_Lock_Sml"
                Else
                    oItem.ImageKey = "New_Ico_Unused_Sml"
                    oItem.ForeColor = cTheme.Colour(ColourNames.Unused)
                End If

            Else

                oItem.ForeColor = cTheme.Colour(LibSpacejockWin.ColourNamesBase.TextFG)

                If sc.Locked = True Then
                    oItem.ImageKey = "New_Ico_Lock_Sml"
                Else
                    oItem.ImageKey = "New_Ico_Scene_Sml"
                End If

			End If

		Catch ex As Exception
            output = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

		Try

            oItem.Subitems(6).Text = CStr(sc.Lettercount)
            oItem.Subitems(7).Text = CharacterList(cProject, ScID, ", ")
            oItem.Subitems(8).Text = LocationList(cProject, ScID, ", ")
            oItem.Subitems(9).Text = ItemList(cProject, ScID, ", ")

            ' Column 10 shows either the specific date and time or a relative form such as "D:2
            ' H:5 M:30".
            If sc.SpecificDateMode = True Then

                oItem.Subitems(10).Text = CStr(sc.SpecificDateTime)

            Else

                oItem.Subitems(10).Text = "D:" & sc.Day & " H:" & sc.Hour & " M:" & sc.Minute

            End If

            oItem.Subitems(11).Text = sc.ID.ToString

		Catch ex As Exception
            output = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

		Try

            ' The cutting colour overrides the colour set above when the scene or its owning
            ' chapter is being cut; errors here are ignored and do not change the result.
            If Cutting = True Then
                If IsBeingCut(Me, CuttingWhat.Scene, ScID) = True Then
                    oItem.ForeColor = cTheme.Colour(ColourNames.Cutting)
                ElseIf IsBeingCut(Me, CuttingWhat.Chapter, cProject.ChapterThatOwns(ScID).ID) = True Then
                    oItem.ForeColor = cTheme.Colour(ColourNames.Cutting)
                End If
            End If

        Catch ex As Exception
        End Try

        Try

            oItem.Tag = CStr(ScID)

        Catch ex As Exception
            output = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try

        ' Redrawing is optional, so callers updating many rows can draw the grid once at the end.
        If Redraw = True Then

            SJLScenes.DrawGrid()

        End If

        Return output

	End Function

	Private Sub UpdateListItemFromChapterNew(ByVal oItem As clsRow, ByVal ChID As Integer)

		Try

			Dim ch As LibYW7.clsChapter = cProject.ChapterByID(ChID)
            Dim wrds As Integer
            Dim scns As Integer
            Dim prgs As Integer
            Dim Lead As String = ""
            Dim f As Font = Me.Font

			' Exits quietly on a missing row, after the chapter lookup has already run.
			If IsNothing(oItem) Then Exit Sub

            ' The form font is the default base for bolding, replaced by the row's own font when
            ' it has one.
            If Not oItem.RowFont Is Nothing Then
                f = CType(oItem.RowFont, System.Drawing.Font)
            End If

			Do While oItem.Subitems.Count < SJLChapters.Columns.Count
                oItem.Subitems.Add(New clsCell)
            Loop

            wrds = ChapterWordcount(cProject, ChID, False)
            scns = ch.SceneCount()
            prgs = ch.ProgressiveCount

            oItem.Subitems(1).Text = CStr(wrds)
            oItem.Subitems(2).Text = scns.ToString
            oItem.Subitems(3).Text = prgs.ToString
            oItem.Text = ch.Title

			oItem.Tag = CStr(ChID)

            If ch.IsTrash = True Then
                oItem.ImageKey = "New_Ico_Trash_Sml"
                oItem.FG = cTheme.Colour(ColourNames.Trash)
            ElseIf ch.Type = LibYW7.ChapterOrSceneType.Notes Then
                oItem.ImageKey = "New_Ico_Note_Sml"
                oItem.FG = cTheme.Colour(ColourNames.Notes)
            ElseIf ch.Type = LibYW7.ChapterOrSceneType.Todo Then
                oItem.ImageKey = "New_Ico_Todo_Sml"
                oItem.FG = cTheme.Colour(ColourNames.Todo)
            ElseIf ch.Unused = True Then
                oItem.ImageKey = "New_Ico_Unused_Sml"
                oItem.FG = cTheme.Colour(ColourNames.Unused)
            Else
                oItem.ImageKey = "New_Ico_Chapter_Sml"
                oItem.FG = cTheme.Colour(ColourNames.Chapters)
            End If

            If IsBeingCut(Me, CuttingWhat.Chapter, ChID) Then
                oItem.FG = cTheme.Colour(ColourNames.Cutting)
            End If

            ' The description is flattened to one line with single spaces and cut at 60
            ' characters: a 75-character description shows its first 60 characters plus " ...", 64
            ' in all.
            Lead = cText.CRLFToSpaces(ch.DescText)
            Lead = cText.RemoveDblSpaces(Lead)

            If Lead.Length > 60 Then
                Lead = Lead.Substring(0, 60) & " ..."
            End If

            oItem.Subitems(4).Text = Lead

            Try
                ' Section-start rows are bold. Other rows are reset to Regular only when they have
                ' a row font, and font errors are ignored.
                If ch.SectionStart = True Then
                    oItem.RowFont = New Font(f, System.Drawing.FontStyle.Bold)
                Else
                    If Not oItem.RowFont Is Nothing Then
                        oItem.RowFont = New Font(oItem.RowFont, System.Drawing.FontStyle.Regular)
                    End If
                End If
            Catch ex As Exception
            End Try

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub AddCharToSelectedScene()

		Try

			Dim tScID As Integer

			' Uses CurrentScID, and zero or negative means no scene.
			tScID = CurrentScID

			If tScID <= 0 Then
                cLang.TransMsgBox("Select a scene first")
				Exit Sub
			End If

            Dim NewForm As New frmListRecords(cProject, LibYW7.eRecord.Character)
            Dim i As Integer
			Dim lngExtList As Integer

            If NewForm.ShowDialog(False, LibYW7.eRecord.Character) = DialogResult.OK Then

                For i = 0 To NewForm.SJL.SelectedItems.Count - 1

                    lngExtList = CInt(NewForm.SJL.SelectedItems.Item(i).Tag)

                    ' The first selected character fills an empty viewpoint (ID zero or less) and
                    ' the row is refreshed. Later picks are added as characters unless they match
                    ' the viewpoint.
                    If cProject.SceneByID(tScID).ViewPointID <= 0 Then

                        cProject.SceneByID(tScID).SetViewpointByID(lngExtList)
                        UpdateListItemFromSceneNew(SJLScenes.FocusedRow, tScID, False)

                    ElseIf lngExtList <> cProject.SceneByID(tScID).ViewPointID Then

                        cProject.SceneByID(tScID).AddCharByID(lngExtList)

                    End If

                Next i

                CurrentSceneNeedsRefresh = True

			End If

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub AddLocationToSelectedScene()

		Try

			Dim tScID As Integer

			tScID = CurrentScID

			If tScID <= 0 Then
                cLang.TransMsgBox("Select a scene first")

                Exit Sub
			End If

            Dim NewForm As New frmListRecords(cProject, LibYW7.eRecord.Location)
            Dim i As Integer
			Dim lngExtList As Integer

            If NewForm.ShowDialog(False, LibYW7.eRecord.Location) = DialogResult.OK Then

                For i = 0 To NewForm.SJL.SelectedItems.Count - 1

                    lngExtList = CInt(NewForm.SJL.SelectedItems.Item(i).Key)
                    cProject.SceneByID(tScID).AddLocationByID(lngExtList)

                Next i

            End If

            ' Set even when the dialog is cancelled.
            CurrentSceneNeedsRefresh = True

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Sub AddItemToSelectedScene()

		Try

			Dim tScID As Integer

			' Takes the scene from TabDisplayedScID, not CurrentScID as the character and location
			' routines do.
			tScID = TabDisplayedScID

			If tScID <= 0 Then
                cLang.TransMsgBox("Select a scene first")

                Exit Sub
			End If

            Dim NewForm As New frmListRecords(cProject, LibYW7.eRecord.Item)
            Dim i As Integer
			Dim lngExtList As Integer

            If NewForm.ShowDialog(False, LibYW7.eRecord.Item) = DialogResult.OK Then

                For i = 0 To NewForm.SJL.SelectedItems.Count - 1

                    lngExtList = CInt(NewForm.SJL.SelectedItems.Item(i).Key)
                    cProject.SceneByID(tScID).AddItemByID(lngExtList)

                Next i

            End If

            NewForm = Nothing
            CurrentSceneNeedsRefresh = True

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Sub

	Private Function Locked(ByVal ScID As Integer) As Boolean

		' Returns False when the scene lookup or the read fails.
		Locked = False

		Try

            Locked = cProject.SceneByID(ScID).Locked

		Catch ex As Exception

			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

		End Try

	End Function

End Class
