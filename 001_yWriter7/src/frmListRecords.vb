Option Strict Off
Option Explicit On

Imports LibSpacejock
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports LibYW7

''' <summary>
''' Lists the project's characters, locations or items, where they can be added, edited and
''' deleted. After OK the caller reads the selected rows of SJL: each row's Key and Tag hold the
''' record's ID. With ShowChooser set the list is only managed, so OK reads "Close" and there is no
''' Cancel.
''' </summary>
Friend Class frmListRecords
    Inherits System.Windows.Forms.Form

    Private cProject As clsProject
    Private mvarWhat As eRecord
    Private cFill As New clsFillList

    Public Sub New(ByVal P As clsProject, ByVal What As eRecord)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        cProject = P
        SetWhat(What)
    End Sub

    Public Overloads Function ShowDialog(ByVal ShowChooser As Boolean, ByVal What As eRecord) As DialogResult
        SetWhat(What)
        If ShowChooser Then
            cmdOK.Text = "Close"
            cmdCancel.Visible = False
        End If
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Every name of the three record kinds (the enum's aliases) comes down to Character, Location or Item.
    ''' </summary>
    Private Sub SetWhat(ByVal NewWhat As eRecord)
        Select Case NewWhat
            Case eRecord.Location
                mvarWhat = eRecord.Location
                Me.Text = "Locations"
            Case eRecord.Item
                mvarWhat = eRecord.Item
                Me.Text = "Items"
            Case Else
                mvarWhat = eRecord.Character
                Me.Text = "Characters"
        End Select
    End Sub

    Private Sub SetupList()
        Select Case mvarWhat
            Case eRecord.Location
                SetupAllLocList(SJL, False)
            Case eRecord.Item
                SetupAllItemsList(SJL, False)
            Case Else
                SetupAllCharList(SJL, False)
        End Select
    End Sub

    ''' <summary>
    ''' The rows are rebuilt after every add, edit or delete.
    ''' </summary>
    Private Sub FillList()
        ' The full name and AKA columns count for characters only.
        cFill.FillAll(cProject, mvarWhat, SJL, False, True, True)
    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Try
            Select Case mvarWhat
                Case eRecord.Location
                    modEditLocation.AddNewLocation(cProject, False)
                Case eRecord.Item
                    modEditItem.AddNewItem(cProject, False)
                Case Else
                    modEditChar.AddNewChar(cProject)
            End Select
            FillList()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
        EditFocused()
    End Sub

    Private Sub SJL_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SJL.MouseDoubleClick
        EditFocused()
    End Sub

    Private Sub EditFocused()
        If SJL.FocusedItem Is Nothing Then Exit Sub

        Try
            Dim ID As Integer = CInt(SJL.FocusedItem.Key)
            Dim Changed As Boolean
            Select Case mvarWhat
                Case eRecord.Location
                    Changed = modEditLocation.EditLocation(cProject, ID)
                Case eRecord.Item
                    Changed = modEditItem.EditItem(cProject, ID)
                Case Else
                    Changed = modEditChar.EditChar(cProject, ID)
            End Select
            If Changed Then FillList()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting a record also takes it out of every scene.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Try
            If SJL.SelectedItems.Count() = 0 Then
                cLang.TransMsgBox("Select one or more entries to delete")
                Exit Sub
            End If

            If cLang.TransMsgBox("Delete the selected entries? They will also be removed from every scene.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            ' The IDs are collected before any removal, because the list is refilled afterwards.
            Dim colIDs As New clsCollection(Of Integer)
            For Each Row As clsRow In SJL.SelectedItems
                colIDs.Add(CInt(Row.Key))
            Next

            For Each ID As Integer In colIDs
                Select Case mvarWhat
                    Case eRecord.Location
                        cProject.DeleteLocationByID(ID)
                    Case eRecord.Item
                        cProject.DeleteItemByID(ID)
                    Case Else
                        cProject.DeleteCharByID(ID)
                End Select
            Next
            cProject.QuickSave()

            FillList()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub frmListRecords_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cSettingsW.StoreWindowSettings("ListRecords", Me)
    End Sub

    Private Sub frmListRecords_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.yWriter7ico

        cSettingsW.ReadWindowSettings("ListRecords", Me, True)

        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        SetupList()
        FillList()
    End Sub

End Class
