' Writes a plain-text outline of every chapter in the project, with each scene's title and
' description, into the project folder and then opens it. Picked chapters and unused flags are not
' consulted.
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Module modExportOutline
    Public Sub ExportOutline(ByVal cProject As clsProject)
        Dim sText As New StringBuilder
        Dim sTextFile As String = IO.Path.Combine(cProject.ProjectPath, "auto_outline.txt")
        Try

            For Each cChapter As clsChapter In cProject.Chapters
                sText.AppendLine("[chapter] " + cChapter.Title + ".")
                For i As Integer = 1 To cChapter.SceneCount
                    Try
                        ' A scene that fails here is logged and skipped so the rest of the outline
                        ' is still produced.
                        With cProject.SceneByChIDAndIndex(cChapter.ID, i)
                            sText.AppendLine("[scene] " + .Title + ".")
                            sText.AppendLine(.DescText)
                            sText.AppendLine("")
                        End With
                    Catch ex As Exception
                        cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())  'but continue
                    End Try
                Next
            Next
            Try
                If Not cFile.WriteUnicodeForced(sTextFile, sText.ToString) Then ' and save  
                    Throw New Exception("Unable to save output file")
                End If
                cFile.RunFile(sTextFile)
            Catch ex As Exception
                ' A failed write or open is logged, then reported to the caller as a generic save
                ' failure.
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Throw New Exception("Unable to save output file")
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Module
