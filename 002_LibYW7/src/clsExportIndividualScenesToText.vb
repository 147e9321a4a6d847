' Writes each qualifying scene of each regular chapter to its own plain-text file in the project's
' export folder, with raw code removed first. Chapters are visited in project order and scenes by
' index within each chapter. The export folder is opened at the end, but only when at least one
' file was written.
Imports LibSpacejock.Globals
Public Class clsExportIndividualScenesToText
    Public Sub ExportToText(ByVal cProject As clsProject)

        Dim colPickedChIDs As New LibSpacejock.clsCollection(Of Integer)

        Dim strExport As String
        Dim sc As clsScene
        Dim strText As String = ""
        Dim blnAtLeastOneScene As Boolean

        'iterate through ch by ch book id:
        For Each ch As clsChapter In cProject.Chapters

            If ch.RegularChapter Then
                'iterate from each scene to get current pick range in project.
                For intIndex As Integer = 1 To ch.SceneCount

                    sc = cProject.SceneByChIDAndIndex(ch.ID, intIndex)

                    ' A scene is written when it is neither unused nor export-conditional, or when
                    ' ExportWhenText is set, whatever the other two flags are.
                    If (Not sc.Unused AndAlso Not sc.ExportCondSpecific) Or sc.ExportWhenText Then
                        ' The file name comes from the chapter ID and scene ID; for example, scene
                        ' 12 in chapter 3 gives Exp_Ch3_Sc12.txt.
                        strExport = IO.Path.Combine(cProject.ExportFolder, "Exp_Ch" & sc.BelongsToChID & "_Sc" & sc.ID & ".txt")
                        strText = sc.PlainText


                        strText = RemoveRawCode(strText, True)

                        cFile.WriteUnicodeForced(strExport, strText)
                        blnAtLeastOneScene = True
                    End If
                Next
            End If
        Next
        If blnAtLeastOneScene Then
            cFile.RunFile(cProject.ExportFolder)
        End If

    End Sub
End Class
