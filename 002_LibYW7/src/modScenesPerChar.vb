' Reports each character's viewpoint scene count and share of used scenes, and delivers the report
' as the message of a thrown exception on every path, so callers show it by catching that
' exception.
Imports LibSpacejock.Compat

Public Module modScenesPerChar
    Public Sub ShowScenesPerChar(ByVal cProject As clsProject)
        Try
            Dim sText As String, sAppend As String, iScenes As Integer

            sText = modCharCounts.ScenesPerChar(cProject)
            modCharCounts.UpdateScenesPerChar(cProject)
            iScenes = cProject.UsedSceneCount
            ' Zero used scenes is reported before any division.
            If iScenes = 0 Then
                Throw New Exception("All scenes in this project have been marked unused")
            End If

            cSubs.BusyMouse()
            For Each cCh As clsCharacter In cProject.Chars
                If cCh.VPSceneCount = 0 Then
                    sAppend = "(0.00%)"
                Else
                    ' The % format multiplies by 100, so 3 of 12 used scenes shows "(25.00%)".
                    sAppend = Format$(cCh.VPSceneCount / iScenes, "(0.00%)")
                End If

                sText = sText & cCh.Title & ": " & cCh.VPSceneCount & " " & sAppend & vbCrLf
            Next

            If sText = "" Then
                Throw New Exception("No characters in project")
            Else
                Throw New Exception(sText & " (Does not include unused scenes or scenes within unused chapters)")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Module
