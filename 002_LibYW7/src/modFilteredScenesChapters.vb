' Builds filtered chapter lists and ordered scene-ID lists from a project. The three All helpers
' are fixed flag pairs for FilteredChapters. The chapter list it returns can be handed to the
' three-argument SceneIDsInOrder to get the scenes of just those chapters.
Imports LibSpacejock.Globals

Public Module modFilteredScenesChapters
    Public Function AllChapters(ByVal P As clsProject) As LibSpacejock.clsCollection(Of clsChapter)
        Return FilteredChapters(P, True, True)
    End Function
    Public Function AllChaptersUsedAllTypes(ByVal P As clsProject) As LibSpacejock.clsCollection(Of clsChapter)
        Return FilteredChapters(P, False, True)
    End Function
    Public Function AllChaptersUsedNoInfoType(ByVal P As clsProject) As LibSpacejock.clsCollection(Of clsChapter)
        Return FilteredChapters(P, False, False)
    End Function
    Public Function FilteredChapters(ByVal P As clsProject, ByVal WithUnused As Boolean, ByVal WithInfoType As Boolean) As LibSpacejock.clsCollection(Of clsChapter)
        Try
            Dim colChapters As New LibSpacejock.clsCollection(Of clsChapter)

            For Each ch As clsChapter In P.Chapters
                ' Both tests must pass. For example, WithUnused False and WithInfoType True keeps
                ' every used chapter of any type, while False and False keeps only used chapters
                ' of Normal type.
                If Not ch.Unused Or WithUnused Then
                    If ch.Type = ChapterOrSceneType.Normal Or WithInfoType Then
                        colChapters.Add(ch, ch.ID)
                    End If
                End If
            Next

            Return colChapters

        Catch excp As Exception
            Throw excp
        End Try

    End Function

    Public Function SceneIDsInOrder(ByVal P As clsProject, ByVal WithUnused As Boolean) As LibSpacejock.clsCollection(Of Integer)
        ' Uses every chapter in the project, regardless of chapter type.
        Return SceneIDsInOrder(P, P.Chapters.colObjects, WithUnused)
    End Function

    Public Function SceneIDsInOrder(ByVal P As clsProject, ByVal colChapters As LibSpacejock.clsCollection(Of clsChapter), ByVal WithUnused As Boolean) As LibSpacejock.clsCollection(Of Integer)
        Try
            Dim colScenes As New LibSpacejock.clsCollection(Of Integer)

            For Each ch As clsChapter In colChapters

                ' When unused content is wanted, scene IDs are copied straight from each chapter
                ' without looking the scenes up.
                If WithUnused Then
                    For i As Integer = 1 To ch.SceneCount
                        Dim ScID As Integer = ch(i)
                        colScenes.Add(ScID, "")
                    Next
                Else
                    ' An unused chapter drops all its scenes, even ones not marked unused
                    ' themselves.
                    If Not ch.Unused Then
                        For i As Integer = 1 To ch.SceneCount
                            Dim ScID As Integer = ch(i)
                            If Not P.SceneByID(ScID).Unused Then
                                colScenes.Add(ScID, "")
                            End If
                        Next
                    End If
                End If
            Next

            Return colScenes

        Catch excp As Exception
            Throw excp
        End Try

    End Function
End Module
