' Counts or detects the scenes whose viewpoint character has a given character ID.
Option Explicit Off
Option Strict On

Public Module modViewpoints

    Public Function VPUsedCount(ByVal P As clsProject, ByVal CharID As Integer) As Integer
        Dim I As Integer
        Try
            ' Scenes are indexed from 1 to SceneCount, and the function's own name holds the
            ' running total, which starts at zero.
            For I = 1 To P.SceneCount
                If P.SceneByIndex(I).ViewPointID = CharID Then VPUsedCount += 1
            Next
            Return VPUsedCount
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function IsViewpointSomewhere(ByVal P As clsProject, ByVal CharID As Integer) As Boolean
        Dim S As clsScene
        Try
            For Each S In P.Scenes
                ' Stops at the first matching scene instead of counting them all.
                If S.ViewPointID = CharID Then Return True
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Module
