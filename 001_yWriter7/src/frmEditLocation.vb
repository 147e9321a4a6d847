' Edits one project location in a dialog. The constructor looks up the location by ID and copies
' its fields into the text boxes. OK copies them back, saves the location and stores the window
' layout. Cancel changes nothing. Both buttons hide the form instead of closing it, so the caller
' can read DialogResult afterwards.
Imports System

Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejockWin.Globals.modGlobals

Friend Class frmEditLocation

    Public Event Finished(ByVal Cancelled As Boolean)
    Private CurrentLocation As LibYW7.clsLocation
    Private cProject As LibYW7.clsProject

    Public Sub New(ByVal ProjectClass As LibYW7.clsProject, ByVal ID As Integer, Optional ByVal WhichTab As Integer = 0)
        MyBase.New()

        'This call is required by the Windows Form Designer.
		InitializeComponent()

        cProject = ProjectClass
        ' The fields are filled here, before Load runs, so the translation and theme in Load are
        ' applied to a form that already holds the data.
        CurrentLocation = cProject.LocationByID(ID)
        DataToForm(CurrentLocation)
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' No data is written back on cancel, and the window layout is not stored either.
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        ' The location is saved before DialogResult is set, so the caller sees saved data as soon
        ' as the dialog returns.
        FormToData(CurrentLocation)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub frmEditLocation_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form regains focus, so the title is reselected every time,
        ' and any focus error is ignored.
        Try
            txtTitle.SelectAll()
            txtTitle.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmEditLocation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        ' Uses the same "EditLoc" key as StoreWindowSettings in FormToData, so the size and
        ' position persist between edits.
        cSettingsW.ReadWindowSettings("EditLoc", Me, True)
        cTheme.SetTheme(Me)
    End Sub

    Private Sub DataToForm(ByVal cLocation As LibYW7.clsLocation)


        With cLocation
            txtTitle.Text = .Title
            txtDesc.Text = .DescText
            txtTags.Text = .Tags
            txtAKA.Text = .AKA
            txtImageFile.Text = .ImageFile
            YWSubs.modSubs.DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
        End With

        If cProject.cFields.Bool("RightToLeft") Then
            cTextDirection.SetTextDirection(Me, System.Windows.Forms.RightToLeft.Yes)
        Else
            cTextDirection.SetTextDirection(Me, System.Windows.Forms.RightToLeft.No)
        End If
        txtTitle.SelectAll()

    End Sub

    Private Sub FormToData(ByVal cLocation As LibYW7.clsLocation)
        With cLocation
            .Title = txtTitle.Text
            .DescText = txtDesc.Text
            .AKA = txtAKA.Text
            .Tags = txtTags.Text
            .ImageFile = txtImageFile.Text
            .Save()
        End With
        cSettingsW.StoreWindowSettings("EditLoc", Me)
    End Sub

    Private Sub cmdSelectImage_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSelectImage.Click
        Try

            Dim ImageFile As String = YWSubs.modSubs.SelectAndCopyImage(cProject)
            ' An empty result means no image was chosen, and the current image stays as it is.
            If ImageFile <> "" Then
                txtImageFile.Text = ImageFile
                YWSubs.modSubs.DisplayImage(cProject, txtImageFile.Text, Picture1, Image2, TabImage)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' This only blanks the preview and the path; the location keeps its image until OK saves it.
    ''' </summary>
    Private Sub cmdClearPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearPic.Click
        'clear the picture and text box
        Image2.Image = Nothing
        txtImageFile.Text = ""

    End Sub
End Class
