' Handles the scene editor's keyboard and text events and the spelling and colour passes over its
' main text box. KeyDown maps Ctrl shortcuts to formatting, find, undo/redo and highlight routines
' and plays typewriter sounds. KeyUp handles clipboard keys and, after a word-ending key, checks
' the word just typed against character, location and item names and the spell checker, colouring
' it through FindAndMarkOneWord. SpellCheck and ResetFontColourNew replace txtMain.Rtf between
' BeforeChanges and AfterChanges calls, and edits to the notes, outcome and title fields push True
' onto SceneDirty. ExitForm stops timers and speech, then raises EditorDidSomething with the scene
' id.
Option Explicit On
Imports System.IO
Imports LibSpacejock.SJFind
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejockControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7

Partial Friend Class frmEditor
	Inherits System.Windows.Forms.Form
#Region "Fields"

#End Region
#Region "Void Subs Private"

#Region "Events related"

#Region "Tab Features"
    ''' <summary>
    ''' Returns True only when the caret sits in text coloured IncludeColour and a "[" … "]" pair
    ''' around it yields a file name. That file is resolved, created empty if absent, and opened
    ''' with RunFile. Any exception is shown in a message box, and the function then returns False.
    ''' </summary>
    Private Function ClickedInclude() As Boolean
        'used for clicking on includes
        Dim ST, EN As Integer

        Try
            If txtMain.SelectionColor = IncludeColour Then

                ' InstrRev searches backwards from the caret for the opening bracket, and Instr
                ' then finds the first closing bracket after it. Both positions are 1-based and
                ' are 0 when nothing is found, which is what the test below checks.
                ST = CompatStd.InstrRev(txtMain.Text, "[", txtMain.SelectionStart, CompatStd.CompareMethod.Binary)
                EN = CompatStd.Instr(ST, txtMain.Text, "]", CompatStd.CompareMethod.Text)
                txtMain.SelectionLength = 0

                If (ST <> 0) And (EN <> 0) Then
                    Dim Fname As String
                    ' For example, "[Include=notes.txt]" is cut out whole. Everything after the
                    ' first "=" is kept, giving "notes.txt]", and the closing bracket is then
                    ' removed, leaving "notes.txt".
                    Fname = CompatStd.Mid(txtMain.Text, ST, EN - ST + 1)
                    Fname = CompatStd.Mid(Fname, CompatStd.Instr(Fname, "=", CompatStd.CompareMethod.Text) + 1)
                    Fname = CompatStd.Replace(Fname, "]", "")

                    ' Rewrites separators to the platform's SepChar, so a name stored with the
                    ' other style of slash still resolves here.
                    If Fname.Contains("/") And cSubs.SepChar() = "\" Then
                        Fname = CompatStd.Replace(Fname, "/", cSubs.SepChar())
                    ElseIf Fname.Contains("\") And cSubs.SepChar() = "/" Then
                        Fname = CompatStd.Replace(Fname, "\", cSubs.SepChar())
                    End If

                    ' A name with no drive colon and no leading "\\" is treated as relative. The
                    ' project folder is tried first, then INCLUDES_PATH if one is set. If neither
                    ' applies, the name stays relative.
                    If CompatStd.Instr(Fname, ":", CompatStd.CompareMethod.Text) = 0 And Not Fname.StartsWith("\\") Then
                        If cFile.FileExists(Path.Combine(cProject.ProjectPath(), Fname)) Then
                            Fname = Path.Combine(cProject.ProjectPath(), Fname)
                        ElseIf INCLUDES_PATH.Length > 0 Then
                            Fname = Path.Combine(INCLUDES_PATH, Fname)
                        End If
                    End If

                    ' A missing include is created as an empty Unicode file, so RunFile has a file
                    ' to open.
                    If Not cFile.FileExists(Fname) Then
                        cFile.WriteUnicodeForced(Fname, "")
                    End If
                    Call cFile.RunFile(Fname)
                    Return True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return False
    End Function
    Private Sub txtMain_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMain.KeyDown
		' When UseRightControl is off, key events whose KeyCode is RControlKey are
		' skipped entirely. KeyUp applies a similar test with RMenu as well.
		If Not UseRightControl And (eventArgs.KeyCode = System.Windows.Forms.Keys.RControlKey) Then
		Else

            ' Ctrl+comma and Ctrl+period type guillemets through SendKeys. SuppressKeyPress stops
            ' the original comma or period from also being entered.
            If eventArgs.Control Then
                'Send Left
                If eventArgs.KeyCode = System.Windows.Forms.Keys.Oemcomma Then
                    LibSpacejockWin.modMy.MyComputer.Keyboard.SendKeys("«")
                    eventArgs.Handled = True
                    eventArgs.SuppressKeyPress = True
                'Send Right
                ElseIf eventArgs.KeyCode = System.Windows.Forms.Keys.OemPeriod Then
                    LibSpacejockWin.modMy.MyComputer.Keyboard.SendKeys("»")
                    eventArgs.Handled = True
                    eventArgs.SuppressKeyPress = True
                End If

            End If

            ' Each Ctrl shortcut sets SuppressKeyPress before calling the editor's own routine, so
            ' the key press does not also reach the text box's default handling.
            Try
                If eventArgs.Control Then
                    Select Case eventArgs.KeyCode
                        Case System.Windows.Forms.Keys.B
                            eventArgs.SuppressKeyPress = True
                            MarkSelectionBold()
                        Case System.Windows.Forms.Keys.I
                            eventArgs.SuppressKeyPress = True
                            MarkSelectionItalic()
                        Case System.Windows.Forms.Keys.U
                            eventArgs.SuppressKeyPress = True
                            MarkSelectionUnderline()
                        Case System.Windows.Forms.Keys.F
                            eventArgs.SuppressKeyPress = True
                            ' Errors from opening the find dialog are discarded so the rest of the
                            ' key handling still runs.
                            Try
                                CurrentFind.FindType = FindType.Find
                                ShowFind()
                            Catch ex As Exception
                            End Try
                        Case System.Windows.Forms.Keys.H
                            eventArgs.SuppressKeyPress = True
                            Try
                                CurrentFind.FindType = FindType.Replace
                                ShowFind()
                            Catch ex As Exception
                            End Try
                        Case System.Windows.Forms.Keys.P
                            eventArgs.SuppressKeyPress = True
                            ClearSelectionFormatting()
                        Case System.Windows.Forms.Keys.Z
                            eventArgs.SuppressKeyPress = True
                            Undo()
                        Case System.Windows.Forms.Keys.Y
                            eventArgs.SuppressKeyPress = True
                            Redo()
                    End Select

                    ' This runs after the first Select Case. Ctrl+Shift+1 to 6 choose highlight
                    ' number 1 to 6, and Ctrl+Shift+minus clears it. These cases do not set
                    ' SuppressKeyPress.
                    If eventArgs.Shift Then
                        Select Case eventArgs.KeyCode
                            Case System.Windows.Forms.Keys.D1
                                ApplyHighlight(1)
                            Case System.Windows.Forms.Keys.D2
                                ApplyHighlight(2)
                            Case System.Windows.Forms.Keys.D3
                                ApplyHighlight(3)
                            Case System.Windows.Forms.Keys.D4
                                ApplyHighlight(4)
                            Case System.Windows.Forms.Keys.D5
                                ApplyHighlight(5)
                            Case System.Windows.Forms.Keys.D6
                                ApplyHighlight(6)
                            Case System.Windows.Forms.Keys.OemMinus
                                ClearSelectedHighlight()

                        End Select
                    End If

                End If

            Catch ex As Exception
                ' Failures are logged against this method rather than shown to the user.
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            Try
                'Do keystrokes and play sounds
                If TypewriterSounds AndAlso (Not eventArgs.Control) And (Not eventArgs.Alt) Then
                    If (eventArgs.Shift And eventArgs.KeyCode = System.Windows.Forms.Keys.ShiftKey) Then
                    Else
                        Select Case eventArgs.KeyCode
                            Case Keys.PageDown, Keys.PageUp, Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Insert
                            Case Keys.F1 To Keys.F12
                            Case Keys.End, Keys.Home, Keys.NumLock, Keys.Snapshot, Keys.Pause, Keys.Escape, Keys.LWin, Keys.RWin
                            Case Keys.Enter, Keys.Return
                                cSounds.PlayWavData(My.Resources.Shift)
                            Case Else
                                cSounds.PlayWavData(My.Resources.Click2)
                        End Select
                    End If
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        End If
    End Sub

	''' <summary>
	''' Clipboard shortcuts and the typed-word check happen on key release. WordFound starts False
	''' on every call, so each release checks at most one word.
	''' </summary>
	Private Sub txtMain_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMain.KeyUp
        Dim WordFound As Boolean

        If Not UseRightControl And (eventArgs.KeyData And System.Windows.Forms.Keys.RControlKey) = (System.Windows.Forms.Keys.KeyCode Or System.Windows.Forms.Keys.Modifiers) Then

        ElseIf Not UseRightControl And (eventArgs.KeyData And System.Windows.Forms.Keys.RMenu) = (System.Windows.Forms.Keys.KeyCode Or System.Windows.Forms.Keys.Modifiers) Then

        Else
            ' Shift+Insert pastes. Shift+Delete cuts by copying the selection and then clearing it
            ' through SelectedRtf.
            If eventArgs.Shift Then

                If eventArgs.KeyCode = System.Windows.Forms.Keys.Insert Then
                    eventArgs.Handled = True
                    PasteClipboardToWindow()
                End If

                If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
                    eventArgs.Handled = True
                    CopySelectedToClipboard()
                    txtMain.SelectedRtf = ""
                End If

            End If

            ' Alt combinations are ignored. With Ctrl held, copy, paste and the Ctrl+W find are
            ' handled, and the sub exits so no word check follows a Ctrl key.
            If eventArgs.Alt Then
            Else
                If eventArgs.Control Then
                    Select Case eventArgs.KeyCode
                        Case System.Windows.Forms.Keys.Insert, System.Windows.Forms.Keys.C
                            eventArgs.SuppressKeyPress = True
                            CopySelectedToClipboard()
                        Case System.Windows.Forms.Keys.V
                            eventArgs.SuppressKeyPress = True
                            PasteClipboardToWindow()
                        Case System.Windows.Forms.Keys.W
                            eventArgs.SuppressKeyPress = True
                            txtMain.Find(" ,;:.?!", RichTextBoxFinds.None)
                        Case Else
                            'default
                    End Select
                    Exit Sub
                End If

                ' The word check runs only when at least one of spelling or name marking is on. It
                ' is triggered only by keys that end a word: Enter, space, comma, minus, period
                ' and question mark.
                If RealtimeSpelling = True Or MarkKnownCharacters = True Or MarkKnownItems = True Or MarkKnownLocations = True Then

                    Select Case eventArgs.KeyCode

                        Case System.Windows.Forms.Keys.Return, System.Windows.Forms.Keys.Space, Keys.Oemcomma, Keys.OemMinus, Keys.OemPeriod, Keys.OemQuestion


                            Try
                                Dim CT As String
                                Dim ChunkFromIT As String
                                Dim ChunkToCheck As String
                                Dim WordsEndPos As Integer

                                CT = txtMain.Text
                                If (txtMain.SelectionStart > 1) Then
                                    'Find starting position
                                    WordsEndPos = CompatStd.InstrRev(CT, " ", txtMain.SelectionStart - 1, CompatStd.CompareMethod.Binary)
                                    ChunkFromIT = ""
                                    '28feb2014
                                    Try
                                        If WordsEndPos > 0 Then
                                            ChunkFromIT = CT.Substring(WordsEndPos - 1, txtMain.SelectionStart - WordsEndPos)
                                        Else
                                            ' With no earlier space, the chunk runs from the start
                                            ' of the text to the caret.
                                            ChunkFromIT = CT.Substring(0, txtMain.SelectionStart)
                                        End If
                                        ChunkFromIT = ChunkFromIT.Trim
                                        ' Narrows the chunk to the text after any line break, em
                                        ' dash, hyphen or ellipsis it contains, so joined
                                        ' fragments are checked separately.
                                        If ChunkFromIT.Contains(vbLf) Then
                                            ChunkFromIT = cText.KeepStringAfter(ChunkFromIT, vbLf, False)
                                        End If
                                        If ChunkFromIT.Contains("—") Then
                                            ChunkFromIT = cText.KeepStringAfter(ChunkFromIT, "—", False)
                                        End If
                                        If ChunkFromIT.Contains("-") Then
                                            ChunkFromIT = cText.KeepStringAfter(ChunkFromIT, "-", False)
                                        End If
                                        If ChunkFromIT.Contains("...") Then
                                            ChunkFromIT = cText.KeepStringAfter(ChunkFromIT, "...", False)
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    ' Only the lookup copy is stripped of non-alphanumerics,
                                    ' keeping apostrophes. ChunkFromIT, punctuation included, is
                                    ' still the string searched for when colouring.
                                    ChunkToCheck = cText.RemoveNonAlphaNumericF(ChunkFromIT, "'")

                                    ChunkToCheck = ChunkToCheck.Trim
                                    If ChunkToCheck.Length > 0 Then
                                        '11mar2014
                                        If MarkKnownCharacters = True And WordFound = False AndAlso modGetNames.AllCharNames(cProject).Contains(ChunkToCheck) Then
                                            FindAndMarkOneWord(txtMain.SelectionStart, ChunkFromIT, cTheme.Colour(ColourNames.Characters))
                                            WordFound = True
                                        End If
                                        If MarkKnownLocations = True And WordFound = False AndAlso modGetNames.AllLocationNames(cProject).Contains(ChunkToCheck) Then
                                            FindAndMarkOneWord(txtMain.SelectionStart, ChunkFromIT, cTheme.Colour(ColourNames.Locations))
                                            WordFound = True
                                        End If
                                        If MarkKnownItems = True And WordFound = False AndAlso modGetNames.AllItemNames(cProject).Contains(ChunkToCheck) Then
                                            FindAndMarkOneWord(txtMain.SelectionStart, ChunkFromIT, cTheme.Colour(ColourNames.Items))
                                            WordFound = True
                                        End If
                                        If RealtimeSpelling = True And WordFound = False Then
                                            If (cSpell.WordOK(ChunkToCheck) = False) Then
                                                FindAndMarkOneWord(txtMain.SelectionStart, ChunkFromIT, cTheme.Colour(ColourNames.Spelling))
                                                WordFound = True
                                            Else
                                                ' A correctly spelled word is recoloured with the
                                                ' normal foreground, which removes any spelling mark
                                                ' it carried from an earlier check.
                                                FindAndMarkOneWord(txtMain.SelectionStart, ChunkFromIT, cTheme.Colour(ColourNames.EditorFG))
                                                WordFound = True
                                            End If
                                        End If

                                    End If
                                End If

                            Catch ex As Exception
                                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                            End Try

                        Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                            If txtMain.SelectionColor = cTheme.Colour(ColourNames.Spelling) Then
                            End If

                    End Select

                End If

            End If

        End If

    End Sub

	''' <summary>
	''' Searches backwards from just past StartingPos for the most recent occurrence of WordTyped
	''' and colours it. The caret is then put back at StartingPos with nothing selected. If Find
	''' returns -1, nothing changes, and exceptions are ignored.
	''' </summary>
	Private Sub FindAndMarkOneWord(ByVal StartingPos As Integer, ByVal WordTyped As String, ByVal Colour As Color)

        Try
            Dim ip As Integer
            Dim p As Integer
            ip = StartingPos
            p = txtMain.Find(WordTyped, 0, ip + 1, RichTextBoxFinds.Reverse)
            If p >= 0 Then
                txtMain.SuspendLayout()
                txtMain.SelectionStart = p
                txtMain.SelectionLength = WordTyped.Length
                txtMain.SelectionColor = Colour
                txtMain.SelectionStart = ip
                txtMain.SelectionLength = 0
                txtMain.ResumeLayout()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtNotes_LinkClicked(ByVal sender As Object, ByVal e As LinkClickedEventArgs) Handles txtNotes.LinkClicked
        ' In either full-screen mode TopMost is cleared before the link opens, otherwise the
        ' editor would stay above the opened page.
        If Me.FullScreenEditorWithMarginsToolStripMenuItem.Checked = True Or Me.FullScreenEditorToolStripMenu.Checked = True Then Me.TopMost = False
        cWWW.WebSiteVisit(e.LinkText)

    End Sub

    Private Sub txtNotes_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.TextChanged
        ' Any change to the notes pushes True onto SceneDirty, marking the scene as changed.
        SceneDirty.Push(True)
    End Sub

	Private Sub txtOutcome_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtOutcome.KeyDown
		' Any key press in the outcome box marks the scene dirty, including keys that do not alter
		' the text.
		SceneDirty.Push(True)
	End Sub
