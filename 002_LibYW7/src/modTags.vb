' Collects the distinct, non-blank tags used across a project's scenes, locations, items or
' characters. Each function walks one record list, splits every record's tags with SplitTags, and
' adds each tag not already in the result, using the tag text as both key and value. Only the
' scene version can leave out unused records; the other three take every record in their list.
Option Explicit Off
Option Strict On

Imports LibSpacejock


Public Module modTags

    Public Function SceneTags(ByVal P As clsProject, ByVal WithUnused As Boolean) As clsCollection(Of String)
        Dim T As New clsCollection(Of String)
        Dim S As clsScene
        Dim Tags() As String, Tag As String
        Try
            For Each S In P.Scenes
                'Don't include tags of unused scenes or scenes in unused chapters
                If (WithUnused Or Not P.ChapterByID(S.BelongsToChID).Unused) And (WithUnused Or Not S.Unused) Then
                    Tags = S.SplitTags
                    For Each Tag In Tags
                        ' The blank test uses the trimmed text, but the key and value stored are
                        ' the untrimmed tag.
                        If Tag.Trim <> "" AndAlso Not T.Contains(Tag) Then
                            T.Add(Tag, Tag)
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any error from a lookup or a split goes to the caller, so no partial collection is
            ' returned.
            Throw ex
        End Try
        Return T
    End Function

    Public Function LocationTags(ByVal P As clsProject) As clsCollection(Of String)
        Dim T As New clsCollection(Of String)
        Dim L As clsLocation
        Dim Tags() As String, Tag As String
        Try
            For Each L In P.Locations
                Tags = L.SplitTags
                For Each Tag In Tags
                    If Tag.Trim <> "" AndAlso Not T.Contains(Tag) Then
                        T.Add(Tag, Tag)
                    End If
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return T
    End Function

    Public Function ItemTags(ByVal P As clsProject) As clsCollection(Of String)
        Dim T As New clsCollection(Of String)
        Dim I As clsItem
        Dim Tags() As String, Tag As String
        Try
            For Each I In P.Items
                Tags = I.SplitTags
                For Each Tag In Tags
                    If Tag.Trim <> "" AndAlso Not T.Contains(Tag) Then
                        T.Add(Tag, Tag)
                    End If
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return T
    End Function

    Public Function CharTags(ByVal P As clsProject) As clsCollection(Of String)
        Dim T As New clsCollection(Of String)
        Dim C As clsCharacter
        Dim Tags() As String, Tag As String
        Try
            For Each C In P.Chars
                Tags = C.SplitTags
                For Each Tag In Tags
                    If Tag.Trim <> "" AndAlso Not T.Contains(Tag) Then
                        T.Add(Tag, Tag)
                    End If
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return T
    End Function

End Module
