' Handles many of the editor's menu, toolbar and list commands: help messages about special codes,
' line and paragraph spacing, text direction, spell-dictionary seeding, a third-to-first-person
' rewrite, the markup debug tabs, and copying or pasting characters, items and locations through
' the clipboard. Handlers that change a preference save it with cSettings or in the project's
' cFields, update the menu checks, and often raise EditorDidSomething with an
' EditorChangedSettingsEvent so other open windows can follow. Changes that rewrite the whole of
' txtMain go between BeforeChanges and AfterChanges. The selection, scroll and wheel handlers only
' set the CursorMoved and Scrolled flags, which are acted on later.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports LibYW7.modGetNames
Imports yWriter7.YWSubs

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only shows text; the handler itself does not process these codes.
    ''' </summary>
    Private Sub SpecialCodesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SpecialCodesToolStripMenuItem.Click
        MsgBox(("Use '<HTM ' and ' /HTM>' in your scenes to enclose raw html code." & vbCrLf & "Use '<TEX ' and ' /TEX>' to enclose raw LaTeX code." & vbCrLf & "Use '<RTF ' and ' /RTF>' to enclose RTF-only text.") & vbCrLf & "Use '<epub ' and ' /epub>' to enclose epub-only text." & vbCrLf & "Use '<mobi ' and ' /mobi>' to enclose mobi-only text." & vbCrLf & "Use '<rtfimg filename.png /rtfimg>' to include an image in RTF exports." & vbCrLf & "Use '<RTFBRK>' to enforce a new page in RTF." & vbCrLf & "Use <HTML> or <TEX> at the beginning of a scene to export the entire scene as raw code." & vbCrLf & "Use -- (two minus symbols) to represent an m-dash. This will avoid a bug in the Microsoft Rich Text control.")
    End Sub

    Private Sub TabCharacters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabCharacters.Click

    End Sub

    Private Sub tssClearSelectedFormatting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tssClearSelectedFormatting.Click
        ' Push and Pop come as a pair around the call, so suppression holds during
        ' ClearSelectionFormatting and the earlier state comes back after it.
        SuppressSnapshot.Push(True)
        ClearSelectionFormatting()
        SuppressSnapshot.Pop()
    End Sub

    ''' <summary>
    ''' Splits the text at LF and reverses the word order inside each line, adding a space after
    ''' every word, but it adds no line breaks back. So lines "a b" and "c d" become "b a d c ".
    ''' </summary>
    Private Sub ViewInReverseOrderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewInReverseOrderToolStripMenuItem.Click
        Dim sb As New Text.StringBuilder
        Dim sLines() As String
        Dim sWords() As String
        Dim fname As String

        sLines = CompatStd.SplitLarge(txtMain.Text, vbLf, False)
        For Each line As String In sLines
            sWords = CompatStd.SplitLarge(line, " ", False)
            For i As Integer = sWords.Length - 1 To 0 Step -1
                sb.Append(sWords(i) & " ")
            Next
        Next
        ' The temp name's extension is changed to .txt, so the text goes to a different path from
        ' the one GetTempFileName returned, and that .txt path is what RunFile opens.
        fname = modMy.MyComputer.FileSystem.GetTempFileName()
        fname = cFile.FileWithoutExt(fname) & ".txt"
        cFile.WriteUnicodeForced(fname, sb.ToString)

        cFile.RunFile(fname)
    End Sub

    Private Sub chkWhenRTF_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkWhenRTF.CheckedChanged

    End Sub

    Private Sub TabDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabDetails.Click

    End Sub

    Private Sub TableLayoutMainDetails_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)

    End Sub

    Private Sub cmdComment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdComment.Click
        ' Same Push/Pop bracketing as the clear-formatting handler, here around
        ' MarkSelectionComment.
        SuppressSnapshot.Push(True)
        MarkSelectionComment()
        SuppressSnapshot.Pop()
    End Sub

    Public Sub ShowInstructions()
        If Not cSpell.DictAvailable Then MsgBox("To enable spell checking, click Install Dictionary under the spelling menu.")
    End Sub

    Private Sub ChangeThirdToFirstToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeThirdToFirstToolStripMenuItem.Click
        Dim sRTF As String
        Dim sTxt As String
        Dim ans As MsgBoxResult

        ' Nothing is touched unless the user answers Yes.
        ans = MsgBox("This will attempt to change a third-person scene (all, or a selected portion) into first person. You will need to edit it afterwards! Are you sure?", MsgBoxStyle.YesNo)

        If ans = MsgBoxResult.Yes Then
            Try
                ' If there is a selection, only that part is converted. Otherwise the existing
                ' branch selects everything.
                If txtMain.SelectionLength > 0 Then
                    sRTF = txtMain.SelectedRtf
                Else
                    ' The whole text is selected so the result written back through SelectedRtf
                    ' replaces it rather than being inserted at the caret.
                    txtMain.SelectAll()
                    sRTF = txtMain.Rtf
                End If
                ' ThirdToFirst works on markup text rather than RTF, so the formatting goes
                ' through as tags and is rebuilt by MarkupToRTF afterwards.
                sTxt = cRTF.RTFToMarkup(sRTF)

                'Make the changes:
                Dim cText2First As New clsThirdToFirst
                sTxt = cText2First.ThirdToFirst(sTxt)

                ' Assigning SelectedRtf replaces the selection with the converted text. If an
                ' earlier step throws, the editor text stays as it was and the error is logged and
                ' shown.
                txtMain.SelectedRtf = cRTF.MarkupToRTF(sTxt, DefaultEditorFont, True)
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub TabControlMain_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles TabControlMain.Selected
        ' The debug views are rebuilt only when the markup tab is chosen, so no conversion runs
        ' while the user is simply typing.
        If e.TabPage.Equals(tabMarkup) Then
            UpdateMarkupTabs()
        End If
    End Sub

    Private Sub UpdateMarkupTabs()
        'Shows the current markup in the Markup tabs
        Try
            ' Update() makes the form process pending painting before the slower conversions
            ' below.
            Update()
            ' The inner debug tabs are told apart by their Tag strings. A tab with no Tag makes
            ' ToString throw, which the Catch logs and shows.
            Select Case TabControlDebug.SelectedTab.Tag.ToString
                Case TabPageDebugMarkup.Tag.ToString
                    ' In plain text mode the editor text itself is treated as markup.
                    If cProject.PlainTextMode Then
                        'Only show the factory text
                        rtbMarkup.Rtf = cRTF.MarkupToRTF(txtMain.Text, DefaultEditorFont)
                    Else
                        'Convert the RTF to markup and display that
                        Dim result As String

                        result = txtMain.Rtf
                        result = cRTF.RTFToMarkup(result)
                        rtbMarkup.Font = CurrentEditorWindowsFont()
                        rtbMarkup.Text = result
                        ' The caret is put at txtMain's character offset. The markup text has
                        ' extra tag characters, so the offset is used as it is and not converted.
                        rtbMarkup.Select(txtMain.SelectionStart, 0)
                    End If
                Case TabPageDebugGeneratedRTF.Tag.ToString
                    rtbGenRTF.Font = CurrentEditorWindowsFont()
                    ' Round trip RTF to markup and back to RTF. Because it is assigned to Text,
                    ' the generated RTF source is shown and not rendered.
                    rtbGenRTF.Text = cRTF.MarkupToRTF(cRTF.RTFToMarkup(txtMain.Rtf), DefaultEditorFont)
                Case TabPageDebugPlainText.Tag.ToString
                    rtbPlainText.Font = CurrentEditorWindowsFont()
                    ' Plain text comes from the scene record found by LocalScID, not from txtMain.
                    rtbPlainText.Text = cProject.SceneByID(LocalScID).PlainText()
                Case TabPageDebugRawRTF.Tag.ToString
                    rtbRawRTF.Font = CurrentEditorWindowsFont()
                    rtbRawRTF.Text = txtMain.Rtf
            End Select
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Example: scene "Arrival", ID 12, project "Book" gives "Arrival [SCID: 12, Book]". An empty
    ''' project title gives "[SCID: 12, Unnamed project]". Any error, such as an unknown scene ID,
    ''' leaves the caption as it was.
    ''' </summary>
    Private Sub UpdateTitle()
        Try
            If cProject.Title.Length > 0 Then
                Text = cProject.SceneByID(LocalScID).Title & " [SCID: " & LocalScID & ", " & cProject.Title & "]"
            Else
                Text = cProject.SceneByID(LocalScID).Title & " [SCID: " & LocalScID & ", Unnamed project]"
            End If
        Catch ex As Exception
            'don't log it!
        End Try
    End Sub

    Public Sub MarkIncludes(ByVal TB As RichTextBox)
        Try
            ' The recolouring moves the selection around in TB, so it goes between BeforeChanges
            ' and AfterChanges(False).
            BeforeChanges()
            MarkFormatting(TB, "[include=", "]", IncludeColour)
            AfterChanges(False)
        Catch ex As Exception
            'don't log
        End Try
    End Sub

    Public Sub MarkFormatting(ByVal TB As RichTextBox, ByVal StartTag As String, ByVal EndTag As String, ByVal Colour As Drawing.Color)
        '---------------------------
        'Find each start tag
        '---------------------------
        Try
            Dim i As Integer
            Dim StartPos As Integer
            Dim EndPos As Integer

            ' CompatStd.Instr is one-based and returns 0 when nothing is found. Text comparison
            ' ignores case, so "[INCLUDE=" also matches. The quick exit skips the loop when there
            ' is no start tag at all.
            If CompatStd.Instr(TB.Text, StartTag, CompatStd.CompareMethod.Text) = 0 Then Exit Sub

            StartPos = 0

            Do 'for each start tag
                '-------------------------------------------------------------
                'Go to the next pair of start and end tags from the front end
                '-------------------------------------------------------------
                StartPos = CompatStd.Instr(StartPos + 1, TB.Text, StartTag, CompatStd.CompareMethod.Text)

                If StartPos > 0 Then

                    'Found another startTag
                    EndPos = CompatStd.Instr(StartPos + 1, TB.Text, EndTag, CompatStd.CompareMethod.Text)

                    If EndPos > 0 Then 'the end tag was found

                        'Found both tags.
                        'Highlight the text.
                        'StartPos - 1 because StartPos is one relative and the selection start is zero relative
                        i = StartPos - 1

                        ' Example: in "ab[include=x]c" the start tag is at one-based 3 and "]" at
                        ' 13. Then i = 2 and the length is 13 - 2 - 1 + 1 = 11, which selects
                        ' exactly "[include=x]" (zero-based 2 to 12).
                        TB.Select(i, EndPos - i - 1 + CompatStd.Len(EndTag))
                        TB.SelectionColor = Colour
                    End If
                End If
            Loop Until StartPos = 0

            ' Clears the last highlight selection and leaves the caret at the start of the text.
            TB.Select(0, 0)
            cDelay.RegularDoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' The four spacing handlers follow the same order: save the choice, refresh the menu checks,
    ''' then rewrite the RTF, which picks its value from EditorLineSpacing.
    ''' </summary>
    Private Sub SingleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SingleToolStripMenuItem.Click
        Try
            cSettings.sSet("EditorLineSpacing", LineSpacing.SingleSpace)
            UpdateLineSpacingMenu()
            SetLineSpacingInRTF()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub tsbOnePointFiveSpacing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOnePointFiveSpacing.Click
        Try
            cSettings.sSet("EditorLineSpacing", LineSpacing.OnePointFiveSpacing)
            UpdateLineSpacingMenu()
            SetLineSpacingInRTF()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub tsbOnePointTwoSpacing_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOnePointTwoSpacing.Click
        Try
            cSettings.sSet("EditorLineSpacing", LineSpacing.OnePointTwoSpacing)
            UpdateLineSpacingMenu()
            SetLineSpacingInRTF()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub DoubleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DoubleToolStripMenuItem.Click
        Try
            cSettings.sSet("EditorLineSpacing", LineSpacing.DoubleSpacing)
            UpdateLineSpacingMenu()
            SetLineSpacingInRTF()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub SetLineSpacingInRTF()
        Dim rxSpacing As Regex

        Try
            BeforeChanges()

            ' Matches \sl with digits only when another control word follows straight after the
            ' backslash. A form such as "\sl240 " followed by a space is not changed, and
            ' paragraphs with no \sl word keep their spacing.
            rxSpacing = New Regex("\\sl[0-9]+\\")
            ' RTF \sl values are in twentieths of a point. 240 is the base, 480 is twice it, 360
            ' is 1.5 times it and 300 is 1.25 times it.
            Select Case EditorLineSpacing
                Case LineSpacing.SingleSpace
                    '\sl240\
                    txtMain.Rtf = rxSpacing.Replace(txtMain.Rtf, "\sl240\")
                Case LineSpacing.DoubleSpacing
                    '\sl480\
                    txtMain.Rtf = rxSpacing.Replace(txtMain.Rtf, "\sl480\")
                Case LineSpacing.OnePointFiveSpacing
                    '\sl360\
                    txtMain.Rtf = rxSpacing.Replace(txtMain.Rtf, "\sl360\")
                Case LineSpacing.OnePointTwoSpacing
                    '\sl300\
                    txtMain.Rtf = rxSpacing.Replace(txtMain.Rtf, "\sl300\")
            End Select
            ' Reassigning Rtf reloads the whole document, so this runs between BeforeChanges and
            ' AfterChanges(True).
            AfterChanges(True)
        Catch ex As Exception
            ' Don't log
        End Try
    End Sub

    Private Sub AddCharsEtcToCustomDict()
        Try
            ' Each helper has its own Try, so a failure while adding one name list does not stop
            ' the other two.
            AddCharsToCustomDictionary()
            AddItemsToCustomDictionary()
            AddLocationsToCustomDictionary()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AddCharsToCustomDictionary()
        Dim word As String

        Try
            ' Every character name in the project goes into the custom dictionary, so the spell
            ' checker stops flagging them. The two helpers below do the same for items and
            ' locations.
            For Each word In LibYW7.modGetNames.AllCharNames(cProject)
                cSpell.AddWordToCustomDict(word, False)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AddItemsToCustomDictionary()
        Dim word As String

        Try
            For Each word In LibYW7.modGetNames.AllItemNames(cProject)
                cSpell.AddWordToCustomDict(word, False)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub AddLocationsToCustomDictionary()
        Dim word As String

        Try
            For Each word In LibYW7.modGetNames.AllLocationNames(cProject)
                cSpell.AddWordToCustomDict(word, False)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ReloadTheDictionaryFilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReloadTheDictionaryFilesToolStripMenuItem.Click
        ' Project names are added again only when the dictionary loads successfully.
        If cSpell.InitDict(DATAPATH) Then
            AddCharsEtcToCustomDict()
        End If
    End Sub

    ''' <summary>
    ''' Runs when cProject raises Progress. Invoke runs UpdateStatus on the form's UI thread. Invoke
    ''' needs a window handle, so the check skips calls made before the handle exists, and any other
    ''' error while the form is changing state is ignored.
    ''' </summary>
    Private Sub cSceneBackups_Progress(ByVal Message As String) Handles cProject.Progress
        Try
            If Not IsHandleCreated Then Exit Sub
            Invoke(Sub() UpdateStatus(Message))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateStatus(ByVal Message As String)
        tssStatus.Text = Message
    End Sub

    Private Sub StartBackupTimer()
        ' The interval is in milliseconds, and it is set again on each start.
        TimerBackup.Interval = 60000 'backup every 60 seconds
        TimerBackup.Start()
    End Sub

    Private Sub StopBackupTimer()
        TimerBackup.Stop()
    End Sub

    Private Sub ParagraphSpacingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ParagraphSpacingToolStripMenuItem.Click
        Dim sTemp As String

        Try
            ' Cancel or an empty entry returns "", which leaves everything as it is.
            sTemp = InputBox("Enter the paragraph spacing (0-200)", "", CStr(CurrentParaSpacing))
            If sTemp <> "" Then
                ' The string is compared with numbers through implicit conversion. Non-numeric
                ' input throws and is logged. Values outside 0-200, such as "250", are ignored
                ' silently. "12.5" passes the check, and CInt rounds it to 12 (banker's rounding).
                If (sTemp >= 0) And (sTemp <= 200) Then
                    CurrentParaSpacing = CInt(sTemp)
                    cSettings.sSet("EditorParaSpacing", CurrentParaSpacing)

                    ' The new value is applied to the open editor right away as well as saved for
                    ' later.
                    SetParaSpacing(txtMain)

                    'Flag the change
                    RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub LineSpacingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LineSpacingToolStripMenuItem.Click

    End Sub

    Private Sub DisplayTextRighttoleftToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DisplayTextRighttoleftToolStripMenuItem.Click
        ' The flag lives in the project's fields, not in cSettings, so the direction setting goes
        ' with the project.
        cProject.cFields.Bool("RightToLeft") = Not cProject.cFields.Bool("RightToLeft")

        DisplayTextRighttoleftToolStripMenuItem.Checked = cProject.cFields.Bool("RightToLeft")

        'Report back so that the MDI form can update other open windows
        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
        ' The other windows are notified first, then this window's direction is applied.
        ApplyTextDirection()
    End Sub

    Private Sub ApplyTextDirection()
        If cProject.cFields.Bool("RightToLeft") Then
            ' The form-wide direction is set through cTextDirection, and txtMain is set on its own
            ' as well.
            cTextDirection.SetTextDirection(Me, RightToLeft.Yes)
            txtMain.RightToLeft = RightToLeft.Yes
        Else
            cTextDirection.SetTextDirection(Me, RightToLeft.No)
            txtMain.RightToLeft = RightToLeft.No
        End If
    End Sub


    Private Sub ConfigurePronunciationsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConfigurePronunciationsToolStripMenuItem.Click
        Dim frm As New frmLex(cDict, DATAPATH, "YW7Pron.txt")
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reverses the markup view. The edited markup text replaces the whole of txtMain, and the
    ''' caret goes to the markup box's caret offset. If conversion throws, only the message is shown
    ''' and txtMain keeps its content.
    ''' </summary>
    Private Sub cmdStore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStore.Click
        'Store the markup text if properly formed

        Try
            Dim result As String

            result = rtbMarkup.Text
            result = cRTF.MarkupToRTF(result, DefaultEditorFont, False)
            txtMain.Rtf = result
            txtMain.Select(rtbMarkup.SelectionStart, 0)
            rtbMarkup.Text = ""

            TabControlMain.SelectedTab = TabContent
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmEditor_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        RestrictDescSize()
    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitterDesc.SplitterMoved
        RestrictDescSize()
    End Sub

    Private Sub RestrictDescSize()
        ' Caps the description panel at half the content tab's height. Example: a 600-pixel tab
        ' gives 300. For an odd height such as 601, the Double 300.5 is rounded on assignment to
        ' 300.
        If PanelDescMain.Height > TabContent.Height / 2 Then
            PanelDescMain.Height = TabContent.Height / 2
        End If
    End Sub

    Private Sub RealtimeSpellCheckingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RealtimeSpellCheckingToolStripMenuItem.Click
        ' The new state is the opposite of the menu's current check mark. UpdateCheckedMenus then
        ' brings the check in line with RealtimeSpelling.
        If RealtimeSpellCheckingToolStripMenuItem.Checked Then
            cSettings.sSet("RealtimeSpelling", False)
            RealtimeSpelling = False
        Else
            cSettings.sSet("RealtimeSpelling", True)
            RealtimeSpelling = True
        End If

        UpdateCheckedMenus()

        'Report back so that the MDI form can update other open windows
        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
    End Sub

    Private Sub txtMain_VScroll(ByVal sender As Object, ByVal e As EventArgs) Handles txtMain.VScroll
        'Signals the next timer tick to call scrolled event

        Scrolled = True
    End Sub

    Private Sub txtMain_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMain.SelectionChanged
        ' Only sets a flag here. The work tied to the caret moving is done elsewhere.
        CursorMoved = True
    End Sub

    Private Sub txtMain_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtMain.MouseWheel
        'If scrolling with the wheel, the VScroll event is not raised
        'Handle it here
        CursorMoved = True
    End Sub

    Private Sub txtMain_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtMain.MouseDown
    End Sub

    Private Sub txtMain_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtMain.MouseUp
    End Sub

    Private Sub MainMenu1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked
    End Sub

    Private Sub txtMain_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtMain.LostFocus
        ' With realtime spelling on, leaving the editor triggers a spell check.
        If RealtimeSpelling Then SpellCheck(True)
    End Sub

    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub SpecialKeywordshelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SpecialKeywordshelpToolStripMenuItem.Click
        ' Three separate message boxes are shown one after another, each passed through cLang for
        ' translation.
        cLang.TransMsgBox("Enter the special keyword [SceneTitle] in your scene, and it will be replaced with the title of the scene on export." & vbCrLf & "If you type the keyword [VP], it will be replaced with the name of the viewpoint character.")
        cLang.TransMsgBox("[AuthorName] will insert the author's name as defined on the Project Settings screen, and [AuthorBio] will do the same for the author's biography.")
        cLang.TransMsgBox("[ProjectTitle] will insert the book title and [ProjectDesc] will insert the description.")
    End Sub

    Private Sub ctxCopyObjects_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxCopyObjects.Click
        '----------------------------------------
        'Copy selected items to the Windows Clipboard
        '----------------------------------------
        Dim lv As LibSpacejockControls.CustomControls.SJList
        Dim IDs As New clsCollection(Of Integer)
        Dim itm As LibSpacejockControls.CustomControls.clsRow

        ' The record type comes from the list the context menu was opened on. The "used" and "all"
        ' lists of one kind share a type.
        lv = WhichSJListClicked(sender)
        For Each itm In lv.SelectedItems
            ' Each row's Name holds the record ID as text, and it is converted to an Integer for
            ' the package.
            IDs.Add(CInt(itm.Name.ToString()), "", Nothing, Nothing)
        Next
        ' With no selected rows, or a list that matches none of the six, the clipboard is left as
        ' it is.
        If IDs.Count > 0 Then
            If lv.Equals(ListCharUsed) Or lv.Equals(ListCharAll) Then
                Clipboard.SetText(LibYW7.modPackage.Copy(cProject, eRecord.character, IDs))
            ElseIf lv.Equals(ListItemsUsed) Or lv.Equals(ListItemsAll) Then
                Clipboard.SetText(LibYW7.modPackage.Copy(cProject, eRecord.item, IDs))
            ElseIf lv.Equals(ListLocUsed) Or lv.Equals(ListLocAll) Then
                Clipboard.SetText(LibYW7.modPackage.Copy(cProject, eRecord.location, IDs))
            End If
        End If
    End Sub

    Private Sub ctxPasteObjects_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxPasteObjects.Click
        '----------------------------------------
        'Paste clipboard items into this project
        '----------------------------------------

        Dim lv As LibSpacejockControls.CustomControls.SJList
        Dim sText As String
        Dim sType As String
        Dim err As Boolean

        lv = WhichSJListClicked(sender)

        If Clipboard.ContainsText Then
            sText = Clipboard.GetText()
            ' sType is only used to word the messages below. The paste itself is chosen by the
            ' target list.
            sType = LibYW7.modPaste.GetPasteType(cProject, sText)

            If lv.Equals(ListCharUsed) Or lv.Equals(ListCharAll) Then
                ' Paste returns False when the clipboard data cannot go into this record type, for
                ' example items pasted onto a character list.
                If Not LibYW7.modPaste.Paste(cProject, eRecord.character, sText) Then
                    err = True
                End If
            ElseIf lv.Equals(ListItemsUsed) Or lv.Equals(ListItemsAll) Then
                If Not LibYW7.modPaste.Paste(cProject, eRecord.item, sText) Then
                    err = True
                End If
            ElseIf lv.Equals(ListLocUsed) Or lv.Equals(ListLocAll) Then
                If Not LibYW7.modPaste.Paste(cProject, eRecord.location, sText) Then
                    err = True
                End If
            End If
            If err Then
                MsgBox("Unable to paste '" & sType & "' data here. Please check you are matching the data to the destination. (E.g. paste characters to a character list.)")
            Else
                'NB modPaste handles the copy
                MsgBox(cText.SentenceCase(sType) & "(s) from the clipboard have been pasted into your project")
            End If
        Else
            MsgBox("The clipboard is empty")
        End If
    End Sub

    Private Sub ChooseDictionariesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChooseDictionariesToolStripMenuItem.Click
        ShowEditorSettings(EditorSettingsTab.Dictionaries)
    End Sub

    Private Sub tsbPrevError_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrevError.Click
        ' If no error is found above the caret, the caret moves to the end of the text. Then, if
        ' Ctrl is held, ClickedPrev runs; otherwise the search is repeated from the end, wrapping
        ' round.
        If Not FindError(SJFind.SearchDirection.Up) Then
            txtMain.SelectionStart = txtMain.TextLength

            If modMy.MyComputer.Keyboard.CtrlKeyDown Then
                ClickedPrev()
            Else
                FindError(SJFind.SearchDirection.Up)
            End If
        End If
    End Sub

    Private Sub tsbNextError_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbNextError.Click
        ' Mirror of the previous-error handler: the search wraps to the start of the text, or
        ' calls ClickedNext when Ctrl is held.
        If Not FindError(SJFind.SearchDirection.Down) Then
            txtMain.SelectionStart = 0

            If modMy.MyComputer.Keyboard.CtrlKeyDown Then
                ClickedNext()
            Else
                FindError(SJFind.SearchDirection.Down)
            End If
        End If
    End Sub
End Class
