' Recounts how many used scenes in used chapters reference each item and stores the total in that
' item's SceneCount.
Option Strict Off
Option Explicit On

Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Module modScenesPerItem
    Public Sub UpdateScenesPerItem(cProject As clsProject)
        'Count many times scenes refer to each item
        Dim I As Integer, J As Integer
        Dim cSc As clsScene
        Dim cIt As clsItem
        Try
            Compat.cSubs.BusyMouse()
            'Initialise
            For Each cIt In cProject.Items
                ' Every count is reset first, so items that no scene references end at zero and
                ' repeated calls do not add up.
                cIt.SceneCount = 0
            Next

            ' A scene counts only if neither it nor its owning chapter is unused. A scene that
            ' lists the same item twice adds two.
            For Each cSc In cProject.Scenes
                If cSc.Unused = False Then
                    'First check the scene is in an active chapter
                    If cProject.ChapterByID(cSc.BelongsToChID).Unused = False Then
                        For I = 1 To cSc.ItemCount
                            J = cSc.ItemIDByIndex(I)
                            Dim tIt = cProject.ItemByID(J)
                            tIt.SceneCount += 1
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            ' Errors are logged and not rethrown, so counts may be left only partly updated.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
End Module
