' Dialog that edits one project item's title, alternate name, description, tags and image file.
' The constructor looks the item up by ID in the given project and copies its fields into the text
' boxes. OK copies the boxes back, saves the item and hides the form with DialogResult OK. Cancel
' only hides it. The image path is chosen through SelectAndCopyImage and previewed with
' DisplayImage.
Imports LibSpacejockWin.Globals.modGlobals
Imports LibSpacejock
Imports yWriter7.YWSubs.modSubs

Friend Class frmEditItem
    Inherits System.Windows.Forms.Form

    Event Finished(ByVal Cancelled As Boolean)
    Private CurrentItem As LibYW7.clsItem
    Private cProject As LibYW7.clsProject

    Sub New(ByVal ProjectClass As LibYW7.clsProject, _
        ByVal [ID] As Integer, Optional ByVal WhichTab As Integer = 0)

        MyBase.new()

        InitializeComponent()

        ' Any failure during lookup or filling is swallowed, leaving the form with blank fields.
        Try 'Keep from running out of memory

            ' cProject must be set before DataToForm, which reads it for the image preview and
            ' text direction.
            cProject = ProjectClass

            CurrentItem = cProject.ItemByID([ID])

            DataToForm(CurrentItem)

            Try

                ' Selecting the whole title lets typing replace it straight away.
                txtTitle.SelectAll()
                txtTitle.Focus()

            Catch ex As Exception

            End Try

        Catch ex As Exception
            'Out of memory
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        ' The form is hidden rather than closed, so the instance stays usable after the dialog
        ' returns.
        Me.Hide()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' If saving throws, the error is only logged and the dialog still reports OK.
        FormToData(CurrentItem)

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Hide()

    End Sub

    Private Sub frmEditItem_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try

            If cLang.CurrentLanguage <> "English" Then

                Me.Text = cLang.GetTranslation(Me.Text)

                cLang.TranslateForm(Me)

            End If

            cFormFont.SetFormFont(Me, cUIFont.UIFont)

            ' "EditItem" is the same key FormToData stores under, so only layouts saved on OK are
            ' restored here.
            cSettingsW.ReadWindowSettings("EditItem", Me, True)

            cTheme.SetTheme(Me)

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Sub

    Private Sub DataToForm(ByVal cItem As LibYW7.clsItem)

        Try
            With cItem

                txtTitle.Text = .Title

                txtAKA.Text = .AKA

                txtDesc.Text = .DescText

                txtTags.Text = .Tags

                txtImageFile.Text = .ImageFile

                DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)

                ' Text direction follows the project's RightToLeft flag.
                If cProject.cFields.Bool("RightToLeft") Then

                    cTextDirection.SetTextDirection(Me, RightToLeft.Yes)

                Else

                    cTextDirection.SetTextDirection(Me, RightToLeft.No)

                End If
            End With

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Sub

    Private Sub FormToData(ByVal cItem As LibYW7.clsItem)

        Try

            With cItem

                .Title = txtTitle.Text
                .AKA = Me.txtAKA.Text
                .DescText = txtDesc.Text
                .Tags = txtTags.Text
                .ImageFile = Me.txtImageFile.Text

                ' Save runs only after all five fields have been assigned.
                cItem.Save()

            End With

            cSettingsW.StoreWindowSettings("EditItem", Me)

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Sub

    Private Sub cmdSelectImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectImage.Click

        Try

            Dim ImagePath As String

            ImagePath = SelectAndCopyImage(cProject)

            ' An empty path means no image was chosen, so the current path and preview are kept.
            If ImagePath <> "" Then

                txtImageFile.Text = ImagePath

                DisplayImage(cProject, Me.txtImageFile.Text, Picture1, Image2, TabImage)

            End If

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Sub

    Private Sub cmdClearPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearPic.Click

        ' Only the preview and path box are cleared. The item itself changes only when OK saves
        ' the empty path.
        Image2.Image = Nothing

        txtImageFile.Text = ""

    End Sub
End Class
