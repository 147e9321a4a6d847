' Copies into new lists either one chapter's scenes, filtered by WithUnused, or all the project's
' chapters, in the order the project enumerates them. On an exception each function returns
' whatever was copied so far rather than throwing.
Option Strict On
Option Explicit On

Public Module modComboLists

    Function SceneList(ByVal P As clsProject, _
                       ByVal ChID As Integer, _
                       ByVal WithUnused As Boolean) As List(Of clsScene)

        Dim lstOut As New List(Of clsScene)
        Try

            For Each Scene As clsScene In P.ScenesInChapter(ChID, WithUnused)
                lstOut.Add(Scene)
            Next

            Return lstOut
        Catch ex As Exception
            Return lstOut
        End Try
    End Function

    Function ChapterList(ByVal P As clsProject) As List(Of clsChapter)
        Dim lstOut As New List(Of clsChapter)
        Try
            For Each Ch As clsChapter In P.Chapters
                lstOut.Add(Ch)
            Next
            Return lstOut
        Catch ex As Exception
            Return lstOut
        End Try
    End Function

End Module
