Imports LibSpacejock.Globals

''' <summary>
''' Copies records read from the YW4 format into current-format objects, field by field. Unlike the
''' YW3 import, notes are also copied.
''' </summary>
Public Class clsImportYW4
    ''' <summary>
    ''' Every field is copied across, including ID, so the character keeps its old ID.
    ''' </summary>
    Private Sub TransferChar(ByVal YW4Char As clsYW4Character, ByVal cCh As clsCharacter)
        Try
            cCh.AKA = YW4Char.AlternateNames
            cCh.Bio = YW4Char.Bio
            cCh.DescText = YW4Char.DescText
            cCh.FullName = YW4Char.FullName
            cCh.Goals = YW4Char.Goals
            cCh.ID = YW4Char.ID
            cCh.ImageFile = YW4Char.ImageFile
            cCh.Major = YW4Char.Major
            cCh.Notes = YW4Char.Notes
            cCh.SortOrder = YW4Char.SortOrder
            cCh.Tags = YW4Char.Tags
            cCh.Title = YW4Char.Title
            cCh.Unused = YW4Char.Unused
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The item's ID is copied unchanged.
    ''' </summary>
    Private Sub TransferItem(ByVal YW4Item As clsYW4Item, ByVal cItem As clsItem)
        Try
            cItem.DescText = YW4Item.DescText
            cItem.ID = YW4Item.ID
            cItem.ImageFile = YW4Item.ImageFile
            cItem.SortOrder = YW4Item.SortOrder
            cItem.Tags = YW4Item.Tags
            cItem.Title = YW4Item.Title
            cItem.Unused = YW4Item.Unused
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The location's ID is copied unchanged.
    ''' </summary>
    Private Sub TransferLocation(ByVal YW4Location As clsYW4Location, ByVal cLocation As clsLocation)
        Try
            cLocation.DescText = YW4Location.DescText
            cLocation.ID = YW4Location.ID
            cLocation.ImageFile = YW4Location.ImageFile
            cLocation.SortOrder = YW4Location.SortOrder
            cLocation.Tags = YW4Location.Tags
            cLocation.Title = YW4Location.Title
            cLocation.Unused = YW4Location.Unused
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The chapter type is always set to Normal. Scenes are attached by ID, walking the 1-based
    ''' indexes from first to last, and each addition is logged.
    ''' </summary>
    Private Sub TransferChapter(ByVal cProject As clsProject, ByVal YW4Chapter As clsYW4Chapter, ByVal cChapter As clsChapter)
        Try
            Dim i As Integer, SceneId As Integer

            cChapter.DescText = YW4Chapter.DescText
            cChapter.ID = YW4Chapter.ID
            cChapter.SortOrder = YW4Chapter.SortOrder
            cChapter.Tags = YW4Chapter.Tags
            cChapter.Title = YW4Chapter.Title
            cChapter.Type = ChapterOrSceneType.Normal
            cChapter.Unused = YW4Chapter.Unused

            For i = 1 To YW4Chapter.SceneCount
                SceneId = YW4Chapter.SceneIDByIndex(i)
                Call AddSceneToChapter(cProject, cChapter, SceneId)
                cLog.AddAction("Added scene ID " & SceneId & " to chapter ID " & YW4Chapter.ID)
            Next

            ' Logs the scene IDs as the new chapter now holds them, so they can be compared with
            ' the source order logged above.
            For i = 1 To cChapter.SceneCount
                cLog.AddAction("In new chapter, scene #" & i & "'s ID is " & cChapter.SceneIDByIndex(i))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Notes carry only their description, ID, sort order, tags and title.
    ''' </summary>
    Private Sub TransferNote(ByVal YW4Note As clsYW4Note, ByVal cNote As clsNote)
        Try
            cNote.DescText = YW4Note.DescText
            cNote.ID = YW4Note.ID
            cNote.SortOrder = YW4Note.SortOrder
            cNote.Tags = YW4Note.Tags
            cNote.Title = YW4Note.Title
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
