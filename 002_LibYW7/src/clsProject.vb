Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.XMLClasses

#Region "Project"
Public Class clsProject
    Private mvarXMLFilename As String = ""
    Public cVars As New clsVars
    Public cExports As New clsExports
    Public cFields As New clsFields
    Private mvarUsingYWVersion As Integer = 7

    Public Const XMLOpenYW5Tag As String = "<YWRITER5>"
    Public Const XMLCloseYW5Tag As String = "</YWRITER5>"
    Public Const XMLOpenYW6Tag As String = "<YWRITER6>"
    Public Const XMLCloseYW6Tag As String = "</YWRITER6>"
    Public Const XMLOpenYW7Tag As String = "<YWRITER7>"
    Public Const XMLCloseYW7Tag As String = "</YWRITER7>"
    Private Const MinYWFileVersion As Integer = 5
    Private Const MaxYWFileVersion As Integer = 7

    Private SaveTokens As New Stack(Of Boolean)
    Private WithEvents SaveTimer As New Windows.Forms.Timer

    Public Event Progress(ByVal ProgressString As String)
    Public Event DidSomething(ByVal Update As IProjectUpdate)

    Friend WithEvents cChapters As New clsChapters
    Friend WithEvents cLocations As New clsLocations
    Friend WithEvents cItems As New clsItems
    Friend WithEvents cChars As New clsCharacters
    Friend WithEvents cNotes As New clsNotes
    Friend WithEvents cScenes As New clsScenes

    Public CurrentEditorTab As Integer = -1

    Private mvarTitle As String = ""
    Private mvarAuthorName As String = ""
    Private mvarBio As String = ""
    Private mvarDesc As String = ""
    Private mvarWordTargetStartDate As Date
    Private mvarWordTargetEndDate As Date
    Private mvarWordTarget As Integer
    Private mvarWordCountStart As Integer

    Private mvarEndFrontMatterChID As Integer
    Private mvarEndMiddleChID As Integer
    Private mvarEndBeginningChID As Integer

    Private mvarLatexSingleQuotes As Boolean
    Private mvarLatexSuppressChapterTitles As Boolean
    Private mvarLatexSceneDivider As String = ""
    Private mvarLatexHeaderFile As String = ""

    Private mvarHtmlSceneDivider As String = ""
    Private mvarHTMLEncoding As String = ""
    Private mvarHTMLUnicode As Boolean
    Private mvarDeadlineDate(6) As Date
    Private mvarDeadlineStartDate(6) As Date

    Private mvarFieldTitle(5) As String

    Private mvarPassword As String = ""

    Private mvarUsePassword As Boolean
    Private mvarLastViewedScID As Integer

    Private mvarLastFullBackup As Date
    Private mvarMRUSpecificDate As Date
    Private mvarMRUSpecificTime As Date
    Private mvarLastFullBackupFilename As String = ""


    Private mvarWordLogs As New clsWordLogs

    Private mvarSaving As Boolean
    Private mvarLoading As Boolean

#Region "Save Timer"
    Friend LockStream As System.IO.Stream

