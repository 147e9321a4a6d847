Imports LibYW7
Imports LibSpacejockWin.Globals.modGlobals
Imports yWriter7.YWSubs.modSubs
Imports yWriter7.modVariables

''' <summary>
''' Dialog that loads one character into the controls and writes them back on OK.
''' </summary>
Friend Class frmEditCharacter

    Public Event Finished(Cancelled As Boolean)

    ''' <summary>
    ''' The character is written only in FormToData, so Cancel leaves it untouched.
    ''' </summary>
    Dim CurrentChar As clsCharacter 'character we're editing
    Dim cProject As clsProject

#Region "Initialize"
    Public Sub New(ProjectClass As clsProject, CharID As Integer, WhichTab As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        Try
            ' Add any initialization after the InitializeComponent() call.
            cProject = ProjectClass


            'Get the row from the array
            CurrentChar = cProject.CharByID(CharID)
            DataToForm(CurrentChar)
            ' Tab indices follow the order the pages are added: 0 Name, 1 Bio, 2 Notes, 3 Goals, 4
            ' Picture. The fields are filled first, whichever tab opens.
            TabControl1.SelectTab(WhichTab)

            'Try to give the edit box the focus
            Try

                txtShortName.SelectAll()
                txtShortName.Focus()

            Catch ex As Exception

            End Try

            txtShortName.SelectAll()

            Try
                txtShortName.Focus()
            Catch
                '(Occasionally gives an error but does no harm)
            End Try

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

#End Region

#Region "OK/Cancel"

    'Cancel button
    Private Sub cmdCancel_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdCancel.Click

        'Simply hide the form
        DialogResult = Windows.Forms.DialogResult.Cancel
        Hide()

    End Sub

    'OK button
    Private Sub cmdSave_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSave.Click

        'Copy form to row and save
        FormToData(CurrentChar)
        ' FormToData catches and logs its own errors, so the dialog reports OK even when Save
        ' throws.
        DialogResult = Windows.Forms.DialogResult.OK
        Hide()

    End Sub

#End Region

#Region "Pictures"

    Private Sub cmdSelectImage_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSelectImage.Click

        Try

            'Create a copy of the image in the project directory
            Dim strFile As String
            strFile = SelectAndCopyImage(cProject)

            ' An empty result leaves the current file name and picture as they were.
            If strFile <> "" Then

                'Update the file name display
                txtImageFile.Text = strFile

                'Display the image
                DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)

            End If

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

#End Region

#Region "Form Events"

    Private Sub frmEditCharacter_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load

        Try

            'Use the correct font
            cFormFont.SetFormFont(Me, cUIFont.UIFont)

            'Translate per language files
            If cLang.CurrentLanguage <> "English" Then

                Dim strCaption As String = Text
                cLang.TranslateForm(Me)
                Text = strCaption

            End If

            'Restore window settings
            cSettingsW.ReadWindowSettings("EditChar", Me, True)

            'Set theme
            cTheme.SetTheme(Me)

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    Private Sub DataToForm(cChr As clsCharacter)

        Try

            txtShortName.Text = cChr.Title
            txtBio.Text = cChr.Bio
            txtGoals.Text = cChr.Goals
            txtNotes.Text = cChr.Notes
            txtImageFile.Text = cChr.ImageFile
            txtFullname.Text = cChr.FullName
            txtAlternate.Text = cChr.AKA
            txtDesc.Text = cChr.DescText
            txtTags.Text = cChr.Tags

            txtShortName.SelectionStart = Len(txtShortName.Text)

            If cChr.Major = True Then

                optMajor.Checked = True

            Else

                optMinor.Checked = True

            End If

            'Display image
            DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)

            If cChr.FullName.Trim = "" Then

                ' Load runs after the constructor and keeps this caption as it is in a non-English
                ' UI.
                Text = cChr.Title

            Else

                ' Example: Title "A" with FullName "A B" gives "A (A B)"; a blank or all-space
                ' FullName gives just "A".
                Text = cChr.Title + " (" + cChr.FullName + ")"

            End If

            'Show right to left if set for project
            If cProject.cFields.Bool("RightToLeft") Then

                cTextDirection.SetTextDirection(Me, Windows.Forms.RightToLeft.Yes)

            Else

                cTextDirection.SetTextDirection(Me, Windows.Forms.RightToLeft.No)

            End If

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub

    'Copy from form to character
    Private Sub FormToData(cChr As clsCharacter)

        Try

            cChr.Title = txtShortName.Text
            cChr.Bio = txtBio.Text
            cChr.Goals = txtGoals.Text
            cChr.FullName = txtFullname.Text
            cChr.Notes = txtNotes.Text
            cChr.ImageFile = txtImageFile.Text
            cChr.DescText = txtDesc.Text
            cChr.AKA = txtAlternate.Text
            cChr.Tags = txtTags.Text

            ' The two buttons are exclusive, so anything other than Major is stored as Minor.
            If optMajor.Checked = True Then

                cChr.Major = True

            Else

                cChr.Major = False

            End If

            ' Window settings are stored only after Save returns, under the same "EditChar" key
            ' that Load reads.
            cChr.Save()

            'Save window state/position
            cSettingsW.StoreWindowSettings("EditChar", Me)

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try

    End Sub
#End Region


    Private Sub cmdClearPic_Click(sender As System.Object, e As System.EventArgs) Handles cmdClearPic.Click

        ' Only Image2 is cleared here. The empty file name reaches the character only if OK is
        ' pressed.
        Image2.Image = Nothing
        Me.txtImageFile.Text = ""

    End Sub

    Private Sub Image2_Click(sender As System.Object, e As System.EventArgs) Handles Image2.Click

    End Sub
End Class
