Imports LibSpacejock.Compat.cSubs
Imports LibSpacejock.Globals.modGlobals

Public Class clsScenesPerLocation

    ''' <summary>
    ''' Recounts how many scenes refer to each location, counting only scenes that are in use and
    ''' whose chapter is also in use. Counts are zeroed first, so repeated calls do not add up, and
    ''' a scene that lists a location twice counts twice. Errors are logged and not rethrown.
    ''' </summary>
    Sub UpdateScenesPerLocation(ByVal cProject As clsProject)
        Try

            Dim ix2 As Integer
            Dim ix As Integer


            BusyMouse()

            For Each cL As clsLocation In cProject.Locations
                cL.SceneCount = 0
            Next

            For Each cSc As clsScene In cProject.Scenes

                If cSc.Unused = False AndAlso cProject.ChapterByID(cSc.BelongsToChID).Unused = False Then

                    For ix2 = 1 To cSc.LocationCount
                        ix = cSc.LocationIDByIndex(ix2)


                        cProject.LocationByID(ix).SceneCount += 1

                    Next

                End If

            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

End Class
