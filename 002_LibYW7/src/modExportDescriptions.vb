Imports LibSpacejock
Imports LibSpacejock.Globals

Public Module modExportDescriptions

    Public Function ExportDescriptionsByChapter(cProject As clsProject, cOpt As clsPickOpts) As String
        'Export scene titles per chapter. Each chapter is appended to the file. 
        'Each scene is separated with an empty line
        'Returns the name of the written file
        Dim sOut As String = ""

        Dim sLine, ExportFileName As String  'the line to be sent for export to the export file
        Dim cChapter As clsChapter
        Dim cScene As clsScene
        Dim OutText As New System.Text.StringBuilder  'collector of text
        Try
            ' An empty project raises an error instead of writing a file that holds only the
            ' title.
            If cProject.ChapterCount = 0 Then Throw New Exception("No chapters in project")
            ' The file name is fixed, so every run overwrites the previous Auto_Descriptions.txt.
            ExportFileName = IO.Path.Combine(cProject.ExportFolder, "Auto_Descriptions.txt")
            ' AppendLine adds one more line break after the two vbCrLf, so the title is followed
            ' by two blank lines.
            OutText.AppendLine(cProject.Title + vbCrLf + vbCrLf) 'init collector
            For Each chID As Integer In cOpt.colPickedChIDs
                cChapter = cProject.ChapterByID(chID)
                ' Chapters are filtered on Unused here, not on RegularChapter as in the RTF
                ' export.
                If cOpt.WithUnused Or cChapter.Unused = False Then
                    sLine = cChapter.Title
                    OutText.AppendLine(sLine + vbCrLf)

                    For Scene As Integer = 1 To cChapter.SceneCount
                        cScene = cProject.SceneByChIDAndIndex(cChapter.ID, Scene)
                        If cOpt.WithUnused Or cScene.Unused = False Then
                            sLine = cScene.Title
                            ' Trailing line breaks are removed so every title is followed by
                            ' exactly one blank line.
                            sLine = cText.RemoveCRLFFromEndF(sLine)
                            OutText.AppendLine(sLine + vbCrLf)
                        End If
                    Next
                End If

            Next
            ' A failed write becomes an exception, so a normal return always gives the file path.
            If cFile.WriteUnicodeForced(ExportFileName, OutText.ToString) Then
                sOut = ExportFileName
            Else
                Throw New Exception("Unable to write " + ExportFileName)
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
        Return sOut
    End Function
End Module
