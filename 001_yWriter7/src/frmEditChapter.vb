' Dialog that edits one chapter of a project. The constructor looks up the chapter by ID, fills
' the controls from it and lists its scenes. OK, Previous and Next check the title, write the
' controls back to the chapter, save it and hide the form with DialogResult OK. Previous and Next
' then also raise an event with the chapter's ID. Cancel, the close box and the default set while
' loading leave the result as Cancel, so the caller reads DialogResult to learn whether the
' chapter was saved.
#Region "Imports statements"
Imports LibYW7
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejockWin.Globals
#End Region
Friend Class frmEditChapter
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised only after a successful save and hide; the handler receives the ID of the chapter
    ''' just edited and must find the neighbouring chapter itself.
    ''' </summary>
    Public Event NextChapter(ByVal CurrentID As Integer)
    Public Event PrevChapter(ByVal CurrentID As Integer)
    Dim cProject As clsProject
    ''' <summary>
    ''' Set only in the constructor, and stays Nothing when the ID is not in the project's chapter
    ''' list.
    ''' </summary>
    Dim CurrentChapter As clsChapter
    Dim SuppressComboChange As Boolean


    Private Sub DataToForm()
        Try
            'Load up the form with data from a clsChapter object
            'Set the correct box and icon for the chapter colour and type
            If CurrentChapter.Type = ChapterOrSceneType.Note Then
                txtTitle.ForeColor = cTheme.Colour(ColourNames.Notes)
                Image1.Image = My.Resources.New_form_Note_Sml
            ElseIf CurrentChapter.Type = ChapterOrSceneType.ToDo Then
                txtTitle.ForeColor = cTheme.Colour(ColourNames.Todo)
                Image1.Image = My.Resources.New_form_Todo_Sml
            Else
                txtTitle.ForeColor = SystemColors.WindowText
                Image1.Image = My.Resources.New_form_Chapter_Sml
            End If
            'Fill the form with data
            txtTitle.Text = CurrentChapter.Title
            txtDesc.Text = CurrentChapter.DescText

            chkSectionStart.Checked = CurrentChapter.SectionStart
            ' The box is only ever ticked here, never cleared, so for regular chapters it keeps
            ' its designer state.
            If Not CurrentChapter.RegularChapter Then
                chkDoNotExport.Checked = True
            End If
            chkSuppressChapterTitle.Checked = CurrentChapter.SuppressChapterTitle
            chkSuppressChapterBreak.Checked = CurrentChapter.SuppressChapterBreak
            'special check for chapters created before fields were added!
            If CurrentChapter.Title.StartsWith("@#") And Not CurrentChapter.SuppressChapterBreak Then
                chkSuppressChapterBreak.Checked = True
                chkSuppressChapterTitle.Checked = True
            ElseIf CurrentChapter.Title.StartsWith("@") And Not CurrentChapter.SuppressChapterTitle Then
                chkSuppressChapterTitle.Checked = True
            End If

            'Check if Right to Left
            If cProject.cFields.Bool("RightToLeft") = True Then
                cTextDirection.SetTextDirection(Me, System.Windows.Forms.RightToLeft.Yes)
            Else
                cTextDirection.SetTextDirection(Me, System.Windows.Forms.RightToLeft.No)
            End If

            chkLatexTitle.Checked = CurrentChapter.UseLatexChapterTitle
            txtLatexTitle.Text = CurrentChapter.LatexChapterTitle
            ' Setting Checked above already raises chkLatexTitle_CheckedChanged, which does the
            ' same; this line keeps the state right whatever the checkbox held before.
            txtLatexTitle.Enabled = chkLatexTitle.Checked


            ' Starts as Cancel, so only the OK, Previous and Next paths report OK.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub FormToData()
        Try
            'Send the form data back to a clsChapter object

            CType(CurrentChapter, clsBase).Title = txtTitle.Text

            CType(CurrentChapter, clsBase).DescText = txtDesc.Text

            CurrentChapter.SuppressChapterTitle = chkSuppressChapterTitle.Checked
            CurrentChapter.SuppressChapterBreak = chkSuppressChapterBreak.Checked

            CurrentChapter.SectionStart = chkSectionStart.Checked

            CurrentChapter.UseLatexChapterTitle = chkLatexTitle.Checked
            CurrentChapter.LatexChapterTitle = txtLatexTitle.Text

            ' Ticking sets Unused only for regular chapters, while unticking clears Unused for any
            ' type. A note chapter comes in ticked and stays ticked, so its Unused flag is left
            ' alone.
            If chkDoNotExport.Checked Then
                If CurrentChapter.RegularChapter Then
                    CType(CurrentChapter, clsBase).Unused = True
                End If
            Else
                CType(CurrentChapter, clsBase).Unused = False
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try

        'save
        CurrentChapter.Save()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        'check something is in the title before saving back
        If SaveOK() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
        End If
    End Sub

    Private Function SaveOK() As Boolean
        'If OK, save
        Try
            ' Whitespace-only titles are rejected too, and the form stays open for correction.
            If Trim(txtTitle.Text) = "" Then
                cLang.TransMsgBox("You must specify a title")
                Return False
            End If

            'all OK then save off
            FormToData()
            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
            Return False
        End Try
    End Function

    Private Sub frmEditChapter_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            cFormFont.SetFormFont(Me, cUIFont.UIFont)
            ' Text is assumed to be written in English, so translation is skipped for it.
            If cLang.CurrentLanguage <> "English" Then
                ' translate all controls on form to current UI language, and form title bar text
                Me.Text = cLang.GetTranslation(Me.Text)
                cLang.TranslateForm(Me)
            End If
            cTheme.SetTheme(Me)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub frmEditChapter_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing
        ' If form closed via red X box, take care.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Shared by both title boxes so that typing replaces the whole text.
    ''' </summary>
    Private Sub txtTitle_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtTitle.Enter, txtLatexTitle.Enter
        CType(eventSender, TextBox).SelectAll()
    End Sub

    Public Sub New(ByVal ProjectClass As clsProject, ByVal ChID As Integer)
        MyBase.New()

        Me.InitializeComponent()
        cProject = ProjectClass

        ' An unknown ID leaves the form built but empty, with CurrentChapter still Nothing.
        If cProject.Chapters.IDUsed(ChID) = True Then

        Else
            Exit Sub
        End If

        Try
            'Fill in all the fields
            CurrentChapter = cProject.ChapterByID(ChID)
            DataToForm()
            FillSceneSummary()
            'Select all the text in the control so the user can type over it
            Try
                txtTitle.Focus()
                txtTitle.SelectAll()
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
            End Try
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try

    End Sub

    Public NewTitle As String
    Public NewDesc As String
    Public NewSectionStart As Boolean
    Private Sub FillSceneSummary()

        ' The module builds the text from the project and the chapter; the box is filled once,
        ' when the form is built.
        txtSceneSummary.Text = modChapterScenes.MakeSceneSummary(cProject, CurrentChapter)

    End Sub

    Private Sub cmdPrevChapter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevChapter.Click
        'check something is in the title before saving back
        If SaveOK() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
            ' Raised after Hide, so this form is already out of sight when the handler opens the
            ' previous chapter.
            RaiseEvent PrevChapter(CurrentChapter.ID)

        End If
    End Sub

    Private Sub cmdNextChapter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNextChapter.Click
        'check something is in the title before saving back
        If SaveOK() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
            RaiseEvent NextChapter(CurrentChapter.ID)
        End If
    End Sub

    Private Sub cmdLatexHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLatexHelp.Click
        ' [Title] in the LaTeX text stands for the chapter's own title.
        MsgBox("You can include Latex code here. You can also insert [Title] to pass the original chapter title.")
    End Sub

    Private Sub chkDoNotExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoNotExport.CheckedChanged

    End Sub

    Private Sub chkLatexTitle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLatexTitle.CheckedChanged
        ' Keeps the LaTeX title box usable only while the option is ticked.
        txtLatexTitle.Enabled = chkLatexTitle.Checked
    End Sub
End Class
