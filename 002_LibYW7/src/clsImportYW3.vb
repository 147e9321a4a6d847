''' <summary>
''' Copies records read from the YW3 format into current-format objects, field by field.
''' </summary>
Public Class clsImportYW3
    ''' <summary>
    ''' Every field is copied across, including ID, so the character keeps its old ID instead of
    ''' receiving a new one.
    ''' </summary>
    Private Sub TransferChar(ByVal YW3Char As clsYW3Character, ByVal cCh As clsCharacter)
        Try
            cCh.AKA = YW3Char.AlternateNames
            cCh.Bio = YW3Char.Bio
            cCh.DescText = YW3Char.DescText
            cCh.FullName = YW3Char.FullName
            cCh.Goals = YW3Char.Goals
            cCh.ID = YW3Char.ID
            cCh.ImageFile = YW3Char.ImageFile
            cCh.Major = YW3Char.Major
            cCh.Notes = YW3Char.Notes
            cCh.SortOrder = YW3Char.SortOrder
            cCh.Tags = YW3Char.Tags
            cCh.Title = YW3Char.Title
            cCh.Unused = YW3Char.Unused
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' As with characters, the item's ID is copied unchanged.
    ''' </summary>
    Private Sub TransferItem(ByVal YW3Item As clsYW3Item, ByVal cItem As clsItem)
        Try
            cItem.DescText = YW3Item.DescText
            cItem.ID = YW3Item.ID
            cItem.ImageFile = YW3Item.ImageFile
            cItem.SortOrder = YW3Item.SortOrder
            cItem.Tags = YW3Item.Tags
            cItem.Title = YW3Item.Title
            cItem.Unused = YW3Item.Unused
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The location's ID is copied unchanged.
    ''' </summary>
    Private Sub TransferLocation(ByVal YW3Location As clsYW3Location, ByVal cLocation As clsLocation)
        Try
            cLocation.DescText = YW3Location.DescText
            cLocation.ID = YW3Location.ID
            cLocation.ImageFile = YW3Location.ImageFile
            cLocation.SortOrder = YW3Location.SortOrder
            cLocation.Tags = YW3Location.Tags
            cLocation.Title = YW3Location.Title
            cLocation.Unused = YW3Location.Unused
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The chapter type is always set to Normal, whatever the source held. Scenes are attached by
    ''' ID, walking the 1-based scene indexes from the last to the first.
    ''' </summary>
    Private Sub TransferChapter(ByVal cProject As clsProject, ByVal YW3Chapter As clsYW3Chapter, ByVal cChapter As clsChapter)
        Try
            Dim i As Integer

            cChapter.DescText = YW3Chapter.DescText
            cChapter.ID = YW3Chapter.ID
            cChapter.SortOrder = YW3Chapter.SortOrder
            cChapter.Tags = YW3Chapter.Tags
            cChapter.Title = YW3Chapter.Title
            cChapter.Type = ChapterOrSceneType.Normal
            cChapter.Unused = YW3Chapter.Unused

            For i = YW3Chapter.SceneCount To 1 Step -1
                Call AddSceneToChapter(cProject, cChapter, YW3Chapter.SceneIDByIndex(i))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
