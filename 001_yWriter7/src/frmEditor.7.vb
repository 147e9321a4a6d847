' Moves one scene's data between the project model and the editor form's controls, and edits the
' formatting of the selected text. DataToForm looks a scene up by ID and fills every tab from it.
' FormToData writes the controls back into a scene object. Both convert the main text between
' stored markup and the rich-text box, except in plain-text mode, where the markup is shown and
' stored as typed. The formatting helpers raise the SuppressSnapshot stack while they change the
' text, and DataToForm holds SuppressComboChange raised until the form is fully loaded.
Imports System.Xml
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejock.Compat
Imports LibYW7
Imports LibSpacejockWin

Imports LibSpacejockWin.Globals
Imports LibSpacejock.Globals
Imports System.Reflection
Imports yWriter7.YWSubs

Partial Friend Class frmEditor
    Inherits Form


    ''' <summary>
    ''' Fills the form from the scene with ID ScID. When TextToo is False the main text box keeps
    ''' its current contents and only its undo history is cleared. Most steps sit in their own Try
    ''' block, so one failing control is logged and the rest of the form still loads.
    ''' </summary>
    Private Sub DataToForm(ScID As Integer, TextToo As Boolean)
        'loads data to form for passed current SectionNumber from cProject

        Dim TempViewpoint As LibSpacejockWin.clsComboItem


        Dim CurrentScene As clsScene = cProject.SceneByID(ScID)

        Dim n As Integer
        Dim CharCount As Integer


        ' The markup tab changes role with the project mode. In plain-text mode it is a read-only
        ' RTF preview with no store button; otherwise it shows editable raw markup.
        If cProject.PlainTextMode Then
            tabMarkup.Text = "RTF Preview"
            cmdStore.Visible = False
            lblRawMarkup.Visible = False
            rtbMarkup.ReadOnly = True
        Else
            tabMarkup.Text = "Raw Markup"
            lblRawMarkup.Visible = True
            cmdStore.Visible = True
            rtbMarkup.ReadOnly = False
        End If


        ' An ID that is not in the project is reported and logged, and the form is left as it was
        ' apart from the mode settings above.
        If CurrentScene Is Nothing Then
            MsgBox("Scene ID " & ScID & " not part of this project")
            cLog.Add("Scene ID " & ScID & " not part of this project")
            Exit Sub
        End If

        AlreadySpellChecking = False

        ' The title stays read-only for the whole load and is made editable again near the end.
        txtTitle.ReadOnly = True


        Dim CurrentChapter = cProject.ChapterThatOwns(ScID)

        lblUnusedIndicator.Text = ""
        ' Colours and the indicator are reset first, and then both checks below may set them
        ' again. A scene in a non-regular chapter overwrites the unused-scene text with the
        ' chapter message.
        ResetUnusedColours()

        'show message if status is Unused
        If CurrentScene.Type = 0 And CurrentScene.Unused Then
            SetUnusedColours()
            lblUnusedIndicator.Text = "UNUSED SCENE"
        End If


        ' If no chapter owns the scene, the exception from reading its title is only logged.
        Try
            tssChaptername.Text = CurrentChapter.Title
            If Not CurrentChapter.RegularChapter Then
                tssChaptername.Text &= " **UNUSED/INFO** "
                lblUnusedIndicator.Text = "Scene within UNUSED/INFO Chapter"
                SetUnusedColours()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try


        Try
            ' The first scene of a chapter has nothing before it, so append-to-previous is forced
            ' off and disabled there.
            If cProject.ChapterThatOwns(ScID).SceneIndex(ScID) = 1 Then
                chkAppendToPrev.Enabled = False
                chkAppendToPrev.Checked = False
            Else
                chkAppendToPrev.Enabled = True
                chkAppendToPrev.Checked = CurrentScene.AppendToPrevious
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        WordCountTextlength = -1

        'get screen up to date with current section

        Try

            txtTitle.Text = CurrentScene.Title
            txtDesc.Text = CurrentScene.DescText
            txtConflict.Text = CurrentScene.Conflict
            txtGoal.Text = CurrentScene.Goal
            txtOutcome.Text = CurrentScene.Outcome
            txtNotes.Text = CurrentScene.Notes


            SetNoteIcon(CurrentScene)


            ' Each tab shows an icon only when the scene has at least one character, location or
            ' item.
            If CurrentScene.CharCount = 0 Then
                TabCharacters.ImageKey = ""
            Else
                TabCharacters.ImageKey = "New_Ico_Char_Secondary_Sml.png"
            End If

            If CurrentScene.LocationCount = 0 Then
                TabLocations.ImageKey = ""
            Else
                TabLocations.ImageKey = "New_Ico_Location_Sml.png"
            End If

            If CurrentScene.ItemCount = 0 Then
                TabItems.ImageKey = ""
            Else
                TabItems.ImageKey = "New_Ico_Item_Sml.png"
            End If

            ' Focus can fail while the right-hand side is disabled, so the error is ignored.
            Try
                txtMain.Focus()
            Catch ex As Exception
                ' fails on loading SplashForm RHS is disabled
            End Try


        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try


        'character and location fields
        FillAllCombos(CurrentScene, False)

        SetupLists()

        FillAllThingsLists()

        FillThingsInSceneLists(ScID)

        ' The flag stays raised through the rest of the load and is lowered only after every combo
        ' and option has been set.
        SuppressComboChange = True


        'export tab
        Try
            chkExporterTagPresent.Checked = CurrentScene.UseExporterTags
            ListAllTags.Items.Clear()
            For Each s As String In cProject.AllExporterTags
                ListAllTags.Items.Add(s)
            Next

            ListActiveTags.Items.Clear()
            For Each s As String In CurrentScene.ActiveExporterTags
                ListActiveTags.Items.Add(s)
            Next

            ' The two export options act as a pair, so "always" is selected whenever the scene is
            ' not set to conditional export.
            optConditions.Checked = CurrentScene.ExportCondSpecific
            If Not optConditions.Checked Then
                optAlways.Checked = True
            End If

            chkWhenHTML.Checked = CurrentScene.ExportWhenHTML
            chkWhenText.Checked = CurrentScene.ExportWhenText
            chkWhenRTF.Checked = CurrentScene.ExportWhenRTF
            chkWhenRTFChapters.Checked = CurrentScene.ExportWhenRTFChapters
            chkWhenLatex.Checked = CurrentScene.ExportWhenLaTeX

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        'Main text
        If TextToo Then

            SuppressSnapshot.Push(True)

            txtMain.Clear()
            txtMain.Text = ""

            Try
                txtMain.Focus()
            Catch ex As Exception
            End Try

            SetIndent(txtMain)

            Try
                txtMain.Font = CurrentEditorWindowsFont()
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try


            ' An empty markup string skips the RTF conversion. Otherwise plain-text mode shows the
            ' markup as it is, and rich mode converts it to RTF using the default editor font.
            If CurrentScene.Markup.Length = 0 Then
                txtMain.Text = ""
            Else
                If cProject.PlainTextMode Then
                    txtMain.Text = CurrentScene.Markup
                Else
                    ' convert markup formatting to RTF formatting
                    txtMain.Rtf = cRTF.MarkupToRTF(CurrentScene.Markup, DefaultEditorFont, False)
                End If
            End If

            CleanRTF()

            Try
                txtMain.Focus()
            Catch ex As Exception
                Debug.Print("cant focus on hidden text")
            End Try

            SetForeColour(cTheme.Colour(ColourNames.EditorFG))

        Else

            ' When the text is not reloaded, undo is still cleared so earlier edits cannot be
            ' undone into this scene.
            txtMain.ClearUndo()

        End If

        If CurrentScene.ReactionScene Then
            optReaction.Checked = True
        Else
            optAction.Checked = True
        End If
        SetGoalsLabels()

        If CurrentScene.SubPlot Then
            optSubplot.Checked = True
        Else
            optPlot.Checked = True
        End If

        Try
            For n = 1 To YW7Const.MAX_FIELD_COUNT
                ' Field values are stored 1-based and the combos are 0-based. A value of 3 selects
                ' index 2, and a value of 0 gives -1, which is then replaced by index 0.
                cmbFieldVal(n - 1).SelectedIndex = CurrentScene.Field(n) - 1
                If cmbFieldVal(n - 1).SelectedIndex = -1 Then
                    cmbFieldVal(n - 1).SelectedIndex = 0
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        txtTags.Text = CurrentScene.Tags

        txtDay.Text = CStr(CurrentScene.Day)
        ' Hour and minute are used directly as list indexes, so item n of each combo stands for
        ' the value n.
        cmbHour.SelectedIndex = CurrentScene.Hour
        cmbMinute.SelectedIndex = CurrentScene.Minute

        Try
            ' A scene in specific-date mode shows its stored date and time. A scene with day, hour
            ' and minute all zero falls back to the saved date-mode setting, and any other scene
            ' shows the day/hour/minute frame.
            If CurrentScene.SpecificDateMode Then
                ShowSpecificDateFrame()
                lblSpecificDate.Text = CurrentScene.SpecificDateTime.Date
                lblSpecificTime.Text = Format(CurrentScene.SpecificDateTime, "HH:mm")
            Else
                If CurrentScene.Day = 0 And CurrentScene.Hour = 0 And CurrentScene.Minute = 0 Then
                    ReadDateModeSetting()
                Else
                    ShowDHMFrame()
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try


        Try
            ' Negative durations are shown as 0.
            txtLastsDays.Text = IIf(CurrentScene.LastsDays > 0, CurrentScene.LastsDays, 0)
            cmbLastsHours.SelectedIndex = IIf(CurrentScene.LastsHours > 0, CurrentScene.LastsHours, 0)
            cmbLastsMinutes.SelectedIndex = IIf(CurrentScene.LastsMinutes > 0, CurrentScene.LastsMinutes, 0)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        Try
            txtMain.Focus()
        Catch ex As Exception
        End Try

        ShowSceneWordCount()

        ReadFontBarSetting()

        ReadAllowTabsSetting()

        DisplayTextRighttoleftToolStripMenuItem.Checked = cProject.cFields.Bool("RightToLeft")

        ApplyTextDirection()

        txtImageFile.Text = CurrentScene.ImageFile
        ' The image tab shows its icon only when the file name is non-blank after trimming.
        If Trim(txtImageFile.Text) = "" Then
            tabImage.ImageKey = ""
        Else
            tabImage.ImageKey = "New_Ico_Palette_Sml.png"
        End If

        ProjectImageFolder = cProject.ImagesFolder

        DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, tabImage)

        AddCharsEtcToCustomDict()

        Try
            txtMain.Focus()
        Catch ex As Exception
        End Try


        HighlightCharLocItems()
        SetLineSpacingInRTF()

        ' The closing steps re-enable the title and clear undo, so loading the scene cannot be
        ' undone. They then let pending UI events run. SceneDirty is cleared last, which drops any
        ' entries those events added while the controls were being filled.
        txtTitle.ReadOnly = False

        SuppressComboChange = False
        txtMain.ClearUndo()

        cDelay.DoEvents()

        SceneDirty.Clear()

    End Sub


    ''' <summary>
    ''' Copies the form's controls into cScene. The word-count and backup timers are stopped first
    ''' and restarted only at the end of the Try block. If any step throws, the error is logged and
    ''' shown, and the timers stay stopped.
    ''' </summary>
    Private Sub FormToData(cScene As clsScene)

        'Loads data from form into cScene of passed Section number

        Dim n As Integer
        Dim ch As Integer
        Dim tempdate As Date
        Dim c As clsComboItem


        Try

            StopWCTimer()

            StopBackupTimer()

            cProject.CurrentEditorTab = TabControlMain.SelectedIndex

            ' With no viewpoint selected, ch keeps its default of 0 and a warning is logged before
            ' the checks below.
            If cmbViewpoint.SelectedIndex >= 0 Then

                c = cmbViewpoint.SelectedItem


                ch = CInt(c.ID)

            Else

                cLog.AddWarning("Viewpoint not set", MethodBase.GetCurrentMethod())

            End If

            ' If the chosen character is already in the scene, the viewpoint is changed only when
            ' it differs. Otherwise SetViewpointByID is used instead.
            If cScene.ContainsCharID(ch) Then

                If cScene.ViewPointID <> ch Then
                    cScene.ChangeViewpointByID(ch)
                End If

            Else
                ' set viewpoint if first char selected
                cScene.SetViewpointByID(ch)

            End If

            cScene.Title = txtTitle.Text
            cScene.DescText = txtDesc.Text
            cScene.Goal = txtGoal.Text
            cScene.Conflict = txtConflict.Text
            cScene.Outcome = txtOutcome.Text
            cScene.Notes = txtNotes.Text

            cScene.UseExporterTags = chkExporterTagPresent.Checked
            ' The active exporter tags are rebuilt from the list on every save, so removals in the
            ' list carry through.
            cScene.ClearActiveExporterTags()
            For Each s As String In ListActiveTags.Items
                cScene.AddToActiveExporterTags(s)
            Next

            cScene.ExportCondSpecific = optConditions.Checked

            cScene.ExportWhenHTML = chkWhenHTML.Checked
            cScene.ExportWhenText = chkWhenText.Checked
            cScene.ExportWhenRTF = chkWhenRTF.Checked
            cScene.ExportWhenRTFChapters = chkWhenRTFChapters.Checked
            cScene.ExportWhenLaTeX = chkWhenLatex.Checked

            cScene.AppendToPrevious = chkAppendToPrev.Checked

            SetNoteIcon(cScene)

            ' A visible day/hour/minute frame means that mode is in use. Otherwise a date label
            ' that parses switches the scene to specific mode, and if neither holds,
            ' SpecificDateMode keeps its old value.
            If fraDHM.Visible Then

                cScene.SpecificDateMode = False
                ' ignore date time fields

            ElseIf IsDate(lblSpecificDate.Text) Then
                If Not IsDate(lblSpecificTime.Text) Then lblSpecificTime.Text = "00:00"

                cScene.SpecificDateMode = True

                ' Only the hour and minute of the time label are used. For example, a date plus
                ' "14:30" stores that date at 14:30:00.
                tempdate = TimeValue(lblSpecificTime.Text)

                cScene.SpecificDateTime = DateValue(lblSpecificDate.Text).Add(
                        New TimeSpan(tempdate.Hour, tempdate.Minute, 0))

            End If


            ' This mirrors the load in DataToForm: plain-text mode stores the box text as markup,
            ' and rich mode converts the RTF back to markup.
            If cProject.PlainTextMode Then
                cScene.Markup = txtMain.Text
            Else
                ' convert RTF formatting to markup formatting
                cScene.Markup = cRTF.RTFToMarkup(txtMain.Rtf)
            End If

            ' Projects loaded from version 5 also have the scene's RTF written under the project
            ' path.
            If cProject.LoadedProjectVersion = 5 Then
                cScene.SaveRTFV5(cProject.ProjectPath)
            End If

            For n = 1 To YW7Const.MAX_FIELD_COUNT
                ' This is the inverse of the load mapping. Index 2 stores field value 3, and no
                ' selection (-1) stores 0.
                cScene.Field(n) = cmbFieldVal(n - 1).SelectedIndex + 1
            Next

            cScene.Status = cmbStatus.SelectedIndex + 1

            If optAction.Checked Then
                cScene.ReactionScene = False
            Else
                cScene.ReactionScene = True
            End If


            If optPlot.Checked Then
                cScene.SubPlot = False
            Else
                cScene.SubPlot = True
            End If

            cScene.Tags = txtTags.Text

            ' Val reads the leading number of the text, so "12 days" gives 12 and a blank box
            ' gives 0. Hour and minute come from the combo text, not the index.
            cScene.Day = CInt(Val(txtDay.Text))
            cScene.Hour = CInt(Val(cmbHour.Text))
            cScene.Minute = CInt(Val(cmbMinute.Text))
            cScene.LastsDays = CInt(Val(txtLastsDays.Text))
            cScene.LastsHours = CInt(Val(cmbLastsHours.Text))
            cScene.LastsMinutes = CInt(Val(cmbLastsMinutes.Text))

            cScene.ImageFile = txtImageFile.Text


            StartWCTimer()

            StartBackupTimer()

        Catch ex As System.Exception
            LogAndShow(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    ''' <summary>
    ''' The Notes tab icon depends on the notes text box, not on the scene's stored notes. To-do
    ''' scenes get a different icon, and errors are ignored.
    ''' </summary>
    Private Sub SetNoteIcon(Scene As clsScene)

        Try
            If txtNotes.Text.Length = 0 Then
                TabNotes.ImageKey = ""
            Else
                If Scene.Type = ChapterOrSceneType.Todo Then
                    TabNotes.ImageKey = "New_Ico_Todo_Sml.png"
                Else
                    TabNotes.ImageKey = "New_Ico_Note_Sml.png"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles bold on the selection by XOR-ing the style bit: Bold|Italic becomes Italic, and
    ''' Italic becomes Bold|Italic. A selection with mixed fonts has no SelectionFont, and then the
    ''' whole selection is reset to the editor font instead of toggled.
    ''' </summary>
    Private Sub MarkSelectionBold()
        SuppressSnapshot.Push(True)
        Try

            If txtMain.SelectionFont Is Nothing Then
                txtMain.SelectionFont = CurrentEditorWindowsFont()
            Else
                txtMain.SelectionFont = New Font(txtMain.SelectionFont,
                              txtMain.SelectionFont.Style Xor FontStyle.Bold)
            End If

            ' In plain-text mode the change is also written as markup. Existing [b] tags are
            ' stripped, the text is wrapped once in [b]...[/b], and tag placement is tidied before
            ' the selection is replaced.
            If cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedText
                SelStr = StripTags(cRTF, SelStr, "[b]", "[/b]")
                SelStr = "[b]" & SelStr & "[/b]"
                SelStr = TidyMarkupTagFormatting(cRTF, SelStr, "[/b]")
                txtMain.SelectedText = SelStr
            End If


        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
        SuppressSnapshot.Pop()
    End Sub

    ''' <summary>
    ''' Works the same way as MarkSelectionBold, with the italic style bit and [i] tags.
    ''' </summary>
    Private Sub MarkSelectionItalic()
        SuppressSnapshot.Push(True)
        Try
            If txtMain.SelectionFont Is Nothing Then
                txtMain.SelectionFont = CurrentEditorWindowsFont()
            Else
                txtMain.SelectionFont = New Font(txtMain.SelectionFont,
                              txtMain.SelectionFont.Style Xor FontStyle.Italic)
            End If

            If cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedText
                SelStr = StripTags(cRTF, SelStr, "[i]", "[/i]")
                SelStr = "[i]" & SelStr & "[/i]"
                SelStr = TidyMarkupTagFormatting(cRTF, SelStr, "[/i]")
                txtMain.SelectedText = SelStr
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
        SuppressSnapshot.Pop()
    End Sub

    ''' <summary>
    ''' Works the same way as MarkSelectionBold, with the underline style bit and [u] tags.
    ''' </summary>
    Private Sub MarkSelectionUnderline()
        SuppressSnapshot.Push(True)
        Try
            If txtMain.SelectionFont Is Nothing Then
                txtMain.SelectionFont = CurrentEditorWindowsFont()
            Else
                txtMain.SelectionFont = New Font(txtMain.SelectionFont,
                              txtMain.SelectionFont.Style Xor FontStyle.Underline)
            End If
            If cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedText
                SelStr = StripTags(cRTF, SelStr, "[u]", "[/u]")
                SelStr = "[u]" & SelStr & "[/u]"
                SelStr = TidyMarkupTagFormatting(cRTF, SelStr, "[/u]")
                txtMain.SelectedText = SelStr
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
        SuppressSnapshot.Pop()
    End Sub

    ''' <summary>
    ''' Works the same way as MarkSelectionBold, with the strikeout style bit and [s] tags.
    ''' </summary>
    Private Sub MarkSelectionStrikethrough()
        SuppressSnapshot.Push(True)
        Try
            If txtMain.SelectionFont Is Nothing Then
                txtMain.SelectionFont = CurrentEditorWindowsFont()
            Else
                txtMain.SelectionFont = New Font(txtMain.SelectionFont,
                              txtMain.SelectionFont.Style Xor FontStyle.Strikeout)
            End If

            If cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedText
                SelStr = StripTags(cRTF, SelStr, "[s]", "[/s]")
                SelStr = "[s]" & SelStr & "[/s]"
                SelStr = TidyMarkupTagFormatting(cRTF, SelStr, "[/s]")
                txtMain.SelectedText = SelStr
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
        SuppressSnapshot.Pop()
    End Sub

    ''' <summary>
    ''' In rich mode the selection is written back as plain text in the editor font. In plain-text
    ''' mode the markup tags are stripped from it instead.
    ''' </summary>
    Private Sub ClearSelectionFormatting()
        Try

            If Not cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedText
                ' Mono's box gives the written-back text the format of the selection's last character, so the
                ' selection is put in the editor font first.
                txtMain.SelectionFont = CurrentEditorWindowsFont()
                txtMain.SelectedText = SelStr
            Else
                txtMain.SelectedText = cRTF.StripMarkupFormatting(txtMain.SelectedText)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub MarkSelectionComment()

        Try

            Dim spos = txtMain.SelectionStart
            Dim slen = txtMain.SelectionLength


            If Not cProject.PlainTextMode Then
                Dim SelStr As String = txtMain.SelectedRtf
                txtMain.SelectedText = "/*  */"

                txtMain.Select(spos + 3, 0)

                txtMain.SelectedRtf = SelStr

                txtMain.Select(spos, 0)

            Else
                ' In plain-text mode the text is wrapped directly, and the closing marker's
                ' placement is tidied like the formatting tags.
                Dim SelStr As String = "/* " & txtMain.SelectedText & " */"
                SelStr = TidyMarkupTagFormatting(cRTF, SelStr, " */")
                txtMain.SelectedText = SelStr

            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the viewpoint combo with one item per project character. Each item holds the
    ''' character's ID and title, and the combo displays the title. FormToData reads the ID back
    ''' from the selected item.
    ''' </summary>
    Private Sub FillCharCombo()
        Dim c As clsComboItem
        Dim chr As clsCharacter

        Try
            cmbViewpoint.Items.Clear()
            cmbViewpoint.DisplayMember = "Title"
            For Each chr In cProject.Chars
                c = New clsComboItem(chr.ID, chr.Title)
                cmbViewpoint.Items.Add(c)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub


End Class