#End Region

    ''' <summary>
    ''' Copies the title into the scene combo's selected item so the list matches the edit box.
    ''' Nothing is copied while SuppressComboChange is set or when no item is selected, and errors
    ''' are ignored.
    ''' </summary>
    Private Sub txtTitle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTitle.TextChanged
        Dim ComboItm As clsComboItem
        'txtTitle_TextChanged
        Try
            If SuppressComboChange Then Exit Sub
            ComboItm = CType(cmbScene.SelectedItem, clsComboItem)
            If ComboItm Is Nothing Then Exit Sub
            ComboItm.Title = txtTitle.Text
        Catch
        End Try
    End Sub

    Private Sub txtTitle_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyDown
        SceneDirty.Push(True)
    End Sub

#Region "Find I/O"

	Private Sub Find_DoReplace(ByVal Options As LibSpacejock.SJFind.FindOptions) Handles Find.ReplaceEvent
		' The options are stored in CurrentFind first so later searches reuse them. A single
		' replace that succeeds moves on to the next match via DoFind. Replace All is wrapped in
		' BeforeChanges and AfterChanges, and other find types do nothing here.
		CurrentFind.CopyFrom(Options)
		If Options.FindType = FindType.Replace Then
			If modDoReplace.DoReplace(Find, cFind, txtMain, Options) Then
				DoFind()
			End If
		ElseIf Options.FindType = FindType.ReplaceAll Then
			BeforeChanges()
			modDoReplace.DoReplaceAll(Find, cFind, txtMain, Options)
			AfterChanges(True)
		End If
	End Sub

#End Region

	''' <summary>
	''' EditorDone is set before the timers and speech are stopped. The finished event then carries
	''' LocalScID to listeners, and any exception is logged.
	''' </summary>
	Private Sub ExitForm()
		Try
			EditorDone = True
			TimerFillFontCombo.Stop()
			StopWCTimer()
			StopBackupTimer()
			If Talking = True Then StopTalking()
            RaiseEvent EditorDidSomething(New modEditorSubs.EditorFinishedEvent(LocalScID))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

	Private Sub AutoBackup(ByVal ForceIt As Boolean)

        Try
            ' Hands the current RTF, title and scene id to EditorBackups, passing ForceIt through
            ' unchanged. Failures are ignored.
            EditorBackups.AutoBackup(cProject, txtMain.Rtf, txtTitle.Text, LocalScID, ForceIt)
        Catch
        End Try
    End Sub

#End Region
#End Region
#Region "Void Subs Public"
#End Region
#Region "String Functions Private"

    Private Function NextReminder() As String
        ' The Static counter keeps its value between calls and starts at 0, so the first call
        ' returns tip 1. Tips cycle from 1 to 5, and on the sixth call the counter reaches 6 and
        ' resets to 1.
        Static LLdx As Integer
        Dim tmp As String

        '   26jan2010 VER350 Eliminated MainDef.GeneralString(14)
        tmp = ""
        LLdx = (LLdx + 1)
        If LLdx > 5 Then LLdx = 1
        Select Case LLdx
            Case 1
                tmp = "Enclose comments in your scenes between /* these programming-style markers */ and they won't be included in the wordcount."
            Case 2
                tmp = "Sometimes it's quicker to rewrite a short scene from scratch than to keep editing it."
            Case 3
                tmp = "Use all five senses: taste, touch, smell, hearing and sight."
            Case 4
                tmp = "Break long scenes into smaller pieces to make rewriting easier. You can join them up again later."
            Case 5
                tmp = "Take a 5-10 minute break every hour. Walk, exercise, make a drink."
        End Select
        NextReminder = tmp
    End Function

#End Region
#Region "Void Functions Private"

	''' <summary>
	''' The spelling buttons are dimmed first and re-enabled only when errors are found. Nothing
	''' else happens without a dictionary or while text is selected. When the check is not forced
	''' and neither check-on-save nor realtime spelling is on, only includes are marked.
	''' </summary>
	Private Sub SpellCheck(ByVal Force As Boolean)
		DisableSpellingButtons()
		If cSpell.DictAvailable = False Then
		ElseIf txtMain.SelectionLength > 0 Then
		Else
			If Force = False AndAlso modVariables.CheckSpellOnSave = False And modVariables.RealtimeSpelling = False Then
				MarkIncludes(txtMain)
				Exit Sub
			End If
			If AlreadySpellChecking = True Then
			Else
				' The flag blocks a second check from starting while one is running. The inner Try
				' blocks log errors, so the flag is always cleared afterwards.
				AlreadySpellChecking = True
				Try
                    BeforeChanges()

                    Try
                        '12jun2014 object vs word count
                        Dim c As String
                        ' Existing spelling colour is removed from the RTF before rechecking, so
                        ' words that have since been corrected lose their mark. The plain text is
                        ' then checked, and each match is coloured.
                        c = ResetSpecificTextColour(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.Spelling))
                        '21jul2014 ok here one

                        txtMain.Rtf = c

                        Dim theCollection As clsCollection(Of clsTextMatch)
                        theCollection = SJSpell.modSpellCheckRTF.SpellCheckPlainText(txtMain.Text)
                        If theCollection.Count() > 0 Then

                            ApplyColourToRTB(txtMain, theCollection, cTheme.Colour(ColourNames.Spelling))
                            EnableSpellingButtons()
                        End If

                        ' MarkIncludes runs after the spelling colours have been applied.
                        MarkIncludes(txtMain)

                    Catch ex As Exception
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    End Try

                    AfterChanges(True)

                Catch ex As Exception
                    cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
				AlreadySpellChecking = False
			End If
		End If
	End Sub

	Private Sub DisableSpellingButtons()
		' The error navigation buttons take the Scenes colour when there are no spelling errors
		' and the Spelling colour when there are.
		tsbNextError.ForeColor = cTheme.Colour(ColourNames.Scenes)
		tsbPrevError.ForeColor = cTheme.Colour(ColourNames.Scenes)
	End Sub

	Private Sub EnableSpellingButtons()
		tsbNextError.ForeColor = cTheme.Colour(ColourNames.Spelling)
		tsbPrevError.ForeColor = cTheme.Colour(ColourNames.Spelling)
	End Sub

    Private Sub ResetFontColourNew()

        'Exit if use is not using colours - if they are not using colour there is no change to this file! :)
        If txtMain.Rtf.Contains("\colortbl ") = False Then
            Exit Sub
        End If
        '27jun2014 Test for any text colour
        BeforeChanges()

        Try
            Dim s As String
            ' Every text colour is replaced with the editor foreground. A failure leaves the RTF
            ' as it was, but AfterChanges is still called.
            s = ResetAllTextColours(cRTF, txtMain.Rtf, cTheme.Colour(ColourNames.EditorFG))
            txtMain.Rtf = s
        Catch ex As Exception
        End Try


        AfterChanges(False)
    End Sub

	Private Sub Undo()
		Try
            ' The scene is marked dirty before the text box's own Undo or Redo runs. Redo also
            ' calls DebugList first.
            SceneDirty.Push(True)
            txtMain.Undo()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub Redo()
        txtMain.DebugList()
        Try
            SceneDirty.Push(True)
            txtMain.Redo()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region
#Region "Void Functions Public"

	''' <summary>
	''' Url must contain "@@@", which is replaced by the selected word before RunFile opens the
	''' result. The selection must be a single word, and it is cleaned of punctuation and trimmed
	''' first.
	''' </summary>
	Private Sub WordLookup(ByVal Url As String)
		Dim S As String

		Try
            S = CompatStd.Trim(txtMain.SelectedText)
			If S = "" Then
				cLang.TransMsgBox("Please select a word")
				Exit Sub
			End If

			If CompatStd.Instr(S, " ", CompatStd.CompareMethod.Text) > 0 Then
				cLang.TransMsgBox("Please select a single word")
				Exit Sub
			End If

			S = cSpell.CleanPunctuationF(S)


			S = CompatStd.Trim(S)

            cFile.RunFile(CompatStd.Replace(Url, "@@@", S))

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

#End Region
End Class
