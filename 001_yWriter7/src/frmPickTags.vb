Option Strict Off
Option Explicit On

Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals

''' <summary>
''' Lists the tags it is given with a tick box each. After OK, colPickedTags holds the ticked tags
''' in list order; after Cancel it stays empty.
''' </summary>
Friend Class frmPickTags
    Inherits System.Windows.Forms.Form

    Public colPickedTags As New clsCollection(Of String)

    Public Sub New(ByVal tags As clsCollection(Of String))
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        For Each Tag As String In tags
            ListView1.Items.Add(Tag)
        Next
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        colPickedTags.Clear()
        For Each li As ListViewItem In ListView1.Items
            If li.Checked Then colPickedTags.Add(li.Text)
        Next
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        colPickedTags.Clear()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmPickTags_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter7ico

        cSettingsW.ReadWindowSettings("PickTags", Me, True)

        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub

    Private Sub frmPickTags_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cSettingsW.StoreWindowSettings("PickTags", Me)
    End Sub

End Class
