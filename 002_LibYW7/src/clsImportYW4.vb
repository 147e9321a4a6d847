' Turns a yWriter4 project into current-format project XML by reading it into clsYW4Project,
' copying it into a fresh clsProject and serialising that. YW4toCurrent copies project settings,
' then characters, locations, items and notes, then scenes and last chapters. Each record goes
' through a private Transfer method that copies fields one by one, source ID included.
' TransferChapter rebuilds each chapter's scene list by ID and writes each step to the log.
Imports LibSpacejock.Globals

Public Class clsImportYW4
    ''' <summary>
    ''' Reads the YW4 project Filename (.yw4 or .ywc4) and returns it as current-format project XML,
    ''' the form clsProject.LoadProjectFromXML takes. Records keep their IDs, so the scenes' links to
    ''' characters, locations and items still hold. Throws if the project cannot be read.
    ''' </summary>
    Public Function YW4toCurrent(ByVal Filename As String) As String
        Dim YW4 As New clsYW4Project
        Dim cProject As New clsProject
        ' Stopped before any data goes in, since the project is built only to be serialised.
        cProject.StopAutoSaveTimer()
        ' A False return from ImportYW4 becomes an exception naming the file.
        If Not YW4.ImportYW4(Filename) Then Throw New Exception("Unable to read the yWriter4 project " & Filename)

        cProject.Title = YW4.Title
        cProject.AuthorName = YW4.AuthorName
        cProject.DescText = YW4.DescText
        cProject.AuthorBio = YW4.AuthorBio
        cProject.WordTarget = YW4.WordTarget
        cProject.WordCountStart = YW4.WordCountStart
        cProject.WordTargetStartDate = YW4.WordTargetStartDate
        cProject.WordTargetEndDate = YW4.WordTargetEndDate
        ' Deadlines and field titles run 1-based up to the YW4 limits.
        For i As Integer = 1 To YW4Const.MAXSTATUSNAMES
            cProject.DeadlineDate(i) = YW4.DeadlineDate(i)
            cProject.DeadlineStartDate(i) = YW4.DeadlineStartDate(i)
        Next
        For i As Integer = 1 To YW4Const.MAX_FIELD_COUNT
            cProject.FieldTitle(i) = YW4.FieldTitle(i)
        Next

        ' Each record is filled, ID included, before AddChar, AddLocation, AddItem or AddNote
        ' receives it.
        For Each YW4Char As clsYW4Character In YW4.Chars
            Dim cCh As New clsCharacter
            TransferChar(YW4Char, cCh)
            cProject.AddChar(cCh)
        Next
        For Each YW4Location As clsYW4Location In YW4.Locations
            Dim cLocation As New clsLocation
            TransferLocation(YW4Location, cLocation)
            cProject.AddLocation(cLocation)
        Next
        For Each YW4Item As clsYW4Item In YW4.Items
            Dim cItem As New clsItem
            TransferItem(YW4Item, cItem)
            cProject.AddItem(cItem)
        Next
        For Each YW4Note As clsYW4Note In YW4.Notes
            Dim cNote As New clsNote
            TransferNote(YW4Note, cNote)
            cProject.AddNote(cNote)
        Next
        ' Scenes go in before the chapters, which look them up by ID.
        For Each YW4Scene As clsYW4Scene In YW4.Scenes
            Dim cScene As New clsScene
            TransferScene(YW4Scene, cScene)
            ' Only the scene collection gets the scene here; TransferChapter later attaches it to
            ' its chapter by ID.
            cProject.Scenes.AddScene(cScene)
        Next
        For Each YW4Chapter As clsYW4Chapter In YW4.Chapters
            Dim cChapter As New clsChapter
            TransferChapter(cProject, YW4Chapter, cChapter)
            cProject.AddChapter(cChapter)
        Next
        ' Returns the whole built project as one XML string.
        Return cProject.EntireProjectAsXML
    End Function

    ''' <summary>
    ''' The RTF text becomes markup. The characters keep their order, so the first stays the
    ''' viewpoint.
    ''' </summary>
    Private Sub TransferScene(ByVal YW4Scene As clsYW4Scene, ByVal cScene As clsScene)
        ' The kept ID is what chapter scene lists refer to.
        cScene.ID = YW4Scene.ID
        cScene.Title = YW4Scene.Title
        cScene.DescText = YW4Scene.DescText
        cScene.Notes = YW4Scene.Notes
        cScene.Tags = YW4Scene.Tags
        cScene.Unused = YW4Scene.Unused
        cScene.ImageFile = YW4Scene.ImageFile
        ' Copied as is, apart from the chapter scene lists rebuilt in TransferChapter.
        cScene.BelongsToChID = YW4Scene.BelongsToChID
        cScene.Outcome = YW4Scene.Outcome
        cScene.Conflict = YW4Scene.Conflict
        cScene.Goal = YW4Scene.Goal
        For i As Integer = 1 To YW4Const.MAX_FIELD_COUNT
            cScene.Field(i) = YW4Scene.Field(i)
        Next
        cScene.Status = YW4Scene.Status
        cScene.ReactionScene = YW4Scene.ReactionScene
        cScene.SubPlot = YW4Scene.SubPlot
        cScene.Day = YW4Scene.Day
        cScene.Hour = YW4Scene.Hour
        cScene.Minute = YW4Scene.Minute
        cScene.LastsDays = YW4Scene.LastsDays
        cScene.LastsHours = YW4Scene.LastsHours
        cScene.LastsMinutes = YW4Scene.LastsMinutes
        ' Only IDs are stored; they point at the right records because those records keep their
        ' source IDs too.
        For i As Integer = 1 To YW4Scene.CharCount
            cScene.AddCharByID(YW4Scene.CharIDByIndex(i))
        Next
        For i As Integer = 1 To YW4Scene.LocationCount
            cScene.AddLocationByID(YW4Scene.LocationID(i))
        Next
        For i As Integer = 1 To YW4Scene.ItemCount
            cScene.AddItemByID(YW4Scene.ItemID(i))
        Next
        cScene.Markup = cRTF.RTFToMarkup(YW4Scene.TextRTF)
        ' Runs after Markup is set and passes on the source's last-update stamp.
        cScene.MarkUpdated(YW4Scene.Lastupdated)
    End Sub

    ''' <summary>
    ''' The Try only rethrows, so a failing getter or setter surfaces in YW4toCurrent.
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
    ''' Items and locations carry the same seven fields: description, ID, image file, sort order,
    ''' tags, title and Unused.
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
    ''' Whatever type the source chapter held, the new chapter is Normal, and it keeps the source ID
    ''' and sort order.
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

            ' Scenes are attached in the source's index order, 1 to SceneCount, so each must
            ' already be in cProject.Scenes; each attachment is logged with both the scene ID and
            ' the chapter ID.
            For i = 1 To YW4Chapter.SceneCount
                SceneId = YW4Chapter.SceneIDByIndex(i)
                Call AddSceneToChapter(cProject, cChapter, SceneId)
                cLog.AddAction("Added scene ID " & SceneId & " to chapter ID " & YW4Chapter.ID)
            Next

            ' Logs the chapter's resulting scene IDs by position, so the log shows what was
            ' requested beside what the chapter now holds.
            For i = 1 To cChapter.SceneCount
                cLog.AddAction("In new chapter, scene #" & i & "'s ID is " & cChapter.SceneIDByIndex(i))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Notes carry five fields: description, ID, sort order, tags and title.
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
