' Lets the user pick a .docx, .rtf or .txt manuscript, checks it, converts its content into a
' markup string and walks through two further dialogs before handing results back. Next validates
' the file, fills strContentMarkup and the preview box, then opens the page-2 dialog for the
' chapter header and scene divider texts. Accepting page 2 opens page 3 with the markup and those
' two texts. Cancelling page 3 reopens page 2. Accepting page 3 hides this form with an OK result,
' leaving the chosen path and texts in the public fields for the caller.
#Region "Imports"

Imports System.IO
Imports LibYW7

Imports LibSpacejock
Imports LibSpacejock.DocX
Imports LibSpacejock.SJFile
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals


#End Region


Friend Class frmImportWIP
    Inherits System.Windows.Forms.Form

#Region "Fields"

    'Imported file format
    Dim ImportFormat As eImportType

    'Data entry
    Dim strContentMarkup As String     'entered
    ''' <summary>
    ''' Set only after WIPOK passes in Next, so it holds a path that existed at that moment.
    ''' </summary>
    Public strImportFile As String      'entered

    'suggested defaults
    Public strChapterHeader As String
    ''' <summary>
    ''' Both texts are filled from page 2 on OK and passed unchanged into page 3.
    ''' </summary>
    Public strSceneDivider As String

#End Region


#Region "Page 1 (Select file type and file name, preview contents)"

    ''' <summary>
    ''' The extension is lowercased first, so "Story.DOCX" takes the docx branch. That branch reads
    ''' the file as markup and converts it to RTF for display.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click

        If WIPOK() Then
            strImportFile = txtWipFile.Text
            Select Case cFile.ExtOnly(strImportFile).ToLower
                Case "docx"
                    ImportFormat = eImportType.Docx
                    Dim importer As New clsReadDocX
                    strContentMarkup = importer.ReadFileToMarkup(strImportFile)
                    RichTextBox1.Rtf = cRTF.MarkupToRTF(strContentMarkup)

                ' For rtf the box loads the file and its Rtf is turned into markup. For txt the
                ' plain text itself serves as the markup.
                Case "rtf"
                    ImportFormat = eImportType.rtf
                    RichTextBox1.LoadFile(strImportFile)
                    strContentMarkup = cRTF.RTFToMarkup(RichTextBox1.Rtf)

                Case "txt"
                    ImportFormat = eImportType.text
                    RichTextBox1.LoadFile(strImportFile, RichTextBoxStreamType.PlainText)
                    strContentMarkup = RichTextBox1.Text

            End Select

            ShowPage2()
        End If

    End Sub

    ''' <summary>
    ''' Builds a fresh page-2 dialog on each call and sizes it to this form. Only an OK result
    ''' stores the texts and moves on. Any exception here is swallowed, leaving the user on this
    ''' form.
    ''' </summary>
    Private Sub ShowPage2()
        'Show the defaults for style header and scene breaks

        Try
            Dim FrmImportWip2 As New frmImportWIP2

            FrmImportWip2.Width = Me.Width
            FrmImportWip2.Height = Me.Height
            If FrmImportWip2.ShowDialog() = Windows.Forms.DialogResult.OK Then

                With FrmImportWip2
                    strChapterHeader = .txtChapterTitle.Text
                    strSceneDivider = .txtSceneBreak.Text
                End With

                ShowPage3()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ShowPage3()

        'Show the preview and allow changes to formatting options

        Try
            Dim FrmImportWip3 As New frmImportWIP3

            ' Content must be handed over before ShowDialog so page 3 opens with the text to
            ' preview.
            FrmImportWip3.DataToForm(strContentMarkup, strChapterHeader, strSceneDivider)

            'copy forms's size and dimensions to page3
            FrmImportWip3.Width = Me.Width
            FrmImportWip3.Height = Me.Height

            ' Setting this form's result to OK and hiding it returns control to whoever opened
            ' this form, which then reads the public fields. DoEvents lets the hide be processed
            ' first.
            If FrmImportWip3.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'UI closes itself & passes content strings back in public variables
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Hide()
                cDelay.DoEvents()
            Else
                ' Going back nests a new page 2 inside this call, so each back-and-forth adds one
                ' level of calls.
                ShowPage2()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            ShowPage2()
        End Try


    End Sub

    Private Sub cmdPickWIP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPickWIP.Click

        Try

            Dim sFilterText As String = "Supported Formats " & cFileSel.BuildFilter(AllowedImportTypes)
            Dim sDefaultExt As String = cFileSel.BuildExtensionList(AllowedImportTypes)

            ' The dialog starts in the folder of any path already typed and suggests
            ' FileToImport.rtf.
            txtWipFile.Text = cFileSel.AskForFilename("Select a file to import", "FileToImport.rtf", cFile.PathOnly(txtWipFile.Text), sDefaultExt, sFilterText)

            ' The result is ignored. The call is made for its messages and for clearing an
            ' unsupported name.
            WIPOK()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub frmImportWIP_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cSettingsW.StoreWindowSettings("ImportWIP", Me)
    End Sub

    Private Sub frmImportWIP_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = Global.yWriter7.My.Resources.yWriter7ico

        ' Restores size and position under the same "ImportWIP" key that FormClosing stores.
        cSettingsW.ReadWindowSettings("ImportWIP", Me, True)

        If Not cLang.CurrentLanguage = "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        cTheme.SetTheme(Me)

    End Sub


    ''' <summary>
    ''' Checks run in order: empty name, then an extension missing from AllowedImportTypes (which
    ''' also clears the box), then existence. Only the first failing check shows a message.
    ''' </summary>
    Private Function WIPOK() As Boolean

        '-----------------------------------------
        'Check the file has been selected and exists
        'return true if filename exists
        '-----------------------------------------
        Try

            Dim sFiletype As String = cFile.ExtOnly(txtWipFile.Text).ToLower

            If String.IsNullOrEmpty(txtWipFile.Text) Then
                WIPOK = False
                cLang.TransMsgBox("You must select an import file")
            ElseIf Not AllowedImportTypes.Contains(sFiletype.ToLower) Then
                cLang.TransMsgBox("Unsupported format. Please choose a txt or rtf file.")
                txtWipFile.Text = ""
                WIPOK = False
            Else
                WIPOK = True
            End If

            'check file existence
            If WIPOK And Not cFile.FileExists(Trim(Me.txtWipFile.Text)) Then
                WIPOK = False
                cLang.TransMsgBox("Your import file does not exist.")
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The form is hidden rather than closed, so the caller can still read its result.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub


    'Eventhandler for preview button
    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdPreview.Click
        Try

            'preview text if this is available and valid
            If WIPOK() Then
                Dim sPreviewType As String = cFile.ExtOnly(txtWipFile.Text).ToLower
                ' Preview refreshes only the box and never touches strContentMarkup. Next reads
                ' the file again anyway.
                If sPreviewType = "txt" Then
                    RichTextBox1.LoadFile(txtWipFile.Text, RichTextBoxStreamType.PlainText)
                ElseIf sPreviewType = "rtf" Then
                    RichTextBox1.LoadFile(txtWipFile.Text)


                Else ' assume DOCX
                    Dim importer As New clsReadDocX
                    RichTextBox1.Rtf = cRTF.MarkupToRTF(importer.ReadFileToMarkup(txtWipFile.Text))
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region


End Class
