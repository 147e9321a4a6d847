' Mirrors the character routines for items: edit one item, open the item list, or add an item that
' is kept only if its first edit ends with OK. Unlike the character version, EditItem notifies
' before it quick-saves. The add path does no saving of its own around the create or the delete.
Imports LibYW7

Public Module modEditItem

    Public Function EditItem(cProject As clsProject, ItemID As Integer, Optional WhichTab As Integer = 0) As Boolean
        EditItem = False
        Try
            Dim f As New frmEditItem(cProject, ItemID, WhichTab)
            If f.ShowDialog = DialogResult.OK Then
                EditItem = True
                cProject.NotifyChanged(eRecord.Items, ItemID)
                cProject.QuickSave()
            End If

        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Function AddEditItems(cProject As clsProject, ShowChooser As Boolean) As Boolean
        Dim f As New frmListRecords(cProject, eRecord.Items)
        ' Returns True only when the list dialog is closed with OK.
        If f.ShowDialog(ShowChooser, eRecord.Items) = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function AddNewItem(cProject As clsProject, Invisible As Boolean) As Boolean
        AddNewItem = False
        Dim ItemID As Integer = cProject.AddNewItem(Invisible)
        ' An ID of zero or less means no item was created, and the method returns False without
        ' opening an editor.
        If ItemID > 0 Then
            If Not EditItem(cProject, ItemID) Then
                cProject.DeleteItemByID(ItemID)
            Else
                AddNewItem = True
                cProject.NotifyChanged(eRecord.Items, ItemID)
            End If
        End If
    End Function

End Module
