' Wraps the character dialogs. EditChar shows the editor and, on OK, quick-saves and notifies
' listeners of the change. AddEditChars opens the character list. AddNewChar creates a blank
' character and hands it to EditChar. Exceptions in EditChar are logged and leave it returning
' False.
Imports LibYW7

Public Module modEditChar

    Public Function EditChar(cProject As clsProject, CharID As Integer, Optional WhichTab As Integer = 0) As Boolean
        EditChar = False
        Try
            Dim f As New frmEditCharacter(cProject, CharID, WhichTab)
            If f.ShowDialog = DialogResult.OK Then
                EditChar = True
                cProject.QuickSave()
                cProject.NotifyChanged(eRecord.Characters, CharID)
            End If

        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Sub AddEditChars(cProject As clsProject, ShowChooser As Boolean)
        Dim f As New frmListRecords(cProject, eRecord.Characters)
        f.ShowDialog(ShowChooser, eRecord.Characters)
    End Sub


    Public Function AddNewChar(cProject As clsProject) As Boolean
        AddNewChar = False
        Dim CharID As Integer = cProject.AddNewChar
        If CharID > 0 Then
            cProject.QuickSave()
            ' A cancelled or failed first edit deletes the new record, so no blank character is
            ' left behind. The QuickSave after this branch stores either outcome.
            If Not EditChar(cProject, CharID) Then
                cProject.DeleteCharByID(CharID)
            Else
                AddNewChar = True
                cProject.NotifyChanged(eRecord.Characters, CharID)
            End If
            cProject.QuickSave()
        End If
    End Function
End Module
