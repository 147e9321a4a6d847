#Region "Imports"

Imports LIBYW7
Imports LibSpacejock.clsRTF
Imports LibSpacejock.Compat
Imports LibSpacejock.XMLClasses
Imports LibSpacejockWin.clsComboSubs

Imports CM = System.ComponentModel

#End Region

Partial Friend Class frmEditor
    Inherits Form


#Region "Combo procedures"
    Private Sub FillSceneCombo()
        'Fill the scene combo
        'The combo has itemdata=ID, list=Title
        Dim i As Integer
        Dim ScName As String
        Dim ScID As Integer
        Dim ChID As Integer
        Dim SIP As clsComboItem
        Dim Sc As clsScene
        Dim Ch As clsChapter

        ' The flag and the layout suspension are undone in Finally, so a failed lookup still
        ' leaves the combo responsive and change events active again.
        SuppressComboChange = True
        cmbScene.SuspendLayout()
        Try

            ' Only the scenes of the chapter that owns LocalScID are listed, so changing the
            ' current scene to another chapter requires refilling this combo.
            ChID = cProject.ChapterThatOwns(LocalScID).ID
            Ch = cProject.Chapters.ChapterByID(ChID)
            cmbScene.Items.Clear()
            cmbScene.DisplayMember = "Title"
            ' Chapter scene indexes are 1-based. The combo order follows the chapter's own scene
            ' order.
            For i = 1 To Ch.SceneCount
                ScID = Ch.SceneIDByIndex(i)
                Sc = cProject.SceneByID(ScID)
                ScName = Sc.Title
                SIP = New clsComboItem(ScID, ScName)
                cmbScene.Items.Add(SIP)
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Finally
            cmbScene.ResumeLayout()
            SuppressComboChange = False
        End Try

    End Sub


    Private Function AddSceneToChapter(ChID As Integer) As Integer
        'Add a new scene to the specified chapter
        Dim ScID As Integer

        Try
            ScID = cProject.AddNewScene(ChID)
            LibYW7.modChapterScenes.AddSceneToChapter(cProject, ChID, ScID)
            Return ScID
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' -1 is the failure value, and callers must check for it before using the result as a
            ' scene ID.
            Return -1
        End Try
    End Function


    Private Sub FillAllCombos(cScene As clsScene, Drawgrid As Boolean)
        'Fill all scene-specific combos with required values
        'drawgrid determines whether grid is updated

        'Fill the  chapter combo
        Try
            SuppressComboChange = True
            FillChapterCombo()
            ' FillChapterCombo can leave the flag cleared, so it is raised again before selecting.
            ' Otherwise selecting the chapter would run the combo change handling.
            SuppressComboChange = True
            cCombo.FindIDInCombo(cScene.BelongsToChID, cmbChapter)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Fill the scene combo
        Try
            SuppressComboChange = True
            FillSceneCombo()
            ' FillSceneCombo clears the flag in its Finally block. It has to be set again, or
            ' selecting the current scene would be treated as a user change.
            SuppressComboChange = True
            cCombo.FindIDInCombo(cScene.ID, cmbScene)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Fill the char combo and select the current viewpoint
        FillVPCombo(False)

        'Fill the statuscombo
        Try
            SuppressComboChange = True
            ' Status is 1-based and the combo is 0-based, so status 1 selects index 0. A status of
            ' 0 gives -1, which clears the selection, and the check below then falls back to the
            ' first entry.
            cmbStatus.SelectedIndex = cScene.Status - 1
            If cmbStatus.SelectedIndex = -1 Then
                cmbStatus.SelectedIndex = 0
            End If
            SuppressComboChange = False
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Select the current scene's character usage and location in the datagrid
        If Not cProject Is Nothing Then
            Try
                If Drawgrid Then
                    FillThingsInSceneLists(cScene.ID)
                    FillAllThingsLists()
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End If

    End Sub


    Private Sub FillVPCombo(ReselectCurrent As Boolean)
        'Fill only the character combo
        'Select the current viewpoint unless ReselectCurrent=True
        'in which case reselect current one after refreshing the combo
        Dim ScVPID As Integer
        Dim VPID As Integer

        Try
            ' The current viewpoint is read before FillCharCombo clears the combo, because it
            ' cannot be recovered from the combo afterwards.
            ScVPID = CurrentVPID()
            SuppressComboChange = True
            FillCharCombo()
            ' True restores whatever was chosen in the combo before the refresh. False selects the
            ' viewpoint stored on the scene. An ID of 0 or less leaves the combo unselected.
            If ReselectCurrent Then
                'reselect the current one also
                If ScVPID > 0 Then
                    'VP exists
                    cCombo.FindIDInCombo(ScVPID, cmbViewpoint)
                End If
            Else
                'Select current VP
                VPID = cProject.SceneByID(LocalScID).ViewPointID
                cCombo.FindIDInCombo(VPID, cmbViewpoint)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' This is reset outside the Try, so an exception while filling still re-enables change
        ' handling.
        SuppressComboChange = False
    End Sub

