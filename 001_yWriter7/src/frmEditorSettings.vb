' Provides the editor settings dialog, which covers autobackup mode, punctuation characters,
' dictionary and thesaurus lookup URLs, and which spell-check dictionaries are active. On load it
' fills the controls from stored settings, falling back to built-in defaults. OK writes the field
' values back to settings, while Cancel only hides the form. Dictionary ticks are different: they
' are saved as soon as they change, so Cancel does not undo them. A Loading flag stops list
' refills from being mistaken for user ticks.
Imports yWriter7.frmMain
Imports LibSpacejockWin.Globals.modGlobals
Imports LibSpacejock.SJSpell

Friend Class frmEditorSettings

    Private Const DefaultDictionaryURL As String = "http://dictionary.reference.com/search?q=@@@"
    Private Const DefaultThesaurusURL As String = "https://www.thesaurus.com/browse/@@@"

    ''' <summary>
    ''' Starts True so that ItemChecked ignores the ticks set while the list is first filled.
    ''' </summary>
    Private Loading As Boolean = True

    '
    ' Cancel button pressed
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' No settings are written here, but any dictionary tick changes already made through
        ' ItemChecked stay in effect.
        Me.Hide()
    End Sub

    '
    ' OK button pressed
    '
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The frequency is only saved when sequential backups are chosen, so picking same-file
        ' backups keeps the previously stored frequency. Any exception is swallowed before Hide
        ' runs, which leaves the dialog open.
        Try
            'Save autobackup setting
            If optSameFile.Checked = True Then
                cSettings.sSet("AutoBackupSequential", False)
            Else
                cSettings.sSet("AutoBackupSequential", True)
                cSettings.sSet("SequentialFrequency", txtFreq.Text)
            End If
            cSettings.sSet("CreateTextToo", IIf(chkCreateTextToo.CheckState = CheckState.Checked, True, False))

            cSettings.sSet("PunctuationChars", txtPunctuationChar.Text)
            cSettings.sSet("DictionaryURL", txtDictURL.Text)
            cSettings.sSet("ThesaurusURL", txtThesURL.Text)
            cSettings.sSet("EditorDescOnContentTab", chkDescOnContentTab.Checked)

            ' Pushes the new punctuation set into the spell checker straight away, so checking
            ' matches the value just saved.
            cSpell.UpdateInvalidChars(txtPunctuationChar.Text)

            'Exit the dialog
            Me.Hide()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only the Dictionaries case changes the selection, using that page's TabIndex as the
    ''' SelectedIndex. Every other value leaves the current tab showing.
    ''' </summary>
    Public Sub PickTab(ByVal EditorTab As EditorSettingsTab)
        Try
            Select Case EditorTab
                Case EditorSettingsTab.Dictionaries
                    TabControl1.SelectedIndex = TabPageDict.TabIndex
                Case EditorSettingsTab.Autobackups
                Case EditorSettingsTab.Punctuation
                Case EditorSettingsTab.Layout
            End Select

        Catch ex As Exception

        End Try
    End Sub
    Private Sub frmEditorSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        'Apply translations if required
        If cLang.CurrentLanguage <> "English" Then
            Text = cLang.GetTranslation(Text)
            cLang.TranslateForm(Me)
        End If

        '-------------------------
        'Retrieve autobackup frequency
        If cSettings.sGet("AutoBackupSequential", True) = False Then
            optSameFile.Checked = True
        Else
            optSequential.Checked = True
        End If
        ' Five is used when no frequency has been stored yet.
        txtFreq.Text = cSettings.sGet("SequentialFrequency", 5)
        chkCreateTextToo.CheckState = IIf(cSettings.sGet("CreateTextToo", False) = True, CheckState.Checked, CheckState.Unchecked)

        ' This default must stay identical to the one in cmdDefault_Click, or the Default button
        ' will restore a different set from a fresh install.
        txtPunctuationChar.Text = cSettings.sGet("PunctuationChars", "!,.:;{}[]\|~`@#$%^&*()_+-=<>?/¿¡‘’" & ChrW(&H2014) & ChrW(&H2013) & ChrW(&H202F))
        txtDictURL.Text = cSettings.sGet("DictionaryURL", DefaultDictionaryURL)
        txtThesURL.Text = cSettings.sGet("ThesaurusURL", DefaultThesaurusURL)

        chkDescOnContentTab.Checked = cSettings.sGet("EditorDescOnContentTab", True)

        Try
            FillDict()
            RichTextBox1.Font = CurrentEditorWindowsFont()
            cSettingsW.ReadColumnSettings("DictPickerMain", ListView1)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub FillDict()
        ' Setting Loading first keeps the li.Checked assignments below from firing ItemChecked,
        ' which would otherwise rewrite the stored set.
        Loading = True
        Try
            ListView1.Items.Clear()
            For Each d As clsDict In cSpell.Dicts
                Dim li As ListViewItem = ListView1.Items.Add(cFile.FileOnly(d.Filename))
                ' The full path kept in Tag is used later to read the preview text and to derive
                ' the dictionary key.
                li.Tag = d.Filename
                li.SubItems.Add(cFile.PathOnly(d.Filename))
                li.Checked = d.Active
            Next
        Catch ex As Exception

        End Try
        Loading = False
    End Sub
    Private Sub TickDict()
        Loading = True
        Try
            For Each li As ListViewItem In ListView1.Items
                ' The lookup key is the file name with its extension removed, so "path\Main.dic"
                ' becomes the key "Main".
                Dim key As String = cFile.FileWithoutExt(li.Tag.ToString)
                Dim d As clsDict = cSpell.Dicts.ByKey(key)
                li.Checked = d.Active
            Next
        Catch ex As Exception

        End Try
        Loading = False
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        Try
            ' If no item has focus, li is Nothing and the exception is swallowed, so the preview
            ' text stays as it was.
            Dim li As ListViewItem = ListView1.FocusedItem
            Dim s As String = cFile.ReadUnicodeForcedF(li.Tag.ToString)
            RichTextBox1.Text = s
            RichTextBox1.ReadOnly = True
            'Drop back to start of the text
            RichTextBox1.SelectionStart = 0
            RichTextBox1.ScrollToCaret()
        Catch ex As Exception
        End Try

    End Sub

    '
    ' The user has clicked or unclicked an item in the dict list
    '
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        If Loading Then Exit Sub
        Dim li As ListViewItem = e.Item
        Dim key As String = cSpell.DictKey(li.Tag.ToString)
        ' The stored set lists disabled dictionaries. Unticking key X adds X to the set, and
        ' ticking it again removes X.
        cSpell.Dicts.ByKey(key).Active = li.Checked
        If li.Checked Then
            cSettings.DeleteFromSetByValue(cSpell.DictSettingTitle, key)
        Else
            cSettings.AddToSet(cSpell.DictSettingTitle, key)
        End If
    End Sub

    ''' <summary>
    ''' Saves the column layout under the same "DictPickerMain" key that the Load handler reads
    ''' back.
    ''' </summary>
    Private Sub frmEditorSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'Store the dictionary listview column settings
        cSettingsW.StoreColumnSettings("DictPickerMain", ListView1)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdDefault_Click(sender As Object, e As EventArgs) Handles cmdDefault.Click
        txtPunctuationChar.Text = "!,.:;{}[]\|~`@#$%^&*()_+-=<>?/¿¡‘’" & ChrW(&H2014) & ChrW(&H2013) & ChrW(&H202F)
    End Sub

    Private Sub cmdDefaultDict_Click(sender As Object, e As EventArgs) Handles cmdDefaultDict.Click
        txtDictURL.Text = frmEditorSettings.DefaultDictionaryURL
    End Sub
    Private Sub cmdDefaultThes_Click(sender As Object, e As EventArgs) Handles cmdDefaultThes.Click
        txtThesURL.Text = frmEditorSettings.DefaultThesaurusURL
    End Sub

    Private Sub cmdOpenDictFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenDictFolder.Click
        Try
            ' The Dict folder under DATAPATH is created if it is missing, so opening it does not
            ' fail on a new install.
            Dim s As String = IO.Path.Combine(DATAPATH, "Dict")
            cFile.MkMissingDir(s)
            cFile.RunFile(s)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdSpellingHelp_Click(sender As Object, e As EventArgs) Handles cmdSpellingHelp.Click
        MsgBox("yWriter uses the 12dicts wordlists by Morgan Hale." & vbCrLf & "UK and US English are both included, and if you want to use one or the other you'll need to open the yWriter dictionary folder and delete either 'American' or 'International'")
    End Sub

    Private Sub TabPage4_Click(sender As Object, e As EventArgs) Handles TabPage4.Click

    End Sub
End Class
