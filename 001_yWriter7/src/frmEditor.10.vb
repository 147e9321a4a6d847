' Handles the editor form's menu and toolbar commands: recolouring character, location and item
' text, the paragraph indent, normal and full-screen layouts with optional margin panels, reading
' aloud, the scene date and time pickers, and text highlighting. Text rewrites are bracketed by
' BeforeChanges and AfterChanges(True), which share the ChangeStack and SuppressSnapshot stacks,
' while highlight edits push onto SceneDirty. Setting toggles write the flipped value to
' cSettings, then re-read it so the checkmarks and flags match, and raise EditorDidSomething with
' an EditorChangedSettingsEvent. The Talking flag ties StartTalking, StopTalking and
' SpeechEngine_SpeakCompleted together and decides which read-aloud button is shown.
Option Strict Off
Option Explicit On


Imports LibSpacejock.cColours.modColours
Imports LibSpacejock.Compat
Imports LibSpacejock.modMarkupRoutines
Imports LibSpacejock.modResetColours
Imports LibSpacejockWin.cDelay
Imports LibSpacejockWin.modMy
Imports LibSpacejockWin.SJSpeech
Imports LibSpacejockWin.SJSpeech.modAvailable
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7.modFormatting
Imports yWriter7.modEditorSubs
Imports yWriter7.modVariables


Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' ChangeStack works as a nesting count: each call pops one entry, and only when it is empty
    ''' are RestorePos and ResumeLayout run. With two entries and Force False, the first call leaves
    ''' one and restores nothing, and the second call restores. Force clears the stack first, so the
    ''' restore always happens. One SuppressSnapshot entry is popped per call, and every exception
    ''' is swallowed.
    ''' </summary>
    Private Sub AfterChanges(ByVal Force As Boolean)
        Try
            If Force Then ChangeStack.Clear()
            If ChangeStack.Count > 0 Then ChangeStack.Pop()
            If ChangeStack.Count = 0 Then
                RestorePos()
                txtMain.ResumeLayout()
            End If

            'take one from the snapshot stack as well
            If SuppressSnapshot.Count > 0 Then SuppressSnapshot.Pop()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passes the whole current RTF and the theme's Characters colour to ResetSpecificTextColour
    ''' and replaces txtMain.Rtf with the result. PickTheme is raised only when that succeeds,
    ''' because an exception jumps straight to the empty Catch.
    ''' </summary>
    Private Sub SetCharacterHighlightToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetCharacterHighlightToolStripMenuItem.Click
        Try
            BeforeChanges()

            txtMain.Rtf = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Characters))

            ' Force is True, so layout resumes even if earlier BeforeChanges calls were never
            ' matched.
            AfterChanges(True)
            RaiseEvent PickTheme()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the character handler, using the theme's Locations colour.
    ''' </summary>
    Private Sub SetLocationsColourToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetLocationsColourToolStripMenuItem.Click
        Try
            BeforeChanges()
            txtMain.Rtf = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Locations))
            AfterChanges(True)
            RaiseEvent PickTheme()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the character handler, using the theme's Items colour.
    ''' </summary>
    Private Sub SetItemsColourToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetItemsColourToolStripMenuItem.Click
        Try
            BeforeChanges()
            txtMain.Rtf = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Items))
            AfterChanges(True)
            RaiseEvent PickTheme()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetParagraphIndentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetParagraphIndentToolStripMenuItem.Click
        Try
            ' InputBox returns an empty string on Cancel or empty input, so nothing changes in
            ' that case.
            Dim s As String = InputBox("Enter the indent (0-50)", "", CStr(CurrentIndent))
            If Not s = "" Then
                ' Non-numeric input makes CDbl throw, and that is logged. CInt then rounds to
                ' even, so 2.5 becomes 2 and 3.5 becomes 4, which always stays inside 0 to 50.
                If CDbl(s) >= 0 And CDbl(s) <= 50 Then
                    CurrentIndent = CInt(s)
                    cSettings.sSet("EditorIndent", CurrentIndent)
                    ' The indent is applied to a copy of the RTF in TBHidden, then
                    ' CopyTextBoxToMain moves the result back into txtMain.
                    TBHidden.Rtf = txtMain.Rtf
                    SetIndent(TBHidden)
                    CopyTextBoxToMain(TBHidden)

                    RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
                End If

            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' If the speech check reports no runtime, the read-aloud button stays visible but disabled
    ''' with an explanatory tooltip. If the check throws, both speech buttons are hidden instead.
    ''' </summary>
    Private Sub frmEditor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try

            If Not SpeechAvailable() Then
                tsbReadAloud.Enabled = False
                tsbReadAloud.ToolTipText = "Speech runtimes not found"
                tsbSetupSpeech.Visible = False
            End If

        Catch ex As Exception
            tsbReadAloud.Visible = False
            tsbSetupSpeech.Visible = False
            tsbSetupSpeech.Visible = False
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        ' Placed after the Try, so the list setup runs whether or not the speech check failed.
        SetupLists()

    End Sub


    ''' <summary>
    ''' Sets up six list views, a scene-contains list and an all list for each of items, locations
    ''' and characters, always passing False.
    ''' </summary>
    Private Sub SetupLists()
        'used as templates from which to clone the listview
        modSetupLists.SetupSceneContainsItemsList(ListItemsUsed, False)
        modSetupLists.SetupSceneContainsLocList(ListLocUsed, False)
        modSetupLists.SetupSceneContainsCharList(ListCharUsed, False)
        modSetupLists.SetupAllItemsList(ListItemsAll, False)
        modSetupLists.SetupAllLocList(ListLocAll, False)
        modSetupLists.SetupAllCharList(ListCharAll, False)
    End Sub
    Private Sub UseRightctrlForDBCSEntryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UseRightctrlForDBCSEntryToolStripMenuItem.Click
        ' The menu item's Checked state is read before it changes, so the stored setting becomes
        ' its opposite. SetControlKeyUsage then sets the checkmark again from the setting.
        If UseRightctrlForDBCSEntryToolStripMenuItem.Checked = True Then
            cSettings.sSet("UseRightctrlForDBCSEntry", False)
        Else
            cSettings.sSet("UseRightctrlForDBCSEntry", True)
        End If

        SetControlKeyUsage()

        RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
    End Sub

    Private Sub SetControlKeyUsage()
        ' The flag is inverted: when the setting is True, UseRightControl is False, and when it is
        ' absent or False, UseRightControl is True.
        If cSettings.sGet("UseRightctrlForDBCSEntry", False) Then
            UseRightctrlForDBCSEntryToolStripMenuItem.Checked = True
            UseRightControl = False
        Else
            UseRightctrlForDBCSEntryToolStripMenuItem.Checked = False
            UseRightControl = True
        End If
    End Sub

    Private Sub MaximiseMinimiseTextEditorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FullScreenEditorToolStripMenu.Click
        ' Which way to go depends on this item's Checked state when it is tested: checked returns
        ' to the normal window, otherwise the plain maximised mode is entered.
        ResetFullScreenCheckmarks(eWindowStyle.Maximised)
        If FullScreenEditorToolStripMenu.Checked Then
            ' normal window
            NormalEditorWindow()
            FullScreenEditorToolStripMenu.Checked = False
        Else
            FullScreenEditor(eWindowStyle.Maximised)
            FullScreenEditorToolStripMenu.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the menu, panels, border and status strip, moves txtMain back into TabContent to
    ''' fill it, and turns the lookup menus on again. SuspendLayout and ResumeLayout sit outside the
    ''' Try, so layout resumes even after a logged error, and DoEvents then processes pending
    ''' messages.
    ''' </summary>
    Private Sub NormalEditorWindow()
        SuspendLayout()

        Try
            ' Has its own Try, so a failure to set AllowTransparency does not skip the rest of the
            ' restore.
            Try
                AllowTransparency = False
            Catch ex As Exception
            End Try

            ResetFullScreenCheckmarks(eWindowStyle.None)
            HideFullScreenMargins()
            BackColor = System.Drawing.SystemColors.Control
            MainMenu1.Visible = True
            Panel2.Visible = True
            TableChapterSceneSelect.Visible = True
            StatusStrip1.Visible = True

            FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            WindowState = System.Windows.Forms.FormWindowState.Normal
            txtMain.Parent = Me.TabContent
            txtMain.Dock = DockStyle.Fill
            txtMain.BringToFront()

            SetupDescTab()

            ' Setting None and then Fill makes the Dock property really change, so txtDesc is laid
            ' out again even if it was already Fill.
            txtDesc.Dock = DockStyle.None
            txtDesc.Dock = DockStyle.Fill

            ctxThesLookup.Enabled = True
            ctxDictLookup.Enabled = True

            TopMost = False

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        ResumeLayout()
        DoEvents()

    End Sub

    ''' <summary>
    ''' Hides the form chrome and places txtMain, and txtDesc at the bottom when WithDescription is
    ''' set, directly on the form. Only the two eWindowStyle cases below change the window state.
    ''' Any other value only hides the chrome.
    ''' </summary>
    Private Sub FullScreenEditor(ByVal eStyle As eWindowStyle)
        SuspendLayout()

        Try
            MainMenu1.Visible = False
            TableChapterSceneSelect.Visible = False
            Panel2.Visible = False
            StatusStrip1.Visible = False
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            If WithDescription Then
                txtDesc.Parent = Me
                txtDesc.Dock = DockStyle.Bottom
                txtDesc.BringToFront()
            End If

            txtMain.Parent = Me
            txtMain.Dock = DockStyle.Fill
            Select Case eStyle
                Case eWindowStyle.Maximised
                    WindowState = System.Windows.Forms.FormWindowState.Maximized
                    HideFullScreenMargins()
                    TopMost = True
                Case eWindowStyle.MaximisedWithMargins
                    WindowState = System.Windows.Forms.FormWindowState.Maximized

                    ' Margin sizes come from the form size read after WindowState is set. A 1200
                    ' by 900 form gives left and right margins 300 wide and top and bottom margins
                    ' 60 high.
                    MALeft.Parent = Me
                    MALeft.Dock = DockStyle.Left
                    MALeft.Width = CInt(Width / 4)
                    MALeft.BringToFront()
                    MALeft.ContextMenuStrip = ctxRC

                    MARight.Parent = Me
                    MARight.Dock = DockStyle.Right
                    MARight.Width = CInt(Width / 4)
                    MARight.BringToFront()
                    MARight.ContextMenuStrip = ctxRC

                    MATop.Parent = Me
                    MATop.Dock = DockStyle.Top
                    MATop.Height = CInt(Height / 15)
                    MATop.BringToFront()
                    MATop.ContextMenuStrip = ctxRC

                    MABottom.Parent = Me
                    MABottom.Dock = DockStyle.Bottom
                    MABottom.Height = CInt(Height / 15)
                    MABottom.BringToFront()
                    MABottom.ContextMenuStrip = ctxRC

                    SetMarginBackcolor()
                    MALeft.Visible = True
                    MARight.Visible = True
                    MATop.Visible = True
                    MABottom.Visible = True

                    BackColor = System.Drawing.SystemColors.Control
                    TopMost = True
            End Select
            ' The lookup menus stay off in full screen. Only NormalEditorWindow turns them back
            ' on.
            ctxThesLookup.Enabled = False
            ctxDictLookup.Enabled = False

            ' WinForms docks controls from the back of the z-order to the front, so bringing
            ' txtMain to the front last lets its Fill take only the space left inside the margins.
            txtMain.BringToFront()

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
        ResumeLayout()
        DoEvents()

    End Sub
    Private Sub HideFontBarToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HideFontBarToolStripMenuItem1.Click
        ' Same toggle pattern as the key setting: store the opposite of the current checkmark,
        ' then ReadFontBarSetting applies it.
        If HideFontBarToolStripMenuItem1.Checked = True Then
            cSettings.sSet("HideFontBar", False)
        Else
            cSettings.sSet("HideFontBar", True)
        End If

        ReadFontBarSetting()
        RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
    End Sub
    Private Sub FullScreenEditorWithMarginsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FullScreenEditorWithMarginsToolStripMenuItem.Click
        ' Mirrors the plain full-screen toggle, but uses the margin mode and its own menu item.
        ResetFullScreenCheckmarks(eWindowStyle.MaximisedWithMargins)
        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Then
            ' normal window
            NormalEditorWindow()
            FullScreenEditorWithMarginsToolStripMenuItem.Checked = False
        Else
            FullScreenEditor(eWindowStyle.MaximisedWithMargins)
            FullScreenEditorWithMarginsToolStripMenuItem.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Only hides the four panels. Any exception is ignored.
    ''' </summary>
    Private Sub HideFullScreenMargins()
        Try
            MATop.Visible = False
            MABottom.Visible = False
            MALeft.Visible = False
            MARight.Visible = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetMarginBackcolor()
        Try
            Dim clrMargin As System.Drawing.Color
            ' All four margins share one colour, taken from the editor background passed through
            ' DimOrBrighten with 20.
            clrMargin = DimOrBrighten(cTheme.Colour(ColourNames.EditorBG), 20)
            MALeft.BackColor = clrMargin
            MARight.BackColor = clrMargin
            MATop.BackColor = clrMargin
            MABottom.BackColor = clrMargin
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtCharDesc_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCharDesc.TextChanged

    End Sub
    Private Sub ManualToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ManualToolStripMenuItem.Click
        Try
            ' Errors here go to LogAndShow rather than only to the log.
            cHelp.ShowHelp()
        Catch ex As Exception
            LogAndShow(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub
    ''' <summary>
    ''' The Talking flag alone decides whether this click starts or stops reading.
    ''' </summary>
    Private Sub tsbReadAloud_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbReadAloud.Click
        Try
            If Talking Then
                StopTalking()
            Else
                StartTalking()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub
    Private Sub StartTalking()
        If Not SpeechAvailable() Then Exit Sub
        If Talking Then Exit Sub

        Dim lText As String
        Try

            ' With no selection, reading runs from the caret to the end. For "Hello world" with
            ' the caret at 6, it reads "world". A caret at the very end gives an empty string.
            If txtMain.SelectedText <> "" Then
                lText = txtMain.SelectedText
            Else
                lText = txtMain.Text.Substring(txtMain.SelectionStart)
            End If

            ' Raw code is stripped, and the dictionary's pronunciation replacements are applied,
            ' before the text reaches the engine.
            lText = LibYW7.modFormatting.RemoveRawCode(lText, True)
            lText = cDict.SetPronunciation(lText)

            ' Settings are reloaded before every start, so changes made in the speech dialog take
            ' effect.
            CType(SpeechEngine, clsTalker).ReadSettings()

            CType(SpeechEngine, clsTalker).StoreTextFileAndSetVoice(lText)
            CType(SpeechEngine, clsTalker).Start()
            Talking = True
            tsbReadAloud.Visible = False
            tsbStopReading.Visible = True
            ' Success leaves here, so the warning below is logged only when something in the Try
            ' threw.
            Exit Sub

        Catch ex As Exception
        End Try

        cLog.AddWarning("Speech engine not initialised. Requires .Net Framework 3.0 or above.", System.Reflection.MethodInfo.GetCurrentMethod)

    End Sub
    ''' <summary>
    ''' The buttons and Talking are reset even when StopSpeaking throws. The null-conditional call
    ''' skips StopSpeaking when SpeechEngine is Nothing.
    ''' </summary>
    Private Sub StopTalking()
        If Not SpeechAvailable() Then Exit Sub
        If Talking = False Then Exit Sub
        Try

            CType(SpeechEngine, clsTalker)?.StopSpeaking()

        Catch ex As Exception
            cLog.AddWarning("Speech engine not initialised. Requires .Net Framework 4.7.2 or above.", System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        tsbReadAloud.Visible = True
        tsbStopReading.Visible = False
        Talking = False
    End Sub


    Private Sub tsbStopReading_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbStopReading.Click
        StopTalking()
    End Sub
    Private Sub tsbSetupSpeech_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSetupSpeech.Click
        If Not SpeechAvailable() Then Exit Sub
        Try
            ' Speech is stopped before the dialog opens, and settings are reloaded only when the
            ' dialog returns OK.
            CType(SpeechEngine, clsTalker).StopSpeaking()
            Dim f As New LibSpacejockWin.frmSpeechConfig

            If f.ShowDialog() = DialogResult.OK Then
                CType(SpeechEngine, clsTalker).ReadSettings()
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the same buttons and flag as StopTalking, without calling the engine.
    ''' </summary>
    Private Sub SpeechEngine_SpeakCompleted()
        If Not SpeechAvailable() Then Exit Sub
        tsbReadAloud.Visible = True
        tsbStopReading.Visible = False
        Talking = False
    End Sub
    Private Sub cmdSwitchDateMode1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSwitchDateMode1.Click
        ' Besides switching frames, this stores which mode the date entry should default to.
        ShowSpecificDateFrame()
        cSettings.sSet("DefaultToSpecificDate", True)
    End Sub
    ''' <summary>
    ''' Both frame switchers move fraSpecificDateTime onto fraDHM's position, so the two frames
    ''' share one spot and only one is visible.
    ''' </summary>
    Private Sub ShowDHMFrame()
        fraSpecificDateTime.Left = fraDHM.Left
        fraSpecificDateTime.Top = fraDHM.Top
        fraDHM.Visible = True
        fraSpecificDateTime.Visible = False
    End Sub

    Private Sub cmdSwitchDateMode2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSwitchDateMode2.Click
        ShowDHMFrame()
        cSettings.sSet("DefaultToSpecificDate", False)
    End Sub

    Private Sub ShowSpecificDateFrame()
        fraSpecificDateTime.Left = fraDHM.Left
        fraSpecificDateTime.Top = fraDHM.Top
        fraDHM.Visible = False
        fraSpecificDateTime.Visible = True
    End Sub

    Private Sub lblSpecificDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSpecificDate.Click
        Try
            Dim lddate As Date
            Dim DefaultDate As Date = cProject.MRUSpecificDate
            ' An unset remembered date (Date.MinValue) falls back to the current date and time.
            If DefaultDate = Date.MinValue Then DefaultDate = [Now]
            lddate = cGetDate.GetDate("Date of scene", DefaultDate)
            ' A result equal to DateTime.FromOADate(0) is treated as no choice, and the label
            ' stays unchanged.
            If lddate <> DateTime.FromOADate(0) Then
                lblSpecificDate.Text = CStr(lddate.Date)
                ' The remembered date is parsed back from the label text, so it holds the date
                ' part exactly as shown.
                cProject.MRUSpecificDate = DateValue(lblSpecificDate.Text)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub lblSpecificTime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSpecificTime.Click
        Try
            Dim lttime As Date
            Dim DefaultTime As Date = cProject.MRUSpecificTime
            ' A remembered time at exactly midnight counts as unset and falls back to the current
            ' time.
            If DefaultTime.Hour = 0 And DefaultTime.Minute = 0 Then

                DefaultTime = [Now]

            End If

            lttime = cGetTime.GetTime(DefaultTime, False, "")
            If lttime <> DateTime.FromOADate(0) Then

                ' The 24-hour "HH:mm" format drops the seconds. A picked time of 14:05:30 shows as
                ' "14:05", and TimeValue stores 14:05.
                lblSpecificTime.Text = Format(lttime, "HH:mm")
                cProject.MRUSpecificTime = TimeValue(lblSpecificTime.Text)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try


    End Sub

    Private Sub ClearImageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearImageToolStripMenuItem.Click
        ' Clears both the stored image path and the shown picture.
        txtImageFile.Text = ""
        Image2.Image = Nothing
    End Sub
    Private Sub AllowTABInEditorWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AllowTABInEditorWindowToolStripMenuItem.Click
        Try

            ' Same toggle pattern: the flag becomes the opposite of the checkmark, is saved, and
            ' ReadAllowTabsSetting re-applies it.
            If AllowTABInEditorWindowToolStripMenuItem.Checked Then
                AllowTabsInEditor = False
            Else
                AllowTabsInEditor = True
            End If
            cSettings.sSet("AllowTabsInEditor", AllowTabsInEditor)
            ReadAllowTabsSetting()
            RaiseEvent EditorDidSomething(New modEditorSubs.EditorChangedSettingsEvent(LocalScID))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub
    Private Sub ClearSelectedHighlightToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearSelectedHighlightToolStripMenuItem.Click
        ClearSelectedHighlight()
    End Sub

    Private Sub HighlightClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Each colour item's Tag holds an ARGB integer, and its name carries the index, so
            ' "colour_3" gives index 3. A missing or bad Tag or name is silently ignored.
            Dim tsmi As ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
            Dim newcolour As Color = Color.FromArgb(CInt(tsmi.Tag))
            Dim highlightnum As String = tsmi.Name
            highlightnum = Replace(highlightnum, "colour_", "")
            ApplyHighlight(newcolour, CInt(highlightnum))
        Catch
        End Try
    End Sub

    Private Sub ApplyHighlight(ByVal ColourIndex As Integer)
        Try
            ' ColourIndex is 1-based, so index 1 reads the first drop-down item. Afterwards the
            ' selection collapses to its end, and typing continues without the highlight
            ' selection.
            Dim newcolour As Color = Color.FromArgb(CInt(tsmHighlight.DropDownItems(ColourIndex - 1).Tag))
            ApplyHighlight(newcolour, ColourIndex)
            txtMain.Select(txtMain.SelectionStart + txtMain.SelectionLength, 0)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ApplyHighlight(ByVal HLColour As Color, ByVal ColourIndex As Integer)
        Try

            ' The back colour is always set. In plain-text mode the selection is also wrapped in
            ' markup, so index 2 and "cat" become "[h2]cat[/h2]", which TidyMarkupTagFormatting
            ' then adjusts. SceneDirty is pushed only when no exception occurs.
            txtMain.SelectionBackColor = HLColour
            If cProject.PlainTextMode = True Then
                Dim prefix As String = "[h" & CStr(ColourIndex) & "]"
                Dim suffix As String = "[/h" & CStr(ColourIndex) & "]"
                Dim s As String
                s = prefix & txtMain.SelectedText & suffix
                s = TidyMarkupTagFormatting(cRTF, s, suffix)

                txtMain.SelectedText = s
            End If
            SceneDirty.Push(True)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub ClearSelectedHighlightToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearSelectedHighlightToolStripMenuItem1.Click
        ClearSelectedHighlight()
    End Sub
    Private Sub ClearSelectedHighlight()
        Try
            ' In RTF mode the \highlightN control words are removed from the selected RTF. The
            ' pattern with the trailing space runs first, so the delimiter goes with its control
            ' word and does not stay behind as a stray space. "\highlight3 word" becomes "word".
            If cProject.PlainTextMode = False Then
                Dim tmp As String
                tmp = txtMain.SelectedRtf

                'RTF highlight codes are '\highlight<number>' and may not have a blank after them
                tmp = System.Text.RegularExpressions.Regex.Replace(tmp, "\\highlight\d+ ", "")

                ' and they may be at the very end
                tmp = System.Text.RegularExpressions.Regex.Replace(tmp, "\\highlight\d+", "")

                txtMain.SelectedRtf = tmp
                ' and then for good measure
                txtMain.SelectionBackColor = txtMain.BackColor
            Else
                ' In plain-text mode the highlight markup is stripped from the selected text
                ' instead.
                txtMain.SelectedText = StripMarkupHighlighting(cRTF, txtMain.SelectedText)
            End If
            SceneDirty.Push(True)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Private Sub mnuSpellMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpellMenu.Click

    End Sub
    Private Sub mnuSpellMenu_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpellMenu.DropDownOpening

        ' Which spelling items appear depends only on whether a dictionary is available when the
        ' menu opens.
        If cSpell.DictAvailable Then
            mnuClear.Visible = True
            mnuSpellingOn.Visible = True
            mnuCheckNow.Visible = True
            RealtimeSpellCheckingToolStripMenuItem.Visible = True
        Else
            mnuSpellingOn.Visible = False
            mnuClear.Visible = False
            mnuCheckNow.Visible = False

            mnuInstallDictionary.Visible = True
            RealtimeSpellCheckingToolStripMenuItem.Visible = False
        End If


    End Sub

    Private Sub mnuEdit_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.DropDownOpening

        ' Menu states are set fresh on each opening: Paste only when the clipboard holds text,
        ' Copy only with a non-empty selection, and Undo and Redo from txtMain's own state.
        If Not MyComputer.Clipboard.ContainsText Then
            mnuBarPaste.Enabled = False
        Else
            mnuBarPaste.Enabled = True
        End If

        If txtMain.SelectionLength = 0 Then
            mnuBarCopy.Enabled = False
        Else
            mnuBarCopy.Enabled = True
        End If

        If txtMain.CanUndo Then
            UndoCtrlZToolStripMenuItem.Enabled = True
        Else
            UndoCtrlZToolStripMenuItem.Enabled = False
        End If

        If txtMain.CanRedo Then
            RedoCtrlYToolStripMenuItem.Enabled = True
        Else
            RedoCtrlYToolStripMenuItem.Enabled = False
        End If
    End Sub
End Class