#End Region

#Region "Enable and disable controls"

    Private Sub DisableControls()
        'Disable all appropriate controls
        DisableOrEnable(False)
    End Sub


    Private Sub EnableControls()
        'Enable all appropriate controls
        DisableOrEnable(True)
    End Sub


    Private Sub DisableOrEnable(Enable As Boolean)
        'Disable or enable relevant controls
        Try
            ' Only top-level GroupBoxes are toggled, and their child controls follow the
            ' container's Enabled state. Controls not inside a GroupBox are left as they are.
            For Each ctl As Control In Controls
                If TypeOf ctl Is GroupBox Then
                    ctl.Enabled = Enable
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub


    Private Sub StorePos()
        'Store current position in text box in local vars
        'Saves time when grid changes and scene in memory changes
        'Prevents selection highlight from disappearing in text windows after jump to new location in other grids
        Try
            CurrentPos = txtMain.SelectionStart
            CurrentSel = txtMain.SelectionLength

            ' The scroll position is captured alongside the selection. Scrolled is cleared so that
            ' RestorePos only reapplies the scroll once something has set Scrolled again.
            RtfScroll(txtMain.Handle, EM_GETSCROLLPOS, 0, RTB_Scroll_Loc)
            Scrolled = False
        Catch
        End Try
    End Sub

    Private Sub RestorePos()
        'Select current position in text box
        'Saves time when grid changes and scene in memory changes
        'Prevents selection highlight from disappearing in text windows after jump to new location in other grids

        Try

            ' The saved scroll position is applied at most once per StorePos and only when
            ' flagged. The selection itself is always restored.
            If Scrolled = True Then
                RtfScroll(txtMain.Handle, EM_SETSCROLLPOS, 0, RTB_Scroll_Loc)
                Scrolled = False
            End If

            txtMain.SelectionStart = CurrentPos
            txtMain.SelectionLength = CurrentSel


        Catch
        End Try
    End Sub

#End Region

