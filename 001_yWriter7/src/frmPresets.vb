' Lets the user build, load, save and delete named export presets for a project, each preset
' holding a title, an exporter filename, ebook and LaTeX exporter choices, epub/mobi overrides and
' a set of chapter IDs. The chapter set lives in colExpIDs; dragging items between the two list
' views adds or removes IDs, and FillLists redraws both lists from that set in the project's
' chapter order. Picking a preset in cmbPresets copies its fields into the controls and replaces
' the set, while Save builds a clsExport from the controls and hands it to AddExport. The project
' must come through the constructor before Load runs, because Load reads its chapters and presets.
Imports LibSpacejock
Imports LibSpacejockWin.Globals
Imports LibYW7
Imports yWriter7.YWSubs
Imports System.Windows.Forms
Imports System.Diagnostics

Public Class frmPresets
    Private cProject As clsProject
    ''' <summary>
    ''' Starts True so the preset combo's change handler ignores events until FillCombo has finished
    ''' its first fill.
    ''' </summary>
    Private SuppressUpdate As Boolean = True
    ''' <summary>
    ''' Chapter IDs bound for export, keyed by the ID's string form; membership alone decides which
    ''' list view shows each chapter.
    ''' </summary>
    Private colExpIDs As New clsCollection(Of Integer)
    ''' <summary>
    ''' Set through SetCurrentPreset before the form loads and updated by Save; both use it to
    ''' reselect the matching combo entry.
    ''' </summary>
    Public PresetName As String = ""
    Public EbookExporterName As String = ""
    Public LatexExporterName As String = ""
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim cExp As clsExport
        Dim strExps As String

        ' A preset has no identity without a title, so nothing is built or saved when the name box
        ' is empty.
        If txtExportName.Text.Length = 0 Then
            MsgBox("Please set the export name first")
            Exit Sub
        End If

        EbookExporterName = cmbEbookExporters.Text
        LatexExporterName = cmbLatexExporters.Text
        PresetName = txtExportName.Text

        cExp = New clsExport
        cExp.Title = txtExportName.Text
        cExp.ExporterFilename = txtExportFilename.Text
        cExp.ExportMobiOverride = chkCreateMobi.Checked
        cExp.ExportEpubOverride = chkCreateEpub.Checked
        cExp.EbookExporter = EbookExporterName
        cExp.LatexExporter = LatexExporterName

        ' IDs are joined with a trailing separator, so chapters 3 and 7 give "3;7;".
        strExps = ""
        For Each ID As Integer In colExpIDs
            strExps &= ID & ";"
        Next

        cExp.ChIDsSemiColonSeparated = strExps

        ' If saving fails the error is logged and shown, and the combo is left as it was.
        Try
            AddExport(cProject, cExp)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            MsgBox("Unable to save the preset: " & ex.Message)
            Exit Sub
        End Try

        ' FillCombo leaves SuppressUpdate False, so the reselection fires SelectedIndexChanged and
        ' reloads the controls from the stored preset.
        FillCombo()
        SetPresetComboIndex(PresetName)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If txtExportName.Text.Length = 0 Then
            cLang.TransMsgBox("Please select a preset name first")
            Exit Sub
        End If

        ' After deletion the combo is refilled with no item selected, and the other controls keep
        ' their current values.
        DeleteCustomExport(cProject, txtExportName.Text)
        FillCombo()
    End Sub

    Private Sub cmbPresets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPresets.SelectedIndexChanged
        Dim intID As Integer
        Dim cExp As clsExport

        If SuppressUpdate Then Exit Sub

        ' A result of zero or less means no preset has this title, and the controls are left
        ' untouched.
        intID = cProject.cExports.IDByTitle(cmbPresets.SelectedItem.ToString, False)
        If intID > 0 Then
            cExp = cProject.cExports.ByID(intID)
            txtExportName.Text = cExp.Title
            txtExportFilename.Text = cExp.ExporterFilename
            chkCreateEpub.Checked = cExp.ExportEpubOverride
            chkCreateMobi.Checked = cExp.ExportMobiOverride

            ' The chapter set is replaced, not merged, and empty entries are skipped rather than
            ' passed to CInt.
            colExpIDs.Clear()
            For Each strID As String In cExp.AKAArray
                If strID.Length > 0 Then colExpIDs.Add(CInt(strID), strID, Nothing, Nothing)
            Next

            ' FillLists also refills both exporter combos from the stored names, and the two calls
            ' after it then switch to the preset's own exporters.
            FillLists()
            SetExporterIndex(cExp.EbookExporter, cmbEbookExporters)
            SetExporterIndex(cExp.LatexExporter, cmbLatexExporters)
        End If
    End Sub

    Private Sub lstExport_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstExport.DragDrop
        Dim arrIDs() As String
        If e.Effect = DragDropEffects.Move Then
            ' StartDrag sends IDs each followed by a tab, e.g. "4<tab>9<tab>", so the last element
            ' is empty and is skipped; IDs not in the project are ignored, and IDs already in the
            ' set are not added twice.
            arrIDs = Split(CStr(e.Data.GetData(DataFormats.Text)), vbTab)
            For Each strID As String In arrIDs
                If strID.Length > 0 Then
                    If cProject.Chapters.Contains(CInt(strID)) Then
                        If Not colExpIDs.Contains(strID) Then colExpIDs.Add(CInt(strID), strID, Nothing, Nothing)
                    End If
                End If
            Next
            FillLists()
        End If
    End Sub

    ''' <summary>
    ''' Item names hold chapter IDs, set by FillLists, so the payload carries IDs rather than
    ''' titles; whichever list receives the drop decides whether they are added or removed.
    ''' </summary>
    Private Sub StartDrag(ByVal List As ListView)
        Dim strData As String

        strData = ""
        For Each item As ListViewItem In List.SelectedItems
            Debug.Print(item.Name)
            strData = strData & CInt(item.Name) & vbTab
        Next
        Me.DoDragDrop(New DataObject(DataFormats.StringFormat, strData), DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Every chapter is added first, so the export list starts full until a preset is selected.
    ''' </summary>
    Private Sub frmExportCustom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        For Each Chapter As clsChapter In cProject.Chapters
            colExpIDs.Add(Chapter.ID, CStr(Chapter.ID), Nothing, Nothing)
        Next

        FillCombo()
        FillLists()
        SetPresetComboIndex(PresetName)
    End Sub

    ''' <summary>
    ''' FindStringExact returns -1 when nothing matches, which leaves the selection unchanged; any
    ''' exception is ignored.
    ''' </summary>
    Private Sub SetPresetComboIndex(ByVal strPresetName As String)
        Dim intIndex As Integer

        Try
            intIndex = cmbPresets.FindStringExact(strPresetName)
            If intIndex >= 0 Then
                cmbPresets.SelectedIndex = intIndex
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetCurrentPreset(ByVal FilterString As String)
        PresetName = FilterString
    End Sub
    ''' <summary>
    ''' Each chapter lands in exactly one list, and its ID is stored as the item name so a later
    ''' drag can recover it.
    ''' </summary>
    Private Sub FillLists()
        Dim item As ListViewItem
        Try
            lstExport.Items.Clear()
            lstDoNotExport.Items.Clear()
            For Each Chapter As clsChapter In cProject.Chapters
                If colExpIDs.Contains(Chapter.ID) Then
                    item = lstExport.Items.Add(Chapter.Title)
                Else
                    item = lstDoNotExport.Items.Add(Chapter.Title)
                End If
                item.Name = CStr(Chapter.ID)
            Next
            FillEbookExporters()
            FillLatexExporters()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' The refill clears the selection, so the remembered name is reapplied; an empty name leaves
    ''' the combo as the fill left it.
    ''' </summary>
    Private Sub FillEbookExporters()
        FillEbookExporterCombo(cProject, cmbEbookExporters)
        If EbookExporterName <> "" Then
            SetExporterIndex(EbookExporterName, cmbEbookExporters)
        End If
    End Sub

    Private Sub FillLatexExporters()
        FillLatexExporterCombo(cProject, cmbLatexExporters)
        If LatexExporterName <> "" Then
            SetExporterIndex(LatexExporterName, cmbLatexExporters)
        End If
    End Sub

    Public Sub New(ByVal Project As clsProject)
        ' This call is required by the designer.
        InitializeComponent()

        cProject = Project
    End Sub

    ''' <summary>
    ''' Only text payloads are accepted; the Move effect set here is what the DragDrop handler
    ''' checks before acting.
    ''' </summary>
    Private Sub lstExport_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstExport.DragOver
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' Only left-button drags start a move.
    ''' </summary>
    Private Sub lstExport_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstExport.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            StartDrag(lstExport)
        End If
    End Sub

    Private Sub lstDoNotExport_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDoNotExport.DragDrop
        Dim arrIDs() As String
        If e.Effect = DragDropEffects.Move Then
            arrIDs = Split(CStr(e.Data.GetData(DataFormats.Text)), vbTab)
            For Each strID As String In arrIDs
                If strID.Length > 0 Then
                    If cProject.Chapters.Contains(CInt(strID)) Then
                        ' Dropping on this list removes the IDs from the set; IDs not in the set
                        ' are ignored.
                        If colExpIDs.Contains(strID) Then colExpIDs.Remove(strID)
                    End If
                End If
            Next
            FillLists()
        End If
    End Sub

    Private Sub lstDoNotExport_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDoNotExport.DragOver
        If e.Data.GetDataPresent(DataFormats.StringFormat, False) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub lstDoNotExport_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstDoNotExport.ItemDrag
        If e.Button = Windows.Forms.MouseButtons.Left Then
            StartDrag(lstDoNotExport)
        End If
    End Sub

    ''' <summary>
    ''' The flag is raised while items are cleared and re-added so the change handler does not
    ''' reload a half-filled combo.
    ''' </summary>
    Private Sub FillCombo()
        Dim cExp As clsExport
        SuppressUpdate = True
        cmbPresets.Items.Clear()
        For Each cExp In cProject.cExports
            cmbPresets.Items.Add(cExp.Title)
        Next
        SuppressUpdate = False
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub chkMobiEpub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateMobi.CheckedChanged, chkCreateEpub.CheckedChanged

    End Sub

    ''' <summary>
    ''' Keeps the stored name in step with the user's choice so later refills of this combo restore
    ''' it.
    ''' </summary>
    Private Sub cmbExporters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEbookExporters.SelectedIndexChanged
        EbookExporterName = cmbEbookExporters.Text
    End Sub

    Private Sub cmdEditMobiEpub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditMobiEpub.Click
        Try
            ' On OK the edited exporter name becomes the project's previous exporter and the combo
            ' is refilled to include any new entry.
            Using frmMobiEpub As New frmMobiEpub(cProject, cmbEbookExporters.Text)
                If frmMobiEpub.ShowDialog = DialogResult.OK Then
                    cProject.PreviousExporterName = frmMobiEpub.txtExportName.Text
                    FillEbookExporters()
                End If
            End Using
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub txtExportFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportFilename.TextChanged

    End Sub

    ''' <summary>
    ''' Any way of closing the form reports OK to the caller.
    ''' </summary>
    Private Sub frmPresets_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdEditLatex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditLatex.Click
        Try

            ' The profile dialog is shown only if the stored exporter data loads into it; on OK
            ' the data is saved and the combo refilled, and any exception goes back to the caller.
            Dim profile As New frmLatexProfile(cProject)
            Dim data As String = ReadLatexExporter(cProject, cmbLatexExporters.Text)
            If profile.DataToForm(data) Then
                If profile.ShowDialog() = DialogResult.OK Then
                    data = profile.FormToData()
                    SaveLatexExporter(cProject, data)
                    FillLatexExporters()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
