' A form for browsing a project's autobackups and reading old scene versions. The tree lists each
' subfolder of the autobackups folder that directly holds files. Clicking a subfolder fills the
' list with scene backups, taken first from loose .rtf files and then from that folder's
' SequentialSceneBackups.zip. A text filter can narrow the list. Selecting a list entry loads its
' RTF into the read-only viewer. Each entry keeps its path in Tag, and a leading "*" marks an
' entry that must be read out of the zip.
Imports System.IO
Imports LibSpacejockWin.Globals
Friend Class frmBackupViewer
	Inherits System.Windows.Forms.Form
	Dim cProject As LibYW7.clsProject

	''' <summary>
	''' Set True while FillSelectedFiles rebuilds ListView1, so selection-change events raised by
	''' clearing the list do not try to display an item.
	''' </summary>
	Private Suppress As Boolean

	Public Sub New(ProjectClass As LibYW7.clsProject)
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' The project must be supplied before Load, because FillFolders resolves the autobackups
		' folder from its ProjectPath.
		cProject = ProjectClass
	End Sub

	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
		Me.Hide()
		LibSpacejockWin.cDelay.DoEvents()
	End Sub

	Private Sub frmBackupViewer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		Me.Icon = My.Resources.yWriter7ico
		If cLang.CurrentLanguage <> "English" Then _
			cLang.TranslateForm(Me)
		FillFolders()
	End Sub

	Private Sub FillFolders()
		Dim Folders As New LibSpacejock.clsCollection(Of String)
		Dim bp As New LibYW7.clsBackupProject

		Try
			TreeView1.Nodes.Clear()
			cFile.FillFolders(bp.AutobackupsFolder(cProject.ProjectPath), Folders)
			' With no subfolders the tree stays empty with no root node, and the form font is not
			' applied, since this exit skips that step.
			If Folders.Count = 0 Then Exit Sub
			TreeView1.Nodes.Add("AutoBackups")
			For Each folder As String In Folders
				' Only folders with at least one file directly inside them get a node. The root
				' node is still added even if every folder is skipped.
				If My.Computer.FileSystem.GetFiles(Path.Combine(bp.AutobackupsFolder(cProject.ProjectPath), folder)).Count > 0 Then
					TreeView1.Nodes(0).Nodes.Add(folder)
				End If
			Next
			TreeView1.Nodes(0).Expand()
			cFormFont.SetFormFont(Me, cUIFont.UIFont)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub FillSelectedFiles(ClickedNode As TreeNode)
		Try
			Suppress = True
			ListView1.Items.Clear()
			Dim SelectedFolder As String = ClickedNode.Text
			Dim FilterText As String = txtFilter.Text
			' The root node has no backups of its own, so clicking it just leaves the list
			' cleared.
			If cText.StringsEqual(SelectedFolder, "autobackups") Then
				Suppress = False
				Exit Sub
			End If

			Dim BackupPath As String = Path.Combine(New LibYW7.clsBackupProject().AutobackupsFolder(cProject.ProjectPath), SelectedFolder)
			' Loose files are added before zipped ones, so they appear first in the list.
			AddLooseFiles(BackupPath, FilterText)
			AddZippedFiles(BackupPath, FilterText)

			LibSpacejockWin.cDelay.DoEvents()
			Suppress = False
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub AddLooseFiles(ByVal BackupPath As String, ByVal strFilter As String)
		Dim Files As New LibSpacejock.clsCollection(Of String)
		cFile.FillFiles(BackupPath, "*.rtf", Files)
		Dim rtfContent As String
		Dim brwsTxtBx As New RichTextBox
		Dim FilterText As String

		For Each Filename As String In Files
			' A blank or whitespace-only filter lists every file without reading its contents.
			If strFilter.Trim.Length = 0 Then
				AddToList(Filename, BackupPath)
			Else
				rtfContent = cFile.ReadAsciiForcedF(Filename)
				Try 'need this in case you come across a file that still has weird "zipped" characters in it (old timer's problem)
					' Loading the RTF converts it to plain text, so the filter matches visible
					' words rather than RTF control codes. If the content is not valid RTF, the
					' raw string is searched instead.
					brwsTxtBx.Rtf = rtfContent
					FilterText = brwsTxtBx.Text
				Catch ex As Exception
					FilterText = rtfContent
				End Try
				If FilterText.IndexOf(strFilter, 0, StringComparison.CurrentCultureIgnoreCase) >= 0 Then 'filter by string to display
					AddToList(Filename, BackupPath)
				End If
			End If
		Next
		brwsTxtBx.Dispose()
	End Sub

	''' <summary>
	''' Add Files
	''' </summary>
	Private Sub AddZippedFiles(ByVal BackupPath As String, ByVal strFilter As String)
		Dim zipFilename As String = Path.Combine(BackupPath, "SequentialSceneBackups.zip")
		Dim clsZipList As New LibSpacejock.SJZip.clsList
		Dim Files As LibSpacejock.clsCollection(Of String) = clsZipList.ListFilesInZip(zipFilename)

		If strFilter.Trim.Length = 0 Then
			For Each Filename As String In Files
				' The "*" prefix ends up at the front of the Tag path built in AddToList.
				' DisplaySelectedItem uses it to know it must reopen the zip in that folder.
				AddToList(Filename, "*" + BackupPath)
			Next
		Else 'only look for scene locations if there are filter strings found within the scene
			Dim rtfContent As String
			Dim cUnzipper As New LibSpacejock.SJZip.clsUnzipToString
			Dim brwsTxtBx As New RichTextBox
			Dim FilterText As String

			For Each Filename As String In Files
				'get the scenes containing these filter strings and add *BackupPath as indicators to find location when selected from ListView1
				'get scene rtf
				rtfContent = cUnzipper.UnzipToString(zipFilename, cFile.FileOnly(Filename))

				Try 'need this in case you come across a file that still has weird "zipped" characters in it (old timer's problem)
					brwsTxtBx.Rtf = rtfContent
					FilterText = brwsTxtBx.Text
				Catch ex As Exception
					FilterText = rtfContent
				End Try

				If FilterText.IndexOf(strFilter, 0, StringComparison.CurrentCultureIgnoreCase) >= 0 Then 'filter by string to display
					AddToList(Filename, "*" + BackupPath)
				End If
			Next
			brwsTxtBx.Dispose()
		End If
	End Sub

    ''' <summary>
    ''' Add to viewer
    ''' </summary>
	Private Sub AddToList(ByVal Filename As String, ByVal BackupPath As String)
		Dim Dte As String
		Dim SceneID As Integer
		Dim SceneTitle As String
		Dim Itm As ListViewItem

		Try
			Filename = cFile.FileOnly(Filename)

			' The name is expected to look like "[ID-12] X Opening.rtf". The bracketed text with
			' "ID-" removed must be numeric. Otherwise CInt throws, the error is logged, and this
			' file is left out of the list.
			SceneID = CInt(Replace(cXML.ExtractBetweenTags(Filename, "[", "]"), "ID-", ""))

			' The first column is the text after "] " up to the next space, which is "X" in the
			' example. If no space follows, Left gets -1 and throws, which is logged the same way.
			Dte = Mid(Filename, InStr(Filename, "] ") + 2)
			Dte = Strings.Left(Dte, InStr(Dte, " ") - 1)
			' The extension is dropped, and the same offset after "] " is taken. That gives "X
			' Opening", and removing "X" leaves the title "Opening".
			SceneTitle = Mid(cFile.FileWithoutExt(Filename), InStr(Filename, "] ") + 2).Trim
			SceneTitle = Replace(SceneTitle, Dte, "").Trim

			Itm = ListView1.Items.Add(Dte)
			Itm.SubItems.Add(SceneTitle)
			Itm.SubItems.Add(Filename)
			' Tag holds the full path used to reload this backup. For zip entries it starts with
			' "*".
			Itm.Tag = Path.Combine(BackupPath, Filename)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub TreeView1_NodeClick(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
		ShowNode(eventArgs.Node)
	End Sub

	Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
		Try
			If Suppress Then Exit Sub
			DisplaySelectedItem()
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub DisplaySelectedItem()
		Dim ItmFilename As String = ""
		Dim RtfString As String = ""

		Try
			' Nothing is shown unless an item has focus. In that case the viewer keeps its current
			' text.
			If ListView1.FocusedItem Is Nothing Then
				Exit Sub
			Else
				ItmFilename = CStr(ListView1.FocusedItem.Tag)
			End If

			If ItmFilename.StartsWith("*") Then 'backups are contained within a zip file
				ItmFilename = ItmFilename.Substring(1)
				Try 'try and decode this zip file and get a filename that matches
					' The archive is found again from the directory part of the tagged path, after
					' the "*" has been removed.
					Dim zipFilepath As String = Path.Combine(cFile.PathOnly(ItmFilename), "SequentialSceneBackups.zip")
					Dim clsUnzip As New LibSpacejock.SJZip.clsUnzipToString
					RtfString = clsUnzip.UnzipToString(zipFilepath, cFile.FileOnly(ItmFilename))
				Catch ex As Exception
					cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			Else
				Try 'need this in case you come across a file that still has weird "zipped" characters in it (old timer's problem)
					' If the file cannot be read, the failure is logged and RtfString stays empty,
					' so the viewer reports the file as empty.
					cFile.LoadTextFile(ItmFilename, RtfString, False)
				Catch ex As Exception
					cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
				End Try
			End If

			Try
                Try
                    RichTextBox1.Rtf = RtfString
                Catch ex As Exception
                    ' Content that is not valid RTF is shown as plain text instead of being lost.
                    RichTextBox1.Text = RtfString
                End Try
                ' Blank content, including any failed read, shows a placeholder message instead of
                ' an empty pane.
                If RichTextBox1.Text.Trim = "" Then RichTextBox1.Text = "This file is empty"
                RichTextBox1.ReadOnly = True
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try

		Catch ex As Exception
		End Try
	End Sub

	Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

	End Sub

	Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

	End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        cLang.TransMsgBox("Highlight text with the mouse and use Ctrl-C to copy. Then you can paste the text into any scene.")
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged

    End Sub

    Private Sub cmdApplyFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyFilter.Click
        ' The filter only applies to the selected folder. FillSelectedFiles reads the filter text
        ' itself.
        If Not TreeView1.SelectedNode Is Nothing Then
            FillSelectedFiles(TreeView1.SelectedNode)
        End If
    End Sub

    Private Sub cmdClearFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearFilter.Click
        ' The text is cleared before refilling, so the folder is listed again without any filter.
        txtFilter.Text = ""
        If Not TreeView1.SelectedNode Is Nothing Then
            FillSelectedFiles(TreeView1.SelectedNode)
        End If
    End Sub

    Private Sub TreeView1_CursorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.CursorChanged
        Try
            ShowNode(TreeView1.SelectedNode)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' show nodes
    ''' </summary>
    Private Sub ShowNode(Node As TreeNode)
        Try
            RichTextBox1.Clear()
            FillSelectedFiles(Node)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