#Region "Rich text formatting"

    Private Sub SetIndent(RTFBox As RichTextBox)
        'Sets indents etc in specified RTF Control to current non-rtf values
        BeforeChanges()
        Try
            RTFBox.SelectAll()
            ' The first line sits at CurrentIndent + 6 and the hanging indent pulls the following
            ' lines back by CurrentIndent. For example, CurrentIndent = 20 puts first lines at 26
            ' pixels and the rest at 6.
            RTFBox.SelectionIndent = CurrentIndent + 6
            RTFBox.SelectionHangingIndent = -CurrentIndent
            ' Collapsing the select-all to the start removes the whole-text highlight left by
            ' SelectAll.
            RTFBox.Select(0, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        AfterChanges(False)
    End Sub

    Private Sub SetParaSpacing(RTFBox As LibSpacejockControls.RichTextBoxUndo)
        'Set paragraph spacing on Passed RTF control to match value
        'of current paraspacing variable
        'Used when loading scenes, and generally wherever
        'a rich text box is updated with text after the paraspacing has potentially been changed.

        SuppressSnapshot.Push(True)
        Try
            ' Assigning Rtf replaces the whole contents. The Push/Pop pair around it keeps this
            ' rewrite from counting as a snapshot, and Pop sits outside the Try so the stack stays
            ' balanced on failure.
            RTFBox.Rtf = cRTF.SetParaSpacing(RTFBox.Rtf, CurrentParaSpacing)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressSnapshot.Pop()

    End Sub

#End Region

#Region "Form load and close"


    Private Sub SaveFormSettings()
        'Saves basic form settings to the registry

        cSettingsW.StoreWindowSettings("Editor", Me)
        ' SetupDescSizeAndTabHeaders reads this back under the same key, with a default of 250.
        cSettings.sSet("EditorDescPanelHeight", PanelDescMain.Height)
    End Sub
#End Region

#Region "Goals"

    Private Sub SetGoalsLabels()
        'Initially set the labels of the Goals tab
        'accoring to the scene/sequel optionbuttons
        Try
            If optAction.Checked Then
                lblGoal.Text = cLang.GetTranslation("Goal")
                lblConflict.Text = cLang.GetTranslation("Conflict")
                lblOutcome.Text = cLang.GetTranslation("Outcome")
            Else
                lblGoal.Text = cLang.GetTranslation("Reaction")
                lblConflict.Text = cLang.GetTranslation("Dilemma")
                lblOutcome.Text = cLang.GetTranslation("Choice")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Characters tab"

    Private Sub DisplayCharacter(CharID As Integer)
        'Displays or clears character details for viewpoint on Char tab
        Dim Ch As clsCharacter
        Try
            ' Details are cleared when no viewpoint is selected or the ID is not positive, so no
            ' lookup is made with an invalid ID.
            If cmbViewpoint.SelectedIndex < 0 Or CharID <= 0 Then
                'No chars
                txtCharDesc.Text = ""
                txtCharNotes.Text = ""
                lblSelectedCharTitle.Text = ""
                lblSelectedCharFullName.Text = ""
                ' -1 marks that no character is being shown.
                lblSelectedCharID.Text = -1
            Else
                lblSelectedCharID.Text = CharID
                Ch = cProject.CharByID(CharID)
                txtCharDesc.Text = "DESC: " & Ch.DescText
                txtCharDesc.Text = txtCharDesc.Text & ControlChars.CrLf & ControlChars.CrLf & _
                                    "GOALS: " & Ch.Goals
                txtCharDesc.Text = txtCharDesc.Text & ControlChars.CrLf & ControlChars.CrLf & _
                                    "BIO: " & Ch.Bio
                txtCharDesc.Text = txtCharDesc.Text & ControlChars.CrLf & ControlChars.CrLf & _
                                    "Double-click to edit this information"

                txtCharNotes.Text = "NOTES: " & Ch.Notes
                txtCharNotes.Text = txtCharNotes.Text & ControlChars.CrLf & ControlChars.CrLf & _
                                    "Double-click to edit this information"
                lblSelectedCharTitle.Text = Ch.Title
                lblSelectedCharFullName.Text = Ch.FullName
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "WC Timer"

    Private Sub ResetWCTimer()
        'Reset the wordcount timerbox
        TimerWC.Stop()
        ' Stopping before starting restarts the full interval, so the count fires only after input
        ' has paused for the whole interval.
        TimerWC.Start()
    End Sub

    Private Sub StartWCTimer()
        'Set the wordcount timer going
        TimerWC.Interval = WCTimerInterval
        ' The interval is set before starting so the first tick already uses the configured delay.
        TimerWC.Start()
    End Sub

    Private Sub StopWCTimer()
        'Halt the WCtimer
        TimerWC.Stop()
    End Sub

#End Region


    Private Sub FindVPInCombo()
        'Find viewpoint in Combo
        SuppressComboChange = True
        Try
            cCombo.FindIDInCombo(cProject.SceneByID(LocalScID).ViewPointID, cmbViewpoint)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressComboChange = False
    End Sub

    Private Sub ReadFontBarSetting()
        'Read the setting and set the display status of the fontbar control
        Try
            If cSettings.sGet("HideFontBar", False) Then
                HideFontBarToolStripMenuItem1.Checked = True
                ToolStripFontbar.Visible = False
            Else
                HideFontBarToolStripMenuItem1.Checked = False
                ToolStripFontbar.Visible = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ReadDateModeSetting()
        'Read The DefaultToSpecificDate setting
        'and set the form accordingly
        'This has to be done each time the authentry form is called,
        'since the user can change the setting there
        If cSettings.sGet("DefaultToSpecificDate", False) Then
            ShowSpecificDateFrame()
        Else
            ShowDHMFrame()
        End If
    End Sub

    Private Sub ReadAllowTabsSetting()
        'Interrogate the registry and set the appropriate
        'TextBox property

        If cSettings.sGet("AllowTabsInEditor", False) Then
            AllowTABInEditorWindowToolStripMenuItem.Checked = True
            AllowTabsInEditor = True
        Else
            AllowTABInEditorWindowToolStripMenuItem.Checked = False
            AllowTabsInEditor = False
        End If

        ' When AcceptsTab is true, Tab inserts a tab character into the text instead of moving
        ' focus to the next control.
        txtMain.AcceptsTab = AllowTabsInEditor

    End Sub

#Region "Combo filling"

    Private Sub FillCombos()
        'Fill all controlvar combos
        'NOTE fields are a special case and must be done manually
        'Note used to be in VP tab, which is loaded here

        SuppressSnapshot.Push(True)  '##DEBUG##
        Try
            cLog.AddWarning("Started Fill Combos", System.Reflection.MethodBase.GetCurrentMethod)
            FillFieldCombos()
            FillStatusCombo()
            'Fill time combos only once
            If cmbMinute.Items.Count = 0 Then
                ' FillTimeCombos also skips any combo that is already filled, so calling it again
                ' keeps existing selections.
                FillTimeCombos()
            End If
            cLog.AddWarning("Finished Fill Combos", System.Reflection.MethodBase.GetCurrentMethod)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        ' This Pop must match the Push at the start even after an exception, which is why it sits
        ' outside the Try.
        SuppressSnapshot.Pop() '##DEBUG##
    End Sub

    Private Sub FillFieldCombos()
        'Fill the 4 field combos in both tabs

        SuppressComboChange = True
        Try
            For i As Integer = 0 To 3
                cmbFieldVal(i).Items.Clear()
                ' The values run from 1 to 10, so the selected index is always the value minus 1.
                ' For example, index 0 means 1.
                For j As Integer = 1 To YW7Const.MAX_FIELD_SCORE
                    cmbFieldVal(i).Items.Add(j)
                Next
                'list starts at 1 so equals controlarray index +  1
                cmbFieldVal(i).SelectedIndex = 0
                'Tag items with thier storage index - easier than calculating it
                cmbFieldVal(i).Tag = i
            Next i
            'Fill the labels

            For i As Integer = 1 To YW7Const.MAX_FIELD_COUNT
                ' FieldTitle is 1-based and the label array is 0-based, so label 0 shows field 1.
                lblFieldTitle(i - 1).Text = cProject.FieldTitle(i) & ":"
            Next i

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        SuppressComboChange = False
    End Sub

#End Region

#Region "Window opening"

    Public Sub RestoreEditorWindow(WinParam As clsWinParam)
        'Reload the form - clone from main code

        OverrideWindow(WinParam)

    End Sub

    Public Sub RestoreEditorWindow()
        'Restore Editor Window to original state

        cSettingsW.ReadWindowSettings("Editor", Me, True)

    End Sub

    Private Sub SetupDescSizeAndTabHeaders()
        'Loading procedure to set all form controls to saved values
        Try

            'Get setting from registry

            PanelDescMain.Height = cSettings.sGet("EditorDescPanelHeight", 250)

            'Force to legal value
            RestrictDescSize()

            'Reset dock to fix bug
            txtDesc.Dock = DockStyle.None
            ' Setting Dock to Fill again makes the description box refit to the panel height that
            ' was just restored.
            txtDesc.Dock = DockStyle.Fill

            Maxed = CBool(cSettings.sGet("EditorMaxed", False))

            cFormFont.SetFormFont(Me, cUIFont.UIFont)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        'Add code to 'fix' markuptabs if necessary
        If TabControlMain.SelectedTab IsNot Nothing AndAlso TabControlMain.SelectedTab.Equals(tabMarkup) Then
            ' SelectedTab can be Nothing, which is checked before comparing it.
            UpdateMarkupTabs()
        End If

    End Sub


    Private Sub SetupControlArrays()
        'Declares and sets up arrays of controlvars
        Try
            cLog.AddWarning("Setting up control arrays", System.Reflection.MethodBase.GetCurrentMethod)
            ' These arrays must exist before FillFieldCombos runs, because it indexes them from 0
            ' to 3.
            cmbFieldVal = {cmbField0, cmbField1, cmbField2, cmbField3}
            lblFieldTitle = {lblField0, lblField1, lblField2, lblField3}
            For i As Integer = 0 To 3
                lblFieldTitle(i).Tag = i
                cmbFieldVal(i).Tag = i
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillTimeCombos()
        'Write 0 to 23 to hours and minutes to minutes

        SuppressComboChange = True

        'Hours
        Try
            If cmbHour.Items.Count = 0 Then
                ' The hour and duration combos are cleared and filled together, so both always
                ' hold the same 24 entries.
                cmbHour.Items.Clear()
                cmbLastsHours.Items.Clear()
                For i As Integer = 0 To 23
                    cmbHour.Items.Add(CStr(i))
                    cmbLastsHours.Items.Add(CStr(i))
                Next i
                cmbHour.SelectedIndex = 0
                cmbLastsHours.SelectedIndex = 0
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

        'Minutes Comboboxes
        Try
            If cmbMinute.Items.Count = 0 Then
                cmbMinute.Items.Clear()
                cmbLastsMinutes.Items.Clear()
                For i As Integer = 0 To 59
                    ' The "00" format pads minutes to two digits. For example, 5 becomes "05".
                    cmbMinute.Items.Add(Format(i, "00"))
                    cmbLastsMinutes.Items.Add(Format(i, "00"))
                Next i
                cmbMinute.SelectedIndex = 0
                cmbLastsMinutes.SelectedIndex = 0
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        SuppressComboChange = False
    End Sub

    Private Sub FillHighlightMenu()
        'Add new items to the highlight toolstrip menu
        'and to the highlight menu in the popup menu
        'By copying and adapting code from the fontbar
        Try
            ' Removing from the front deletes every colour entry added by an earlier fill, while
            ' the last two entries survive every refill. This only holds while colours are always
            ' inserted above those two.
            While tsmHighlight.DropDownItems.Count > 2
                tsmHighlight.DropDownItems.RemoveAt(0)
            End While
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


        Try
            'Add in the received settings
            For i As Integer = 0 To HighlightColors.Length - 1
                AddHighlightTSM(HighlightColors(i), i)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' If HighlightColors is empty, or every AddHighlightTSM call failed, the menu would offer
        ' no colour at all. Yellow is then added as the single entry.
        Try
            'Check that there's one colour:
            If tsmHighlight.DropDownItems.Count <= 2 Then AddHighlightTSM(Color.Yellow, 0)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Private Sub AddHighlightTSM(NewColour As Color, Index As Integer)
        'Add the colour as checkable item to the TSM
        Try
            Dim itemnew As New ToolStripMenuItem()
            ' The colour is stored as its ARGB integer rather than as a Color, so the menu item
            ' carries a plain value that can be turned back into the same colour.
            itemnew.Tag = NewColour.ToArgb
            ' A 16x16 bitmap filled with the colour serves as the swatch image. The Graphics
            ' object is disposed once drawing is done, but the bitmap stays alive because the menu
            ' item now holds it.
            Dim theBMP As New Bitmap(16, 16, Imaging.PixelFormat.Format32bppRgb)
            Dim G As Graphics = Graphics.FromImage(theBMP)
            G.Clear(NewColour)
            itemnew.Image = theBMP
            G.Dispose()
            ' The caption counts the existing entries minus one, not Index, so the numbering
            ' follows menu position. With only the two fixed entries present, the first colour is
            ' captioned "Highlight 1" and the next one "Highlight 2".
            itemnew.Text = "Highlight " & (tsmHighlight.DropDownItems.Count - 1)
            itemnew.Name = "colour_" & Index.ToString

            If tsmHighlight.DropDownItems.Count = 2 Then
                tsmHighlight.DropDownItems.Insert(0, itemnew)
            Else
                ' Inserting at Count - 2 keeps the two fixed entries at the bottom, with each new
                ' colour placed directly above them. The list therefore stays in the order of
                ' HighlightColors.
                tsmHighlight.DropDownItems.Insert(tsmHighlight.DropDownItems.Count - 2, itemnew)
            End If
            AddHandler itemnew.Click, AddressOf HighlightClicked
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub FillStatusCombo()
        'Fill the status combo
        'These are not taken from LANG file since they are
        'effectively part of the project code
        Try
            SuppressComboChange = True
            cmbStatus.Items.Clear()
            ' Starting at 1 skips StatusNames(0), so combo index i - 1 matches status i. This is
            ' the mapping used when selecting the scene's status.
            For i As Integer = 1 To StatusNames.Length - 1
                cmbStatus.Items.Add(cLang.GetTranslation(StatusNames(i)))
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


        SuppressComboChange = False
    End Sub


#End Region

#Region "Things tab"

    Private Sub tsbBold_Click(sender As Object, e As EventArgs) Handles tsbBold.Click
        MarkSelectionBold()
    End Sub

    Private Sub tsbItalic_Click(sender As Object, e As EventArgs) Handles tsbItalic.Click
        MarkSelectionItalic()
    End Sub

    Private Sub tsbUnderline_Click(sender As Object, e As EventArgs) Handles tsbUnderline.Click
        MarkSelectionUnderline()
    End Sub

    Private Sub tsmEditListItem_Click(sender As Object, e As EventArgs) Handles tsmEditListItem.Click
        'Open context to edit item that opened the menu
        Dim Lst As LibSpacejockControls.CustomControls.SJList
        Try
            Lst = yWriter7.YWSubs.modSubs.WhichSJListClicked(sender)

            ' A list that matches none of these does nothing. A Nothing result makes Equals throw,
            ' which is caught and logged.
            If Lst.Equals(ListCharUsed) Then
                EditSelectedCharacter(ListCharUsed)
            ElseIf Lst.Equals(ListCharAll) Then
                EditSelectedCharacter(ListCharAll)
            ElseIf Lst.Equals(ListLocUsed) Then
                EditSelectedLocation(ListLocUsed)
            ElseIf Lst.Equals(ListLocAll) Then
                EditSelectedLocation(ListLocAll)
            ElseIf Lst.Equals(ListItemsUsed) Then
                EditSelectedItem(ListItemsUsed)
            ElseIf Lst.Equals(ListItemsAll) Then
                EditSelectedItem(ListItemsAll)
                'Else nothing. It is an invalid argument...
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ListCharUsed_DoubleClick(sender As Object, e As EventArgs) Handles ListCharUsed.MouseDoubleClick
        'Start editing character
        EditSelectedCharacter(ListCharUsed)
    End Sub

    Private Sub ListCharPresent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListCharUsed.SelectedIndexChanged
        'If user clicks new handle, update desc
        If SuppressComboChange = False Then
            Dim CharID As Integer

            CharID = SelectedID(ListCharUsed)
            DisplayCharacter(CharID)
        End If

    End Sub
    Private Sub ctxListsRC_Opening(sender As Object, e As CM.CancelEventArgs) Handles ctxListsRC.Opening
        'enable/disable the "edit" entries in the context menu according tothe entries in the list
        'Also enable pasting if something has been copied
        Try

            'Get source list view and use it to set the tags of the context menu
            Dim SelectedList As LibSpacejockControls.CustomControls.SJList = CType(CType(sender, ContextMenuStrip).SourceControl, LibSpacejockControls.CustomControls.SJList)
            'Chars:0; loc and items 1

            'Tag the menu item with the forms index
            If SelectedList.Equals(ListCharUsed) Then
                tsmEditListItem.Tag = 0
            Else
                tsmEditListItem.Tag = 1
            End If

            If SelectedList.Items.Count = 0 Then
                tsmEditListItem.Enabled = False
                ctxCopyObjects.Enabled = False
            Else
                tsmEditListItem.Enabled = True
                ctxCopyObjects.Enabled = True
            End If

            ctxPasteObjects.Enabled = Clipboard.ContainsText  'If copied before

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region

#Region "Dictionary and thesaurus"
    Private Sub ctxThesLookup_Click(sender As Object, e As EventArgs) Handles ctxThesLookup.Click
        'Look up current selection  - whck on Thesaurus menu item
        Dim URL As String = cSettings.sGet("ThesaurusURL", "http://www.thesaurus.com/browse/@@@")
        ' Writing back the value just read stores the default the first time, so the setting
        ' appears in stored settings where it can be changed.
        cSettings.sSet("ThesaurusURL", URL)
        WordLookup(URL)
    End Sub

    Private Sub ctxDictLookup_Click(sender As Object, e As EventArgs) Handles ctxDictLookup.Click
        'Look up current selection  - whck on dictionary menu item
        Dim URL As String = cSettings.sGet("DictionaryURL", "http://www.dictionary.com/browse/@@@")
        ' As with the thesaurus, writing the value back stores the default on first use.
        cSettings.sSet("DictionaryURL", URL)
        WordLookup(URL)
    End Sub

#End Region

End Class
