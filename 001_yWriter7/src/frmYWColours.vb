' Lets the user edit the colours of the global theme cTheme and load, save or reset theme files.
' ListBox1 holds the theme's ThemeItem objects, and selecting one sets CurrentThemeItem, which the
' colour picker, reset-colour button and preview all act on. Theme files are listed by name in
' cmbThemes from ThemeFolder. Load, Save As and OK update THEMEFILE and the "LastThemeUsed"
' setting, and FillThemeCombo followed by FindCurrentFile brings the combo back in line with that
' setting. Changes go straight into cTheme and reach disk only through SaveTheme.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.SJFile
Imports LibSpacejockWin.Globals
Imports LibYW7.modGlobals
Imports LibYW7
Imports yWriter7.YWSubs
Imports LibSpacejockWin

Public Class frmYWColours

    ''' <summary>
    ''' The item the edit buttons work on; only DisplaySelected assigns it, so it follows the list
    ''' selection.
    ''' </summary>
    Private CurrentThemeItem As ThemeItem
    ''' <summary>
    ''' Raised by Apply and Reset; whatever handles it lies outside this form.
    ''' </summary>
    Public Event ApplyTheme()

    Public Sub New(ByVal Theme As clsThemeYW)
        InitializeComponent()

        ' Set the DisplayMember property to the string member.
        ListBox1.DisplayMember = "NamePlusDesc"

        'Fill the listbox
        For Each item As ThemeItem In cTheme.colColours
            ' The list holds the ThemeItem objects themselves and shows their NamePlusDesc text.
            ListBox1.Items.Add(item)
        Next

        FillThemeCombo()
    End Sub

    Private Sub FillThemeCombo()
        cmbThemes.Items.Clear()

        Dim theme_files As New clsCollection(Of String)
        Dim theme_path As String = Path.Combine(LibSpacejockWin.App.Path, "Themes")

        'Check that all the themes files exist in the yWriter themes folder
        Try
            ' Theme files in the application's Themes folder are copied into ThemeFolder only when
            ' no file of that name exists there, so the user's copies are never overwritten; an
            ' error stops the copying but the combo is still filled below.
            cFile.FillFiles(theme_path, "*.SJTheme", theme_files)

            For Each theme As String In theme_files
                theme = Path.Combine(theme_path, theme)
                Dim theme_dest As String = Path.Combine(ThemeFolder, Path.GetFileName(theme))

                If Not cFile.FileExists(theme_dest) Then
                    cFile.CopyFile(theme, theme_dest)
                End If
            Next
        Catch ex As Exception
            'We do not care
        End Try

        'Now fill the combo from the themes in the presented folder
        Try
            cFile.FillFiles(ThemeFolder, "*.SJTheme", theme_files)

            For Each theme As String In theme_files
                ' Entries are bare names built this way; FindCurrentFile matches against the same
                ' form, and cmdLoad rebuilds the path by adding ThemeFolder and ".SJTheme".
                cmbThemes.Items.Add(cFile.FileOnly(cFile.FileWithoutExt(theme)))
            Next
        Catch ex As Exception
            'Fail silently
        End Try
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        DisplaySelected()
    End Sub

    Private Sub DisplaySelected()
        Try
            Dim ThemeItem As ThemeItem = ListBox1.SelectedItem
            ' The item is looked up by Name in cTheme so later edits change the live theme entry;
            ' with nothing selected the lookup throws and the catch leaves everything as it was.
            CurrentThemeItem = cTheme.colColours.ByKey(ThemeItem.Name)
            lblWhat.Text = CurrentThemeItem.Name
            PreviewCurrentColour()
        Catch ex As Exception
            'We don't care
        End Try
    End Sub

    Private Sub frmYWColours_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        StandardSetup(Me, "ThemeForm")
        FindCurrentFile()
        ' Setting the index raises SelectedIndexChanged, which selects and previews the first
        ' colour.
        ListBox1.SelectedIndex = 0
    End Sub

    Private Sub FindCurrentFile()
        Dim sel As String

        ' Falls back to "yWriterTheme.SJTheme" when no theme has been recorded; if the name isn't
        ' in the combo, its selection stays unchanged.
        sel = cSettings.sGet("LastThemeUsed", "yWriterTheme.SJTheme")
        Dim x As Integer = cmbThemes.FindStringExact(cFile.FileOnly(cFile.FileWithoutExt(sel)))

        If x >= 0 Then
            cmbThemes.SelectedIndex = x
        End If
    End Sub

    Private Sub cmdSelectColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectColour.Click
        Using dlg As New ColorDialog

        Dim What As ThemeItem = cTheme.colColours.ByKey(CurrentThemeItem.Name) 'Pull the object directly
        dlg.Color = What.Color
        dlg.FullOpen = True

        If dlg.ShowDialog() = DialogResult.OK Then
            Dim Object_Colour As Color = dlg.Color
            ' Foreground colours are shown on the theme's field background and background colours
            ' under its text colour, so the sample shows the pairing.
            If What.IsFG Then
                lblSample.ForeColor = Object_Colour
                lblSample.BackColor = cTheme.Colour(ColourNamesBase.FieldBG)
            Else
                lblSample.BackColor = Object_Colour
                lblSample.ForeColor = cTheme.Colour(ColourNamesBase.TextFG)
            End If
            ' Written only on OK, straight into the theme; nothing reaches disk until a save.
            What.Color = Object_Colour
        End If
        End Using
    End Sub

    Private Sub lblWhat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWhat.Click

    End Sub

    Private Sub PreviewCurrentColour()
        Try
            ' Only one side of lblSample is set, so the other keeps whatever colour it last had.
            If Not CurrentThemeItem Is Nothing Then
                If CurrentThemeItem.IsFG Then
                    lblSample.ForeColor = CurrentThemeItem.Color
                Else
                    lblSample.BackColor = CurrentThemeItem.Color
                End If
            End If
        Catch ex As Exception
            'We don't care
        End Try
    End Sub

    Private Sub cmdOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkay.Click
        ' Saves to whichever file was last loaded or saved as, then records its name for the next
        ' opening.
        cTheme.SaveTheme(THEMEFILE)
        cSettings.sSet("LastThemeUsed", cFile.FileOnly(THEMEFILE))
        cSettingsW.StoreWindowSettings("ThemeForm", Me)
        Me.Hide()

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        If MsgBox("Reset theme to default?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Get on with the re-setting
            Try
                ' Defaults are applied, pushed to the owner and this form, and then written over
                ' the current THEMEFILE; any error is shown rather than swallowed.
                cTheme.SetToDefault()

                RaiseEvent ApplyTheme()
                cTheme.SetTheme(Me)
                cTheme.SaveTheme(THEMEFILE)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub cmdResetColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetColour.Click
        If ListBox1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Try
            ' Re-reads the highlighted item so the reset targets it; the default colour is not
            ' saved until OK or a save.
            DisplaySelected()
            CurrentThemeItem.Color = CurrentThemeItem.DefaultColor
            PreviewCurrentColour()
        Catch ex As Exception
            'Don't care
        End Try
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Applies without saving.
        RaiseEvent ApplyTheme()
        PreviewCurrentColour()
    End Sub

    Private Sub cmdThemes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbThemes.SelectedIndexChanged

    End Sub

    Private Sub cmdOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenFolder.Click
        Try
            ' Ensures the folder exists before RunFile opens it.
            cFile.MkMissingDir(ThemeFolder)
            cFile.RunFile(ThemeFolder)
        Catch ex As Exception
            'We don't care
        End Try
    End Sub

    Private Sub cmdReloadFilelist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReloadFilelist.Click
        FillThemeCombo()
        FindCurrentFile()
    End Sub

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        ' THEMEFILE and the setting change only after LoadTheme returns without throwing.
        Dim loadedTheme As String = cmbThemes.Text & ".SJTheme"
        loadedTheme = Path.Combine(ThemeFolder, loadedTheme)
        Call cTheme.LoadTheme(loadedTheme)
        THEMEFILE = loadedTheme
        cSettings.sSet("LastThemeUsed", cFile.FileOnly(THEMEFILE))

        'Have to re-select as the combo has changed
        ListBox1.SelectedIndex = 0

        cTheme.SetTheme(Me)
    End Sub

    Private Sub cmdSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAs.Click
        Dim filename As String = cFileSel.GetOutputFilename("Specify a theme file", ThemeFolder, "yWriterTheme.SJTheme", "*.SJTheme", "Theme Files|*.SJTheme", False)

        ' An empty name means no file was chosen; the combo is refreshed either way.
        If filename.Length > 0 Then
            THEMEFILE = filename
            cSettings.sSet("LastThemeUsed", cFile.FileOnly(THEMEFILE))
            'Got it, so save it
            cTheme.SaveTheme(filename)
        End If

        FillThemeCombo()
        FindCurrentFile()
    End Sub
End Class
