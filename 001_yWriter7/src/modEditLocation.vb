' Provides the same three entry points for locations: edit one location, open the location list,
' and add a location that is kept only if its first edit ends with OK. EditLocation quick-saves
' and then notifies on OK. It logs any exception and returns False in that case.
Imports LibYW7

Public Module modEditLocation

    Public Function EditLocation(cProject As clsProject, LocationID As Integer, Optional WhichTab As Integer = 0) As Boolean
        EditLocation = False
        Try
            Dim f As New frmEditLocation(cProject, LocationID, WhichTab)
            If f.ShowDialog = DialogResult.OK Then
                EditLocation = True
                cProject.QuickSave()
                cProject.NotifyChanged(eRecord.Locations, LocationID)
            End If

        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Function AddEditLocations(cProject As clsProject, ShowChooser As Boolean) As Boolean
        Dim f As New frmListRecords(cProject, eRecord.Locations)
        If f.ShowDialog(ShowChooser, eRecord.Locations) = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function AddNewLocation(cProject As clsProject, Invisible As Boolean) As Boolean
        AddNewLocation = False
        Dim LocationID As Integer = cProject.AddNewLocation(Invisible)
        If LocationID > 0 Then
            ' A successful add notifies twice, once inside EditLocation and again below. A refused
            ' edit deletes the new record, and no save follows here.
            If Not EditLocation(cProject, LocationID) Then
                cProject.DeleteLocationByID(LocationID)
            Else
                AddNewLocation = True
                cProject.NotifyChanged(eRecord.Locations, LocationID)
            End If

        End If
    End Function

End Module
