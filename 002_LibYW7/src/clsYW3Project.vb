' Holds a whole project: its settings, word targets and deadlines, plus the chapter, scene,
' location, character and item collections. ImportYW3 clears the collections, copies the project
' settings into fields, and loads any description or author bio kept in separate files under the
' Data folder. It then imports each collection from the list file named in the settings. Chapters
' must load before scenes, and afterwards each chapter's scene list resets the owning chapter of
' every scene it lists. The ByID and ByIndex properties forward to the collections, and
' VPUsedCount and IsViewpointSomewhere scan the scenes for a viewpoint character.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibYW7.YW3Const.modConst

Public Class clsYW3Project
    ''' <summary>
    ''' The collections are created once with the project and reused; Clear empties them before each
    ''' import.
    ''' </summary>
    Private WithEvents cChapters As New clsYW3Chapters
    Private WithEvents cLocations As New clsYW3Locations
    Private WithEvents cItems As New clsYW3Items
    Private WithEvents cChars As New clsYW3Characters
    Private WithEvents cScenes As New clsYW3Scenes

    Private mvarTITLE As String = ""
    Private mvarBio As String = ""
    Private mvarAuthorname As String = ""
    Private mvarDesc As String = ""
    Private mvarWordTargetStartDate As Date
    Private mvarWordTargetEndDate As Date
    Private mvarWordTarget As Integer
    Private mvarEndMiddleChID As Integer
    Private mvarEndBeginningChID As Integer
    Private mvarWordCountStart As Integer
    ''' <summary>
    ''' These arrays are declared with upper bounds 6 and 5, so their slots run 0 to 6 and 0 to 5.
    ''' CopySettingsToVariables fills them from slot 1, so slot 0 keeps its default value.
    ''' </summary>
    Private mvarDeadlineDate(6) As Date
    Private mvarDeadlineStartDate(6) As Date
    Private mvarFieldTitle(5) As String
    ''' <summary>
    ''' Names of the per-collection list files. They are read from the settings and passed, together
    ''' with the project path, to each collection's ImportYW3.
    ''' </summary>
    Private mvarLocationfile As String = ""
    Private mvarItemfile As String = ""
    Private mvarCharfile As String = ""
    Private mvarScenefile As String = ""
    Private mvarChapterfile As String = ""
    Private mvarLastFullBackup As Date
    ''' <summary>
    ''' Set by ImportYW3. mvarProjectPath holds the folder of that file and is the base for the Data
    ''' folder.
    ''' </summary>
    Private mvarProjectFile As String = ""
    Private mvarProjectPath As String = ""

    Public ReadOnly Property Scenes() As clsYW3Scenes
        Get
            Return cScenes
        End Get
    End Property
    Public ReadOnly Property Chapters() As clsYW3Chapters
        Get
            Chapters = cChapters
        End Get
    End Property
    Public ReadOnly Property Locations() As clsYW3Locations
        Get
            Locations = cLocations
        End Get
    End Property
    Public ReadOnly Property Items() As clsYW3Items
        Get
            Items = cItems
        End Get
    End Property
    Public ReadOnly Property Chars() As clsYW3Characters
        Get
            Chars = cChars
        End Get
    End Property

    Public Property WordTargetStartDate() As Date
        Get
            WordTargetStartDate = mvarWordTargetStartDate
        End Get
        Set(ByVal value As Date)
            mvarWordTargetStartDate = value
        End Set
    End Property
    Public Property WordTargetEndDate() As Date
        Get
            WordTargetEndDate = mvarWordTargetEndDate
        End Get
        Set(ByVal value As Date)
            mvarWordTargetEndDate = value
        End Set
    End Property

    Public Property WordTarget() As Integer
        Get
            WordTarget = mvarWordTarget
        End Get
        Set(ByVal value As Integer)
            mvarWordTarget = value
        End Set
    End Property

    Public Property WordCountStart() As Integer
        Get
            WordCountStart = mvarWordCountStart
        End Get
        Set(ByVal value As Integer)
            mvarWordCountStart = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so project(i) reads or writes deadline date i. Index must lie between 0
    ''' and 6, or the array access throws.
    ''' </summary>
    Default Public Property DeadlineDate(Index As Integer) As Date
        Get
            DeadlineDate = mvarDeadlineDate(Index)
        End Get
        Set(ByVal value As Date)
            mvarDeadlineDate(Index) = value
        End Set
    End Property
    Public Property DeadlineStartDate(Index As Integer) As Date
        Get
            DeadlineStartDate = mvarDeadlineStartDate(Index)
        End Get
        Set(ByVal value As Date)
            mvarDeadlineStartDate(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Slots 1 to MAX_FIELD_COUNT hold the titles read in CopySettingsToVariables; the array itself
    ''' accepts 0 to 5.
    ''' </summary>
    Public Property FieldTitle(Index As Integer) As String
        Get
            FieldTitle = mvarFieldTitle(Index)
        End Get
        Set(ByVal value As String)
            mvarFieldTitle(Index) = value
        End Set
    End Property


    Public Property Title() As String
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal value As String)
            mvarTITLE = value
        End Set
    End Property
    Public Property AuthorName() As String
        Get
            AuthorName = mvarAuthorname
        End Get
        Set(ByVal value As String)
            mvarAuthorname = value
        End Set
    End Property

    Public Property EndBeginningChID() As Integer
        Get
            EndBeginningChID = mvarEndBeginningChID
        End Get
        Set(ByVal value As Integer)
            mvarEndBeginningChID = value
        End Set
    End Property

    Public Property EndMiddleChID() As Integer
        Get
            EndMiddleChID = mvarEndMiddleChID
        End Get
        Set(ByVal value As Integer)
            mvarEndMiddleChID = value
        End Set
    End Property

    Public ReadOnly Property ChapterCount() As Integer
        Get
            Return cChapters.Count
        End Get
    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            Return cScenes.Count
        End Get
    End Property

    Public ReadOnly Property LocationCount() As Integer
        Get
            Return cLocations.Count
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            Return cItems.Count
        End Get
    End Property

    Public ReadOnly Property ChapterByIndex(Index As Integer) As clsYW3Chapter
        Get
            Return cChapters.ChapterByIndex(Index)
        End Get
    End Property
    Public ReadOnly Property ChapterByID(ID As Integer) As clsYW3Chapter
        Get
            Return cChapters.ChapterByID(ID)
        End Get
    End Property
    Public ReadOnly Property LocationByIndex(Index As Integer) As clsYW3Location
        Get
            Return cLocations.LocationByIndex(Index)
        End Get
    End Property
    Public ReadOnly Property LocationByID(ID As Integer) As clsYW3Location
        Get
            Return cLocations.LocationByID(ID)
        End Get
    End Property
    Public ReadOnly Property ItemByIndex(Index As Integer) As clsYW3Item
        Get
            Return cItems.ItemByIndex(Index)
        End Get
    End Property
    Public ReadOnly Property ItemByID(ID As Integer) As clsYW3Item
        Get
            Return cItems.ItemByID(ID)
        End Get
    End Property

    Public ReadOnly Property SceneByIndex(Index As Integer) As clsYW3Scene
        Get
            Return cScenes.SceneByIndex(Index)
        End Get
    End Property


    Public ReadOnly Property SceneByID(ID As Integer) As clsYW3Scene
        Get
            Return cScenes.SceneByID(ID)
        End Get
    End Property

    ''' <summary>
    ''' Resolves in two steps: it takes the chapter's IDX-th scene ID, then looks up the scene with
    ''' that ID.
    ''' </summary>
    Public ReadOnly Property SceneByChIDAndIndex(ChID As Integer, IDX As Integer) As clsYW3Scene
        Get
            Return SceneByID(ChapterByID(ChID).SceneIDByIndex(IDX))
        End Get
    End Property

    ''' <summary>
    ''' ID 0 yields a new character titled N/A that is not in the collection, so callers get a
    ''' placeholder they can display. Changes made to that placeholder are not kept.
    ''' </summary>
    Public ReadOnly Property CharByID(ID As Integer) As clsYW3Character
        Get
            Dim cC As clsYW3Character

            If ID = 0 Then
                cC = New clsYW3Character
                cC.Title = "N/A"
                Return cC
            Else
                Return cChars.CharByID(ID)
            End If
        End Get
    End Property

    Public ReadOnly Property CharCount() As Integer
        Get
            Return cChars.Count
        End Get
    End Property
    Public ReadOnly Property CharByIndex(Index As Integer) As clsYW3Character
        Get
            Return cChars.CharByIndex(Index)
        End Get
    End Property

    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property

    Public Property AuthorBio() As String
        Get
            AuthorBio = mvarBio
        End Get
        Set(ByVal value As String)
            mvarBio = value
        End Set
    End Property

    ''' <summary>
    ''' Each collection import runs only if every earlier step returned True, so the first failure
    ''' skips the rest and the result is False. Problems inside CopySettingsToVariables or
    ''' LoadBackwardCompatData are logged there and do not stop the import.
    ''' </summary>
    Public Function ImportYW3(ProjectFilename As String,
                              Optional WithSplash As Boolean = False) As Boolean

        Try
            Dim cC As clsYW3Chapter
            Dim cData As clsSettings

            Clear()
            cData = New clsSettings
            ' Starts as True so that the chained If checks below run. The function's result
            ' variable doubles as the success flag.
            ImportYW3 = True

            mvarProjectFile = ProjectFilename
            ' Must be set before LoadBackwardCompatData and the collection imports, because they
            ' build their paths from it.
            mvarProjectPath = cFile.PathOnly(ProjectFilename)

            cData.LoadSettings(mvarProjectFile)
            CopySettingsToVariables(cData)

            ' Runs after CopySettingsToVariables, so Desc and AuthorBio read from the settings
            ' take precedence over DescFile and BioFile.
            LoadBackwardCompatData(cData)

            'Must do chapters first cuz scenes use them
            If ImportYW3 Then ImportYW3 = cChapters.ImportYW3(mvarProjectPath, mvarChapterfile)
            If ImportYW3 Then
                ImportYW3 = cScenes.ImportYW3(mvarProjectPath, mvarScenefile)
                'Yes, it really does this here, overwriting any prev setting
                For Each cC In Chapters
                    YW3UpdateBelongsToChapter(cC.ID)
                Next
            End If
            If ImportYW3 Then ImportYW3 = cLocations.ImportYW3(mvarProjectPath, mvarLocationfile)
            If ImportYW3 Then ImportYW3 = cChars.ImportYW3(mvarProjectPath, mvarCharfile)
            If ImportYW3 Then ImportYW3 = cItems.ImportYW3(mvarProjectPath, mvarItemfile)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            ImportYW3 = False
        End Try
    End Function
    ''' <summary>
    ''' Walks the chapter's scene IDs from 1 to SceneCount, sets each scene's BelongsToChID to ChID,
    ''' and logs every change. For example, if chapter 5 lists scenes 12 and 14 and scene 14 records
    ''' chapter 3, only scene 14 is changed, to 5. An exception is logged and ends the pass for this
    ''' chapter only.
    ''' </summary>
    Private Sub YW3UpdateBelongsToChapter(ChID As Integer)
        'In the beginning, the Belongs To Chapter data (the chapterID
        'to which the scene belongs) was held _only within the scene .ini file_.
        'Only comparatively recently, in version 2.99, This data is duplicated
        'in the Chapter.ini file, and on file save/open C/S are kept in sync, 
        'with the scene contr setting belongs to chapter.
        'There is a contrib fn in clsImportYW2 called ImportScenes()
        'which handles this sync for YW2 data.
        'This fn handles it for YW3 data

        Try
            Dim cC As clsYW3Chapter
            Dim cS As clsYW3Scene
            Dim intC As Integer
            Dim intS2 As Integer

            'Some data may have this out of sync
            'It should be synced on load/save but can't hurt to sync on load
            cC = ChapterByID(ChID)

            For intC = 1 To cC.SceneCount
                cS = SceneByID(cC.SceneIDByIndex(intC))
                intS2 = cS.BelongsToChID
                If intS2 <> ChID Then
                    cLog.AddAction("Changing scene '" & cS.Title & "' from " & intS2 & " to " & ChID)
                    cS.BelongsToChID = ChID
                End If
            Next

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Empties only the five collections. Project fields such as the title and dates are left for
    ''' CopySettingsToVariables to overwrite.
    ''' </summary>
    Public Sub Clear()
        Try
            cChapters.Clear()
            cChars.Clear()
            cLocations.Clear()
            cScenes.Clear()
            cItems.Clear()

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same containment test as clsYW3Location: full paths, a trailing separator on the
    ''' base, and a case-insensitive prefix match. A name such as ..\x.txt resolves outside Data and
    ''' fails the test.
    ''' </summary>
    Private Function IsInsideFolder(BaseFolder As String, FilePath As String) As Boolean
        Dim strBase As String = IO.Path.GetFullPath(BaseFolder)
        If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            strBase &= IO.Path.DirectorySeparatorChar
        End If
        Return IO.Path.GetFullPath(FilePath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Handles DescFile and BioFile independently. A path outside Data is logged and skipped.
    ''' Otherwise the file's text is loaded only if the field is still empty, and the file is erased
    ''' if its size is 0, even when its text was not needed.
    ''' </summary>
    Private Sub LoadBackwardCompatData(cData As clsSettings)
        Dim strFilename As String
        Dim strDataFolder As String = IO.Path.Combine(mvarProjectPath, "Data")
        If cData.sGet("DescFile", "") <> "" Then
            strFilename = IO.Path.Combine(strDataFolder,
                cData.sGet("DescFile", ""))
            If IsInsideFolder(strDataFolder, strFilename) Then
                If mvarDesc = "" Then
                    cFile.LoadTextFile(strFilename, mvarDesc, False)
                End If
                If cFile.Filesize(strFilename) = 0 Then
                    cFile.EraseFile(strFilename)
                End If
            Else
                cLog.Add("Unable to import " & strFilename)
            End If
        End If

        If cData.sGet("BioFile", "") <> "" Then
            strFilename = IO.Path.Combine(strDataFolder,
                cData.sGet("BioFile", ""))
            If IsInsideFolder(strDataFolder, strFilename) Then
                If mvarBio = "" Then
                    cFile.LoadTextFile(strFilename, mvarBio, False)
                End If
                If cFile.Filesize(strFilename) = 0 Then
                    cFile.EraseFile(strFilename)
                End If
            Else
                cLog.Add("Unable to import " & strFilename)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the fields from settings keys and uses defaults for missing keys: a placeholder title
    ''' and author, the current date for dates, 0 for targets and chapter IDs, and YW3FieldDefault
    ''' for field titles. An exception is logged and leaves every later field unchanged, including
    ''' the collection file names, which then keep their values from before the call.
    ''' </summary>
    Private Sub CopySettingsToVariables(pData As clsSettings)
        Dim intX As Integer

        Try
            mvarTITLE = pData.sGet("Title", "Project Title Here")
            mvarBio = cHTML.HtmlDecode(pData.sGet("AuthorBio", ""))
            mvarAuthorname = pData.sGet("Author", "Author Name Here")
            mvarDesc = cHTML.HtmlDecode(pData.sGet("Desc", ""))
            mvarWordTargetStartDate = pData.sGet("WordTargetStartDate", Date.Now)
            mvarWordTargetEndDate = pData.sGet("WordTargetEndDate", Date.Now)
            mvarWordTarget = pData.sGet("WordTarget", 0)
            mvarWordCountStart = pData.sGet("WordCountStart", 0)
            ' Goes through the properties rather than the fields; the setters simply store the
            ' value.
            EndMiddleChID = pData.sGet("EndMiddleChID", 0)
            EndBeginningChID = pData.sGet("EndBeginningChID", 0)


            ' Deadline keys are DeadlineDate1 to DeadlineDateN and DeadlineStartDate1 to
            ' DeadlineStartDateN, each written to the array slot with the same number.
            For intX = 1 To MAXSTATUSNAMES
                mvarDeadlineDate(intX) = pData.sGet("DeadlineDate" & intX, Date.Now)
                mvarDeadlineStartDate(intX) = pData.sGet("DeadlineStartDate" & intX, Date.Now)
            Next

            For intX = 1 To MAX_FIELD_COUNT
                mvarFieldTitle(intX) = pData.sGet("Field" & intX, YW3FieldDefault(intX))
            Next

            mvarLocationfile = pData.sGet("LocationFile", "")
            mvarItemfile = pData.sGet("ItemFile", "")
            mvarCharfile = pData.sGet("CharacterFile", "")
            mvarScenefile = pData.sGet("SceneFile", "")
            mvarChapterfile = pData.sGet("ChapterFile", "")

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the scenes whose ViewPointID equals CharID, using the function's own name as the
    ''' counter, which starts at 0. With scene viewpoints 4, 7 and 4 and CharID 4, the result is 2.
    ''' </summary>
    Public Function VPUsedCount(CharID As Integer) As Integer
        For intX = 1 To SceneCount
            If (SceneByIndex(intX).ViewPointID = CharID) Then
                VPUsedCount += 1
            End If
        Next
        Return VPUsedCount
    End Function
    ''' <summary>
    ''' Returns True at the first matching scene. With no match, the function variable keeps its
    ''' default value, False.
    ''' </summary>
    Public Function IsViewpointSomewhere(CharID As Integer) As Boolean
        For intX = 1 To SceneCount
            If (SceneByIndex(intX).ViewPointID = CharID) Then
                Return True
            End If
        Next
        Return IsViewpointSomewhere
    End Function

End Class
