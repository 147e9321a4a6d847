' Menu and context-menu handlers for the main form that act on the loaded project in cProject and
' persist choices through cSettings. They fill scene titles or summaries from the opening text of
' each scene, mark front-matter and back-matter boundary chapters, and build chapters and scenes
' either from the lines of one scene or from an outline tree dialog. Other handlers recount words,
' duplicate scenes, export, check registration, edit project and global variables, configure SMTP,
' and email a backup. Handlers that change project structure or counts set
' ProgressiveNeedsRefreshing or ProgressiveNeedsRecount and then call ProcessQueueIfIdle, so that
' display work is queued rather than done inline.
Option Strict On
Option Explicit On

Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.SJMail
Imports LibSpacejockWin.App
Imports LibSpacejockWin.Globals
Imports LibSpacejockWin
Imports LibYW7
Imports LibYW7.modFormatting
Imports LibYW7.modGlobals
Imports yWriter7.MainFormSubs.modMainCutPaste
Imports yWriter7.MainFormSubs.modMainDisplay

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Private Declarations"
#End Region

#Region " Main "

    ''' <summary>
    ''' Gathers scene IDs for the chosen scope, then writes each scene's opening text into its title
    ''' or summary. Append adds to the existing text instead of replacing it. IgnoreExisting leaves
    ''' non-empty fields alone. Scenes in non-regular chapters or in chapters whose title starts
    ''' with "@", and scenes whose extracted text trims to nothing, are counted once each and
    ''' reported in a single message at the end.
    ''' </summary>
    Private Sub CopyFirstLineTo(ByVal What As eCopyWhat, ByVal Where As eCopyWhere, _
        ByVal Append As Boolean, _
        ByVal IgnoreExisting As Boolean)
        Dim oIDs As New Collection
        Dim oScene As clsScene
        Dim oChapter As clsChapter
        Dim lngLength As Integer
        Dim strBody As String
        Dim iSkipped As Integer

        'oIDs holds SCIDs of scenes we're altering the title or description of
        Select Case What
            ' Only the whole-project scope filters out scenes flagged Unused; the chapter and
            ' scene scopes add every ID they produce.
            Case eCopyWhat.Project
                For Each oScene In cProject.Scenes
                    If Not oScene.Unused Then
                        oIDs.Add(oScene.ID)
                    End If
                Next oScene
            Case eCopyWhat.SelectedChapters
                Dim intID As Integer
                For Each intID In GetSelectedChapterIDs(Me)
                    oChapter = cProject.ChapterByID(intID)
                    For i As Integer = 1 To oChapter.SceneCount
                        Dim intSCID As Integer
                        ' The ID is looked up and then read back, so intSCID ends up as the stored
                        ' scene's own ID.
                        intSCID = cProject.SceneByID(oChapter.SceneIDByIndex(i)).ID
                        oIDs.Add(intSCID)
                    Next i
                Next intID
            Case eCopyWhat.SelectedScenes
                Dim intID As Integer
                For Each intID In GetSelectedSceneIDs(Me)
                    oIDs.Add(intID)
                Next intID
        End Select

        For Each intSCID As Integer In oIDs
            oScene = cProject.SceneByID(intSCID)
            oChapter = cProject.ChapterByID(oScene.BelongsToChID)
            ' The "@" prefix test is applied to the chapter title as stored, so a leading space
            ' before "@" does not trigger the skip.
            If (oChapter.RegularChapter = False) Or oChapter.Title.StartsWith("@") Then
                iSkipped += 1
                Continue For
            End If

            'get the first 200 chars (or first sentence) of scene
            strBody = oScene.PlainText
            ' Raw code is stripped before searching for a sentence end, so punctuation inside
            ' removed markup cannot cut the text short.
            strBody = RemoveRawCode(strBody, False)
            ' The value FindFirst returns for the first of . ? ! is used directly as the count of
            ' leading characters to keep. Zero or less means none was found, so the code falls
            ' back to 220 characters, clamped to the body length. Example: a 150-character body
            ' with no end mark keeps 150; a 1000-character one keeps 220.
            lngLength = cText.FindFirst(strBody, ".?!")
            If lngLength <= 0 Then
                lngLength = 220
                If lngLength > strBody.Length Then lngLength = strBody.Length
            End If

            ' An empty body leaves the length at 0, so that scene is neither changed nor counted
            ' as skipped.
            If lngLength > 0 Then
                Dim strNewText As String
                strNewText = Microsoft.VisualBasic.Left$(strBody, lngLength)
                strNewText = Replace(strNewText, "/*", "")
                strNewText = strNewText.Trim

                ' Only titles are capped. Example: a 220-character fallback that still exceeds 200
                ' after trimming becomes its first 200 characters plus " ...", 204 in all.
                ' Summaries keep the full extract.
                If Where = eCopyWhere.Title AndAlso strNewText.Length > 200 Then
                    strNewText = strNewText.Substring(0, 200)
                    strNewText &= " ..."
                End If

                ' Balances an opening quote that the cut left unclosed by appending a matching
                ' one. A lone quote character both starts and ends the text, so it is left as is.
                If strNewText.StartsWith(ascii_DblQuote) And strNewText.EndsWith(ascii_DblQuote) = False Then strNewText &= ascii_DblQuote
                If strNewText.StartsWith("'") And strNewText.EndsWith("'") = False Then strNewText &= "'"

                If strNewText.Trim.Length > 0 Then
                    'update scene title or description, as user directed
                    If Where = eCopyWhere.Title Then
                        ' With IgnoreExisting set and a title already present, the title is kept,
                        ' but the scene still reaches Save below.
                        If Not (IgnoreExisting And oScene.Title.Length > 0) Then
                            If Append Then
                                oScene.Title &= " " & strNewText
                                ' Trimming after the append removes the leading space that is
                                ' added when the existing title is empty.
                                oScene.Title = oScene.Title.Trim
                            Else
                                oScene.Title = strNewText
                            End If
                        End If
                    ElseIf Where = eCopyWhere.Summary Then
                        If Not (IgnoreExisting And oScene.DescText.Length > 0) Then
                            If Append Then
                                ' Existing summary text gets the extract on a new line; an empty
                                ' summary takes the extract without a leading line break.
                                If oScene.DescText.Length > 0 Then
                                    oScene.DescText &= vbNewLine & strNewText
                                Else
                                    oScene.DescText = strNewText
                                End If
                            Else
                                oScene.DescText = strNewText
                            End If
                        End If
                    End If
                    oScene.Save()
                Else
                    iSkipped += 1
                End If
            End If
        Next intSCID
        ' The queue runs once after all scenes are processed, not per scene.
        ProcessQueueIfIdle()
        If iSkipped > 0 Then
            cLang.TransMsgBox("Skipped " & iSkipped & " scene(s) due to empty content, marked unused, chapter marked as info or chapter title suppressed (starts with @)")
        End If
    End Sub

    Private Sub SelectedChaptersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToSelectedChaptersTitle.Click
        If cLang.TransMsgBox( _
            "Warning! This will update the TITLE for ALL scenes in the selected chapters, using the first line from each. Are you sure?", _
            MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Append and IgnoreExisting are both False, so every existing title in scope is
            ' overwritten.
            CopyFirstLineTo(eCopyWhat.SelectedChapters, eCopyWhere.Title, False, False)
        End If
    End Sub

    Private Sub AllScenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToAllScenesTitle.Click
        If cLang.TransMsgBox( _
            "Warning! This will update the TITLE for EVERY SCENE in the project, using the first line from each. Are you sure?", _
            MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            CopyFirstLineTo(eCopyWhat.Project, eCopyWhere.Title, False, False)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        cLang.TransMsgBox("First, export selected chapters. This will generate a specially-marked-up RTF file you can open with your word processor of choice." & vbCrLf & "Complete your grammar and spell check, but DO NOT alter or delete the special [CHID] and [SCID] marks." & vbCrLf & "When proofing is complete, save the file from your word processor as RTF and use yWriter's 'Import Proofed Chapter(s)'." & vbCrLf & "When importing, yWriter will ONLY replace the content in existing scenes. It will not add new chapters and scenes.")
    End Sub

    ''' <summary>
    ''' Toggles the marker. Choosing the chapter that is already the end of front matter clears it
    ''' to 0. Choosing a different chapter moves the marker there and also clears StartNovelChID.
    ''' </summary>
    Private Sub MarkAsLastChapterOfFrontmatter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxEndFrontmatter.Click
        Try
            Dim intChID As Integer
            intChID = FocusedChapterID()
            ' FocusedChapterID returning 0 or less means no chapter is focused, so nothing
            ' changes.
            If intChID <= 0 Then Exit Sub
            If cProject.EndFrontMatterChID = intChID Then
                cProject.EndFrontMatterChID = 0
            Else
                cProject.EndFrontMatterChID = intChID
                cProject.StartNovelChID = 0
            End If
            ProgressiveNeedsRefreshing = True
            ProcessQueueIfIdle()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the front-matter handler, this always sets the marker: there is no toggle-off, and no
    ''' other marker is cleared.
    ''' </summary>
    Private Sub MarkAsFirstChapterOfBackmatterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxStartBackmatter.Click
        Try
            Dim intChID As Integer
            intChID = FocusedChapterID()
            If intChID <= 0 Then Exit Sub
            cProject.StartBackmatterChID = intChID
            ProgressiveNeedsRefreshing = True
            ProcessQueueIfIdle()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub IxvoVikOnTwitterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinomexLordeliaOnTwitterToolStripMenuItem.Click
        ' Passes a fixed web address to cWWW.WebSiteVisit.
        cWWW.WebSiteVisit("http://www.twitter.com/example_author")
    End Sub

    ''' <summary>
    ''' Despite the prompt's wording, the text is split on line breaks rather than sentences. One
    ''' chapter is created up front, each blank line opens another chapter, and each non-blank line
    ''' becomes a scene titled with that line in the current chapter. Example: "A", "B", "", "C"
    ''' gives 2 chapters, with scenes A and B in the first and C in the second.
    ''' </summary>
    Private Sub CreateOutlineFromSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCreateScenesAndChaptersFromScene.Click
        Dim oCh As clsChapter
        Dim intSceneID As Integer
        Dim oScene As clsScene
        Dim intChCount As Integer = 0
        Dim intScCount As Integer = 0
        Dim intID As Integer
        Dim strText As String
        Dim strMsg As String

        intSceneID = CurrentScID
        strMsg = "This routine will parse the selected scene and create one new scene for every sentence. It will create a new chapter for every blank line."
        If cLang.TransMsgBox(strMsg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            strText = cProject.SceneByID(intSceneID).PlainText.Trim
            ' The Split below uses vbLf alone, so CR LF pairs must be reduced to LF first.
            cText.CRLF2LF(strText)
            Dim strLines() As String = Split(strText, vbLf)

            ' Split always yields at least one element, so an empty scene still produces one empty
            ' chapter. Consecutive blank lines likewise produce empty chapters.
            If strLines.Length > 0 Then
                intChCount += 1
                oCh = New clsChapter
                oCh.Title = "New Chapter " & CStr(intChCount)
                cProject.AddChapter(oCh)
                intID = oCh.ID
                For Each strLine As String In strLines
                    If strLine.Trim = "" Then
                        intChCount += 1
                        oCh = New clsChapter
                        oCh.Title = "New Chapter " & CStr(intChCount)
                        cProject.AddChapter(oCh)
                        intID = oCh.ID
                    Else
                        intScCount += 1
                        oScene = New clsScene
                        oScene.Title = strLine
                        cProject.AddSceneToProjectAndChapter(oScene, intID)
                    End If
                Next strLine
            End If
        End If

        ' This message is shown whether or not the user confirmed; after "No" it reports 0 and 0.
        MsgBox("Added " & intChCount & " chapters and " & intScCount & " scenes.")
    End Sub

    ''' <summary>
    ''' Builds from the dialog's tree: each child of the root node becomes a chapter, taking its
    ''' title from Text and its description from Tag. Each grandchild becomes a scene in that
    ''' chapter. Deeper levels are ignored.
    ''' </summary>
    Private Sub ApplyOutlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyOutlineToolStripMenuItem.Click
        Dim [oF] As New frmImportOutline
        Dim intSceneID As Integer = CurrentScID
        Dim oScene As clsScene
        Dim oCh As clsChapter
        Dim intID As Integer
        Dim iScCount As Integer = 0
        Dim oMainNode As TreeNode = Nothing

        Try
            [oF].ShowDialog()
            If [oF].Cancelled = False Then
                ' A tree with no root node throws here, and the outer Catch logs it.
                oMainNode = [oF].TreeView1.Nodes(0)
                For i As Integer = 1 To oMainNode.Nodes.Count
                    Dim [oN] As TreeNode, o As TreeNode
                    [oN] = oMainNode.Nodes(i - 1)
                    oCh = New clsChapter
                    oCh.Title = [oN].Text
                    oCh.DescText = CStr([oN].Tag)
                    cProject.AddChapter(oCh)
                    intID = oCh.ID
                    ' iScCount accumulates across all chapters, so the final message gives the
                    ' total scene count.
                    For Each o In [oN].Nodes
                        iScCount += 1
                        oScene = New clsScene
                        oScene.Title = o.Text
                        oScene.DescText = CStr(o.Tag)
                        cProject.AddSceneToProjectAndChapter(oScene, intID)
                    Next o
                Next i
            End If
            ' The inner Try keeps a failure while showing the summary from reaching the outer log.
            Try
                If Not oMainNode Is Nothing Then
                    MsgBox("Added " & oMainNode.Nodes.Count & " chapters" & " and " & iScCount & " scenes.")
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ForceWordcountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceWordcountToolStripMenuItem.Click
        Dim oScene As clsScene
        Try
            cSubs.BusyMouse()
            ' Each scene is recounted first, because cProject.Wordcount builds the project totals
            ' from the per-scene counts.
            For Each oScene In cProject.Scenes
                oScene.ForceWordcount()
            Next oScene
            'now set up the rest of the totals
            cProject.Wordcount()
            ProgressiveNeedsRefreshing = True
            cSubs.NormalMouse()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub OpenContainingFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenContainingFolderToolStripMenuItem.Click
        Try
            ' Acts only on version 5 projects, opening their RTF5 subfolder; other versions do
            ' nothing.
            If cProject.LoadedProjectVersion = 5 Then
                cFile.RunFile(System.IO.Path.Combine(cProject.ProjectPath(), "RTF5"))
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Clones every selected scene, then adds the clones in a second pass. Each clone goes to the
    ''' chapter reported by its own BelongsToChID, as set by CloneTo. A scene whose clone fails is
    ''' logged and skipped, and the rest continue.
    ''' </summary>
    Private Sub DuplicateThisSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateThisSceneToolStripMenuItem.Click
        Dim oNewScene, oScene As clsScene
        Dim oNewScenes As New Collection

        For Each intSceneID As Integer In GetSelectedSceneIDs(Me)
            Try
                With cProject.SceneByID(intSceneID)
                    oNewScene = New clsScene
                    .CloneTo(oNewScene, cProject.LoadedProjectVersion, cProject.ProjectPath)
                    ' The clone's SortOrder is raised by 500 over the value CloneTo gave it, which
                    ' separates it from the source scene's position in the sort.
                    oNewScene.SortOrder = oNewScene.SortOrder + 500
                    oNewScenes.Add(oNewScene)
                End With
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            End Try
        Next
        For Each oScene In oNewScenes
            cProject.AddSceneToProjectAndChapter(oScene, oScene.BelongsToChID)
        Next
        ProgressiveNeedsRecount = True
        ProcessQueueIfIdle()
    End Sub

    Private Sub tsmExportRTFChapters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportRTFChapters.Click
        ' ByChapter is set only after the picker returns OK, so the picker itself opens without
        ' it.
        Dim oOpts As New clsPickOpts With {.EnableAllPresets = True}
        Dim fPickChaps As frmPickChapters
        fPickChaps = New frmPickChapters(cProject, oOpts)
        If fPickChaps.ShowDialog = DialogResult.OK Then
            oOpts.ByChapter = True
            Try
                Dim exp As New clsExportToRTFNew
                exp.ExportToRTF(cProject, oOpts)
            Catch ex As Exception
                modShowError.LogAndShow(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If
    End Sub

#End Region

#Region " Edit "

#Region " Global "

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        Dim frmReg As frmReg
        ' Both arguments are built from modVersion.yWriterVersion, so the dialog is tied to the
        ' current version number.
        frmReg = New frmReg("YW" & CStr(modVersion.yWriterVersion), "yWriter" & CStr(modVersion.yWriterVersion))
        Call frmReg.ShowDialog()
        ' Re-reads registration from settings, so Registered reflects the settings as they stand
        ' after the dialog closes.
        CheckReg()
        If Registered Then
            cLog.AddWarning("Registered to " & RegName, Reflection.MethodInfo.GetCurrentMethod)
        End If
    End Sub

    ''' <summary>
    ''' Resets all three registration fields, then decrypts the stored name and serial. If
    ''' decryption throws, both stay empty and the check still runs. The pair is tried against three
    ''' product codes in turn, and the first pass sets Registered. The window title is refreshed in
    ''' every case.
    ''' </summary>
    Private Sub CheckReg()
        RegName = ""
        RegSerial = ""
        Registered = False
        Try
            RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
            RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Try
            Dim cReg As New clsReg
            If cReg.PassedReg("YW5", RegName, RegSerial) Then
                Registered = True
            End If
            If Registered = False Then
                If cReg.PassedReg("YW6", RegName, RegSerial) Then
                    Registered = True
                End If
            End If
            If Registered = False Then
                If cReg.PassedReg("YW7", RegName, RegSerial) Then
                    Registered = True
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
        Call UpdateWindowTitle()
    End Sub

    Private Sub ProjectVariablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectVariablesToolStripMenuItem.Click
        Dim F As frmProjectVar
        ' Does nothing when no project is loaded, since the variables belong to the project.
        If cProject.IsEmpty Then Exit Sub
        F = New frmProjectVar
        F.DisplayVar(cProject, cProject.cVars, "Project variables")
        F.ShowDialog()
    End Sub

    Private Sub GlobalVariablesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GlobalVariablesToolStripMenuItem.Click
        Dim F2 As frmProjectVar
        F2 = New frmProjectVar
        ' Global variables are not tied to a project, so this handler has no empty-project check.
        F2.DisplayVar(cProject, LibYW7.modGlobals.cVarsGlobal, "Global variables")
        F2.ShowDialog()
        Try
            Dim sbversion As New StringBuilder
            ' Writes the global variables back to GLOBALS_FILE after the dialog closes, however it
            ' was closed.
            LibYW7.modGlobals.cVarsGlobal.WriteXML(sbversion)
            cFile.WriteUnicodeForced(LibYW7.modGlobals.GLOBALS_FILE, sbversion.ToString)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

#End Region

#End Region
#Region " Import "

#End Region
#Region " Export "
    Private Sub ConfigureSMTPServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureSMTPServerToolStripMenuItem.Click
        Try
            Dim oS As clsServer
            ' Only the first server is ever edited, using 1-based Item indexing. When none exists,
            ' a new blank server is used. The list is updated and saved only if the dialog was not
            ' cancelled.
            If cSMTPServers.Servers.Count > 0 Then
                oS = cSMTPServers.Servers.Item(1)
            Else
                oS = New clsServer
            End If
            Dim f As New frmEditMailServer

            f.DataToForm(oS, False)
            f.ShowDialog()
            If Not f.Cancelled Then
                cSMTPServers.AddReplace(oS)
                cSMTPServers.SaveServers()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ConfigureRecipientEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureRecipientEmailToolStripMenuItem.Click
        ConfigureEmail()
    End Sub
    ''' <summary>
    ''' Returns True, and stores the address, only when the input is non-empty and contains "@".
    ''' Cancelling InputBox returns an empty string, which leaves the stored address unchanged and
    ''' returns False.
    ''' </summary>
    Private Function ConfigureEmail() As Boolean
        Dim strOldAddr As String
        Dim strNewAddr As String

        strOldAddr = cSettings.sGet("EmailBackupAddr", "")
        strNewAddr = InputBox("Enter the email address to send your backup to", "Email Backup", strOldAddr)
        If strNewAddr.Length = 0 Then
            ConfigureEmail = False
        ElseIf strNewAddr.Contains("@") = False Then
            MsgBox("Email address must contain @")
            ConfigureEmail = False
        ElseIf strNewAddr = "" Then
            ConfigureEmail = False
        Else
            ConfigureEmail = True
            cSettings.sSet("EmailBackupAddr", strNewAddr)
            ConfigureEmail = True
        End If
    End Function

    ''' <summary>
    ''' Steps run in order, and any failure stops the chain: a server must exist, the address must
    ''' be confirmed, the project must not be blank, and the project must save before a backup is
    ''' made. Only after a successful backup is the email sent.
    ''' </summary>
    Private Sub BackupToEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToEmailToolStripMenuItem.Click
        Dim strEmail As String
        If cSMTPServers.Servers.Count = 0 Then
            MsgBox("Please set up a mail server first")
            Exit Sub
        End If
        If ConfigureEmail() = False Then Exit Sub

        strEmail = cSettings.sGet("EmailBackupAddr", "")
        If cProject.NotBlank = False Then Exit Sub
        If SaveProject(True) = False Then Exit Sub
        Dim oBU As New clsBackupProject
        Try
            If oBU.BackupProject(cProject, cSettings.CurrentSettingsFile) Then


                tssStatus.Text = "Sending email"
                ' DoEvents lets the status bar repaint before the blocking send.
                cDelay.DoEvents()
                Dim oServer As clsServer
                oServer = cSMTPServers.Servers.Item(1)
                Dim col As New clsCollection(Of String)
                ' Today's backup file path is the only attachment.
                col.Add(oBU.TodaysBackupFilename(cProject.FileWithPath, True), "")
                ' Uses the first configured server. The stored address serves as both the sender
                ' and the recipient, and the author name as both display names.
                If New clsSendMailDotNet().SendMail(oServer.Address, CStr(oServer.Port), oServer.SSLRqd, oServer.Username, oServer.Password, _
                     cProject.AuthorName, strEmail, cProject.AuthorName, strEmail, ProgName & " emailed backup of " & cProject.Title & " sent " & Now, _
                     "Autobackup of " & cProject.Title & " by " & cProject.AuthorName & " sent " & Now, col) Then
                    tssStatus.Text = "Email sent"
                Else
                    tssStatus.Text = "Failed to send message"
                End If
                cDelay.DoEvents()
            End If
        Catch ex As Exception
            LogAndShow(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a fixed failure text in the status bar and the detailed message in a box.
    ''' </summary>
    Private Sub cSMTP_SendError(ByVal Message As String)
        tssStatus.Text = "Send email failed"
        MsgBox(Message)
    End Sub

    Private Sub cSMTP_Status(ByVal Message As String)
        tssStatus.Text = Message
    End Sub

