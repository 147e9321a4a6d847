' Handles editor-window events that sit around the main text box: the find window, the right-click
' menu for the current selection, switching on and off the colouring of known characters,
' locations and items, persisted option toggles, alignment buttons and a typing-speed meter. Each
' highlight toggle follows one sequence: BeforeChanges, strip that category's theme colour from
' txtMain.Rtf, flip the flag, re-mark if now on, persist the flag through cSettings, sync menu
' checkmarks, AfterChanges, then raise EditorDidSomething with LocalScID. The Highlight* helpers
' share the MarkKnown* flags and bracket MarkObjects with a SuppressSnapshot push and pop. The
' speed meter is driven by TimerSpeed ticks together with LastKeypress, WPSSeconds, WPSWordsTyped
' and WPSPeak.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web

Imports System.Windows.Forms.PrintDialog
Imports System.Windows.Forms.PageSetupDialog
Imports System.Windows.Forms.PrintPreviewDialog

Imports yWriter7.YWSubs
Imports LibYW7
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reuses one find window across calls and creates a new one only when none exists or the old
    ''' one was disposed by being closed. Creation errors are ignored by the inner Try, so the outer
    ''' handler logs and reports any failure to show it.
    ''' </summary>
    Private Sub ShowFind()
        ResetFind()
        Try
            Try
                If Find Is Nothing Then
                    Find = New LibSpacejockWin.frmFind
                End If
                If Find.IsDisposed Then
                    Find = New LibSpacejockWin.frmFind
                End If
            Catch ex As Exception
            End Try

            ' Restores the window first in case it was minimised, then raises it and puts the
            ' cursor in the search box so the user can type at once.
            Find.WindowState = FormWindowState.Normal
            Find.Show()
            Find.BringToFront()

            Find.cmbFind.Focus()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each double-click handler passes its own list to the shared edit helper, so the "used" and
    ''' "all" lists open the same editor.
    ''' </summary>
    Private Sub ListLocUsed_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListLocUsed.MouseDoubleclick
        EditSelectedLocation(ListLocUsed)
    End Sub

    Private Sub ListLocAll_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListLocAll.MouseDoubleclick
        EditSelectedLocation(ListLocAll)
    End Sub

    Private Sub listItemsUsed_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListItemsUsed.MouseDoubleclick
        EditSelectedItem(ListItemsUsed)
    End Sub

    Private Sub ListItemsAll_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListItemsAll.MouseDoubleclick
        EditSelectedItem(ListItemsAll)
    End Sub

    ''' <summary>
    ''' The full-screen modes keep the form TopMost. Clearing that lets whatever opens the link
    ''' appear above the editor.
    ''' </summary>
    Private Sub txtMain_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtMain.LinkClicked

        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If

        cWWW.WebSiteVisit(e.LinkText)

    End Sub

    Private Sub StatusRatingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusRatingsToolStripMenuItem.Click
        cLang.TransMsgBox("You can rate four aspects of this scene from 1 (low) to 10 (high). You can also set the scene's status. (Rename these variables on the Project Settings form.)")
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tssStrikeThru.Click
        ' Mark a selection as strike-through
        MarkSelectionStrikethrough()

    End Sub

    ''' <summary>
    ''' Menu Checked still holds the old state here because UpdateCheckedMenus runs later, so
    ''' checked means "switch off". The locations colour is stripped before either branch, which
    ''' removes the marks when switching off and avoids layering old and new marks when switching
    ''' on.
    ''' </summary>
    Private Sub mnuMarkKnownLocations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkKnownLocations.Click
        BeforeChanges()
        txtMain.Rtf = cRTF.ResetSpecificTextColour(txtMain.Rtf, cTheme.Colour(ColourNames.Locations))
        If mnuMarkKnownLocations.Checked = True Then
            MarkKnownLocations = False
        Else
            MarkKnownLocations = True
            HighlightLocations()
        End If

        ' Persisted so the choice survives restarts. The same flag is read by HighlightLocations
        ' on later passes.
        cSettings.sSet("HighlightLocations", MarkKnownLocations)

        UpdateCheckedMenus()
        AfterChanges(True)

        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))

    End Sub

    ''' <summary>
    ''' Same toggle as for locations but inside a Try, so AfterChanges and the event still run if
    ''' the RTF reset or marking fails.
    ''' </summary>
    Private Sub mnuMarkKnownItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkKnownItems.Click
        BeforeChanges()

        Try
            txtMain.Rtf = cRTF.ResetSpecificTextColour(txtMain.Rtf, cTheme.Colour(ColourNames.Items))

            If mnuMarkKnownItems.Checked = True Then
                MarkKnownItems = False
            Else
                MarkKnownItems = True
                HighlightItems()
            End If

            cSettings.sSet("HighlightItems", MarkKnownItems)

            UpdateCheckedMenus()
        Catch
        End Try
        AfterChanges(True)

        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))

    End Sub

    ''' <summary>
    ''' Character toggle; its setting key is "HighlightChar", unlike the "HighlightLocations" and
    ''' "HighlightItems" keys used by the other two toggles.
    ''' </summary>
    Public Sub mnuMarkKnownChar_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuMarkKnownChar.Click
        BeforeChanges()
        txtMain.Rtf = cRTF.ResetSpecificTextColour(txtMain.Rtf, cTheme.Colour(ColourNames.Characters))
        If mnuMarkKnownChar.Checked = True Then
            MarkKnownCharacters = False
        Else
            MarkKnownCharacters = True
            HighlightCharacters()
        End If

        cSettings.sSet("HighlightChar", MarkKnownCharacters)

        UpdateCheckedMenus()
        AfterChanges(True)

        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
    End Sub

    ''' <summary>
    ''' Does nothing once EditorDone is set. Runs all three highlight passes inside one
    ''' BeforeChanges/AfterChanges pair, with False passed to AfterChanges where the menu toggles
    ''' pass True.
    ''' </summary>
    Private Sub HighlightCharLocItems()
        If EditorDone Then Exit Sub
        ' Highlight known chars, locations & items

        Try
            BeforeChanges()
            HighlightCharacters()
            HighlightLocations()
            HighlightItems()
            AfterChanges(False)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when its flag is on, so callers can invoke it unconditionally. SuppressSnapshot is
    ''' pushed before MarkObjects and popped afterwards, which marks the colouring pass itself for
    ''' the snapshot logic that reads that stack.
    ''' </summary>
    Private Sub HighlightCharacters()
        ' Highlight known characters
        Try
            If MarkKnownCharacters Then
                SuppressSnapshot.Push(True)
                MarkObjects(txtMain, cProject, eRecord.Characters)

                SuppressSnapshot.Pop()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Locations counterpart of HighlightCharacters, with the same flag check and SuppressSnapshot
    ''' bracket.
    ''' </summary>
    Private Sub HighlightLocations()
        ' Highlight known Locations
        Try
            If MarkKnownLocations Then
                SuppressSnapshot.Push(True)
                MarkObjects(txtMain, cProject, eRecord.Locations)
                SuppressSnapshot.Pop()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Items counterpart of HighlightCharacters, with the same flag check and SuppressSnapshot
    ''' bracket.
    ''' </summary>
    Private Sub HighlightItems()
        ' Highlight known items

        Try
            If MarkKnownItems Then
                SuppressSnapshot.Push(True)
                MarkObjects(txtMain, cProject, eRecord.Items)
                SuppressSnapshot.Pop()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Restores TopMost in the full-screen modes after the right-click menu closes. ctxRC_Opening
    ''' cleared it so the menu and anything it opens are not hidden behind the form.
    ''' </summary>
    Private Sub ctxRC_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles ctxRC.Closed

        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = True
        End If

    End Sub

    Private Sub ctxRC_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxRC.Opening

        If FullScreenEditorWithMarginsToolStripMenuItem.Checked Or FullScreenEditorToolStripMenu.Checked Then
            Me.TopMost = False
        End If

        ' Entries that act on selected text are enabled only when something is selected.
        If txtMain.SelectionLength = 0 Then
            UpdateContextControls(False)
        Else
            UpdateContextControls(True)
        End If

    End Sub

    ''' <summary>
    ''' Besides enabling or disabling the selection entries, this rebuilds the "add as alternate"
    ''' submenu each time the menu opens, so it always lists the project's current characters. Any
    ''' error while rebuilding is ignored and leaves the submenu as far as it got.
    ''' </summary>
    Private Sub UpdateContextControls(ByVal Enable As Boolean)

        ctxCharFromSelection.Enabled = Enable
        ctxItemFromSelection.Enabled = Enable
        ctxLocationFromSelection.Enabled = Enable

        ctxThesLookup.Enabled = Enable
        ctxDictLookup.Enabled = Enable

        ctxCutAsDesc.Enabled = Enable
        ctxCutAsTitle.Enabled = Enable
        ctxAddToDict.Enabled = Enable

        ctxCut.Enabled = Enable
        ctxCopy.Enabled = Enable

        'Full update
        Try
            ' Handlers are detached before the old entries are disposed, so the discarded items
            ' keep no reference to this form.
            For Each c As ToolStripMenuItem In AddAsAlternateToToolStripMenuItem.DropDownItems
                RemoveHandler c.Click, AddressOf AddAsAlt_Clicked
            Next

            ' Copies the entries to an array before clearing because disposing items while
            ' enumerating the live collection would change it mid-loop. With zero entries the
            ' upper bound is -1, which gives an empty array.
            Dim OldItems(AddAsAlternateToToolStripMenuItem.DropDownItems.Count - 1) As ToolStripItem
            AddAsAlternateToToolStripMenuItem.DropDownItems.CopyTo(OldItems, 0)
            AddAsAlternateToToolStripMenuItem.DropDownItems.Clear()
            For Each o As ToolStripItem In OldItems
                o.Dispose()
            Next

            For Each cd As clsCharacter In cProject.Chars
                Dim t As New ToolStripMenuItem
                ' The character ID is stored in Name; AddAsAlt_Clicked converts it back to an
                ' Integer to find the character.
                t.Name = cd.ID
                t.Text = cd.Title
                AddHandler t.Click, AddressOf AddAsAlt_Clicked
                AddAsAlternateToToolStripMenuItem.DropDownItems.Add(t)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub AddAsAlt_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Converts the clicked entry's Name, set from the character ID in UpdateContextControls,
        ' back to an Integer.
        Dim MID As Integer = CType(sender, ToolStripMenuItem).Name
        Dim ToAdd As String = txtMain.SelectedText

        ' Whitespace-only selections and IDs of zero or less are ignored.
        If ToAdd.Trim <> "" Then
            If MID > 0 Then
                'Add the selection to the character as an alternative name

                With cProject.CharByID(MID)
                    ' AKA holds alternative names separated by semicolons. For example, AKA "Bob"
                    ' plus selection "Robert" becomes "Bob;Robert". Contains is a plain substring
                    ' test, so "Rob" is not added when "Robert" is already there.
                    If String.IsNullOrWhiteSpace(.AKA) Then
                        .AKA = ToAdd
                    Else
                        If Not .AKA.Contains(ToAdd) Then
                            .AKA &= ";" & ToAdd
                        End If
                    End If
                End With
                ' Re-marks characters so the new alias is coloured at once when character
                ' highlighting is on.
                HighlightCharacters()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Static help text; it lists shortcuts but does not bind them.
    ''' </summary>
    Private Sub KeyboardShortcutsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyboardShortcutsToolStripMenuItem.Click
        MsgBox("Ctrl+A = Select all, Ctrl+C = Copy, Ctrl+X = Cut, Ctrl+V = Paste" & vbCrLf _
               & "Ctrl+Z = Undo, Ctrl+Y = Redo" & vbCrLf _
               & "Ctrl+S = Save, Ctrl+W = Close window" & vbCrLf _
               & "Ctrl+E = Center justify, Ctrl+R = Right justify, Ctrl+L = Left justify" & vbCrLf _
               & "Ctrl+F = Find, Ctrl+H = Find & replace, F3 = Find Next" & vbCrLf _
               & "Ctrl+B = Bold, Ctrl+I = Italics, Ctrl+U = Underline" & vbCrLf _
               & "Ctrl+Comma (,) = «, Ctrl+Period (.) = »" & vbCrLf _
               & "Ctrl+1 = Single Spaced, Ctrl+2 = Double Spaced, Ctrl+5 = 1.5 Spaced" & vbCrLf _
               & "Ctrl+Shift+1 to Ctrl+Shift+6 = highlight selected, Ctrl+Shift+Minus to clear highlight" & vbCrLf _
               & "F11 = toggle full screen editor")
    End Sub

    ''' <summary>
    ''' Mirrors progress text raised by cPC into the status strip during printing.
    ''' </summary>
    Private Sub PrintProgress(ByVal ProgressString As String) Handles cPC.PrintProgress
        tssPrintStatus.Text = ProgressString
    End Sub

    Private Sub ClickableHyperlinksToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClickableHyperlinksToolStripMenuItem.Click
        ' Both branches store the new value and then call ResetClickableHyperlinks, which reads it
        ' back from settings.
        If ClickableHyperlinksToolStripMenuItem.Checked Then
            ClickableHyperlinksToolStripMenuItem.Checked = False
            cSettings.sSet("ClickableHyperlinks", False)
            ResetClickableHyperlinks()
        Else
            ClickableHyperlinksToolStripMenuItem.Checked = True
            cSettings.sSet("ClickableHyperlinks", True)
            ResetClickableHyperlinks()
        End If

        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
    End Sub

    Private Sub ResetClickableHyperlinks()
        Try
            ' Missing setting defaults to True, so URLs are clickable unless the user turned them
            ' off.
            txtMain.DetectUrls = cSettings.sGet("ClickableHyperlinks", True)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub InsertLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertLinkToolStripMenuItem.Click
        Try
            ' Starts browsing in the last folder used, or the Documents folder the first time.
            Dim StartDir As String = cSettings.sGet("FileBrowsePath", MyComputer.FileSystem.SpecialDirectories.MyDocuments)
            Dim sFile As String = cFileSel.AskForFilename("Select a file", StartDir, "*.*")
            If sFile <> "" Then
                cSettings.sSet("FileBrowsePath", cFile.PathOnly(sFile))
                sFile = Replace(sFile, "\", "/")
                sFile = "File:///" & sFile
                sFile = HttpUtility.UrlPathEncode(sFile)

                ' Replaces any current selection with the link, or inserts it at the caret when
                ' nothing is selected.
                Me.txtMain.SelectedText = sFile
                Me.txtMain.Refresh()
            End If

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the same scene ID that this form sends in its EditorDidSomething events.
    ''' </summary>
    Public ReadOnly Property EditingID As Integer
        Get
            Return LocalScID
        End Get
    End Property

    ''' <summary>
    ''' Re-reads persisted options and reapplies them to this editor's menus, fields and text box;
    ''' the theme is applied last of these steps. Any exception is logged, and the steps after the
    ''' failing one are skipped.
    ''' </summary>
    Public Sub RefreshSettings()

        ' refresh the highlight images
        FillHighlightMenu()
        Try
            ' refresh capitalisation flag
            CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked = cSettings.sGet("CapitaliseFirst", False)
            ' The field follows the menu item, so both hold the stored value, which defaults to
            ' False.
            CapitaliseFirst = CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked

            UpdateCheckedMenus()

            ClickableHyperlinksToolStripMenuItem.Checked = CBool(cSettings.sGet("ClickableHyperlinks", True))

            TypewriterSounds = cSettings.sGet("TypewriterSounds", False)
            TypewriterSoundsToolStripMenuItem.Checked = TypewriterSounds

            ' The remaining calls reapply spacing, indent, description tab and theme from current
            ' settings.
            SetControlKeyUsage()

            Me.SetForeColour(cTheme.Colour(ColourNames.EditorFG))

            SetParaSpacing(txtMain)
            SetIndent(txtMain)
            SetupDescTab()

            cTheme.SetTheme(Me)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Copies the option flags onto their menu checkmarks; any error is ignored.
    ''' </summary>
    Private Sub UpdateCheckedMenus()
        ' set the toolstrip menu items 
        Try
            mnuSpellingOn.Checked = CheckSpellOnSave
            RealtimeSpellCheckingToolStripMenuItem.Checked = RealtimeSpelling

            mnuMarkKnownChar.Checked = MarkKnownCharacters
            mnuMarkKnownLocations.Checked = MarkKnownLocations
            mnuMarkKnownItems.Checked = MarkKnownItems


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same read-old-state toggle as the highlight menus, but it raises no EditorDidSomething
    ''' event.
    ''' </summary>
    Private Sub TypewriterSoundsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypewriterSoundsToolStripMenuItem.Click
        If TypewriterSoundsToolStripMenuItem.Checked Then
            TypewriterSounds = False
        Else
            TypewriterSounds = True
        End If

        cSettings.sSet("TypewriterSounds", TypewriterSounds)
        TypewriterSoundsToolStripMenuItem.Checked = TypewriterSounds
    End Sub

    Private Sub CapitaliseFirstLetterOfSentenceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapitaliseFirstLetterOfSentenceToolStripMenuItem.Click
        ' Stored as the "CapitaliseFirst" setting that RefreshSettings reads back for every editor.
        CapitaliseFirst = Not CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked
        ' The flag is computed from the old checkmark before the menu item is updated to match it.
        cSettings.sSet("CapitaliseFirst", CapitaliseFirst)
        CapitaliseFirstLetterOfSentenceToolStripMenuItem.Checked = CapitaliseFirst
        ' Tells listeners that a shared setting changed, tagged with this editor's scene ID.
        RaiseEvent EditorDidSomething(New EditorChangedSettingsEvent(LocalScID))
    End Sub

    ''' <summary>
    ''' Both radio buttons refresh the goal labels; switching between them raises CheckedChanged on
    ''' each, so SetGoalsLabels runs twice.
    ''' </summary>
    Private Sub optReaction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReaction.CheckedChanged
        SetGoalsLabels()
    End Sub

    Private Sub optAction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction.CheckedChanged
        SetGoalsLabels()
    End Sub

    Private Sub ResetFullScreenCheckmarks(ByVal eStyle As eWindowStyle)
        ' *****************************************************************
        ' * This sub resets the menu checkmarks on the Full Screen menu
        ' * Input:  ByVal eStyle As eWindowStyle      - full screen style
        ' *****************************************************************

        If eStyle <> eWindowStyle.Maximised Then FullScreenEditorToolStripMenu.Checked = False
        ' Only the item that matches eStyle keeps its checkmark. Maximised clears just the margins
        ' item, and any other style clears both.
        If eStyle <> eWindowStyle.MaximisedWithMargins Then FullScreenEditorWithMarginsToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' Recolours the title and description only while they still have the default window
    ''' background, so a custom background is not overwritten. ResetUnusedColours undoes only this
    ''' exact colour.
    ''' </summary>
    Private Sub SetUnusedColours()

        If txtTitle.BackColor = SystemColors.Window Then
            txtTitle.BackColor = SystemColors.GradientActiveCaption
            txtDesc.BackColor = SystemColors.GradientActiveCaption
        End If

        ' The indicator label turns red here, and ResetUnusedColours does not change it back.
        lblUnusedIndicator.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Reverts only the colour that SetUnusedColours applies and leaves any other background alone.
    ''' </summary>
    Private Sub ResetUnusedColours()

        If txtTitle.BackColor = SystemColors.GradientActiveCaption Then
            txtTitle.BackColor = SystemColors.Window
            txtDesc.BackColor = SystemColors.Window
        End If
    End Sub


    Private Sub AddSelectionAsNewCharacterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxCharFromSelection.Click
        Dim sCharName As String

        Try
            sCharName = txtMain.SelectedText
            ' The selection is trimmed both for the empty check and for the new title.
            If sCharName.Trim = "" Then Exit Sub

            If MsgBox("This will create a new character called '" & sCharName.Trim & "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' A False result from AddChar is turned into an exception so the Catch shows the
                ' message. The project is saved only when the add succeeds.
                If cProject.AddChar(New clsCharacter With {.Title = sCharName.Trim}) Then
                    cProject.QuickSave()
                Else
                    Throw New Exception("Failed to add character. Perhaps it's already present?")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CreateItemFromSelectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItemFromSelection.Click
        Dim sItemName As String

        ' Same flow as creating a character; the project is saved straight after the add.
        sItemName = txtMain.SelectedText
        If sItemName.Trim = "" Then Exit Sub

        If MsgBox("This will create a new item called '" & sItemName.Trim & "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            cProject.AddItem(New clsItem With {.Title = sItemName.Trim})
            cProject.QuickSave()
        End If
    End Sub

    Private Sub CreateLocationFromSelectionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxLocationFromSelection.Click
        Dim sLocationName As String

        ' Same flow as creating a character, for locations.
        sLocationName = txtMain.SelectedText
        If sLocationName.Trim = "" Then Exit Sub

        If MsgBox("This will create a new location called '" & sLocationName.Trim & "'. Are you sure?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            cProject.AddLocation(New clsLocation With {.Title = sLocationName.Trim})
            cProject.QuickSave()
        End If
    End Sub

    Private Sub tssSceneWordCount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tssSceneWordCount.Click

    End Sub

    Private Sub UndoCtrlZToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoCtrlZToolStripMenuItem.Click
        Undo()
    End Sub

    Private Sub RedoCtrlYToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoCtrlYToolStripMenuItem.Click
        Redo()
    End Sub

    Private Sub tsbCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
        CopySelectedToClipboard()
    End Sub

    Private Sub tsbCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCut.Click
        Try
            ' Cut is copy followed by clearing the selection; errors from either step are ignored.
            CopySelectedToClipboard()
            txtMain.SelectedText = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsbPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPaste.Click
        PasteClipboardToWindow()
    End Sub

    Private Sub tsbLeftAlign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbLeftAlign.Click
        Try
            Dim sBuf As String

            ' In plain-text mode alignment is also written as markup. Left alignment uses no tag,
            ' so existing alignment tags are stripped and nothing is added.
            txtMain.SelectionAlignment = HorizontalAlignment.Left
            If cProject.PlainTextMode Then
                sBuf = txtMain.SelectedText
                sBuf = cRTF.StripMarkupAlignment(sBuf)
                txtMain.SelectedText = sBuf
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbAlignRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbAlignRight.Click
        Try
            Dim sBuf As String

            txtMain.SelectionAlignment = HorizontalAlignment.Right
            If cProject.PlainTextMode Then
                sBuf = txtMain.SelectedText
                sBuf = cRTF.StripMarkupAlignment(sBuf)
                ' For example, "Hi" becomes "[r]Hi[/r]" after any older alignment tags are
                ' stripped; it is then tidied around the closing tag.
                sBuf = "[r]" & sBuf & "[/r]"
                sBuf = cRTF.TidyMarkupTagFormatting(sBuf, "[/r]")
                txtMain.SelectedText = sBuf
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbAlignCentre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbAlignCentre.Click
        Try
            Dim sBuf As String

            txtMain.SelectionAlignment = HorizontalAlignment.Center
            If cProject.PlainTextMode Then
                sBuf = txtMain.SelectedText
                sBuf = cRTF.StripMarkupAlignment(sBuf)
                ' Same markup route as right alignment, using the [c] and [/c] tags.
                sBuf = "[c]" & sBuf & "[/c]"
                sBuf = cRTF.TidyMarkupTagFormatting(sBuf, "[/c]")
                txtMain.SelectedText = sBuf
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmAddListItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmAddListItem.Click
        Dim l As LibSpacejockControls.CustomControls.SJList

        ' One menu item is shared by all the lists. The list it was opened from decides whether a
        ' character, location or item is added.
        l = YWSubs.modSubs.WhichSJListClicked(sender)

        If l.Equals(ListCharAll) Or l.Equals(ListCharUsed) Then
            AddNewChar(cProject)
        ElseIf l.Equals(ListLocAll) Or l.Equals(ListLocUsed) Then
            AddNewLocation(cProject, False)
        ElseIf l.Equals(ListItemsAll) Or l.Equals(ListItemsUsed) Then
            AddNewItem(cProject, False)

        End If
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Clears both the stored path and the preview so they stay in step.
        txtImageFile.Text = ""
        Image2.Image = Nothing
    End Sub

    Private Sub TimerSpeed_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSpeed.Tick
        ' More than 5 seconds since the last keypress resets the counts, so pauses do not lower
        ' the rate. Otherwise each tick is counted as one second of typing.
        If Now.Subtract(LastKeypress).TotalSeconds > 5 Then
            ResetSpeed()
        Else
            WPSSeconds += 1
        End If

        ShowSpeed()
    End Sub

    ''' <summary>
    ''' Clears the current counts and display but not WPSPeak, so the peak lasts across pauses.
    ''' </summary>
    Private Sub ResetSpeed()
        Try
            tssSpeed.Text = "--"
            WPSWordsTyped = 0
            WPSSeconds = 0
        Catch
        End Try
    End Sub

    Private Sub ShowSpeed()
        Dim sWPM As String

        sWPM = "--"

        ' Waits for more than 5 seconds and more than 4 words so early readings are not wild. For
        ' example, 30 words in 20 seconds gives 30 / (20 / 60) = 90 wpm, rounded by CInt.
        If WPSSeconds > 5 AndAlso WPSWordsTyped > 4 Then
            Dim WPM As Integer = CInt(WPSWordsTyped / (WPSSeconds / 60))
            ' The peak only ever rises; ResetSpeed does not clear it.
            If WPM > WPSPeak Then WPSPeak = WPM
            sWPM = WPM & " wpm (" & WPSWordsTyped & " words in " & WPSSeconds & " sec)"
            sWPM &= " [" & WPSPeak & " peak]"
        End If

        tssSpeed.Text = sWPM
    End Sub

    Private Sub optConditions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optConditions.CheckedChanged

        ' The condition panel is visible exactly while its radio button is checked.
        If optConditions.Checked = True Then
            PanelSpecificExportOpts.Visible = True
        Else
            PanelSpecificExportOpts.Visible = False
        End If
    End Sub

    Private Sub optAlways_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAlways.CheckedChanged

        ' The "always" panel is visible exactly while its radio button is checked.
        If optAlways.Checked = True Then
            PanelExportCondAll.Visible = True
        Else
            PanelExportCondAll.Visible = False
        End If
    End Sub
End Class
