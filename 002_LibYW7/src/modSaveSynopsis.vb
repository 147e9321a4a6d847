' Writes a text synopsis of the picked chapters into the project folder, listing each chapter
' title and the description of each exported scene. It returns the file path, or an empty string
' when there are no chapters or the write fails.
Imports System
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Module modSaveSynopsis
    Public Function SaveSynopsis(cProject As clsProject, cOpt As clsPickOpts) As String
        'assumes cProject open
        Try
            If cProject.ChapterCount = 0 Then
                Return ""

            End If


            Dim sFile As String = "Auto_Synopsis.txt"
            sFile = IO.Path.Combine(cProject.ProjectPath, sFile)

            Dim sbText As New System.Text.StringBuilder
            Dim ChapterNum As Integer = 0

            sbText.AppendLine(cProject.Title + " synopsis")                'init collector
            sbText.AppendLine("")
            For Each chID As Integer In cOpt.colPickedChIDs
                Dim cC As clsChapter = cProject.ChapterByID(chID)
                ' The chapter number counts picked chapters in order, whether or not their scenes
                ' are exported.
                ChapterNum += 1
                sbText.AppendLine("")
                sbText.AppendLine(cC.Title)
                sbText.AppendLine("")
                For i As Integer = 1 To cC.SceneCount
                    Dim sc As clsScene = cProject.SceneByID(cC(i))

                    If cOpt.WithUnused Or sc.Unused = False Then
                        ' The scene number is its position in the chapter, counting skipped
                        ' scenes. For example, if scene 1 is unused and scene 2 is exported, the
                        ' line reads "  1.2" followed by the description.
                        sbText.AppendLine("  " & ChapterNum & "." & i & " " & sc.DescText)
                        ' A centred divider follows only when the very next scene is also
                        ' exported; a gap of one skipped scene gives no divider.
                        If i < cC.SceneCount Then
                            Dim sc2 As clsScene = cProject.SceneByID(cC(i + 1))
                            If cOpt.WithUnused Or sc2.Unused = False Then
                                sbText.AppendLine("")
                                sbText.AppendLine(CompatStd.Space(40) + "* * *")
                                sbText.AppendLine("")
                            End If
                        End If
                    End If
                Next

            Next

            If cFile.WriteUnicodeForced(sFile, sbText.ToString) Then
                Return sFile
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Module