#End Region

    Private Sub ToEbooktoChaptersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToEbooktoChaptersToolStripMenuItem.Click
        Try
            Dim settings As New clsEbookExportSettings
            ' ToSingleFiles is set to True and ExportToEbook gets an empty second argument, so
            ' chapters go to separate files.
            settings.ToSingleFiles = True
            ExportToEbook(settings, "")
            cDelay.DoEvents()
        Catch ex As Exception
            LogAndShow(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub EditCustomExportersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomExportersToolStripMenuItem.Click
        Dim F As New frmPresets(cProject)
        F.ShowDialog()
    End Sub

    Private Sub ConfigureAlternativeBackupFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureAlternativeBackupFolderToolStripMenuItem.Click
        Dim strStore As String
        ' The setting key ends with the computer name, so each machine keeps its own alternative
        ' folder.
        strStore = cSettings.sGet("AltBackupFolder_" & LibSpacejockWin.App.App.ComputerName, "")
        strStore = InputBox("Please specify your alternate backup folder", "Alternative Backup Folder", strStore)
        ' Blank input or Cancel leaves the stored folder unchanged.
        If strStore = "" Then Exit Sub
        cSettings.sSet("AltBackupFolder_" & LibSpacejockWin.App.App.ComputerName, strStore)
    End Sub

    Private Sub mnuChooseLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChooseLang.Click

    End Sub

    Private Sub txtBody_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBody.TextChanged

    End Sub
End Class
