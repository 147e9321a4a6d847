' Shows a modal editor for one project's settings and, on Save, copies the controls back into the
' clsProject passed to the constructor. The constructor gathers the designer's numbered deadline
' labels and field boxes into arrays, and array index i maps to project slot i+1. Load fills the
' controls from the project, fills in default deadline windows and records the loaded format
' version in PanelYWFormat.Tag. Save validates dates and the password, writes every setting, and
' changes the project version only if the format option differs from that tag. The date-label
' click handlers write picked dates straight into the project, and BadValues recolours the labels
' after each change.
Imports LibSpacejock
Imports LibSpacejock.SJFile
Imports LibSpacejockWin.Globals.modGlobals
Imports LibYW7
Imports LibYW7.modGlobals
Imports LibYW7.modConst

Friend Class frmProjectSettings
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The project being edited; Load, Save and both date pickers read and write it directly.
	''' </summary>
	Private cProject As clsProject
	''' <summary>
	''' Five-slot label arrays filled by the constructor; loops use position 0..4 for project slots
	''' 1..5.
	''' </summary>
	Private lblFinish() As System.Windows.Forms.Label
	Private lblDeadlineEnd() As System.Windows.Forms.Label
	Private lblDeadlineStart() As System.Windows.Forms.Label
	''' <summary>
	''' Four field-title boxes, mapped to project FieldTitle slots 1..4.
	''' </summary>
	Private txtField() As System.Windows.Forms.TextBox
	
    Public Sub New(ByVal ProjectClass As clsProject)
        MyBase.New()
        InitializeComponent()
        cProject = ProjectClass
        ' The arrays must be filled before Load runs, because every loop in this form indexes them
        ' rather than the named controls.
        Try
            ReDim lblFinish(4)
            ReDim lblDeadlineEnd(4)
            ReDim lblDeadlineStart(4)
            lblFinish(0) = lblFinish0
            lblFinish(1) = lblFinish1
            lblFinish(2) = lblFinish2
            lblFinish(3) = lblFinish3
            lblFinish(4) = lblFinish4
            lblDeadlineEnd(0) = lblDeadlineEnd0
            lblDeadlineEnd(1) = lblDeadlineEnd1
            lblDeadlineEnd(2) = lblDeadlineEnd2
            lblDeadlineEnd(3) = lblDeadlineEnd3
            lblDeadlineEnd(4) = lblDeadlineEnd4
            lblDeadlineStart(0) = lblDeadlineStart0
            lblDeadlineStart(1) = lblDeadlineStart1
            lblDeadlineStart(2) = lblDeadlineStart2
            lblDeadlineStart(3) = lblDeadlineStart3
            lblDeadlineStart(4) = lblDeadlineStart4
            ReDim txtField(3)
            txtField(0) = txtField0
            txtField(1) = txtField1
            txtField(2) = txtField2
            txtField(3) = txtField3
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
	
	''' <summary>
	''' Hiding rather than closing keeps the form object alive so the caller can read DialogResult;
	''' nothing is copied back to the project here.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Hide()
	End Sub
	
	
	
	''' <summary>
	''' Validates first, then copies every control into cProject; la names the current step so a
	''' logged exception shows which group of settings failed, and on an exception Hide is never
	''' reached, so the dialog stays open.
	''' </summary>
	Private Sub cmdSave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSave.Click
		Dim la As String
        Dim Lc As Integer
		Dim i As Integer
		
		la = "Checking for invalid dates"
		Try
            ' Answering Yes returns to the form to fix the red dates; answering No saves the
            ' invalid dates as they are.
            If BadValues() Then
                If cLang.TransMsgBox("You have invalid dates in your settings. Do you want to edit them?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Exit Sub
            End If
            If Not PasswordSettingsOkay() Then
                cLang.TransMsgBox("Your password is blank or the second entry doesn't match the first")
                Exit Sub
            End If
            
            la = "Storing deadline dates"
            For i = 0 To lblDeadlineEnd.Length - 1
                ' Label text is parsed back with CDate, so it relies on Load and the pickers
                ' having written it with CStr in the same culture.
                cProject.DeadlineDate(i + 1) = CDate(lblDeadlineEnd(i).Text)
                cProject.DeadlineStartDate(i + 1) = CDate(lblDeadlineStart(i).Text)
            Next i
            la = "Storing field titles"
            For i = 0 To 3
                cProject.FieldTitle(i + 1) = txtField(i).Text
            Next i
            la = "Storing bio & author name"
            cProject.AuthorBio = txtBio.Text
            cProject.AuthorName = txtAuthor.Text
            la = "Storing title & description"
            cProject.Title = txtTitle.Text
            cProject.DescText = txtDesc.Text
            cSettings.sSet("OverwriteExport", chkOverWrite.Checked)
            cProject.LatexSingleQuotes = chkLatexSingleQuotes.Checked
            cProject.LatexSuppressChapterTitles = chkLatexSuppressTitles.Checked
            cProject.LatexSuppressEarlyPageNums = chkSuppressLatexPageNumbers.Checked
            cProject.LatexSuppressAuthorAndTitle = chkNoLatexAuthor.Checked
            cProject.HtmlSceneDivider = cmbHtmlSceneDivider.Text
            cProject.LatexSceneDivider = cmbLatexSceneDivider.Text
            cProject.RTFSceneDivider = cmbRTFDivider.Text
            cProject.DocxSceneDivider = cmbDocXDivider.Text
            cProject.HtmlEncoding = cmbHTMLEncoding.Text
            cProject.HtmlUnicode = chkHTMLUnicode.Checked
            cProject.UsePassword = chkSetPassword.Checked
            ' Turning the password off clears the stored one instead of leaving the old value in
            ' the project.
            If cProject.UsePassword Then
                cProject.Password = txtPassword.Text
            Else
                cProject.Password = ""
            End If
            cProject.AppendToEbookPath = txtAppendToEbookExportPath.Text
            ' Lc stays 0 if no format option is checked.
            Lc = 0
            If optYW5.Checked Then
                Lc = 5
            ElseIf optYW6.Checked Then
                Lc = 6
            ElseIf optYW7.Checked Then
                Lc = 7
            End If
            cProject.PlainTextMode = chkPlainTextMode.Checked
            ' Tag holds the version that was loaded, so ChangeProjectVersion runs only when the
            ' user picked a different format.
            If Lc <> Val(PanelYWFormat.Tag.ToString) Then cProject.ChangeProjectVersion(Lc)
            DialogResult = Windows.Forms.DialogResult.OK
            Hide()
        Catch ex As Exception
            cLog.AddAction(la, Reflection.MethodBase.GetCurrentMethod)
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
	End Sub
	
    ''' <summary>
    ''' Always True when the password option is unchecked; when it is checked, an empty password or
    ''' a second entry that differs from the first gives False.
    ''' </summary>
    Private Function PasswordSettingsOkay() As Boolean
        PasswordSettingsOkay = True
        If chkSetPassword.Checked Then
            If txtPassword.Text.Length = 0 Then
                PasswordSettingsOkay = False
            ElseIf txtPassword.Text <> txtPasswordCopy.Text Then
                PasswordSettingsOkay = False
            End If
        End If
    End Function
	
	''' <summary>
	''' Uses the same "Project" key as Load.
	''' </summary>
	Private Sub frmProjectSettings_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		cSettingsW.ReadWindowSettings("Project", Me, True)
	End Sub
	
	
    ''' <summary>
    ''' Besides filling controls, Load changes cProject itself by repairing and defaulting deadline
    ''' dates, so those changes remain in the project even if the user cancels.
    ''' </summary>
    Private Sub frmEditProject_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lc As Integer
        Try
            Me.Icon = My.Resources.yWriter7ico
            cSettingsW.ReadWindowSettings("Project", Me, True)
            cTheme.SetTheme(Me)
            ' Only the fifth slot is forced to start before it ends: for example, an end date with
            ' OADate 45000 and a later start gives a start at 44999, one day earlier.
            If cProject.DeadlineStartDate(5) > cProject.DeadlineDate(5) Then
                cProject.DeadlineStartDate(5) = Date.FromOADate(cProject.DeadlineDate(5).ToOADate - 1)
            End If
            For lc = 0 To lblDeadlineEnd.Length - 1
                ' A date whose OADate is 0 counts as unset and gets a default 30-day window: slot
                ' 1 runs from today to today+29, slot 2 from today+30 to today+59, and so on, so
                ' the defaults never overlap.
                If cProject.DeadlineStartDate(lc + 1).ToOADate = 0 Then cProject.DeadlineStartDate(lc + 1) = Now.Date.AddDays(lc * 30)
                If cProject.DeadlineDate(lc + 1).ToOADate = 0 Then cProject.DeadlineDate(lc + 1) = Now.Date.AddDays(((lc + 1) * 30) - 1)
                ' Only positions 0..3 get a status caption from StatusNames(1..4); lblFinish(4)
                ' keeps its designer text.
                If lc < lblDeadlineEnd.Length - 1 Then lblFinish(lc).Text = cLang.GetTranslation(StatusNames(lc + 1)) & ":"
                lblDeadlineEnd(lc).Text = CStr(cProject.DeadlineDate(lc + 1).Date)
                lblDeadlineStart(lc).Text = CStr(cProject.DeadlineStartDate(lc + 1).Date)
            Next lc
            
            If Not Registered Then
                pnlPassword.Visible = False
            Else
                pnlPassword.Visible = True
            End If
            For lc = 0 To 3
                txtField(lc).Text = cProject.FieldTitle(lc + 1)
            Next lc
            txtBio.Text = cProject.AuthorBio
            txtAuthor.Text = cProject.AuthorName
            txtTitle.Text = cProject.Title
            txtDesc.Text = cProject.DescText
            Select Case cProject.LoadedProjectVersion
                Case 5 : optYW5.Checked = True
                Case 6 : optYW6.Checked = True
                Case 7 : optYW7.Checked = True
            End Select
            ' Saved here so the Save handler can tell whether the format option was changed.
            PanelYWFormat.Tag = cProject.LoadedProjectVersion

            ' Called only to colour any bad dates; the result is ignored at load time.
            BadValues()
            If cProject.UsePassword Then
                chkSetPassword.Checked = True
                txtPassword.Text = cProject.Password
                txtPasswordCopy.Text = cProject.Password
            Else
                chkSetPassword.Checked = False
            End If
            ' Translation is skipped for English because the designer text is already English.
            If cLang.CurrentLanguage <> "English" Then
                Me.Text = cLang.GetTranslation(Me.Text)
                cLang.TranslateForm(Me)
            End If
            chkOverWrite.Checked = cSettings.sGet("OverwriteExport", False)
            chkLatexSingleQuotes.Checked = cProject.LatexSingleQuotes
            chkLatexSuppressTitles.Checked = cProject.LatexSuppressChapterTitles
            chkSuppressLatexPageNumbers.Checked = cProject.LatexSuppressEarlyPageNums
            chkNoLatexAuthor.Checked = cProject.LatexSuppressAuthorAndTitle
            cmbLatexSceneDivider.Text = cProject.LatexSceneDivider
            cmbHtmlSceneDivider.Text = cProject.HtmlSceneDivider
            cmbRTFDivider.Text = cProject.RTFSceneDivider
            cmbDocXDivider.Text = cProject.DocxSceneDivider
            ' A project with no stored encoding defaults to utf8 with the Unicode option on.
            If cProject.HtmlEncoding = "" Then
                cmbHTMLEncoding.Text = "utf8"
                chkHTMLUnicode.Checked = True
            Else
                cmbHTMLEncoding.Text = cProject.HtmlEncoding
                chkHTMLUnicode.Checked = cProject.HtmlUnicode
            End If
            txtAppendToEbookExportPath.Text = cProject.AppendToEbookPath
            chkPlainTextMode.Checked = cProject.PlainTextMode
            cFormFont.SetFormFont(Me, cUIFont.UIFont)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Each label's Tag holds its 1-based project slot, so slot 5 gets the completion-date prompt
    ''' and slots 1..4 get their status name.
    ''' </summary>
    Private Sub lblDeadline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblDeadlineEnd4.Click, lblDeadlineEnd3.Click, lblDeadlineEnd2.Click, lblDeadlineEnd1.Click, lblDeadlineEnd0.Click
        Try
            Dim la As System.Windows.Forms.Label = eventSender
            Dim i As Integer = CInt(la.Tag)
            Dim lc As Date
            ' Unparseable text is replaced with today so the conversions below cannot throw and
            ' the picker has a starting date.
            If Not IsDate(la.Text) Then
                la.Text = CStr(Now.Date)
            End If
            If i = 5 Then
                lc = cGetDate.GetDate(cLang.GetTranslation("Project completion date"), DateValue(la.Text))
            Else
                lc = cGetDate.GetDate(cLang.GetTranslation(StatusNames(i)) & " " & cLang.GetTranslation("deadline date"), CDate(la.Text))
            End If
            ' A returned date with OADate 0 is treated as a cancelled pick, and the label and
            ' project are left unchanged.
            If CInt(lc.ToOADate) <> 0 Then
                la.Text = CStr(lc.Date)
                ' The project is updated at once, not on Save, so a later Cancel leaves this date
                ' in cProject.
                cProject.DeadlineDate(i) = lc.Date
            End If
            BadValues()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors lblDeadline_Click for start dates, again writing to cProject immediately and using
    ''' the Tag value as the 1-based slot.
    ''' </summary>
    Private Sub lblDeadlineStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblDeadlineStart4.Click, lblDeadlineStart3.Click, lblDeadlineStart2.Click, lblDeadlineStart1.Click, lblDeadlineStart0.Click
        Try
            Dim la As System.Windows.Forms.Label = eventSender
            Dim i As Integer = CInt(la.Tag)
            Dim lc As Date
            If Not IsDate(la.Text) Then
                la.Text = CStr(Now.Date)
            End If
            lc = cGetDate.GetDate(cLang.GetTranslation(StatusNames(i)) & " " & cLang.GetTranslation("start date"), CDate(la.Text))
            If lc.Date.ToOADate <> 0 Then
                la.Text = lc.Date
                cProject.DeadlineStartDate(i) = lc.Date
            End If
            BadValues()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub
	
	''' <summary>
	''' Resets only the text boxes from FieldDefault(1..4); the project's titles change only if the
	''' user then saves.
	''' </summary>
	Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
        For i As Integer = 0 To txtField.Length - 1
            txtField(i).Text = FieldDefault(i + 1)
        Next i
	End Sub
    
    ''' <summary>
    ''' Returns True if any deadline is out of order and marks each offending label in dark red,
    ''' restoring the normal colour on the rest.
    ''' </summary>
    Private Function BadValues() As Boolean
        Dim lc As Integer
        
        BadValues = False
        Try
            FixDates()
            ' Rule 1: in each slot the end must not be before the start, and equal dates are
            ' allowed.
            For lc = 0 To lblDeadlineEnd.Length - 1
                If DateValue(lblDeadlineEnd(lc).Text) < DateValue(lblDeadlineStart(lc).Text) Then
                    lblDeadlineEnd(lc).ForeColor = cColours.DarkRedInk
                    BadValues = True
                Else
                    lblDeadlineEnd(lc).ForeColor = System.Drawing.SystemColors.WindowText
                End If
            Next lc
            ' Rule 2: each slot from the second on must not start before the previous slot ends.
            ' For example, slot 1 ending 10 March and slot 2 starting 9 March turns slot 2's start
            ' label red.
            For lc = 1 To lblDeadlineStart.Length - 1
                If DateValue(lblDeadlineStart(lc).Text) < DateValue(lblDeadlineEnd(lc - 1).Text) Then
                    lblDeadlineStart(lc).ForeColor = cColours.DarkRedInk
                    BadValues = True
                Else
                    lblDeadlineStart(lc).ForeColor = System.Drawing.SystemColors.WindowText
                End If
            Next lc
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    
    ''' <summary>
    ''' Replaces non-date label text with today so BadValues can call DateValue; the loop covers
    ''' positions 1..4 and leaves position 0 as it is.
    ''' </summary>
    Private Sub FixDates()
        Dim i As Integer
        Try
            For i = 1 To lblDeadlineEnd.Length - 1
                If Not IsDate(lblDeadlineEnd(i).Text) Then lblDeadlineEnd(i).Text = CStr(Now.Date)
                If Not IsDate(lblDeadlineStart(i).Text) Then lblDeadlineStart(i).Text = CStr(Now.Date)
            Next i
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
	
	Private Sub _Frame_2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
	End Sub
	
	Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
		
	End Sub
	
    ''' <summary>
    ''' Opens the header file with its associated program. Path.Combine returns the header text
    ''' unchanged when it is already a full path, as a name picked by cmdSelectImage may be, and
    ''' otherwise resolves it inside the project folder.
    ''' </summary>
    Private Sub cmdLoadLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditHeader.Click
        Try
            cFile.RunFile(IO.Path.Combine(cProject.ProjectPath, txtLatexHeader.Text))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub
	
    ''' <summary>
    ''' Asks for an output name in the project folder and writes the header box's text there; an
    ''' empty name means the user cancelled.
    ''' </summary>
    Private Sub cmdSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim la As String
        Try
            la = cFileSel.GetOutputFilename("Specify a layout file", cProject.ProjectPath, "Layout.txt", "*.txt")
            If la <> "" Then
                cFile.WriteUnicodeForced(la, txtLatexHeader.Text)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub
	
	''' <summary>
	''' Writes the built-in LaTeX header into the project folder, replacing any file of that name,
	''' then stores only the bare file name, which cmdEditHeader later resolves against the project
	''' path.
	''' </summary>
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDefaultLatex.Click
        Dim la As String
        la = IO.Path.Combine(cProject.ProjectPath, "LaTeXDefaultHeader.txt")
        Try
            cFile.WriteUnicodeForced(la, My.Resources.LatexHeader)
            txtLatexHeader.Text = "LaTeXDefaultHeader.txt"
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub
	
	Private Sub cmdLatex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLatex.Click
        cWWW.WebSiteVisit("https://help.example/faq/exporting")
	End Sub
	
	''' <summary>
	''' An empty return means nothing was picked, so the current header name is kept.
	''' </summary>
	Private Sub cmdSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImage.Click
        Dim la As String
        Try
            la = cFileSel.AskForFilename("Select a LaTeX header file", cProject.ProjectPath, "*.txt")
            If la <> "" Then
                txtLatexHeader.Text = la
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub
	
	''' <summary>
	''' Opens the project folder itself.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        cFile.RunFile(cProject.ProjectPath)
	End Sub
	
    ''' <summary>
    ''' Keeps both password boxes and their group visible only while the option is checked; Load
    ''' triggers this by setting the checkbox.
    ''' </summary>
    Private Sub chkSetPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetPassword.CheckedChanged
        If chkSetPassword.Checked Then
            txtPassword.Visible = True
            txtPasswordCopy.Visible = True
            GroupBoxPW.Visible = True
        Else
            txtPassword.Visible = False
            txtPasswordCopy.Visible = False
            GroupBoxPW.Visible = False
        End If
    End Sub
    
    Private Sub cmdWriteCSS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWriteCSS.Click
        Dim la As String
        Dim resp As Boolean
        
        la = cProject.ProjectPath
        Try
            Dim testCss As String = IO.Path.Combine(la, "project.css")
            resp = True
            ' The user is asked before an existing project.css is replaced. Answering anything but
            ' Yes leaves the file untouched.
            If cFile.FileExists(testCss) Then
                If MsgBox("Overwrite the existing project.css file?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then resp = False
            End If
            If resp Then
                ' Writes the built-in stylesheet, then opens the project folder so the user can
                ' find and edit it.
                cFile.WriteAsciiForced(testCss, DEFAULT_PROJECT_CSS)
                MsgBox("You can now edit the file " & testCss & " to alter the appearance of your ebook.")
                cFile.RunFile(cProject.ProjectPath)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmbRTFEncoding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRTFEncoding.SelectedIndexChanged
    End Sub

    Private Sub chkPlainTextMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPlainTextMode.CheckedChanged
    End Sub

    Private Sub chkLatexSuppressTitles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLatexSuppressTitles.CheckedChanged
    End Sub

    Private Sub chkSuppressLatexPageNumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSuppressLatexPageNumbers.CheckedChanged
    End Sub
End Class