#End Region


    Public Sub New()
        SaveTimer.Interval = 30000
        SaveTimer.Start()
    End Sub
    Friend Sub RaiseProgress(ByVal strProgress As String)
        RaiseEvent Progress(strProgress)
    End Sub
    Friend Sub RaiseChanged(ByVal ToWhat As eRecord, ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateChanged(ToWhat, ID))
    End Sub

    Public Sub RaiseDidSomething(ByVal Update As IProjectUpdate)
        RaiseEvent DidSomething(Update)
    End Sub

    Public ReadOnly Property LoadedProjectVersion As Integer
        Get
            Return mvarUsingYWVersion
        End Get
    End Property

    Public Property DragLocked As Boolean
        Get
            Return cFields.Bool("DragLocked")
        End Get
        Set(value As Boolean)
            cFields.Bool("DragLocked") = value
        End Set
    End Property

    Public ReadOnly Property AllExporterTags As clsCollection(Of String)
        Get
            Return cFields.Collection("AllExporterTags")
        End Get
    End Property

    Public Sub AddToAllExporters(ByVal Tag As String)
        Try
            cFields.AddToCollection("AllExporterTags", Tag)
        Catch ex As Exception
            'Already in list
        End Try
    End Sub
    Public Sub ClearAllExporterTags()
        Try
            cFields.EraseAllFromCollection("AllExporterTags")
        Catch ex As Exception
        End Try
    End Sub
    Public Property PlainTextMode As Boolean
        Get
            Return cFields.Bool("PlainTextMode")
        End Get
        Set(value As Boolean)
            cFields.Bool("PlainTextMode") = value
        End Set
    End Property

    Public Property AppendToEbookPath As String
        Get
            Return cFields.Str("AppendToEbookPath")
        End Get
        Set(value As String)
            cFields.Str("AppendToEbookPath") = value
        End Set
    End Property

    Public Property EpubExporterXML As String
        Get
            Return cFields.Str("EpubExporterXML")
        End Get
        Set(value As String)
            cFields.Str("EpubExporterXML") = value
        End Set
    End Property
    Public Property LatexExporterXML As String
        Get
            Return cFields.Str("LatexExporterXML")
        End Get
        Set(value As String)
            cFields.Str("LatexExporterXML") = value
        End Set
    End Property

    Public Sub AddToLatexExporters(ByVal Filename As String)
        Try
            cFields.AddToCollection("LatexExporters", Filename)
        Catch ex As Exception
            'Already in list
        End Try
    End Sub

    Public Property LatexExporters As clsCollection(Of String)
        Get
            Return cFields.Collection("LatexExporters")
        End Get
        Set(value As clsCollection(Of String))
            cFields.Collection("LatexExporters") = value
        End Set
    End Property
    Public Property EnableStoryboardEdits As Boolean
        Get
            Return cFields.Bool("EnableStoryboardEdits")
        End Get
        Set(value As Boolean)
            cFields.Bool("EnableStoryboardEdits") = value
        End Set
    End Property
    Public Sub RemoveFromLatexExporters(ByVal Filename As String)
        cFields.RemoveFromCollection("LatexExporters", Filename)
    End Sub


    Public Sub NotifyChanged(ByVal What As eRecord, ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateChanged(What, ID))
    End Sub

    Public Function SceneContentAsRTF(ByVal ScID As Integer, ByVal Font As RTB.Font) As String
        Try
            Return cRTF.MarkupToRTF(SceneByID(ScID).Markup, Font, False)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub ChangeProjectVersion(ByVal NewVersion As Integer)
        If NewVersion = mvarUsingYWVersion Then
            cLog.AddAction("Tried to change yWriter project format to same format. Ignoring.")
            Exit Sub
        End If
        If NewVersion = 5 Then
            cFile.MkMissingDir(RTFPathV5(ProjectPath))
        End If

        If NewVersion >= 5 And NewVersion <= 7 Then
            modLockUnlock.UnlockProject(Me, FileWithPath)
            mvarUsingYWVersion = NewVersion
            CriticalSave()
            modLockUnlock.LockProject(Me, FileWithPath)
        Else
            cLog.AddAction("Tried to change yWriter project format to " & NewVersion & ". Ignoring.")
        End If

    End Sub
    Public ReadOnly Property Saving() As Boolean
        Get
            Return mvarSaving
        End Get
    End Property
    Public ReadOnly Property Loading() As Boolean
        Get
            Return mvarLoading
        End Get
    End Property
    Public ReadOnly Property WordLogs() As clsWordLogs
        Get
            Return mvarWordLogs
        End Get
    End Property

    Public Function AllChapterIDs() As clsCollection(Of Integer)
        Dim cList As New clsCollection(Of Integer)
        Dim intChID As Integer
        For n As Integer = 1 To ChapterCount
            intChID = Chapters.ByIndex(n).ID
            cList.Add(intChID, intChID.ToString, Nothing, Nothing)
        Next
        Return cList
    End Function
    Public Property LastFullBackup() As Date
        Get
            Return mvarLastFullBackup
        End Get
        Set(ByVal Value As Date)
            mvarLastFullBackup = Value
        End Set
    End Property
    Public Property LastFullBackupFilename() As String
        Get
            Return mvarLastFullBackupFilename
        End Get
        Set(ByVal Value As String)
            mvarLastFullBackupFilename = Value
        End Set
    End Property


    Public Function NotBlank() As Boolean
        If mvarXMLFilename <> "" Then
            NotBlank = True
        Else
            NotBlank = False
        End If
    End Function
    Public ReadOnly Property Scenes() As clsScenes
        Get
            Return cScenes
        End Get
    End Property
    Public ReadOnly Property Chapters() As clsChapters
        Get
            Return cChapters
        End Get
    End Property
    Public ReadOnly Property ChaptersAsList() As List(Of clsChapter)
        Get
            Dim List As New List(Of clsChapter)
            For Each cChapter As clsChapter In cChapters
                List.Add(cChapter)
            Next
            Return List
        End Get
    End Property

    Public ReadOnly Property Locations() As clsLocations
        Get
            Return cLocations
        End Get
    End Property
    Public ReadOnly Property LocationsAsList() As List(Of clsLocation)
        Get
            Dim List As New List(Of clsLocation)
            For Each cItem As clsLocation In cLocations
                List.Add(cItem)
            Next
            Return List
        End Get
    End Property
    Public ReadOnly Property Items() As clsItems
        Get
            Return cItems
        End Get
    End Property
    Public ReadOnly Property ItemsAsList() As List(Of clsItem)
        Get
            Dim List As New List(Of clsItem)
            For Each cItem As clsItem In cItems
                List.Add(cItem)
            Next
            Return List
        End Get
    End Property
    Public ReadOnly Property Chars() As clsCharacters
        Get
            Return cChars
        End Get
    End Property
    Public ReadOnly Property CharsAsList() As List(Of clsCharacter)
        Get
            Dim List As New List(Of clsCharacter)
            For Each cItem As clsCharacter In cChars
                List.Add(cItem)
            Next
            Return List
        End Get
    End Property

    Public ReadOnly Property Notes() As clsNotes
        Get
            Return cNotes
        End Get
    End Property
    Public ReadOnly Property NotesAsList() As List(Of clsNote)
        Get
            Dim List As New List(Of clsNote)
            For Each cItem As clsNote In cNotes
                List.Add(cItem)
            Next
            Return List
        End Get
    End Property


    Public Property WordTargetStartDate() As Date
        Get
            Return mvarWordTargetStartDate
        End Get
        Set(ByVal Value As Date)
            mvarWordTargetStartDate = Value
        End Set
    End Property
    Public Property LastViewedScID() As Integer
        Get
            Return mvarLastViewedScID
        End Get
        Set(ByVal Value As Integer)
            mvarLastViewedScID = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return mvarTitle
        End Get
        Set(ByVal Value As String)
            mvarTitle = Value
        End Set
    End Property
    Public Property AuthorName() As String
        Get
            Return mvarAuthorName
        End Get
        Set(ByVal Value As String)
            mvarAuthorName = Value
        End Set
    End Property
    Public Property DescText() As String
        Get
            Return mvarDesc
        End Get
        Set(ByVal Value As String)
            mvarDesc = Value
        End Set
    End Property
    Public Property AuthorBio() As String
        Get
            Return mvarBio
        End Get
        Set(ByVal Value As String)
            mvarBio = Value
        End Set
    End Property
    Public Property OLDEndFrontmatterChID() As Integer
        Get
            Return mvarEndFrontMatterChID
        End Get
        Set(ByVal Value As Integer)
            mvarEndFrontMatterChID = Value
        End Set
    End Property
    Public Property EndFrontMatterChID() As Integer
        Get
            If mvarEndFrontMatterChID > 0 Then
                cFields.Int("EndFrontMatterChID") = mvarEndFrontMatterChID
                mvarEndFrontMatterChID = 0
            End If
            Return cFields.Int("EndFrontMatterChID")
        End Get
        Set(ByVal Value As Integer)
            cFields.Int("EndFrontMatterChID") = Value
        End Set
    End Property
    Public Property StartNovelChID() As Integer
        Get
            Return cFields.Int("StartNovelChID")
        End Get
        Set(value As Integer)
            cFields.Int("StartNovelChID") = value
        End Set
    End Property
    Public Property StartMiddleChID() As Integer
        Get
            If mvarEndBeginningChID > 0 Then
                cFields.Int("StartMiddleChID") = mvarEndBeginningChID
                mvarEndBeginningChID = 0
            End If
            Return cFields.Int("StartMiddleChID")

        End Get
        Set(value As Integer)
            cFields.Int("StartMiddleChID") = value
        End Set
    End Property

    Public Property StartEndChID() As Integer
        Get
            If mvarEndMiddleChID > 0 Then
                cFields.Int("StartEndChID") = mvarEndMiddleChID
                mvarEndMiddleChID = 0
            End If
            Return cFields.Int("StartEndChID")

        End Get
        Set(value As Integer)
            cFields.Int("StartEndChID") = value
        End Set
    End Property

    Public Property StartBackmatterChID() As Integer
        Get
            Return cFields.Int("StartBackmatterChID")
        End Get
        Set(value As Integer)
            cFields.Int("StartBackmatterChID") = value
        End Set
    End Property
    Public Property UsePassword() As Boolean
        Get
            Return mvarUsePassword
        End Get
        Set(ByVal Value As Boolean)
            mvarUsePassword = Value
        End Set
    End Property
    Public Property LatexSingleQuotes() As Boolean
        Get
            Return mvarLatexSingleQuotes
        End Get
        Set(ByVal Value As Boolean)
            mvarLatexSingleQuotes = Value
        End Set
    End Property
    Public Property LatexSuppressChapterTitles() As Boolean
        Get
            Return mvarLatexSuppressChapterTitles
        End Get
        Set(ByVal Value As Boolean)
            mvarLatexSuppressChapterTitles = Value
        End Set
    End Property

    Public Property LatexSuppressEarlyPageNums As Boolean
        Get
            Return cFields.Bool("LatexSuppressEarlyPageNums")
        End Get
        Set(value As Boolean)
            cFields.Bool("LatexSuppressEarlyPageNums") = value
        End Set
    End Property
    Public Property LatexSuppressAuthorAndTitle As Boolean
        Get
            Return cFields.Bool("LatexSuppressAuthorAndTitle")
        End Get
        Set(value As Boolean)
            cFields.Bool("LatexSuppressAuthorAndTitle") = value
        End Set
    End Property
    Public Property LatexSceneDivider() As String
        Get
            Return mvarLatexSceneDivider
        End Get
        Set(ByVal Value As String)
            mvarLatexSceneDivider = Value
        End Set
    End Property
    Public Property HtmlSceneDivider() As String
        Get
            Return mvarHtmlSceneDivider
        End Get
        Set(ByVal Value As String)
            mvarHtmlSceneDivider = Value
        End Set
    End Property
    Public Property RTFSceneDivider() As String
        Get
            If cFields.Contains("RTFSceneDivider") Then
                Return cFields.Str("RTFSceneDivider")
            Else
                Return "* * *"
            End If
        End Get
        Set(ByVal Value As String)
            cFields.Str("RTFSceneDivider") = Value
        End Set
    End Property
    Public Property DocxSceneDivider() As String
        Get
            If cFields.Contains("DocxSceneDivider") Then
                Return cFields.Str("DocxSceneDivider")
            Else
                Return "* * *"
            End If
        End Get
        Set(ByVal Value As String)
            cFields.Str("DocxSceneDivider") = Value
        End Set
    End Property
    Public Property HtmlEncoding() As String
        Get
            Return mvarHTMLEncoding
        End Get
        Set(ByVal Value As String)
            mvarHTMLEncoding = Value
        End Set
    End Property
    Public Property HtmlUnicode() As Boolean
        Get
            Return mvarHTMLUnicode
        End Get
        Set(ByVal Value As Boolean)
            mvarHTMLUnicode = Value
        End Set
    End Property
    Public Overloads Property WordTargetEndDate() As Date
        Get
            Return mvarWordTargetEndDate
        End Get
        Set(ByVal Value As Date)
            mvarWordTargetEndDate = Value
        End Set
    End Property

    Public Property WordTarget() As Integer
        Get
            Return mvarWordTarget
        End Get
        Set(ByVal Value As Integer)
            mvarWordTarget = Value
        End Set
    End Property
    Public Property WordCountStart() As Integer
        Get
            Return mvarWordCountStart
        End Get
        Set(ByVal Value As Integer)
            mvarWordCountStart = Value
        End Set
    End Property
    Public Property MRUSpecificDate() As Date
        Get
            Return mvarMRUSpecificDate
        End Get
        Set(ByVal value As Date)
            mvarMRUSpecificDate = value
        End Set
    End Property

    Public Property MRUSpecificTime() As Date
        Get
            Return mvarMRUSpecificTime
        End Get
        Set(ByVal value As Date)
            mvarMRUSpecificTime = value
        End Set
    End Property


    Default Public Overloads Property DeadlineDate(ByVal Index As Integer) As Date
        Get
            Try
                Return mvarDeadlineDate(Index)
            Catch
                Return Now().Date
            End Try
        End Get
        Set(ByVal Value As Date)
            Try
                mvarDeadlineDate(Index) = Value
            Catch
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The name the work schedule reads DeadlineDate by.
    ''' </summary>
    Public ReadOnly Property CompletionDate(ByVal Index As Integer) As Date
        Get
            Return DeadlineDate(Index)
        End Get
    End Property
    Public Overloads Property DeadlineStartDate(ByVal Index As Integer) As Date
        Get
            Try
                Return mvarDeadlineStartDate(Index)
            Catch
                Return Now().Date
            End Try
        End Get
        Set(ByVal Value As Date)
            Try
                mvarDeadlineStartDate(Index) = Value
            Catch
            End Try
        End Set
    End Property

    Public Overloads Property FieldTitle(ByVal Index As Integer) As String
        Get
            Try
                FieldTitle = mvarFieldTitle(Index)
                If FieldTitle = "" Then
                    FieldTitle = cLang.GetTranslation(FieldDefault(Index))
                End If
            Catch
                FieldTitle = "Undefined"
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                mvarFieldTitle(Index) = Value
            Catch
            End Try
        End Set
    End Property
    Public Property PreviousExporterName As String
        Get
            Return cFields.Field("ExporterName")
        End Get
        Set(value As String)
            cFields.Field("ExporterName") = value
        End Set
    End Property
    Public Property MobiEpubEnabled As Boolean
        Get
            Return cFields.Bool("MobiEpubEnabled")
        End Get
        Set(value As Boolean)
            cFields.Bool("MobiEpubEnabled") = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return mvarPassword
        End Get
        Set(ByVal Value As String)
            mvarPassword = Value
        End Set
    End Property

    Public Function Wordcount() As Integer
        'Calculate words
        Dim n As Integer
        For Each cChapter As clsChapter In cChapters
            n += ChapterWordcount(Me, cChapter.ID, False)
        Next
        Return n
    End Function

    Public Function WordcountWithUnused() As Integer
        'Calculate words
        Dim n As Integer
        For Each cChapter As clsChapter In cChapters
            n += ChapterWordcount(Me, cChapter.ID, True)
        Next
        Return n
    End Function

    Public Sub MoveSceneUp(ByVal ScID As Integer)
        Dim FirstChapter As Boolean = False
        Dim cScene As clsScene = SceneByID(ScID)
        Dim cChapter As clsChapter = ChapterThatOwns(ScID)

        Dim ChID As Integer = cChapter.ID
        Dim IDX As Integer = cChapter.SceneIndex(ScID)
        Dim ChIDX As Integer = ChapterIndex(ChID)

        If ChIDX = 1 Then
            FirstChapter = True
        End If
        If IDX <> -1 Then
            If IDX = 1 Then
                If ChapterCount > 1 Then
                    If FirstChapter Then
                        Dim MoveToCH As Integer = ChapterByIndex(ChapterCount).ID
                        cScene.BelongsToChID = MoveToCH
                        RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                        cScene.BelongsToChID = MoveToCH
                        AddSceneToChapter(Me, ChapterByID(MoveToCH), ScID)
                    Else
                        RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                        AddSceneToChapter(Me, ChapterByIndex(ChIDX - 1), ScID)
                        cScene.BelongsToChID = ChapterByIndex(ChIDX - 1).ID
                    End If
                End If
            Else
                Dim BeforeID As Integer = cChapter(IDX - 1)
                RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                InsertSceneBeforeID(Me, cChapter, ScID, BeforeID)
            End If
        End If
    End Sub
    Public Sub MoveSceneDown(ByVal ScID As Integer)
        Dim LastChapter As Boolean = False
        Dim cScene As clsScene = SceneByID(ScID)
        Dim cChapter As clsChapter = ChapterThatOwns(ScID)

        Dim ChID As Integer = cChapter.ID
        Dim IDX As Integer = cChapter.SceneIndex(ScID)
        Dim ChIDX As Integer = ChapterIndex(ChID)

        If ChIDX = ChapterCount Then
            LastChapter = True
        End If
        If IDX <> -1 Then
            If IDX = cChapter.SceneCount Then
                If ChapterCount > 1 Then
                    If LastChapter Then
                        Dim MoveToCH As Integer = ChapterByIndex(1).ID
                        cScene.BelongsToChID = MoveToCH
                        RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                        cScene.BelongsToChID = MoveToCH
                        InsertSceneIDBeforeIndex(Me, ChapterByID(MoveToCH), ScID, 1)
                    Else
                        RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                        InsertSceneIDBeforeIndex(Me, ChapterByIndex(ChIDX + 1), ScID, 1)
                        cScene.BelongsToChID = ChapterByIndex(ChIDX + 1).ID
                    End If
                End If
            Else
                Dim AfterID As Integer = cChapter(IDX + 1)
                RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                AppendSceneAfterID(Me, cChapter, ScID, AfterID)
            End If
        End If
    End Sub
    Public Function ChapterIndex(ByVal ChID As Integer) As Integer
        ChapterIndex = -1
        For n As Integer = 1 To ChapterCount
            If Chapters.ChapterByIndex(n).ID = ChID Then
                ChapterIndex = n
                Exit For
            End If
        Next
    End Function


    Public Function SelectedChapterIDs(ByVal ChIDsSemiColonSeparated As String, ByVal WithUnused As Boolean) As clsCollection(Of Integer)
        Dim cReturn As New clsCollection(Of Integer)
        Dim cTmp As New clsCollection(Of Integer)
        Dim ChIDs() As String

        Dim ChID As Integer
        ChIDs = ChIDsSemiColonSeparated.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
        For X As Integer = 0 To ChIDs.Length - 1
            ChID = CInt(ChIDs(X))
            If ChID > 0 Then
                If WithUnused Or ChapterByID(ChID).Unused = False Then
                    cReturn.Add(ChID, ChID.ToString, Nothing, Nothing)
                End If
            End If
        Next

        For Each cChapter As clsChapter In Chapters
            If cReturn.Contains(cChapter.ID) Then
                cTmp.Add(cChapter.ID, cChapter.ID.ToString, Nothing, Nothing)
            End If
        Next
        SelectedChapterIDs = cTmp
    End Function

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
    Public ReadOnly Property UsedSceneCount() As Integer
        Get
            Dim n As Integer = 0
            For Each cScene As clsScene In Scenes
                If Not (cScene.Unused) And ChapterThatOwns(cScene.ID).RegularChapter = True Then
                    n += 1
                End If
            Next
            Return n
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
    Public ReadOnly Property NoteCount() As Integer
        Get
            Return cNotes.Count
        End Get
    End Property
    Public ReadOnly Property ChapterByIndex(ByVal Index As Integer) As clsChapter
        Get
            Return cChapters.ChapterByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ChapterByID(ByVal ID As Integer) As clsChapter
        Get
            Return cChapters.ChapterByID(ID)
        End Get
    End Property
    Public ReadOnly Property LocationByIndex(ByVal Index As Integer) As clsLocation
        Get
            Return cLocations.ByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property LocationByID(ByVal ID As Integer) As clsLocation
        Get
            Return cLocations.ByID(ID)
        End Get
    End Property
    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As clsItem
        Get
            Return cItems.ByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal ID As Integer) As clsItem
        Get
            Return cItems.ByID(ID)
        End Get
    End Property
    Friend ReadOnly Property SceneByIndex(ByVal Index As Integer) As clsScene
        Get
            Return cScenes.SceneByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property SceneByID(ByVal ID As Integer) As clsScene
        Get
            Return cScenes.SceneByID(ID)
        End Get
    End Property
    Public Function SceneByChIDAndIndex(ByVal ChID As Integer, ByVal IDX As Integer) As clsScene
        Return SceneByID(ChapterByID(ChID)(IDX))
    End Function
    Public ReadOnly Property NoteByID(ByVal ID As Integer) As clsNote
        Get
            Return cNotes.ByID(ID)
        End Get
    End Property

    Public ReadOnly Property CharByID(ByVal ID As Integer) As clsCharacter
        Get
            If ID <= 0 Then
                CharByID = New clsCharacter
                CharByID.Title = "N/A"
            Else
                CharByID = cChars.CharByID(ID)
            End If
        End Get
    End Property

    Public ReadOnly Property CharCount As Integer
        Get
            Return cChars.Count
        End Get
    End Property
    Public ReadOnly Property CharByIndex(ByVal Index As Integer) As clsCharacter
        Get
            Return cChars.CharByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            If Me.FileWithPath = "" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property FileWithPath() As String
        Get
            Return mvarXMLFilename
        End Get
        Set(ByVal Value As String)
            mvarXMLFilename = Value
        End Set
    End Property
    Public Property DefaultLatexHeaderFile As String
        Get
            Return mvarLatexHeaderFile
        End Get
        Set(value As String)
            mvarLatexHeaderFile = value
        End Set
    End Property

    Public Property CurrentLatexExporter As String
        Get
            Return cFields.Str("CurrentLatexExporter")
        End Get
        Set(value As String)
            cFields.Str("CurrentLatexExporter") = value
        End Set
    End Property
    Private Sub MoveSceneToTrash(ByVal ScID As Integer)
        Dim cScene As clsScene = SceneByID(ScID)
        Dim cChapter As clsChapter = ChapterThatOwns(ScID)
        If cChapter.ID <> TrashID() Then
            cScene.BelongsToChID = TrashChapter.ID
            cScene.Unused = True
            modChapterScenes.RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
            AddSceneToChapter(Me, TrashChapter, ScID)
        End If
    End Sub
    Private Function TrashID() As Integer
        For Each cChap As clsChapter In cChapters
            If cChap.IsTrash Then
                TrashID = cChap.ID
                Exit Function
            End If
        Next
        TrashID = -1
    End Function

    Public Function TrashChapter() As clsChapter
        If TrashID() = -1 Then
            Dim cCh As New clsChapter
            cCh.IsTrash = True
            cCh.Unused = True
            cCh.Title = "Trash"
            cCh.DescText = "This chapter was created automatically to hold deleted scenes."
            cCh.SortOrder = 10000
            If cChapters.AddChapter(cCh) Then
                RaiseAdded(eRecord.eChapter, cCh.ID)
            End If
        End If
        TrashChapter = ChapterByID(TrashID)
    End Function
    Public Sub RemoveChapterOnlyByID(ByVal ID As Integer)
        cChapters.RemoveChapterByID(ID)
        RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eChapter, ID))
    End Sub
    Public Sub DeleteChapterANDScenesByID(ByVal ChapterID As Integer)
        Dim SceneIndex As Integer
        Dim ScID As Integer
        Dim cChapter As clsChapter = cChapters.ChapterByID(ChapterID)
        Try
            For SceneIndex = cChapter.SceneCount To 1 Step -1
                ScID = cChapter(SceneIndex)
                If ChapterID <> TrashID() Then
                    MoveSceneToTrash(ScID)
                Else
                    RemoveSceneFromChapterSKIPTRASH(Me, cChapter, ScID)
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        cChapters.RemoveChapterByID(ChapterID)

        RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eChapter, ChapterID))
    End Sub
    Public Sub DeleteCharByID(ByVal ID As Integer)
        Try
            Dim n As Integer
            For n = 1 To SceneCount
                SceneByIndex(n).RemoveCharByID(ID)
            Next
            cChars.RemoveCharByID(ID)
            RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eCharacter, ID))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub DeleteSceneByID(ByVal ScID As Integer)
        Try
            If SceneByID(ScID).BelongsToChID = TrashID Then
                Scenes.RemoveSceneByID(ScID)
                RemoveSceneFromChapterSKIPTRASH(Me, TrashChapter, ScID)
            Else
                MoveSceneToTrash(ScID)
            End If
            RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eScene, ScID))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub DeleteLocationByID(ByVal ID As Integer)
        Try
            Dim n As Integer
            For n = 1 To SceneCount
                SceneByIndex(n).RemoveLocationByID(ID)
            Next
            cLocations.RemoveLocationByID(ID)
            RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eLocation, ID))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub DeleteItemByID(ByVal ID As Integer)
        Try
            Dim n As Integer
            For n = 1 To SceneCount
                SceneByIndex(n).RemoveItemByID(ID)
            Next
            cItems.RemoveByID(ID)
            RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eItem, ID))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Public Sub DeleteNoteByID(ByVal ID As Integer)
        cNotes.RemoveNoteByID(ID)
    End Sub
    Public Function ProjectPath() As String
        Return cFile.PathOnly(mvarXMLFilename)
    End Function
    Public ReadOnly Property ExportFolder() As String
        Get
            Return IO.Path.Combine(cFile.PathOnly(mvarXMLFilename), "Export")
        End Get
    End Property
    Public Function LoadProjectFromXML(ByVal strProjectPath As String, ByVal XMLData As String) As Boolean
        LoadProjectFromXML = True

        Try
            Clear(False, False)
            cLog.AddAction("Extracting project from xml")
            LoadProjectFromXML = ExtractEntireProjectFromXML(strProjectPath, XMLData)
            If LoadProjectFromXML Then
                RaiseEvent Progress("Loading Complete")
                If Not ProjectIsSane() Then Throw New Exception("Indexing error in project file. To avoid losing data, the project will not be loaded." & vbCrLf & "See the log.txt file (tools - debug - view log) For details." & vbCrLf & "Best recourse is to copy your project somewhere safe, then rename the " & vbCrLf & "BAK file in your project folder and try opening that instead." & vbCrLf & "You will also find archived copies of your project in the Autobackups folder.")
                If PlainTextMode Then
                    cLog.AddDebug("Plain text editor mode activated")
                End If
            End If
            If LoadProjectFromXML Then
                cLog.AddAction("Project extracted")
            Else
                cLog.AddAction("Project extraction failed")
                Throw New Exception("Project extraction failed. See the log file for details (Tools - Debug - View Log File)")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Function
    Public Function ExtractEntireProjectFromXML(ByVal strProjectPath As String, ByVal XMLData As String) As Boolean
        Dim strBuf As String = ""
        Dim localUsingYWVersion As Integer = 7
        ExtractEntireProjectFromXML = True
        strBuf = ""
        Clear(False, False)

        Try

            If XMLData.Contains(XMLOpenYW7Tag) Then
                localUsingYWVersion = 7
                cLog.Add("Version 7 project")
            ElseIf XMLData.Contains(XMLOpenYW6Tag) Then
                localUsingYWVersion = 6
                cLog.Add("Version 6 project")
            ElseIf XMLData.Contains(XMLOpenYW5Tag) Then
                localUsingYWVersion = 5
                cLog.Add("Version 5 project")
            Else
                Throw New Exception("Unrecognised Project. Only versions " & MinYWFileVersion & " to " & MaxYWFileVersion & " are supported.")
            End If

            strBuf = cXML.ExtractWithTags(XMLData, "<PROJECT>", "</PROJECT>")
            If CreateFromXML(strBuf, localUsingYWVersion) = False Then
                cLog.AddError("Load failed ... unable to extract project data from " & FileWithPath, Reflection.MethodBase.GetCurrentMethod())
                ExtractEntireProjectFromXML = False
            Else
            End If
            If ExtractEntireProjectFromXML Then
                If UsePassword Then
                End If
            End If

            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Chapters")
                strBuf = cXML.ExtractWithTags(XMLData, "<CHAPTERS>", "</CHAPTERS>")
                If cChapters.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Load failed ... unable to extract chapter data from " & FileWithPath)
                    ExtractEntireProjectFromXML = False
                End If
            End If

            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Scenes")
                strBuf = cXML.ExtractWithTags(XMLData, "<SCENES>", "</SCENES>")
                If cScenes.CreateFromXML(strBuf, mvarUsingYWVersion, strProjectPath) = False Then
                    cLog.AddAction("Load failed ... unable to extract scene data / load scenes from " & FileWithPath)
                    ExtractEntireProjectFromXML = False
                End If
            End If


            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Locations")
                strBuf = cXML.ExtractWithTags(XMLData, "<LOCATIONS>", "</LOCATIONS>")
                If cLocations.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Load failed ... unable to extract location data from " & FileWithPath)
                    ExtractEntireProjectFromXML = False
                End If
            End If

            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Characters")
                strBuf = cXML.ExtractWithTags(XMLData, "<CHARACTERS>", "</CHARACTERS>")
                If cChars.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Load failed ... unable to extract character data from " & FileWithPath)
                    ExtractEntireProjectFromXML = False
                End If
            End If

            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Items")
                strBuf = cXML.ExtractWithTags(XMLData, "<ITEMS>", "</ITEMS>")
                If cItems.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Load failed ... unable to extract items data from " & FileWithPath)
                    ExtractEntireProjectFromXML = False
                End If
            End If
            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Notes")
                strBuf = cXML.ExtractWithTags(XMLData, "<PROJECTNOTES>", "</PROJECTNOTES>")
                If cNotes.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Unable to extract notes data from " & FileWithPath)
                End If
            End If
            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Variables")
                strBuf = cXML.ExtractWithTags(XMLData, "<PROJECTVARS>", "</PROJECTVARS>")
                If cVars.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Unable to extract variables from " & FileWithPath)
                End If
            End If
            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Custom Exports")
                strBuf = cXML.ExtractWithTags(XMLData, "<PROJECTEXPS>", "</PROJECTEXPS>")
                If cExports.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Unable to extract Custom Exports from " & FileWithPath)
                End If
            End If
            If ExtractEntireProjectFromXML Then
                RaiseEvent Progress("Loading Wordcount Logs")
                strBuf = cXML.ExtractWithTags(XMLData, "<WCLog>", "</WCLog>")
                If mvarWordLogs.CreateFromXML(strBuf) = False Then
                    cLog.AddAction("Unable to extract wordcount log data from " & FileWithPath)
                End If
            End If

            If ExtractEntireProjectFromXML Then
                'Legacy project check
                For Each cChapter As clsChapter In Chapters
                    For n As Integer = 1 To cChapter.SceneCount
                        Dim cScene As clsScene = SceneByID(cChapter(n))
                        If cScene.ID > 0 Then
                            If cScene.BelongsToChID <> cChapter.ID Then
                                cLog.AddAction("Scene ID " & cScene.ID & " says it belongs to chapter ID " & cScene.BelongsToChID & " but should be " & cChapter.ID & ". Fixed")
                                cScene.BelongsToChID = cChapter.ID
                            End If
                        End If
                    Next
                Next
                For Each cScene As clsScene In Scenes
                    Dim cChapter As clsChapter
                    If Chapters.Contains(cScene.BelongsToChID) Then
                        cChapter = ChapterThatOwns(cScene.ID)
                        If Not (cChapter.ContainsSceneID(cScene.ID)) Then
                            cLog.AddAction("Scene ID " & cScene.ID & " says it belongs to chapter ID " & cScene.BelongsToChID & " but the chapter doesn't know it. Fixed")
                            cLog.AddAction("Title: " & cScene.Title)
                            AddSceneToChapter(Me, cChapter, cScene.ID)
                        End If
                    Else
                        cLog.AddAction("Scene ID " & cScene.ID & " says it belongs to chapter ID " & cScene.BelongsToChID & " but the chapter doesn't exist. Moved scene to trash.")
                        cLog.AddAction("Title: " & cScene.Title)
                        cChapter = TrashChapter()
                        cScene.BelongsToChID = cChapter.ID
                        AddSceneToChapter(Me, cChapter, cScene.ID)
                    End If
                Next
            End If

            modChapterScenes.UpdateAllTypes(Me)

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    Public Function CriticalSave() As Boolean
        Try
            Return Save(True)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    Public Function RequestSave() As Boolean
        Try
            Return Save(False)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function
    Public Function QuickSave() As Boolean
        Return Save(False)
    End Function

    Private Function Save(ByVal CriticalSave As Boolean) As Boolean
        Try
            If mvarXMLFilename = "" Then Throw New Exception("Project file name cannot be empty in SaveProject")
            mvarXMLFilename = cFile.FileWithoutExt(mvarXMLFilename) & ProjectExtension()
            Return SaveProject(CriticalSave)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function SaveProject(ByVal CriticalSave As Boolean) As Boolean
        Dim strProjectData As String
        Dim Result As Boolean

        Try
            If mvarXMLFilename.Length = 0 Then Throw New Exception("Project file name cannot be empty in SaveProject")
            If CriticalSave = False Then
                SaveTokens.Push(True)
                Return True
            End If
            If mvarSaving = True Then
                cLog.AddAction("Project save cancelled - another save is already in progress", Reflection.MethodBase.GetCurrentMethod())
                Return False
            End If
            mvarSaving = True
            SaveTimer.Stop()
            Dim strErrorText As String
            strProjectData = ""
            UpdateWCLog()
            Try
                If Not CopyCurrentProjectFile(Me) Then
                    cLog.AddAction("Unable to rename current project to a .bak file")
                End If
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            End Try
            Try
                cFile.MkMissingDir(ProjectPath)
                MakeSubFolders()
                Dim TestWrite As String = IO.Path.Combine(ProjectPath, "TestWrite.dat")
                If Not cFile.WriteTextFile(TestWrite, "Test data", False) Then
                    strErrorText = "The folder you have chosen appears to be read-only. Please specify a new folder."
                    cLog.AddAction(strErrorText, Reflection.MethodBase.GetCurrentMethod())
                    Throw New System.IO.IOException("ErrMsg", 23001)
                Else
                    cFile.EraseFile(TestWrite)
                    'Do actual save
                    RaiseEvent Progress("Saving project")
                    cLog.AddAction("Saving project to " & FileWithPath)
                    Dim tStart As System.DateTime = Now
                    cLog.AddAction("Packing project into XML data")
                    strProjectData = EntireProjectAsXML()

                    Try
                        cLog.AddAction("Took " & Now.Subtract(tStart).TotalMilliseconds & " ms")
                    Catch
                    End Try
                    Result = False
                    If Me.mvarUsingYWVersion = 5 Then
                        cScenes.SaveScenesRTFV5(ProjectPath)
                    End If
                    Result = cFile.WriteUnicodeForced(FileWithPath, strProjectData)
                    If Not Result Then
                        cLog.AddAction("Project file in use while trying to save. Waiting 3 seconds.")
                        Result = cFile.WriteUnicodeForced(FileWithPath, strProjectData)
                        If Not Result Then
                            Result = cFile.WriteUnicodeForced(FileWithPath & "_retry." & cFile.ExtOnly(FileWithPath), strProjectData)
                            cLog.AddAction("Project file STILL in use while trying to save. Displaying dialog to user.")
                        End If
                    End If
                    If Not Result Then
                        Throw New System.IO.IOException("Error saving your project", 23000)
                    Else
                        cLog.Add("Project save complete in " & Reflection.MethodBase.GetCurrentMethod().Name)
                        SaveProject = True
                        mvarSaving = False
                    End If
                End If
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                SaveProject = False
                mvarSaving = False
            End Try
            If SaveProject Then SaveTokens.Clear()
            SaveTimer.Start()
            Try
                cLog.WriteActionsToLog()
            Catch
            End Try
        Catch ex As Exception
            cLog.AddAction(ex.Message, Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Function
    Public Function EntireProjectAsXML() As String
        Dim strOutput As New System.Text.StringBuilder


        Try
            If Me.mvarUsingYWVersion = 5 Then
                strOutput.AppendLine(cXML.XMLHeaderV5)
            Else
                strOutput.AppendLine(cXML.XMLHeaderUTF)
            End If
            strOutput.AppendLine("<YWRITER" & mvarUsingYWVersion & ">")
            strOutput.AppendLine(DataAsXML())

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        If cChapters.Count = 0 Then
            cLog.AddAction("No chapters in project")
        Else
        End If
        'Now chars/locs
        Try
            If cLocations.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing locations into project")
            Else
            End If
            If cItems.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing items into project")
            Else
            End If
            If cChars.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing characters into project")
            Else
            End If
            If cNotes.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing notes into project")
            Else
            End If
            If cVars.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing vars into project")
            Else
            End If
            If cExports.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing exports into project")
            Else
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            strOutput.Append(cScenes.DataAsXML(Me.mvarUsingYWVersion, ProjectPath))
        Catch ex As Exception
            Throw ex

        End Try
        Try
            If cChapters.WriteXML(strOutput) = False Then
                cLog.AddAction("Error packing chapters into project")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        Try
            strOutput.Append(mvarWordLogs.DataAsXML())
        Catch ex As Exception
            Throw ex
        End Try

        strOutput.AppendLine("</YWRITER" & mvarUsingYWVersion & ">")
        Return strOutput.ToString
    End Function
    Public Sub EditChar(ByVal ID As Integer)
        RaiseEvent DoEdit(eRecord.eCharacter, ID)
    End Sub
    Public Sub EditItem(ByVal ID As Integer)
        RaiseEvent DoEdit(eRecord.eItem, ID)
    End Sub
    Public Sub EditLoc(ByVal ID As Integer)
        RaiseEvent DoEdit(eRecord.eLocation, ID)
    End Sub
    Public Sub EditChapter(ByVal ID As Integer)
        RaiseEvent DoEdit(eRecord.eChapter, ID)
    End Sub
    Public Sub EditScene(ByVal ID As Integer)
        RaiseEvent DoEdit(eRecord.eScene, ID)
    End Sub
    Public Function AddChar(ByVal cChr As clsCharacter) As Boolean
        Try
            If cChars.AddChar(cChr) Then
                RaiseEvent DidSomething(New ProjectUpdateAdded(eRecord.eCharacter, cChr.ID))
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function
    Public Function AddNewChar() As Integer
        Dim cChr As New clsCharacter
        Try
            cChr.Title = "New Character"
            If AddChar(cChr) Then
                AddNewChar = cChr.ID
                Exit Function
            Else
                AddNewChar = -1
            End If
        Catch ex As Exception
            AddNewChar = -1
        End Try
    End Function
    Public Function AddNewScene(ByVal BelongsToChID As Integer) As Integer
        Dim cSc As New clsScene

        Try
            cSc.Title = "New Scene"
            AddSceneToProjectAndChapter(cSc, BelongsToChID)
            Return cSc.ID
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function AddNewScene(ByVal BelongsToChID As Integer, ByVal BeforeSceneIndex As Integer) As Integer
        Dim cSc As New clsScene
        Try
            cSc.Title = "New Scene"
            AddSceneToProjectAndChapter(cSc, BelongsToChID, BeforeSceneIndex)
            Return cSc.ID
        Catch ex As Exception
            AddNewScene = -1
        End Try
    End Function
    Public Function AddNewChapter() As Integer
        Dim cCh As New clsChapter
        cCh.Title = "Chapter " & (GetHighestChapterNum() + 1)
        Try
            AddChapter(cCh)
            Return cCh.ID
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Sub RaiseAdded(ByVal What As eRecord, ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateAdded(What, ID))
    End Sub
    Public Sub RaiseRemoved(ByVal What As eRecord, ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateRemoved(What, ID))
    End Sub
    Public Sub RaiseSaved(ByVal What As eRecord, ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateSaved(What, ID))
    End Sub
    Public Function InsertChapterAfter(ByVal ChID As Integer) As Integer
        Dim intBaseSortOrder As Integer
        Dim intChIndex As Integer
        Try
            intBaseSortOrder = ChapterByID(ChID).SortOrder
            intChIndex = ChapterIndex(ChID)
            Dim cChapter As New clsChapter
            cChapter.Title = "Chapter " & (GetHighestChapterNum() + 1)
            cChapter.SortOrder = intBaseSortOrder + 1
            InsertChapterAfter(cChapter, intChIndex)
            UpdateChapterSortOrder(Me)
            Return cChapter.ID
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function AddNewItem(ByVal Invisible As Boolean) As Integer
        Dim cItm As New clsItem
        Try
            cItm.Title = "New Item"
            cItm.Invisible = Invisible
            If AddItem(cItm) Then
                AddNewItem = cItm.ID
                Exit Function
            Else
                AddNewItem = -1
            End If
        Catch ex As Exception
            AddNewItem = -1
        End Try
    End Function
    Public Function AddNewLocation(ByVal Invisible As Boolean) As Integer
        Dim cLoc As New clsLocation
        Try
            cLoc.Title = "New Location"
            cLoc.Invisible = Invisible
            cLoc.Title = "New Location"
            If AddLocation(cLoc) Then
                AddNewLocation = cLoc.ID
                Exit Function
            Else
                AddNewLocation = -1
            End If
        Catch ex As Exception
            AddNewLocation = -1
        End Try
    End Function
    Public Function AddChapter(ByVal cChapter As clsChapter) As Boolean
        Try
            If cChapters.AddChapter(cChapter) Then
                RaiseAdded(eRecord.eChapter, cChapter.ID)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub Clear(ByVal FilenameToo As Boolean, Optional ByVal Unlock As Boolean = True)
        Try
            If Unlock Then
                If FileWithPath.Length > 0 Then
                    UnlockProject(Me, FileWithPath)
                End If
            End If

        Catch ex As Exception

        End Try

        If FilenameToo = True Then mvarXMLFilename = ""
        cChapters.Clear()
        cChars.Clear()
        cLocations.Clear()
        cScenes.Clear()
        cItems.Clear()
        cNotes.Clear()
        cVars.Clear()
        cFields.Clear()
        ClearWordLogs()
        CreateFromXML("", 7)
        RaiseEvent DidSomething(New ProjectUpdateClosed(eRecord.eProject))
        mvarUsingYWVersion = 7
    End Sub
    Public Sub ClearWordLogs()
        mvarWordLogs.Clear()
    End Sub

    Public Function InsertCharacter(ByVal Character As clsCharacter) As Boolean
        Try
            If cChars.AddChar(Character) Then
                RaiseAdded(eRecord.eCharacter, Character.ID)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function InsertChapterBefore(ByVal Chapter As clsChapter, ByVal Before As Integer) As Boolean
        Try
            If cChapters.InsertChapterBefore(Chapter, Before) Then
                RaiseAdded(eRecord.eChapter, Chapter.ID)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function InsertChapterAfter(ByVal Chapter As clsChapter, ByVal After As Integer) As Boolean
        Try
            If cChapters.InsertChapterAfter(Chapter, After) Then
                RaiseAdded(eRecord.eChapter, Chapter.ID)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function AddSceneToProjectAndChapter(ByVal Scene As clsScene, ByVal BelongsToChID As Integer) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Scene.BelongsToChID = BelongsToChID
            If cScenes.AddScene(Scene) Then
                If modChapterScenes.AddSceneToChapter(Me, ChapterByID(BelongsToChID), Scene.ID) Then
                    cLog.AddAction("Added scene ID: " & Scene.ID & " Title: " & Scene.Title)
                    blnReturn = True
                End If
            End If
        Catch ex As Exception
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    Public Function AddSceneToProjectAndChapter(ByVal Scene As clsScene, ByVal BelongsToChID As Integer, ByVal BeforeSceneIndex As Integer) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Scene.BelongsToChID = BelongsToChID
            If cScenes.AddScene(Scene) Then
                If BeforeSceneIndex = 0 Then
                    blnReturn = modChapterScenes.AddSceneToChapter(Me, ChapterByID(BelongsToChID), Scene.ID)
                Else
                    blnReturn = modChapterScenes.InsertSceneIDBeforeIndex(Me, ChapterByID(BelongsToChID), Scene.ID, BeforeSceneIndex)
                End If
            End If
        Catch ex As Exception
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    Public Function AddLocation(ByVal Location As clsLocation) As Boolean
        Try
            If cLocations.AddLocation(Location) Then
                RaiseAdded(eRecord.eLocation, Location.ID)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function AddItem(ByVal Item As clsItem) As Boolean
        Try
            If cItems.AddItem(Item) Then
                RaiseAdded(eRecord.eItem, Item.ID)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function AddNote(ByVal cNote As clsNote) As Boolean
        Try
            If cNotes.AddNote(cNote) Then
                RaiseAdded(eRecord.eNote, cNote.ID)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub cScenes_LoadingNum(ByVal Scenenum As Integer) Handles cScenes.LoadingNum
        RaiseEvent Progress("Loading Scene " & Scenenum)
    End Sub
    Private Sub cScenes_SavingNum(ByVal Scenenum As Integer) Handles cScenes.SavingNum
        RaiseEvent Progress("Saving Scene " & Scenenum)
    End Sub
    Private Function DataAsXML() As String
        Dim strDummy As String
        Dim n As Integer
        Dim strOutput As New System.Text.StringBuilder

        DataAsXML = ""
        Try
            strOutput.AppendLine(vbTab & "<PROJECT>")
            If mvarUsingYWVersion = 7 Then
                strDummy = vbTab & vbTab & cXML.EncloseInt(7, "Ver")
            Else
                strDummy = vbTab & vbTab & cXML.EncloseInt(5, "Ver")
            End If
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseString(Compat.App.Version(), "SavedWith")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseDate(Now(), "SavedOn")
            strOutput.AppendLine(strDummy)

            strDummy = vbTab & vbTab & cXML.EncloseCData(mvarTitle, "Title")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseCData(mvarAuthorName, "AuthorName")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseCData(mvarBio, "Bio")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseCData(mvarDesc, "Desc")
            strOutput.AppendLine(strDummy)

            For n = 1 To YW7Const.MAX_FIELD_COUNT
                strDummy = vbTab & vbTab & cXML.EncloseCData(mvarFieldTitle(n), "FieldTitle" & n)
                strOutput.AppendLine(strDummy)
            Next
            If Me.mvarUsePassword Then
                strDummy = vbTab & vbTab & cXML.EncloseBase64(mvarPassword, "Password", True)
                strOutput.AppendLine(strDummy)
                strDummy = vbTab & vbTab & cXML.EncloseBool(Me.mvarUsePassword, "UsePassword")
                strOutput.AppendLine(strDummy)
            End If

            strDummy = vbTab & vbTab & cXML.EncloseDate(mvarLastFullBackup.Date, "LastFullBackup")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarWordTarget, "WordTarget")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseDate(mvarWordTargetStartDate, "WordTargetStartDate")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseDate(mvarWordTargetEndDate, "WordTargetEndDate")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarWordCountStart, "WordCountStart")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarEndFrontMatterChID, "EndFrontMatterChID")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarEndMiddleChID, "EndMiddleChID")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarEndBeginningChID, "EndBeginningChID")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseBool(mvarLatexSingleQuotes, "LatexSingleQuotes")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseBool(mvarLatexSuppressChapterTitles, "LatexSuppressChapterTitles")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseString(mvarLatexSceneDivider, "LatexSceneDivider")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseString(mvarHtmlSceneDivider, "HtmlSceneDivider")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseString(mvarHTMLEncoding, "HtmlEncoding")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseBool(mvarHTMLUnicode, "HtmlUnicode")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseCData(mvarLatexHeaderFile, "LaTeXHeaderFile")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseDate(mvarMRUSpecificDate, "MRUSpecificDate")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseTime(mvarMRUSpecificTime, "MRUSpecificTime")
            strOutput.AppendLine(strDummy)
            strDummy = vbTab & vbTab & cXML.EncloseInt(mvarLastViewedScID, "LastViewedScID")
            strOutput.AppendLine(strDummy)

            'Deadline Dates
            For n = 1 To YW7Const.MAXSTATUSNAMES
                strDummy = vbTab & vbTab & cXML.EncloseDate(mvarDeadlineDate(n), "DeadlineDate" & n)
                strOutput.AppendLine(strDummy)
            Next
            For n = 1 To YW7Const.MAXSTATUSNAMES
                strDummy = vbTab & vbTab & cXML.EncloseDate(mvarDeadlineStartDate(n), "DeadlineStartDate" & n)
                strOutput.AppendLine(strDummy)
            Next
            strOutput.AppendLine(cFields.DataAsXML)
            strOutput.AppendLine(vbTab & "</PROJECT>")
            Return strOutput.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function CreateFromXML(ByVal XMLData As String, ByVal ProjectVer As Integer) As Boolean
        Try
            UpdateFromXML(XMLData, ProjectVer)
            mvarLastViewedScID = cXML.ExtractInt(XMLData, "LastViewedScID")
            mvarUsePassword = cXML.ExtractBool(XMLData, "UsePassword")
            If mvarUsePassword Then
                Dim mvarPassword_Byte() As Byte = cXML.ExtractBase64(XMLData, "<Password>", "</Password>")
                mvarPassword = System.Text.Encoding.ASCII.GetString(mvarPassword_Byte)
            End If
            mvarLastFullBackup = cXML.ExtractDate(XMLData, "LastFullBackup")
            mvarMRUSpecificDate = cXML.ExtractDate(XMLData, "<MRUSpecificDate>", "</MRUSpecificDate>")
            mvarMRUSpecificTime = cXML.ExtractTime(XMLData, "<MRUSpecificTime>", "</MRUSpecificTime>")
            mvarLatexHeaderFile = cXML.ExtractCData(XMLData, "<LaTeXHeaderFile>", "</LaTeXHeaderFile>")
            mvarLatexSingleQuotes = cXML.ExtractBool(XMLData, "LatexSingleQuotes")
            mvarLatexSuppressChapterTitles = cXML.ExtractBool(XMLData, "LatexSuppressChapterTitles")
            mvarLatexSceneDivider = cXML.ExtractString(XMLData, "LatexSceneDivider")
            mvarHtmlSceneDivider = cXML.ExtractString(XMLData, "HtmlSceneDivider")
            mvarHTMLEncoding = cXML.ExtractString(XMLData, "HtmlEncoding")
            mvarHTMLUnicode = cXML.ExtractBool(XMLData, "HtmlUnicode")

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function UpdateFromXML(ByVal XMLData As String, ByVal ProjectVer As Integer) As Boolean
        Try
            Dim strColours(1) As String
            mvarUsingYWVersion = ProjectVer

            If XMLData.Length = 0 Then mvarUsingYWVersion = 7
            If mvarUsingYWVersion < 5 Or mvarUsingYWVersion > 7 Then Throw New Exception("Version " & mvarUsingYWVersion & " invalid. Only yWriter " & MinYWFileVersion & " to " & MaxYWFileVersion & " projects are supported.")

            mvarTitle = cXML.ExtractCData(XMLData, "<Title>", "</Title>")
            mvarAuthorName = cXML.ExtractCData(XMLData, "<AuthorName>", "</AuthorName>")
            mvarBio = cXML.ExtractCData(XMLData, "<Bio>", "</Bio>")
            mvarDesc = cXML.ExtractCData(XMLData, "<Desc>", "</Desc>")
            For n As Integer = 1 To YW7Const.MAX_FIELD_COUNT
                mvarFieldTitle(n) = cXML.ExtractCData(XMLData, "<FieldTitle" & n & ">", "</FieldTitle" & n & ">")
            Next
            mvarWordTarget = cXML.ExtractInt(XMLData, "<WordTarget>", "</WordTarget>")

            mvarWordTargetStartDate = cXML.ExtractDate(XMLData, "<WordTargetStartDate>", "</WordTargetStartDate>")
            mvarWordTargetEndDate = cXML.ExtractDate(XMLData, "<WordTargetEndDate>", "</WordTargetEndDate>")

            mvarWordCountStart = cXML.ExtractInt(XMLData, "<WordCountStart>", "</WordCountStart>")

            mvarEndMiddleChID = cXML.ExtractInt(XMLData, "<EndMiddleChID>", "</EndMiddleChID>")
            mvarEndBeginningChID = cXML.ExtractInt(XMLData, "<EndBeginningChID>", "</EndBeginningChID>")
            mvarEndFrontMatterChID = cXML.ExtractInt(XMLData, "<EndFrontMatterChID>", "</EndFrontMatterChID>")

            For n As Integer = 1 To YW7Const.MAXSTATUSNAMES
                mvarDeadlineDate(n) = cXML.ExtractDate(XMLData, "<DeadlineDate" & n & ">", "</DeadlineDate" & n & ">")
                mvarDeadlineStartDate(n) = cXML.ExtractDate(XMLData, "<DeadlineStartDate" & n & ">", "</DeadlineStartDate" & n & ">")
            Next

            cFields.CreateFromXML(XMLData, True)


            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public ReadOnly Property EBKFolder As String
        Get
            Return IO.Path.Combine(ProjectPath(), "YWebk")
        End Get
    End Property

    Public ReadOnly Property LatexFolder As String
        Get
            Return IO.Path.Combine(ProjectPath(), "Latex")
        End Get
    End Property
    Public ReadOnly Property TempFolder() As String
        Get
            Return IO.Path.Combine(ProjectPath(), "YWTemp")
        End Get
    End Property
    Public ReadOnly Property LogsFolder() As String
        Get
            Return IO.Path.Combine(ProjectPath(), "Logs")
        End Get
    End Property
    Public ReadOnly Property ImagesFolder() As String
        Get
            Return IO.Path.Combine(ProjectPath(), "Images")
        End Get
    End Property
    Public Sub MakeImagesFolder()
        Try
            cFile.MkMissingDir(ImagesFolder)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Function ProjectIsSane() As Boolean
        Dim IntChIDX As Integer
        Dim IntScIDX As Integer
        Dim IntScID As Integer
        Dim IntLocIDX As Integer
        Dim IntLocID As Integer
        Dim Result As Boolean = True

        Try
            Dim NumChapters As Integer = cChapters.Count
            For IntChIDX = 1 To NumChapters
                Dim NumScenes As Integer = ChapterByIndex(IntChIDX).SceneCount
                For IntScIDX = 1 To NumScenes
                    IntScID = ChapterByIndex(IntChIDX)(IntScIDX)
                    If Not (ChapterByIndex(IntChIDX).IsTrash) Then
                        If SceneByID(IntScID).ID <= 0 Then
                            cLog.AddAction("Scene ID " & IntScID & " is referenced by '" & ChapterByIndex(IntChIDX).Title & "', but doesn't exist in the project")
                            Result = False
                        Else
                        End If
                    Else
                    End If
                Next
            Next

            Dim NumScenes2 As Integer = cScenes.Count
            For IntChIDX = 1 To NumScenes2
                'Chars
                Dim NumChars As Integer = SceneByIndex(IntChIDX).CharCount
                For IntScIDX = NumChars To 1 Step -1
                    IntScID = SceneByIndex(IntChIDX).CharID(IntScIDX)
                    If CharByID(IntScID).ID = 0 Then
                        cLog.AddAction("Character ID " & IntScID & " is referenced by '" & SceneByIndex(IntChIDX).Title & "', but doesn't exist in the project")
                        SceneByIndex(IntChIDX).RemoveCharByID(IntScID)
                    Else
                    End If
                Next
            Next

            Dim NumScenes3 As Integer = cScenes.Count
            For IntChIDX = 1 To NumScenes3
                Dim NumLocs As Integer = SceneByIndex(IntChIDX).LocationCount
                For IntLocIDX = NumLocs To 1 Step -1
                    IntLocID = SceneByIndex(IntChIDX).LocationID(IntLocIDX)
                    If LocationByID(IntLocID).ID = 0 Then
                        cLog.AddAction("Location ID " & IntLocID & " is referenced by '" & SceneByIndex(IntChIDX).Title & "', but doesn't exist in the project")
                        Result = False
                    End If
                Next
            Next

            Dim NumScenes4 As Integer = cScenes.Count
            For IntChIDX = 1 To NumScenes4
                Dim NumItems As Integer = SceneByIndex(IntChIDX).ItemCount
                For IntLocIDX = NumItems To 1 Step -1
                    IntLocID = SceneByIndex(IntChIDX).ItemID(IntLocIDX)
                    If ItemByID(IntLocID).ID = 0 Then
                        cLog.AddAction("Item ID " & IntLocID & " is referenced by '" & SceneByIndex(IntChIDX).Title & "', but doesn't exist in the project")
                        Result = False
                    End If
                Next
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
        Return Result
    End Function

    Private Sub Record_DidSomething(ByVal Update As IProjectUpdate) Handles cLocations.DidSomething, cItems.DidSomething, cScenes.DidSomething, cChapters.DidSomething, cChars.DidSomething, cNotes.DidSomething
        RaiseDidSomething(Update)
    End Sub
    Public Function LatestWCDiff(ByVal WithUnused As Boolean) As Integer
        Return mvarWordLogs.LatestDiff(WithUnused)
    End Function
    Public Sub UpdateWCLog()
        Try
            mvarWordLogs.UpdateCount(Wordcount, WordcountWithUnused)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub MakeSubFolders()
        Try
            cFile.MkMissingDir(ExportFolder)
            cFile.MkMissingDir(LatexFolder)
            cFile.MkMissingDir(EBKFolder)
            cFile.MkMissingDir(LogsFolder)
            cFile.MkMissingDir(ImagesFolder)
            cFile.MkMissingDir(TempFolder)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private RecalcTaken As Boolean
    Public Function RecalcProgressive() As Integer
        Dim lngReturn As Integer
        If RecalcTaken Then Return 0
        RecalcTaken = True
        Try
            Dim lngTotal As Integer = 0
            For Each cChap As clsChapter In Chapters
                If cChap.RegularChapter Then
                    lngTotal += ChapterWordcount(Me, cChap, False)
                End If
                cChap.ProgressiveCount = lngTotal
            Next
            lngReturn = lngTotal
            UpdateWCLog()
            RecalcTaken = False
        Catch ex As Exception
            Throw ex
        End Try
        Return lngReturn
    End Function
    Public Function CreateEmptyProject(ByVal strFilenameWithPath As String) As Boolean
        Try
            Clear(True, True)
            mvarXMLFilename = strFilenameWithPath
            Return CriticalSave()
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function AKAContains(ByVal AKAArray() As String, ByVal StringToFind As String) As Boolean
        Dim result As Boolean = False
        Dim AKA As String
        Try
            If AKAArray Is Nothing Then Exit Try
            If AKAArray.Length = 0 Then Exit Try
            For Each AKA In AKAArray
                If AKA = StringToFind Then
                    result = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    Public Sub SortCharAlpha()
        cChars.AlphaSort()
        If cChars.Count > 0 Then
            RaiseEvent DidSomething(New ProjectUpdateSavedAll(eRecord.AllChars))
        End If
    End Sub
    Public Function AddMultipleChaptersToProject(ByVal NumberToAdd As Integer) As Boolean
        Dim intCounter As Integer
        Dim strTitle As String
        Dim cChap As clsChapter

        Dim HighestChapterTitleNum As Integer

        AddMultipleChaptersToProject = True
        Try
            Try
                strTitle = cLang.GetTranslation("Chapter") & " "
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                strTitle = "Chapter "
            End Try
            HighestChapterTitleNum = GetHighestChapterNum()
            Try
                For intCounter = 1 To NumberToAdd
                    cChap = New clsChapter
                    cChap.Title = strTitle & (HighestChapterTitleNum + intCounter)
                    cChap.SortOrder = 10000 + HighestChapterTitleNum
                    AddChapter(cChap)
                Next
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                AddMultipleChaptersToProject = False
            End Try
            ResortChapters(Me)
            CriticalSave()
        Catch ex As Exception
            AddMultipleChaptersToProject = False
        End Try
    End Function
    Public Function AddMultipleScenesToChapter(ByVal ChID As Integer, ByVal NumberSc As Integer) As Boolean
        Dim n As Integer
        Dim ScID As Integer
        Dim cChapter As clsChapter = ChapterByID(ChID)

        Try
            For n = 1 To NumberSc
                ScID = AddNewScene(ChID)
                If ScID > -1 Then
                    SceneByID(ScID).Title = "New Scene " & n
                    If cChapter.ContainsSceneID(ScID) Then
                        RaiseSaved(eRecord.eScene, ScID)
                    End If
                End If
            Next
            QuickSave()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetHighestChapterNum() As Integer
        'Return highest number found in chapter titles
        Try
            Dim intTmp As Integer = 0
            Dim MCol As Text.RegularExpressions.Match
            For Each cChap As clsChapter In Chapters
                MCol = Text.RegularExpressions.Regex.Match(cChap.Title, "[0-9]+")
                If MCol.Success Then
                    If CDbl(MCol.Value) > intTmp Then intTmp = CInt(MCol.Value)
                End If
            Next
            Return intTmp
        Catch
            Return 0
        End Try
    End Function

    Public Function ChapterThatOwns(ByVal ScID As Integer) As clsChapter
        Try
            Dim ChID As Integer = SceneByID(ScID).BelongsToChID
            Return ChapterByID(ChID)
        Catch
            Return New clsChapter
        End Try
    End Function

    Public Function ScenesInChapter(ByVal ChID As Integer, ByVal WithUnused As Boolean) As clsCollection(Of clsScene)
        Return ScenesInChapter(ChID, WithUnused, "")
    End Function
    Public Function ScenesInChapter(ByVal ChID As Integer, ByVal WithUnused As Boolean, ByVal MatchingTagOrEmpty As String) As clsCollection(Of clsScene)
        Dim List As New clsCollection(Of clsScene)
        Try
            Dim cChapter As clsChapter = ChapterByID(ChID)
            Dim ScID As Integer
            If WithUnused Then
                For Each ScID In cChapter.SceneIDs
                    If SceneByID(ScID).PassesTagFilter(MatchingTagOrEmpty) Then
                        List.Add(SceneByID(ScID), ScID.ToString, Nothing, Nothing)
                    End If
                Next
            Else
                If cChapter.RegularChapter Then
                    For Each ScID In cChapter.SceneIDs
                        If SceneByID(ScID).Unused = False Then
                            If SceneByID(ScID).PassesTagFilter(MatchingTagOrEmpty) Then
                                List.Add(SceneByID(ScID), ScID.ToString, Nothing, Nothing)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Return List
        End Try
        Return List
    End Function


    Public Function ScenesInChapterItemSourceNoKeys(ByVal ChID As Integer, ByVal WithUnused As Boolean, ByVal MatchingTagOrEmpty As String) As System.Collections.ObjectModel.Collection(Of clsScene)
        Dim List As New System.Collections.ObjectModel.Collection(Of clsScene)
        Try
            Dim cChapter As clsChapter = ChapterByID(ChID)
            Dim ScID As Integer
            If WithUnused Then
                For Each ScID In cChapter.SceneIDs
                    If SceneByID(ScID).PassesTagFilter(MatchingTagOrEmpty) Then
                        List.Add(SceneByID(ScID))
                    End If
                Next
            Else
                If cChapter.RegularChapter Then
                    For Each ScID In cChapter.SceneIDs
                        If SceneByID(ScID).Unused = False Then
                            If SceneByID(ScID).PassesTagFilter(MatchingTagOrEmpty) Then
                                List.Add(SceneByID(ScID))
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Return List
        End Try
        Return List
    End Function

    Public Function CopyCurrentProjectFile(ByVal cProject As clsProject) As Boolean
        Dim currVerBackupSuffix As String
        Dim CurrVerBackupFilename As String

        Try
            currVerBackupSuffix = ".V" & mvarUsingYWVersion & ".bak"
            CurrVerBackupFilename = cFile.FileWithoutExt(cProject.FileWithPath) & currVerBackupSuffix
            If CurrVerBackupFilename = cProject.FileWithPath Then
                cLog.AddAction("User has been editing their project BAK file instead of the project file")
                Exit Try
            End If

            cFile.EraseFile(CurrVerBackupFilename)
            If cFile.FileExists(cProject.FileWithPath) Then

                If cFile.CopyFile(cProject.FileWithPath, CurrVerBackupFilename) Then
                    cLog.AddAction("Previous project file copied to: " & CurrVerBackupFilename)
                    Return True
                Else
                    'Issue with .bac files that copy across using windows explorer. Silently drop
                    cLog.AddAction("Unable to rename project to: " & CurrVerBackupFilename)
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function LoadProjV7(ByVal FileWithPath As String) As Boolean
        Dim Result As Boolean
        Dim ProjectData As String = ""

        LoadProjV7 = False

        Try
            Console.WriteLine(Reflection.MethodBase.GetCurrentMethod().Name)
            If modLockUnlock.ProjectIsLocked(Me, FileWithPath) Then Throw New Exception("Cannot open project, already locked." & vbCrLf & vbCrLf & "See http://www.writer-help.example/yWriterProjectLocked.html for information on this error message.")

            If modLockUnlock.LockProject(Me, FileWithPath) Then
                Dim Ext As String = cFile.ExtOnly(FileWithPath).ToLower()
                If Ext = "yw5" Then
                    Result = cFile.ReadTextAuto(FileWithPath, ProjectData, True)
                Else
                    Result = cFile.ReadUnicodeForced(FileWithPath, ProjectData)
                End If
                If Result Then
                    mvarXMLFilename = FileWithPath
                    If LoadProjectFromXML(ProjectPath, ProjectData) = False Then Exit Try

                    mvarXMLFilename = FileWithPath
                    MakeSubFolders()
                    mvarXMLFilename = FileWithPath
                    LoadProjV7 = True
                Else
                    Throw New Exception("Could not load project file " & FileWithPath)
                End If
            Else
                Throw New Exception("Could not lock project file " & FileWithPath)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub ShowCharLocItemList(ByVal Displaylist As eRecord)
        RaiseEvent ShowCharLocItemListEvent(Displaylist)
    End Sub
    Public Sub FinishedEditing(ByVal EditingWhat As eRecord, ByVal ID As Integer)
        RaiseEvent FinishedEditingEvent(EditingWhat, ID)
    End Sub

    Public Event ShowCharLocItemListEvent(ByVal DisplayList As eRecord)
    Public Event FinishedEditingEvent(ByVal EditingWhat As eRecord, ByVal ID As Integer)
    Public Event DoEdit(ByVal EditedWhat As eRecord, ByVal ID As Integer)
    Public Event HideSplash()

    Private Sub SaveTimer_Tick(sender As Object, e As System.EventArgs) Handles SaveTimer.Tick
        Try
            If SaveTokens.Count > 0 Then
                cLog.AddAction("Triggering auto save. Token count: " & SaveTokens.Count)
                RaiseEvent Progress("Autosaving project")
                If Save(True) = False Then
                    RaiseEvent Progress("Autosave failed")
                    cLog.AddAction("Auto save failed, keeping save tokens")
                Else
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Sub StopAutoSaveTimer()
        SaveTimer.Stop()
    End Sub
    Public Function ProjectExtension() As String
        Return ".yw" & mvarUsingYWVersion
    End Function
    Public Sub RemoveBlankLines(ByVal ProtectUnused As Boolean)
        Try
            For Each Sc As clsScene In Scenes
                RemoveBlankLines(ProtectUnused, Sc)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub RemoveBlankLines(ByVal ProtectUnused As Boolean, ByVal Sc As clsScene)
        Try
            If (ProtectUnused And Sc.Unused = False) Or ProtectUnused = False Then
                Dim NewMarkup As String = Sc.Markup.Trim()
                NewMarkup = cText.RemoveDblCRLF(NewMarkup)
                NewMarkup = cText.RemoveDblLF(NewMarkup)
                NewMarkup = cText.RemoveCRLFFromStartF(NewMarkup)
                If NewMarkup.Length <> Sc.Markup.Length Then
                    Sc.Markup = NewMarkup
                    Sc.Save()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub SetSceneType(ByVal ScID As Integer, ByVal DesiredType As ChapterOrSceneType)
        Dim Sc As clsScene
        Dim ChID As Integer
        If ScID > 0 Then
            Sc = SceneByID(ScID)
            Sc.Type = DesiredType
            Sc.Save()
            ChID = ChapterThatOwns(ScID).ID
            SetChapterTypeFromScenes(ChID, DesiredType)
        End If
    End Sub
    Public Sub SetChapterTypeFromScenes(ByVal ChID As Integer, ByVal DesiredType As ChapterOrSceneType)
        Dim cChap As clsChapter
        Dim Result As Boolean
        If ChID > 0 Then
            cChap = ChapterByID(ChID)
            Result = True
            For Each cSc As clsScene In ScenesInChapter(ChID, True)
                If cSc.Type <> DesiredType Then
                    Result = False
                End If
            Next
            If Result Then
                cChap.Type = DesiredType
                cChap.Save()
            End If
        End If
    End Sub

    Public Sub SetChapterTypeWithScenes(ByVal ChID As Integer, ByVal DesiredType As ChapterOrSceneType)
        Dim cChap As clsChapter
        Dim OriginalType As ChapterOrSceneType
        Try
            If ChID > 0 Then
                cLog.Add("Setting chapter ID " & ChID & " to " & DesiredType.ToString)
                cChap = ChapterByID(ChID)
                OriginalType = cChap.Type
                cChap.Type = DesiredType
                Try
                    For Each cSc As clsScene In ScenesInChapter(ChID, True)
                        If (DesiredType = ChapterOrSceneType.Unused And (cSc.Type = ChapterOrSceneType.Note Or cSc.Type = ChapterOrSceneType.Todo)) = False Then
                            If OriginalType = ChapterOrSceneType.Unused And DesiredType = ChapterOrSceneType.Normal Then
                                If (cSc.Type = ChapterOrSceneType.Note Or cSc.Type = ChapterOrSceneType.Todo) Then
                                Else
                                    cSc.Type = DesiredType
                                    cSc.Save()
                                End If
                            Else
                                cSc.Type = DesiredType
                                cSc.Save()
                            End If
                        End If
                    Next
                Catch ex As Exception
                    cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
                End Try
                cChap.Save()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Public Sub RenumberChapters()
        Try
            Dim ChNumber As Integer = 1
            Dim cChapter As clsChapter
            Dim MCol As Text.RegularExpressions.Match
            For Each cChapter In Chapters
                MCol = Text.RegularExpressions.Regex.Match(cChapter.Title, "[0-9]+")
                If MCol.Success Then
                    If MCol.Value <> ChNumber.ToString Then
                        cChapter.Title = Compat.CompatStd.Replace(cChapter.Title, MCol.Value, ChNumber.ToString, 1, 1, Compat.CompatStd.CompareMethod.Binary)
                    End If
                    ChNumber += 1
                End If
            Next
            RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllChapters))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub RenumberScenes(ByVal ChID As Integer)
        Dim cChap As clsChapter = ChapterByID(ChID)
        Dim IntScIDX As Integer
        Dim cScene As clsScene
        Dim NewNumber As Integer = 1
        Dim intScID As Integer
        Dim MCol As Text.RegularExpressions.Match
        Try
            For IntScIDX = 1 To cChap.SceneCount
                intScID = cChap(IntScIDX)
                cScene = SceneByID(intScID)

                MCol = Text.RegularExpressions.Regex.Match(cScene.Title, "[0-9]+")
                If MCol.Success Then
                    If MCol.Value <> NewNumber.ToString Then
                        cScene.Title = Compat.CompatStd.Replace(cScene.Title, MCol.Value, NewNumber.ToString, 1, 1, Compat.CompatStd.CompareMethod.Binary)
                        cScene.Save()
                    End If
                    NewNumber += 1
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function NextSceneWithSameViewpoint(ByVal ScID As Integer) As Integer
        Dim ChID As Integer = Me.ChapterIndex(SceneByID(ScID).BelongsToChID)
        Dim cChap As clsChapter
        Dim SCIDX As Integer = 1
        For Each UsedScID As Integer In ChapterByIndex(ChID).SceneIDs
            If SceneByID(UsedScID).Unused = False Then SCIDX += 1
            If UsedScID = ScID Then Exit For
        Next
        Dim CurrSc As clsScene = SceneByID(ScID)
        Dim CurrSceneViewpointID As Integer = CurrSc.ViewPointID
        Dim ResultScID As Integer = -1

        For CHIDX As Integer = ChID To ChapterCount
            cChap = ChapterByIndex(CHIDX)
            If SCIDX = -1 Then SCIDX = 1
            ' Check for... cSc.ViepointID = CurrSceneViewpointID and exit with Result ScID 
            For IDX As Integer = SCIDX To ScenesInChapter(cChap.ID, False).Count
                CurrSc = ScenesInChapter(cChap.ID, False).ByIndex(IDX)
                If CurrSc.ViewPointID = CurrSceneViewpointID Then
                    ResultScID = CurrSc.ID
                    Exit For
                End If
            Next
            SCIDX = 1
            If ResultScID <> -1 Then Exit For
        Next

        Return ResultScID
    End Function
    Public Function PrevSceneWithSameViewpoint(ByVal ScID As Integer) As Integer
        Dim ChID As Integer = Me.ChapterIndex(SceneByID(ScID).BelongsToChID)
        Dim cChap As clsChapter
        Dim CurrSc As clsScene = SceneByID(ScID)
        Dim CurrSceneViewpointID As Integer = CurrSc.ViewPointID
        Dim SCIDX As Integer = 0
        For Each UsedScID As Integer In ChapterByIndex(ChID).SceneIDs
            If UsedScID = ScID Then Exit For
            If SceneByID(UsedScID).Unused = False Then SCIDX += 1
        Next
        'Find this scene in this chapter
        Dim ResultScID As Integer = -1

        For CHIDX As Integer = ChID To 1 Step -1
            cChap = ChapterByIndex(CHIDX)
            If SCIDX = -1 Then SCIDX = ScenesInChapter(cChap.ID, False).Count()

            ' Check for... cSc.ViepointID = CurrSceneViewpointID and exit with Result ScID 
            For IDX As Integer = SCIDX To 1 Step -1
                CurrSc = ScenesInChapter(cChap.ID, False).ByIndex(IDX)
                If CurrSc.ViewPointID = CurrSceneViewpointID Then
                    ResultScID = CurrSc.ID
                    Exit For
                End If
            Next
            If ResultScID <> -1 Then Exit For
            SCIDX = -1
        Next

        Return ResultScID
    End Function
End Class
#End Region
