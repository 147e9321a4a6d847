' Computes totals for one chapter: scene count, word count and letter count. Each is found by
' walking the chapter's list of scene IDs and resolving them through the project. WithUnused
' decides whether scenes flagged Unused are counted. The two ChapterWordcount overloads filter
' differently, and ChapterLetterCount always counts every scene.
Option Strict On
Option Explicit On

Public Module modChapterCounts

    Function ChapterSceneCount(ByVal P As clsProject, _
                               ByVal ChID As Integer, _
                               ByVal WithUnused As Boolean) As Integer

        ' Any exception yields 0, which cannot be told apart from an empty chapter.
        Try
            With P.ChapterByID(ChID)
                If WithUnused = True Then
                    Return .SceneCount
                End If

                Dim iCount As Integer = 0
                ' Example: 4 scenes with one flagged Unused gives 3 when WithUnused is False.
                For iScene As Integer = 1 To .SceneCount
                    If P.SceneByID(.Scene(iScene)).Unused = True Then
                        Continue For
                    End If
                    iCount += 1
                Next
                Return iCount
            End With
        Catch
            Return 0
        End Try
    End Function

    Function ChapterWordcount(ByVal P As clsProject, _
                              ByVal ChID As Integer, _
                              ByVal WithUnused As Boolean) As Integer

        Try
            Dim Ch As clsChapter = P.ChapterByID(ChID)
            Dim iCount As Integer = 0
            ' Filtering of unused scenes is left to P.ScenesInChapter.
            For Each Scene As clsScene In P.ScenesInChapter(ChID, WithUnused)
                iCount += Scene.Wordcount
            Next
            Return iCount
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Function ChapterWordcount(ByVal P As clsProject, _
                              ByVal Chapter As clsChapter, _
                              ByVal WithUnused As Boolean) As Integer

        Dim iWC As Integer = 0
        For iScene As Integer = 1 To Chapter.SceneCount
            Dim Scene As clsScene = P.SceneByID(Chapter.Scene(iScene))
            If WithUnused Then
                iWC += Scene.Wordcount
            Else

                ' Unused scenes are skipped only in regular chapters. In any other chapter they
                ' are still added even when WithUnused is False.
                If Chapter.RegularChapter Then
                    If Scene.Unused Then Continue For
                End If
                iWC += Scene.Wordcount
            End If
        Next iScene
        Return iWC
    End Function

    ''' <summary>
    ''' Returns a Long and has no exception handling, so lookup errors reach the caller.
    ''' </summary>
    Public Function ChapterLetterCount(ByVal P As clsProject, ByVal ChID As Integer) As Long
        Dim Ch As clsChapter = P.ChapterByID(ChID)
        Dim lngLC As Long = 0
        For i As Integer = 1 To Ch.SceneCount
            ' Scenes are looked up by chapter ID and 1-based position rather than by scene ID.
            Dim Scene As clsScene = P.SceneByChIDAndIndex(ChID, i)
            lngLC += Scene.Lettercount
        Next
        Return lngLC
    End Function

End Module
