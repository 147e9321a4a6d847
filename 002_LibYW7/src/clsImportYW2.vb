''' <summary>
''' Converts a yWriter2 project (read by yWriter2.clsYW2Project) into current-format project XML.
''' </summary>
Public Class clsImportYW2
    ''' <summary>
    ''' Reads the YW2 project Filename and returns it as current-format project XML, the form
    ''' clsProject.LoadProjectFromXML takes. Chapters, scenes and characters are numbered from 1 in
    ''' the order read; each scene gets its actor as its one character. The "NONE" actor of a
    ''' chapter without scene markers is not made a character. Text the file lacks is taken as "".
    ''' Throws if the project cannot be read.
    ''' </summary>
    Public Function YW2ToCurrent(ByVal Filename As String) As String
        Dim YW2 As New yWriter2.clsYW2Project
        Dim cProject As New clsProject
        Dim ScID As Integer
        cProject.StopAutoSaveTimer()
        YW2.LoadProject(Filename)

        cProject.Title = YW2.ProjectTitle
        cProject.AuthorName = YW2.AuthorName
        cProject.FieldTitle(1) = YW2.Field1Title
        cProject.FieldTitle(2) = YW2.Field2Title
        cProject.FieldTitle(3) = YW2.Field3Title
        cProject.FieldTitle(4) = YW2.Field4Title
        cProject.WordTarget = YW2.WordTarget
        cProject.WordCountStart = YW2.WordCountStart
        cProject.WordTargetStartDate = YW2.WordTargetStartDate
        cProject.WordTargetEndDate = YW2.WordTargetEndDate
        For i As Integer = 1 To YW7Const.MAXSTATUSNAMES
            cProject.DeadlineDate(i) = YW2.DeadlineDate(i)
            cProject.DeadlineStartDate(i) = YW2.DeadlineStartDate(i)
        Next

        For i As Integer = 1 To YW2.ActorCount
            Dim Actor As yWriter2.clsYW2Actor = YW2.Actor(i)
            If Actor.ActorName <> "NONE" Then
                Dim cCh As New clsCharacter
                cCh.ID = i
                cCh.SortOrder = i
                cCh.Title = Actor.ActorName
                cCh.FullName = Actor.FullName & ""
                cCh.AKA = Actor.AlternateNames & ""
                cCh.Bio = Actor.Bio & ""
                cCh.Goals = Actor.Goals & ""
                cProject.AddChar(cCh)
            End If
        Next

        For i As Integer = 1 To YW2.ChapterCount
            Dim Text As yWriter2.clsYW2Text = YW2.Chapter(i)
            Dim cChapter As New clsChapter
            cChapter.ID = i
            cChapter.SortOrder = i
            cChapter.Title = Text.ChapterTitle
            cChapter.DescText = Text.Summary & ""
            cProject.AddChapter(cChapter)
            For j As Integer = 1 To Text.SceneCount
                Dim YW2Scene As yWriter2.clsYW2Scene = Text.Scene(j)
                Dim cScene As New clsScene
                ScID += 1
                cScene.ID = ScID
                cScene.Title = YW2Scene.Desc & ""
                cScene.DescText = YW2Scene.LongDesc & ""
                cScene.Goal = YW2Scene.Goal & ""
                cScene.Conflict = YW2Scene.Conflict & ""
                cScene.Outcome = YW2Scene.Result & ""
                cScene.Status = YW2Scene.Status
                cScene.Field(1) = YW2Scene.Field1
                cScene.Field(2) = YW2Scene.Field2
                cScene.Field(3) = YW2Scene.Field3
                cScene.Field(4) = YW2Scene.Field4
                cScene.Day = YW2Scene.Day
                cScene.Hour = YW2Scene.Hour
                cScene.Minute = YW2Scene.Minute
                cScene.LastsDays = YW2Scene.LastsDays
                cScene.LastsHours = YW2Scene.LastsHours
                cScene.LastsMinutes = YW2Scene.LastsMinutes
                If YW2Scene.Actor <> "NONE" AndAlso YW2.ActorNum(YW2Scene.Actor) > 0 Then
                    cScene.AddCharByID(YW2.ActorNum(YW2Scene.Actor))
                End If
                cScene.Markup = YW2Scene.Content & ""
                cProject.AddSceneToProjectAndChapter(cScene, cChapter.ID)
            Next
        Next
        Return cProject.EntireProjectAsXML
    End Function
End Class
