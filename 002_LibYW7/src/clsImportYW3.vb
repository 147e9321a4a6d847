''' <summary>
''' Turns a yWriter3 project into current-format project XML by reading it into clsYW3Project,
''' copying it into a fresh clsProject and serialising that. YW3ToCurrent copies project settings
''' first, then characters, locations and items, then scenes and last chapters. Each of these
''' records goes through a private Transfer method that copies fields one by one, source ID
''' included, onto a new record that the caller then adds to the project.
''' </summary>
Public Class clsImportYW3
    ''' <summary>
    ''' Reads the YW3 project Filename and returns it as current-format project XML, the form
    ''' clsProject.LoadProjectFromXML takes. Records keep their IDs, so the scenes' links to
    ''' characters, locations and items still hold. Throws if the project cannot be read.
    ''' </summary>
    Public Function YW3ToCurrent(ByVal Filename As String) As String
        Dim YW3 As New clsYW3Project
        Dim cProject As New clsProject
        ' The project exists only to be serialised at the end, and its autosave timer is stopped
        ' before anything is loaded into it.
        cProject.StopAutoSaveTimer()
        ' ImportYW3 reports failure by returning False, which becomes an exception naming the
        ' file; exceptions it raises itself pass straight through.
        If Not YW3.ImportYW3(Filename) Then Throw New Exception("Unable to read the yWriter3 project " & Filename)

        cProject.Title = YW3.Title
        cProject.AuthorName = YW3.AuthorName
        cProject.DescText = YW3.DescText
        cProject.AuthorBio = YW3.AuthorBio
        cProject.WordTarget = YW3.WordTarget
        cProject.WordCountStart = YW3.WordCountStart
        cProject.WordTargetStartDate = YW3.WordTargetStartDate
        cProject.WordTargetEndDate = YW3.WordTargetEndDate
        ' Deadlines and field titles are 1-based, running from 1 to the YW3 limits.
        For i As Integer = 1 To YW3Const.MAXSTATUSNAMES
            cProject.DeadlineDate(i) = YW3.DeadlineDate(i)
            cProject.DeadlineStartDate(i) = YW3.DeadlineStartDate(i)
        Next
        For i As Integer = 1 To YW3Const.MAX_FIELD_COUNT
            cProject.FieldTitle(i) = YW3.FieldTitle(i)
        Next

        ' Each record is filled, ID included, before it is added, so AddChar, AddLocation and
        ' AddItem receive it complete.
        For Each YW3Char As clsYW3Character In YW3.Chars
            Dim cCh As New clsCharacter
            TransferChar(YW3Char, cCh)
            cProject.AddChar(cCh)
        Next
        For Each YW3Location As clsYW3Location In YW3.Locations
            Dim cLocation As New clsLocation
            TransferLocation(YW3Location, cLocation)
            cProject.AddLocation(cLocation)
        Next
        For Each YW3Item As clsYW3Item In YW3.Items
            Dim cItem As New clsItem
            TransferItem(YW3Item, cItem)
            cProject.AddItem(cItem)
        Next
        ' Scenes go in before the chapters, which look them up by ID.
        For Each YW3Scene As clsYW3Scene In YW3.Scenes
            Dim cScene As New clsScene
            TransferScene(YW3Scene, cScene)
            ' Added to the scene collection only: chapter membership comes from TransferChapter,
            ' which attaches each scene by ID afterwards.
            cProject.Scenes.AddScene(cScene)
        Next
        For Each YW3Chapter As clsYW3Chapter In YW3.Chapters
            Dim cChapter As New clsChapter
            TransferChapter(cProject, YW3Chapter, cChapter)
            cProject.AddChapter(cChapter)
        Next
        ' The whole built project, settings and records alike, comes back as one XML string.
        Return cProject.EntireProjectAsXML
    End Function

    ''' <summary>
    ''' The RTF text becomes markup. The characters keep their order, so the first stays the
    ''' viewpoint.
    ''' </summary>
    Private Sub TransferScene(ByVal YW3Scene As clsYW3Scene, ByVal cScene As clsScene)
        ' The source ID is kept so that chapters, which list scene IDs, still find this scene.
        cScene.ID = YW3Scene.ID
        cScene.Title = YW3Scene.Title
        cScene.DescText = YW3Scene.DescText
        cScene.Notes = YW3Scene.Notes
        cScene.Tags = YW3Scene.Tags
        cScene.Unused = YW3Scene.Unused
        cScene.ImageFile = YW3Scene.ImageFile
        ' BelongsToChID is copied as it stands, separately from the chapter's own scene list built
        ' in TransferChapter.
        cScene.BelongsToChID = YW3Scene.BelongsToChID
        cScene.Outcome = YW3Scene.Outcome
        cScene.Conflict = YW3Scene.Conflict
        cScene.Goal = YW3Scene.Goal
        For i As Integer = 1 To YW3Const.MAX_FIELD_COUNT
            cScene.Field(i) = YW3Scene.Field(i)
        Next
        cScene.Status = YW3Scene.Status
        cScene.ReactionScene = YW3Scene.ReactionScene
        cScene.SubPlot = YW3Scene.SubPlot
        cScene.Day = YW3Scene.Day
        cScene.Hour = YW3Scene.Hour
        cScene.Minute = YW3Scene.Minute
        cScene.LastsDays = YW3Scene.LastsDays
        cScene.LastsHours = YW3Scene.LastsHours
        cScene.LastsMinutes = YW3Scene.LastsMinutes
        ' Links are copied as IDs only; they resolve because characters, locations and items keep
        ' their source IDs too.
        For i As Integer = 1 To YW3Scene.CharCount
            cScene.AddCharByID(YW3Scene.CharIDByIndex(i))
        Next
        For i As Integer = 1 To YW3Scene.LocationCount
            cScene.AddLocationByID(YW3Scene.LocationID(i))
        Next
        For i As Integer = 1 To YW3Scene.ItemCount
            cScene.AddItemByID(YW3Scene.ItemID(i))
        Next
        cScene.Markup = LibSpacejock.Globals.cRTF.RTFToMarkup(YW3Scene.TextRTF)
        ' Runs after Markup is set and passes on the source's last-update stamp.
        cScene.MarkUpdated(YW3Scene.Lastupdated)
    End Sub

    ''' <summary>
    ''' Copies every field shown, ID and sort order included; the Try only rethrows, so a failing
    ''' getter or setter surfaces in YW3ToCurrent.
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
    ''' Items and locations carry the same seven fields: description, ID, image file, sort order,
    ''' tags, title and Unused.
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
    ''' ID in their order in the chapter, so the scenes must be in the project already.
    ''' </summary>
    Private Sub TransferChapter(ByVal cProject As clsProject, ByVal YW3Chapter As clsYW3Chapter, ByVal cChapter As clsChapter)
        Try
            Dim i As Integer

            cChapter.DescText = YW3Chapter.DescText
            ' The chapter keeps its source ID and sort order.
            cChapter.ID = YW3Chapter.ID
            cChapter.SortOrder = YW3Chapter.SortOrder
            cChapter.Tags = YW3Chapter.Tags
            cChapter.Title = YW3Chapter.Title
            cChapter.Type = ChapterOrSceneType.Normal
            cChapter.Unused = YW3Chapter.Unused

            ' Scenes are attached one at a time in the source's index order, 1 to SceneCount.
            For i = 1 To YW3Chapter.SceneCount
                Call AddSceneToChapter(cProject, cChapter, YW3Chapter.SceneIDByIndex(i))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
