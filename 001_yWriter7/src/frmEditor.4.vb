' Handles the scene editor's controls, keys and menus. Combo changes mark the scene dirty by
' pushing onto SceneDirty, but only when SuppressComboChange is clear. Moving to another scene
' stops the timers, saves, raises EditorDidSomething with the target ID and then starts TimerExit.
' Find and replace keep their options in CurrentFind and search through cFind, with DoFind
' offering to wrap around. Copy places plain text, RTF and HTML on the clipboard. Paste prefers
' RTF, then converts HTML to markup and then RTF, and falls back to plain text.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejockWin.Globals
Imports LibSpacejockWin
Imports LibYW7.clsScene
Imports LibYW7
Imports yWriter7.YWSubs
Imports LibSpacejockControls
Imports LibSpacejockControls.CustomControls

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception is logged and swallowed, so DefaultEditorFont keeps its old value if
    ''' CurrentEditorFont fails.
    ''' </summary>
    Private Sub UpdateFont()
        Try

            DefaultEditorFont = CurrentEditorFont()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmbAction_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs)

        Try
            ' While SuppressComboChange is set, a change of selection is not treated as an edit,
            ' so the scene is not marked dirty. The same guard opens every combo handler here
            ' except the viewpoint KeyDown handler.
            If SuppressComboChange Then
                Exit Sub
            End If
            SceneDirty.Push(True)
            SetGoalsLabels()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub cmbChapter_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbChapter.SelectedIndexChanged
        If SuppressComboChange Then
            Exit Sub
        End If
        SwitchChapter(False)
    End Sub

    Private Sub SwitchScene()
        Try

            ' The selected item must be a clsComboItem. A missing or different item throws, and
            ' the error is only logged. Reselecting the scene already open does nothing.
            Dim ScID As Integer = CInt(DirectCast(cmbScene.SelectedItem, clsComboItem).ID)

            If ScID <> LocalScID Then
                CloseAndSwitchTo(ScID)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub CloseAndSwitchTo(ScID As Integer)
        Try

            ' The word-count and backup timers stop before the save, so neither can tick while
            ' this scene is being written and closed. EditorDone is set before SaveChanges runs.
            StopWCTimer()
            StopBackupTimer()
            SaveFormSettings()
            TabControlMain.SuspendLayout()
            EditorDone = True
            SaveChanges(False)
            TabControlMain.ResumeLayout()

            Dim p As New clsWinParam(Me)

            ' The handler receives the target scene ID, the current find options and a clsWinParam
            ' built from this form. Closing is left to TimerExit rather than done inside this
            ' method.
            RaiseEvent EditorDidSomething(New EditorSwitchedSceneEvent(ScID, CurrentFind, p))
            TimerExit.Start()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmbField_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles _
        cmbField0.SelectedIndexChanged,
        cmbField3.SelectedIndexChanged,
        cmbField2.SelectedIndexChanged,
        cmbField1.SelectedIndexChanged
        If SuppressComboChange Then
            Exit Sub
        End If

        Try

            ' Each field combo's Tag holds its index, and Option Strict Off lets it convert
            ' implicitly. Only tags 0 to 3 mark the scene dirty.
            Dim Index As Integer = DirectCast(eventSender, System.Windows.Forms.ComboBox).Tag
            If Index >= 0 And Index <= 3 Then
                SceneDirty.Push(True)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub cmbPlot_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs)
        If SuppressComboChange Then
            Exit Sub
        End If
        SceneDirty.Push(True)
    End Sub

    Private Sub cmbViewpoint_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbViewpoint.SelectedIndexChanged
        If SuppressComboChange Then
            Exit Sub
        End If

        ' The scene is marked dirty before the comparison, so choosing the same viewpoint again
        ' still counts as an edit.
        SceneDirty.Push(True)
        Dim VPID As Integer = CInt(DirectCast(cmbViewpoint.SelectedItem, clsComboItem).ID)

        ' The scene's viewpoint is changed and the used-character list refilled only when the ID
        ' really differs. The first row is then selected so the list has a current item.
        If cProject.SceneByID(LocalScID).ViewPointID() <> VPID Then
            cProject.SceneByID(LocalScID).SetViewpointByID(VPID)

            cFill.FillPresent(cProject, eRecord.Scene, LocalScID, ListCharUsed)

            If ListCharUsed.Items.Count > 0 Then
                ListCharUsed.Items(0).Selected = True
            End If

        End If

        ' DisplayCharacter runs on both branches, so the character panel always follows the chosen
        ' viewpoint.
        DisplayCharacter(VPID)
    End Sub

    Private Sub cmdEditChar_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdEditChar.Click
        ' In either full-screen style the form is TopMost, which would hide the character dialog.
        ' TopMost is dropped for the dialog and restored afterwards.
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If

        Dim ID As Integer = CurrentVPID()
        ' An ID of 0 or less means no viewpoint character. When EditChar returns True, the panel
        ' is redrawn with the edited data.
        If ID > 0 Then
            If EditChar(cProject, ID, 0) Then
                DisplayCharacter(ID)
            End If
        End If

        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = True
        End If

    End Sub

    Private Sub cmbScene_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbScene.SelectedIndexChanged
        If SuppressComboChange Then
            Exit Sub
        End If
        SwitchScene()
    End Sub


    Private Sub cmbStatus_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbStatus.SelectedIndexChanged
        If SuppressComboChange Then
            Exit Sub
        End If
        SceneDirty.Push(True)
    End Sub

    Private Sub cmbViewPoint_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles cmbViewpoint.KeyDown
        ' Any key in the viewpoint box marks the scene dirty, even keys that only move through the
        ' list.
        SceneDirty.Push(True)
    End Sub

    Private Sub frmEditor_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
        ' With UseRightControl off, a right Ctrl press leaves the handler at once, so it does not
        ' even update LastKeypress.
        If UseRightControl = False And eventArgs.KeyCode = Keys.RControlKey Then
            Exit Sub
        End If

        LastKeypress = Now

        If eventArgs.Control Then
            Select Case eventArgs.KeyCode
                ' Asc("S") is 83, the same value as Keys.S, so this case catches Ctrl+S.
                Case Asc("S")
                    eventArgs.Handled = True
                    SaveChanges(True)
            End Select
        End If

        If eventArgs.Shift Then
            Select Case eventArgs.KeyCode
                Case Keys.F8
                    txtMain.DebugList()
                    eventArgs.Handled = True
            End Select
        End If

        Select Case eventArgs.KeyCode
            Case Keys.F3
                eventArgs.Handled = True

                ' F3 with no search text opens the find dialog. Otherwise it repeats the last
                ' search, backwards when Shift is held. Errors from either call are swallowed.
                If CurrentFind.EnteredSearchString = "" Then
                    Try
                        ShowFind()
                    Catch
                    End Try
                Else
                    If eventArgs.Shift Then
                        CurrentFind.Direction = SJFind.SearchDirection.Backward
                    Else
                        CurrentFind.Direction = SJFind.SearchDirection.Forward
                    End If

                    Try
                        FindClicked()
                    Catch ex As Exception
                    End Try
                End If
            Case Keys.F7
                ' After a spell check, HighlightCharLocItems runs again so that highlighting stays
                ' on the text.
                SpellCheck(True)
                HighlightCharLocItems()
                eventArgs.Handled = True
        End Select

        'Speedometer - these are actually keypresses, not words
        If eventArgs.KeyCode = Keys.Space Or eventArgs.KeyCode = Keys.Enter Then
            ' Only KeyCode is tested, so Shift+Enter or Ctrl+Space also count. Typing "a b" and
            ' then Enter adds 2.
            WPSWordsTyped += 1
        End If
    End Sub

    Private Sub lblAltNames_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles lblSelectedCharID.Click
        ' The label's text holds the character ID. Clicking either label opens the same character
        ' dialog as cmdEditChar.
        Dim ID As Integer = CInt(lblSelectedCharID.Text)

        If ID > 0 Then
            If EditChar(cProject, ID, 0) Then
                DisplayCharacter(ID)
            End If
        End If
    End Sub

    Private Sub lblFullName_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles lblSelectedCharFullName.Click
        Dim ID As Integer = CInt(lblSelectedCharID.Text)

        If ID > 0 Then
            If EditChar(cProject, ID, 0) Then
                DisplayCharacter(ID)
            End If
        End If
    End Sub

    Private Sub EditSelectedCharacter(List As SJList)
        Try

            ' SelectedID returns -1 when no row has focus, so the edit call is skipped.
            Dim ID As Integer = SelectedID(List)

            If ID > 0 Then
                If EditChar(cProject, ID, 0) Then
                    DisplayCharacter(ID)
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub EditSelectedLocation(List As SJList)
        Try

            Dim ID As Integer = SelectedID(List)

            If ID > 0 Then EditLocation(cProject, ID, 0)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub EditSelectedItem(List As SJList)
        Try

            Dim ID As Integer = SelectedID(List)

            If ID > 0 Then EditItem(cProject, ID, 0)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub


    Private Function SelectedID(List As SJList) As Integer
        Try
            ' The focused row is used, not the selected rows. Its Tag must convert to the record
            ' ID, and a failed conversion is logged and gives -1.
            If List.FocusedItem Is Nothing Then Return -1

            SelectedID = CInt(List.FocusedItem.Tag)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            Return -1
        End Try
    End Function

    Public Sub mnuBarCopy_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuBarCopy.Click
        CopySelectedToClipboard()
    End Sub

    Public Sub mnuBarPaste_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuBarPaste.Click
        PasteClipboardToWindow()
    End Sub

    Public Sub mnuClear_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuClear.Click
        ' BeforeChanges and AfterChanges bracket the cleanup. Each Try block swallows its own
        ' errors, so AfterChanges still runs if cleaning or checking fails.
        BeforeChanges()
        Try
            CleanRTF()
            ' Clearing undo after CleanRTF means an undo cannot bring back the text as it was
            ' before cleaning.
            txtMain.ClearUndo()
        Catch
        End Try

        Try
            ' The spell check runs only when CheckSpellOnSave is set, but highlighting is
            ' refreshed every time.
            If CheckSpellOnSave Then
                SpellCheck(True)
            End If
            HighlightCharLocItems()
        Catch
        End Try

        AfterChanges(True)
        txtMain.Focus()
    End Sub

    Private Sub cmdHide_Click(eventSender As System.Object, eventArgs As System.EventArgs)
        Maxed = Not Maxed
        Try
            ' The toggled state is stored under "EditorMaxed" at once, so it persists without a
            ' separate save.
            cSettings.sSet("EditorMaxed", Maxed)

            txtMain.Focus()
        Catch
        End Try
    End Sub

    Public Sub mnuFindNext_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFindNext.Click
        CurrentFind.Direction = SJFind.SearchDirection.Forward
        FindClicked()
    End Sub

    Public Sub mnuFindPrev_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFindPrev.Click
        CurrentFind.Direction = SJFind.SearchDirection.Backward
        FindClicked()
    End Sub

    Private Sub DoFind()
        Dim sData As String
        Dim StartPos As Integer
        Dim OldStart As Integer
        Dim OldLength As Integer

        Dim EndOfFile As Boolean

        ' The search covers the editor's plain text. The positions cFind returns are used directly
        ' as selection offsets in txtMain.
        sData = txtMain.Text

        If sData.Length = 0 Then Exit Sub

        OldStart = txtMain.SelectionStart
        OldLength = txtMain.SelectionLength

        If sData.Length > 0 Then
            cFind.SetText(sData)
            ' Searching starts from the caret, and the direction comes from CurrentFind, which
            ' cFind was set up with. A hit selects MatchValue.Length characters at the returned
            ' position.
            cFind.SetStartFrom(txtMain.SelectionStart)
            StartPos = cFind.Find(False)

            If StartPos <> -1 Then
                MatchValue = cFind.MatchValue

                txtMain.SelectionStart = StartPos
                txtMain.SelectionLength = MatchValue.Length
                Exit Sub
            End If

            MatchValue = ""

            ' On a miss, Yes moves the caret to the top (forward) or the end (backward) and
            ' searches again. If the text holds no match at all, each Yes asks again, and only No
            ' ends the recursion.
            If CurrentFind.Direction = SJFind.SearchDirection.Forward Then
                If MsgBox("No more matches. Start at top?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    EndOfFile = True
                Else
                    txtMain.SelectionLength = 0
                    txtMain.SelectionStart = 0
                    DoFind()
                End If
            Else
                If MsgBox("No more matches. Start at end?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    EndOfFile = True
                Else
                    txtMain.SelectionLength = 0
                    txtMain.SelectionStart = txtMain.TextLength
                    DoFind()
                End If
            End If

            ' After No, the old selection comes back. Its length is restored only if it still
            ' fits: with an old start of 50, a length of 10 and 55 characters of text, only the
            ' caret returns to 50.
            If EndOfFile Then
                txtMain.SelectionStart = OldStart
                If txtMain.SelectionStart + OldLength <= txtMain.TextLength Then
                    txtMain.SelectionLength = OldLength
                End If
            End If
        End If
    End Sub

    Public Sub mnuInstallDictionary_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuInstallDictionary.Click

        If cLang.TransMsgBox("This will open your browser to the dictionary download page on Sourceforge. Are you sure?", vbYesNo) = vbNo Then
            Exit Sub
        End If

        ' The dictionary folder is DATAPATH\Dict. It is passed to cFile.RunFile before the
        ' download page opens, and the message tells the user to unpack the files there.
        Dim DictPath As String = IO.Path.Combine(DATAPATH, "Dict")

        Try
            cFile.RunFile(DictPath)

            cWWW.WebSiteVisit(DictURL)

            MsgBox("After downloading the 12dicts file, unpack it to " & DictPath & vbCrLf &
                   "You can then delete any files or folders you don't want to include in your spell check." & vbCrLf &
                   "Finally, when you're ready, click 'Reload the dictionary'"
                   )
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Public Sub mnuNewScene_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuNewScene.Click
        Try
            ' The current scene is saved before the request goes out. The chapter comes from the
            ' chapter combo, which must hold a clsComboItem.
            SaveChanges(False)
            Dim ChID As Integer = CInt(DirectCast(cmbChapter.SelectedItem, clsComboItem).ID)
            ' This differs from mnuInsertScene_Click only in which of the last two arguments
            ' carries LocalScID. The other argument is -1.
            RaiseEvent EditorDidSomething(New EditorCreateSceneEvent(ChID, -1, LocalScID))
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Sub mnuInsertScene_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuInsertScene.Click
        ' Here SaveChanges runs outside the Try, so a save error is not caught by this handler.
        SaveChanges(False)
        Try
            Dim ChID As Integer = CInt(DirectCast(cmbChapter.SelectedItem, clsComboItem).ID)
            RaiseEvent EditorDidSomething(New EditorCreateSceneEvent(ChID, LocalScID, -1))
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Sub mnuEdit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuEdit.Click

    End Sub

    Private Sub frmEditor_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyUp
        'Fullscreen mode
        Try
            ' F11 goes through the menu item's PerformClick, so the key and the menu share one
            ' code path and checkmark state.
            If eventArgs.KeyCode = Keys.F11 Then
                eventArgs.SuppressKeyPress = True
                FullScreenEditorToolStripMenu.PerformClick()
            End If
            ' Escape leaves any of the three window styles for the normal window. The checkmarks
            ' are reset to eWindowStyle.None on every Escape, even when no style was checked.
            If eventArgs.KeyCode = Keys.Escape Then
                If FullScreenEditorToolStripMenu.Checked = True Then
                    eventArgs.SuppressKeyPress = True
                    NormalEditorWindow()
                ElseIf FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Then
                    eventArgs.SuppressKeyPress = True
                    NormalEditorWindow()
                ElseIf TiledEditorWindowsToolStripMenuItem.Checked = True Then
                    eventArgs.SuppressKeyPress = True
                    NormalEditorWindow()
                End If
                ResetFullScreenCheckmarks(eWindowStyle.None)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub frmEditor_FormClosing(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is intercepted. It is cancelled so the save prompt can run, and
        ' ExitForm then closes the form. Other close reasons pass through with no prompt.
        If eventArgs.CloseReason = CloseReason.UserClosing Then

            eventArgs.Cancel = True

            AskIfSave()
            SaveFormSettings()
            ExitForm()
        End If
    End Sub


    Public Sub mnuExit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuExit.Click
        ' The order is the same as for a user close: ask to save, store the window settings, exit.
        AskIfSave()
        SaveFormSettings()
        ExitForm()
    End Sub

    Public Sub mnuFind_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuFind.Click
        Try
            ShowFind()
        Catch
        End Try
    End Sub

    Private Sub Find_DoFind(FindOptions As SJFind.FindOptions) Handles Find.FindEvent
        Try

            ' A new search string, a change of case sensitivity or a change of regex mode moves
            ' the caret to the start and resets the dialog, so the new search runs from the top. A
            ' change of direction alone keeps the current position.
            If FindOptions.EnteredSearchString <> CurrentFind.EnteredSearchString Or
                 FindOptions.Sensitive <> CurrentFind.Sensitive Or
                 FindOptions.UseRegex <> CurrentFind.UseRegex Then
                txtMain.Select(0, 0)
                ResetFind()
            End If

            ' The dialog's options are copied into CurrentFind before cFind is set up. F3 and the
            ' Find Next and Find Previous menu items later reuse CurrentFind.
            CurrentFind.CopyFrom(FindOptions)
            cFind.SetupSearch(CurrentFind, False)
            FindClicked()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ResetFind()
        Try
            ' The mode chooses the arguments for ResetControls: a plain find passes True twice,
            ' and replace passes False twice.
            If CurrentFind.FindType = SJFind.FindType.Find Then
                Find.ResetControls(True, True)
            Else
                Find.ResetControls(False, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub FindClicked()
        Try
            ' F3, the find menus and the dialog all come through here. An empty search string
            ' opens the dialog instead of searching, and any error appears in a message box.
            If CurrentFind.EnteredSearchString = "" Then
                ShowFind()
            Else
                DoFind()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub CopySelectedToClipboard()
        ' With nothing selected, the clipboard is left as it was.
        If txtMain.SelectedText = "" Then Exit Sub
        MyComputer.Clipboard.Clear()
        ' One data object carries plain text, RTF and HTML, so the receiving program can take the
        ' richest format it understands. The HTML is the selection's RTF converted, wrapped in
        ' html and body tags and preceded by the clipboard HTML header.
        Dim d As New DataObject()
        d.SetText(txtMain.SelectedText)
        d.SetData("Rich Text Format", txtMain.SelectedRtf)
        d.SetData("HTML Format", BuildClipboardHtml(cRTF.RtfToHTMLExport(txtMain.SelectedRtf, False)))
        MyComputer.Clipboard.SetDataObject(d)
    End Sub

    Private Function BuildClipboardHtml(fragment As String) As String
        ' The offsets in the Windows HTML clipboard header count bytes from the start of the data.
        ' D10 pads every number to ten digits, so the header is the same length whatever values
        ' fill it.
        Const Header As String = "Version:0.9" & vbCrLf & "StartHTML:{0:D10}" & vbCrLf & "EndHTML:{1:D10}" & vbCrLf &
            "StartFragment:{2:D10}" & vbCrLf & "EndFragment:{3:D10}" & vbCrLf
        Dim pre As String = "<html><body><!--StartFragment-->"
        Dim post As String = "<!--EndFragment--></body></html>"
        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
        ' Formatting with zeros gives the real header length, 105 characters. The header is ASCII,
        ' so that is also its byte count.
        Dim headerLen As Integer = String.Format(Header, 0, 0, 0, 0).Length
        ' The wrapper and the fragment are measured in UTF-8 bytes, not characters. With the
        ' 32-byte pre, StartFragment is 137. For the fragment "<b>é</b>", é takes 2 bytes, so
        ' EndFragment is 146 and EndHTML, after the 32-byte post, is 178.
        Dim startFrag As Integer = headerLen + enc.GetByteCount(pre)
        Dim endFrag As Integer = startFrag + enc.GetByteCount(fragment)
        Dim endHtml As Integer = endFrag + enc.GetByteCount(post)
        Return String.Format(Header, headerLen, endHtml, startFrag, endFrag) & pre & fragment & post
    End Function

    Private Sub PasteClipboardToWindow()
        Dim sRtf As Object
        Dim EmojiRemoved As Boolean

        Try

            ' RTF is taken first, then HTML, then plain text. Any exception on the RTF or HTML
            ' path falls back to pasting plain text.
            If MyComputer.Clipboard.ContainsData("Rich Text Format") Then
                sRtf = MyComputer.Clipboard.GetData("Rich Text Format")
                txtMain.SelectedRtf = sRtf.ToString
            ElseIf MyComputer.Clipboard.ContainsData("HTML Format") Then
                'If contains Emoji data, track it with a boolean
                Dim sHtml As String = MyComputer.Clipboard.GetData("HTML Format").ToString

                ' The emoji check runs on the raw HTML, before ExtractFromHTML strips the image
                ' tags.
                If sHtml.Contains("<img data-emoji") Then
                    EmojiRemoved = True
                End If

                sHtml = cXML.ExtractBetweenTags(sHtml, "<body>", "</body>")

                'Now take P and BR tags and convert to rtf.
                'We don't want to use htmltortf functionality because it can take out characters that aren't supported (eg bullet list)
                If sHtml.Contains("<span") Then
                    Dim sSpanArray(0) As String
                    cXML.ExtractXMLArray(sHtml, "</span>", sSpanArray)

                    For X As Integer = 0 To sSpanArray.Length - 1
                        Dim sValue As String = sSpanArray(X)
                        If sValue.Contains("!--EndFragment-->") Then
                            sValue = ""
                        Else
                            sValue = ExtractFromHTML(sValue)
                        End If
                        sSpanArray(X) = sValue
                    Next

                    sHtml = Join(sSpanArray, "")
                Else
                    sHtml = ExtractFromHTML(sHtml)
                End If

                ' The cleaned HTML goes to markup and then to RTF, and the RTF replaces the
                ' selection.
                Dim sMarkup As String = cRTF.HTMLToMarkupNew(sHtml)

                Dim sNewRtf As String = cRTF.MarkupToRTF(sMarkup)

                txtMain.SelectedRtf = sNewRtf

                If EmojiRemoved Then
                    MsgBox("Your text contained Emoji, which are not supported in yWriter. These have been removed.")
                End If
            Else

                txtMain.SelectedText = MyComputer.Clipboard.GetText
            End If

        Catch ex As Exception
            txtMain.SelectedText = MyComputer.Clipboard.GetText
        End Try

        ' The scene is marked dirty after every paste, even when the clipboard held nothing.
        SceneDirty.Push(True)

    End Sub

    Private Function ExtractFromHTML(strLine As String) As String
        ' The styles are read from inline CSS before the tags are stripped, because stripping
        ' removes the style attributes. Only these exact spellings match; "font-weight: 700", with
        ' a space after the colon, sets nothing.
        Dim Bold As Boolean = False
        Dim Italic As Boolean = False
        Dim Underline As Boolean = False

        Try
            'Handles text copied from Word 2007 and Google Docs.

            'BOLD
            If strLine.Contains("font-weight:700") Or strLine.Contains("font-weight:strong") Or strLine.Contains("font:bold") Then Bold = True

            'UNDERLINE
            If strLine.Contains("text-decoration:underline") Then Underline = True

            'ITALIC
            If strLine.Contains("font-style:italic") Then Italic = True

            'Fix angle brackets
            If Instr(strLine, "<") > Instr(strLine, ">") Then
                ' A piece cut from the middle of a tag starts with text like `a">b<c`, where the
                ' first ">" comes before the first "<". Prefixing "<" makes that leading fragment
                ' a tag for StripHTMLF to remove. InStr returns 0 when there is no "<", so such
                ' text is left alone.
                strLine = "<" & strLine
            End If

            ' Only the "<br />" spelling becomes a line break. Letter case is ignored.
            strLine = Replace(strLine, "<br />", vbCrLf, , , CompareMethod.Text)

            'Emoji are not supported
            If strLine.Contains("<img data-emoji=") Then
                Dim EmojiCol As New clsCollection(Of String)
                cXML.ExtractAllBetween(strLine, "<img data-emoji=", ">", EmojiCol, False)
                If EmojiCol.Count > 0 Then
                    For Each Emoji As String In EmojiCol
                        Dim Description As String = cXML.ExtractBetweenTags(Emoji, "alt=""", """")
                        ' Each emoji image tag is rebuilt from its extracted attribute text and
                        ' removed once.
                        strLine = Replace(strLine, "<img data-emoji=" & Emoji & ">", "", , 1)
                    Next
                End If
            End If

            'Re-import those it allows to be tagged
            strLine = cRTF.ConvertKnownHTMLTagsToMarkup(strLine)

            'Lose all others
            strLine = cHtml.StripHTMLF(strLine)

            'Add back bold
            If Bold = True Then
                ' The wraps nest bold inside underline inside italic. A bold italic "x" becomes
                ' "<i><b>x</b></i>", and the styles apply to the whole piece.
                strLine = "<b>" & strLine & "</b>"
            End If

            'Add back underline
            If Underline = True Then
                strLine = "<u>" & strLine & "</u>"
            End If

            'Add back italic
            If Italic = True Then
                strLine = "<i>" & strLine & "</i>"
            End If
            Return strLine
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            ' On error, the partly processed text is returned rather than the original.
            Return strLine
        End Try
    End Function

    Public Sub mnuPrintScene_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuPrintScene.Click
        Try

            Dim ID As Integer = LocalScID

            'Create an options object
            Dim Opt As New clsPickOpts With {.SceneTextOnly = AskIfSceneTextOnly()}

            If ID > 0 Then
                'Print the scene
                cPC.PrintScene(Opt, ID)
            End If
        Catch ex As Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Sub mnuReplace_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuReplace.Click
        Try
            ' As Ctrl+H: the dialog opens with its replace controls.
            CurrentFind.FindType = SJFind.FindType.Replace
            ShowFind()
        Catch
        End Try
    End Sub

    Public Sub mnuSave_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSave.Click
        ' This is the same save as Ctrl+S.
        SaveChanges(True)
    End Sub

    Public Sub mnuSaveAndExit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuSaveAndExit.Click
        ' The scene is saved without a prompt, unlike mnuExit_Click, and the form then closes
        ' through ExitForm.
        SaveChanges(False)
        SaveFormSettings()
        ExitForm()
    End Sub

End Class
