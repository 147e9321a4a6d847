' Holds one loaded project: the chapter, scene, location, item, character and note collections,
' plus project-wide values such as title, author, word targets, deadlines and custom field titles.
' ImportYW4 is the entry point. It reads the whole project file as text, cuts out each tagged
' section with cXML, and hands each one to the matching collection's own ImportYW4, stopping at
' the first section that fails. After loading, ProjectIsSane checks the IDs that chapters and
' scenes refer to against the loaded collections. Most other members pass straight through to the
' collections, which hold the data; the loops here treat indexes as 1-based.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.clsSettings

Public Class clsYW4Project
    ''' <summary>
    ''' The collection objects are created with the project and no code in this class reassigns the
    ''' fields. Clear and the imports refill them in place, so references handed out by the
    ''' read-only properties keep pointing at the current data.
    ''' </summary>
    Private cChapters As New clsYW4Chapters
    Private cLocations As New clsYW4Locations
    Private cItems As New clsYW4Items
    Private cChars As New clsYW4Characters
    Private cNotes As New clsYW4Notes
    Private cScenes As New clsYW4Scenes
    Private mvarTITLE As String = ""
    Private mvarBio As String = ""
    Private mvarAuthorname As String = ""
    Private mvarDesc As String = "" 'As String DESCRIPTION
    Private mvarWordTargetStartDate As Date
    Private mvarWordTargetEndDate As Date
    Private mvarWordTarget As Integer
    Private mvarEndMiddleChID As Integer
    Private mvarEndBeginningChID As Integer
    Private mvarWordCountStart As Integer
    ''' <summary>
    ''' With upper bounds of 6 and 5 these arrays hold indexes 0 to 6 and 0 to 5. CreateFromXML
    ''' fills them from index 1 upward, so index 0 is never read from the file and keeps its default
    ''' value.
    ''' </summary>
    Private mvarDeadlineDate(6) As Date
    Private mvarDeadlineStartDate(6) As Date
    Private mvarFieldTitle(5) As String
    Private mvarLocationfile As String
    Private mvarItemfile As String
    Private mvarCharfile As String
    Private mvarScenefile As String
    Private mvarChapterfile As String
    ''' <summary>
    ''' Filled from &lt;LastFullBackup&gt; in CreateFromXML; no property of this class exposes it.
    ''' </summary>
    Private mvarLastFullBackup As Date

    Private mvarProjectFile As String
    Private mvarProjectPath As String


    Public ReadOnly Property Scenes() As clsYW4Scenes
        Get
            Scenes = cScenes
        End Get
    End Property
    Public ReadOnly Property Chapters() As clsYW4Chapters
        Get
            Chapters = cChapters
        End Get
    End Property

    Public ReadOnly Property Locations() As clsYW4Locations
        Get
            Locations = cLocations
        End Get
    End Property

    Public ReadOnly Property Items() As clsYW4Items
        Get
            Items = cItems
        End Get
    End Property

    Public ReadOnly Property Chars() As clsYW4Characters
        Get
            Chars = cChars
        End Get
    End Property

    Public ReadOnly Property Notes() As clsYW4Notes
        Get
            Notes = cNotes
        End Get
    End Property

    Public Property WordTargetStartDate() As Date
        Get
            WordTargetStartDate = mvarWordTargetStartDate
        End Get
        Set(ByVal Value As Date)
            mvarWordTargetStartDate = Value
        End Set
    End Property
    Public Property WordTargetEndDate() As Date
        Get
            WordTargetEndDate = mvarWordTargetEndDate
        End Get
        Set(ByVal Value As Date)
            mvarWordTargetEndDate = Value
        End Set
    End Property
    Public Property WordTarget() As Integer
        Get
            WordTarget = mvarWordTarget
        End Get
        Set(ByVal Value As Integer)
            mvarWordTarget = Value
        End Set
    End Property
    Public Property WordCountStart() As Integer
        Get
            WordCountStart = mvarWordCountStart
        End Get
        Set(ByVal Value As Integer)
            mvarWordCountStart = Value
        End Set
    End Property
    ''' <summary>
    ''' As the Default property, project(i) is shorthand for DeadlineDate(i). The index goes
    ''' straight into the array, so any value outside 0 to 6 raises IndexOutOfRangeException. Slot 1
    ''' comes from &lt;DeadlineDate1&gt;, slot 2 from &lt;DeadlineDate2&gt;, and so on.
    ''' </summary>
    Default Public Property DeadlineDate(ByVal Index As Integer) As Date
        Get
            DeadlineDate = mvarDeadlineDate(Index)
        End Get
        Set(ByVal Value As Date)
            mvarDeadlineDate(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same index as DeadlineDate, with the same 0 to 6 bounds; slot N comes from
    ''' &lt;DeadlineStartDateN&gt;.
    ''' </summary>
    Public Property DeadlineStartDate(ByVal Index As Integer) As Date
        Get
            DeadlineStartDate = mvarDeadlineStartDate(Index)
        End Get
        Set(ByVal Value As Date)
            mvarDeadlineStartDate(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Bounds are 0 to 5. Slot N is loaded from &lt;FieldTitleN&gt;, so FieldTitle(2) returns the
    ''' text of &lt;FieldTitle2&gt;.
    ''' </summary>
    Public Property FieldTitle(ByVal Index As Integer) As String
        Get
            FieldTitle = mvarFieldTitle(Index)
        End Get
        Set(ByVal Value As String)
            mvarFieldTitle(Index) = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal Value As String)
            mvarTITLE = Value
        End Set
    End Property
    Public Property AuthorName() As String
        Get
            AuthorName = mvarAuthorname
        End Get
        Set(ByVal Value As String)
            mvarAuthorname = Value
        End Set
    End Property
    Public Property EndBeginningChID() As Integer
        Get
            EndBeginningChID = mvarEndBeginningChID
        End Get
        Set(ByVal Value As Integer)
            mvarEndBeginningChID = Value
        End Set
    End Property
    Public Property EndMiddleChID() As Integer
        Get
            EndMiddleChID = mvarEndMiddleChID
        End Get
        Set(ByVal Value As Integer)
            mvarEndMiddleChID = Value
        End Set
    End Property

    ''' <summary>
    ''' The count properties report the collections' own counts. The loops in this class use 1 to
    ''' that count as the valid range for the matching ByIndex property.
    ''' </summary>
    Public ReadOnly Property ChapterCount() As Integer
        Get
            ChapterCount = cChapters.Count
        End Get
    End Property
    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = cScenes.Count
        End Get
    End Property
    Public ReadOnly Property LocationCount() As Integer
        Get
            LocationCount = cLocations.Count
        End Get
    End Property
    Public ReadOnly Property ItemCount() As Integer
        Get
            ItemCount = cItems.Count
        End Get
    End Property
    Public ReadOnly Property ChapterByIndex(ByVal Index As Integer) As clsYW4Chapter
        Get
            ChapterByIndex = cChapters.ChapterByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ChapterByID(ByVal ID As Integer) As clsYW4Chapter
        Get
            ChapterByID = cChapters.ChapterByID(ID)
        End Get
    End Property

    Public ReadOnly Property LocationByIndex(ByVal Index As Integer) As clsYW4Location
        Get
            LocationByIndex = cLocations.LocationByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property LocationByID(ByVal ID As Integer) As clsYW4Location
        Get
            LocationByID = cLocations.LocationByID(ID)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As clsYW4Item
        Get
            ItemByIndex = cItems.ItemByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal ID As Integer) As clsYW4Item
        Get
            ItemByID = cItems.ItemByID(ID)
        End Get
    End Property

    Public ReadOnly Property SceneByIndex(ByVal Index As Integer) As clsYW4Scene
        Get
            SceneByIndex = cScenes.SceneByIndex(Index)
        End Get
    End Property
    Public ReadOnly Property SceneByID(ByVal ID As Integer) As clsYW4Scene
        Get
            SceneByID = cScenes.SceneByID(ID)
        End Get
    End Property

    ''' <summary>
    ''' This is a two-step lookup. The chapter with ID ChID gives the scene ID at its position IDX,
    ''' and that ID is then resolved through SceneByID. For example, if chapter 3 lists scene IDs 8
    ''' and 17, then ChID 3 with IDX 2 returns SceneByID(17).
    ''' </summary>
    Public ReadOnly Property SceneByChIDAndIndex(ByVal ChID As Integer, ByVal IDX As Integer) As LibYW7.clsYW4Scene
        Get
            SceneByChIDAndIndex = SceneByID(ChapterByID(ChID).SceneIDByIndex(IDX))
        End Get
    End Property

    ''' <summary>
    ''' ID 0 skips the lookup and returns a new standalone character titled "N/A". It is not added
    ''' to cChars, so any edits to it are discarded. Every other ID goes to cChars.CharByID
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property CharByID(ByVal ID As Integer) As clsYW4Character
        Get
            If ID = 0 Then
                'This isn't supposed to happen. But it turns out, some users 'microwave' their old projects.
                CharByID = New clsYW4Character
                CharByID.Title = "N/A"
            Else
                CharByID = cChars.CharByID(ID)
            End If
        End Get
    End Property

    Public ReadOnly Property CharCount() As Integer
        Get
            CharCount = cChars.Count
        End Get
    End Property

    Public ReadOnly Property CharByIndex(ByVal Index As Integer) As clsYW4Character
        Get
            CharByIndex = cChars.CharByIndex(Index)
        End Get
    End Property

    Public Property DescText() As String 'As String DESCRIPTION
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal Value As String)
            mvarDesc = Value
        End Set
    End Property
    Public Property AuthorBio() As String 'As String BIO
        Get
            AuthorBio = mvarBio
        End Get

        Set(ByVal Value As String)
            mvarBio = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears the collections, then loads ProjectFilename section by section. The function either
    ''' returns True or throws. A section import that returns False, a failed sanity check and any
    ''' other exception all end in the Catch, which logs and rethrows. Callers must therefore handle
    ''' exceptions; testing for False is not enough.
    ''' </summary>
    Public Function ImportYW4(ByVal ProjectFilename As String) As Boolean
        Dim tmpData As String
        Dim XMLData As String
        Dim isYWC4 As Boolean

        Try
            Me.Clear()
            tmpData = ""

            ' This is the folder that holds the project file. It goes to RTFPathV4, into the log,
            ' and to the scene import together with the scene XML.
            Dim dataPath As String = cFile.PathOnly(ProjectFilename)

            RTFPathV4(dataPath)
            cLog.AddAction("Loading from " & dataPath)

            cFile.LoadTextFile(ProjectFilename, tmpData, False)
            ' ImportYW4 starts as True and acts as a gate. Each later section runs only while it
            ' is still True, so the first failure skips every section after it.
            ImportYW4 = True

            'Check if the project file we're loading IS YWC4
            If cFile.ExtOnly(ProjectFilename).ToLower = "ywc4" Then
                isYWC4 = True
            End If

            ' The project header goes first and fills this object's own fields through
            ' CreateFromXML rather than a collection. The fixed import order after it is chapters,
            ' scenes, locations, characters, items, then notes.
            XMLData = cXML.ExtractWithTags(tmpData, "<PROJECT>", "</PROJECT>")
            If Not CreateFromXML(XMLData) Then
                cLog.AddAction("Load failed ... unable to extract project data from " & ProjectFilename)
                ImportYW4 = False
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<CHAPTERS>", "</CHAPTERS>")
                If Not cChapters.ImportYW4(XMLData) Then
                    cLog.AddAction("Load failed ... unable to extract chapter data from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<SCENES>", "</SCENES>")
                If Not cScenes.ImportYW4(dataPath, XMLData, isYWC4) Then
                    cLog.AddAction("Load failed ... unable to extract scene data / load scenes from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<LOCATIONS>", "</LOCATIONS>")
                If Not cLocations.ImportYW4(XMLData) Then
                    cLog.AddAction("Load failed ... unable to extract location data from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<CHARACTERS>", "</CHARACTERS>")
                If Not cChars.ImportYW4(XMLData) Then
                    cLog.AddAction("Load failed ... unable to extract character data from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<ITEMS>", "</ITEMS>")
                If Not cItems.ImportYW4(XMLData) Then
                    cLog.AddAction("Load failed ... unable to extract items data from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            If ImportYW4 Then
                XMLData = cXML.ExtractWithTags(tmpData, "<PROJECTNOTES>", "</PROJECTNOTES>")
                If Not cNotes.ImportYW4(XMLData) Then
                    cLog.AddAction("Load failed ... unable to extract notes data from " & ProjectFilename)
                    ImportYW4 = False
                End If
            End If

            ' Any section failure becomes one generic exception here. The specific section that
            ' failed has already been logged above.
            If ImportYW4 = False Then
                Throw New Exception("There was an Error loading this project. Please submit an Error report - And If possible, email your project file To support @ mail.example")
            End If

            'Add here a 'sanity check'
            If Not ProjectIsSane() Then
                Throw New Exception("Indexing error in project file")
            End If

        Catch ex As Exception
            ' The exception is logged against this method and then rethrown, so the caller still
            ' receives it.
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            ImportYW4 = False
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Reads the project-level values from the &lt;PROJECT&gt; section. Unlike ImportYW4, it
    ''' swallows exceptions: it logs them and returns False, which ImportYW4 then turns into a
    ''' thrown error.
    ''' </summary>
    Private Function CreateFromXML(ByVal XMLData As String) As Boolean
        Try
            CreateFromXML = True

            'Basic Project parameters
            Dim tmpData(1) As String

            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")

            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarBio = cXML.ExtractString(XMLData, "<Bio>", "</Bio>")
            mvarAuthorname = cXML.ExtractString(XMLData, "<AuthorName>", "</AuthorName>")

            ' The loop writes mvarFieldTitle(I) from 1 upward. YW4Const.MAX_FIELD_COUNT must not
            ' exceed the array's upper bound of 5, or the assignment throws and CreateFromXML
            ' returns False.
            For I As Integer = 1 To YW4Const.MAX_FIELD_COUNT
                mvarFieldTitle(I) = cXML.ExtractString(XMLData, "<FieldTitle" & I & ">", "</FieldTitle" & I & ">")
            Next

            mvarWordTarget = cXML.ExtractInt(XMLData, "<WordTarget>", "</WordTarget>")
            mvarWordCountStart = cXML.ExtractInt(XMLData, "<WordCountStart>", "</WordCountStart>")
            mvarEndMiddleChID = cXML.ExtractInt(XMLData, "<EndMiddleChID>", "</EndMiddleChID>")
            mvarEndBeginningChID = cXML.ExtractInt(XMLData, "<EndBeginningChID>", "</EndBeginningChID>")

            mvarWordTargetStartDate = cXML.ExtractDate(XMLData, "<WordTargetStartDate>", "</WordTargetStartDate>")
            mvarWordTargetEndDate = cXML.ExtractDate(XMLData, "<WordTargetEndDate>", "</WordTargetEndDate>")

            mvarLastFullBackup = cXML.ExtractDate(XMLData, "<LastFullBackup>", "</LastFullBackup>")

            For I As Integer = 1 To YW4Const.MAXSTATUSNAMES
                mvarDeadlineDate(I) = cXML.ExtractDate(XMLData, "<DeadlineDate" & I & ">", "</DeadlineDate" & I & ">")
                mvarDeadlineStartDate(I) = cXML.ExtractDate(XMLData, "<DeadlineStartDate" & I & ">", "</DeadlineStartDate" & I & ">")
            Next

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            CreateFromXML = False
        End Try

    End Function

    ''' <summary>
    ''' Empties the chapter, character, location, scene and item collections. Notes and the
    ''' project-level fields are left as they are; CreateFromXML overwrites those fields on the next
    ''' import. Exceptions are logged, not rethrown, so ImportYW4 carries on after a failed Clear.
    ''' </summary>
    Public Sub Clear()
        Try
            cChapters.Clear()
            cChars.Clear()
            cLocations.Clear()
            cScenes.Clear()
            cItems.Clear()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the description and bio from separate files named in settings under "DescFile" and
    ''' "BioFile", located in the Data folder under mvarProjectPath. A file's text is loaded only
    ''' when the matching field is still empty, so a value already taken from the project XML wins.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal cData As clsSettings)
        Dim fName As String

        If cData.sGet("DescFile", "") <> "" Then
            fName = Path.Combine(Path.Combine(mvarProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then cFile.LoadTextFile(fName, mvarDesc, False)
            ' A zero-length file is erased after the load attempt, whether or not its text was
            ' used.
            If cFile.Filesize(fName) = 0 Then cFile.EraseFile(fName)
        End If

        If cData.sGet("BioFile", "") <> "" Then
            fName = Path.Combine(Path.Combine(mvarProjectPath, "Data"), cData.sGet("BioFile", ""))
            If mvarBio = "" Then cFile.LoadTextFile(fName, mvarBio, False)
            If cFile.Filesize(fName) = 0 Then cFile.EraseFile(fName)
        End If
    End Sub


    ''' <summary>
    ''' Counts the scenes whose ViewPointID equals CharID, scanning scene indexes 1 to SceneCount.
    ''' The result starts at 0 as the VB default. For example, scenes with viewpoints 4, 7 and 4
    ''' give 2 for CharID 4.
    ''' </summary>
    Public Function VPUsedCount(ByVal CharID As Integer) As Integer
        Dim I As Integer

        For I = 1 To SceneCount
            If SceneByIndex(I).ViewPointID = CharID Then
                VPUsedCount = VPUsedCount + 1
            End If
        Next I

        VPUsedCount = VPUsedCount

    End Function


    ''' <summary>
    ''' Stops at the first scene whose viewpoint matches. With no scenes, or no match, it returns
    ''' the default False.
    ''' </summary>
    Public Function IsViewpointSomewhere(ByVal CharID As Integer) As Boolean
        Dim I As Integer

        For I = 1 To SceneCount
            If SceneByIndex(I).ViewPointID = CharID Then
                IsViewpointSomewhere = True
                Exit For
            End If
        Next I

        IsViewpointSomewhere = IsViewpointSomewhere
    End Function

    ''' <summary>
    ''' Checks run in four independent Try blocks, so an exception in one check is logged and the
    ''' later checks still run. An exception does not change the result. A reference counts as
    ''' missing when the lookup returns an object whose ID is 0.
    ''' </summary>
    Private Function ProjectIsSane() As Boolean
        ProjectIsSane = True

        'Check that all the references are valid
        'Chapter refers to a valid scene ID etc.
        Dim SceneCount As Integer
        Dim SceneID As Integer
        Dim ChapterCount As Integer
        Dim I As Integer
        Dim J As Integer

        Try
            ChapterCount = cChapters.Count
            ' For example, if the chapter at index 2 lists scene IDs 5 and 9 and SceneByID(9).ID
            ' is 0, the log records "Scene ID 9 is referenced by ..." and the result becomes
            ' False. The loop keeps going, so every broken reference is logged.
            For I = 1 To ChapterCount
                SceneCount = ChapterByIndex(I).SceneCount
                For J = 1 To SceneCount
                    SceneID = ChapterByIndex(I).SceneIDByIndex(J)
                    If SceneByID(SceneID).ID = 0 Then
                        cLog.AddAction("Scene ID " & SceneID & " is referenced by '" & ChapterByIndex(I).Title & "', but doesn't exist in the project")
                        ProjectIsSane = False
                    End If
                Next J
            Next I
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Try
            'Check that all scene/characters are in the project
            SceneCount = cScenes.Count
            ' Missing characters are only logged; this block never sets the result to False, so a
            ' project with them still loads. The inner loops run from the count down to 1, which
            ' affects only the order of the log lines.
            For I = 1 To SceneCount
                ChapterCount = SceneByIndex(I).CharCount
                For J = ChapterCount To 1 Step -1
                    SceneID = SceneByIndex(I).CharID(J)
                    If CharByID(SceneID).ID = 0 Then
                        cLog.AddAction("Character ID " & SceneID & " is referenced by '" & SceneByIndex(I).Title & "', but doesn't exist in the project")

                    End If
                Next J
            Next I
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try


        Try
            'Check that all scene/location points to something
            SceneCount = cScenes.Count
            ' Unlike the character check, a missing location makes the result False.
            For I = 1 To SceneCount
                ChapterCount = SceneByIndex(I).LocationCount()
                For J = ChapterCount To 1 Step -1
                    SceneID = SceneByIndex(I).LocationID(J)
                    If LocationByID(SceneID).ID = 0 Then
                        cLog.AddAction("Location ID " & SceneID & " is referenced by '" & SceneByIndex(I).Title & "', but doesn't exist in the project")
                        ProjectIsSane = False
                    End If
                Next J
            Next I
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try


        Try
            'Check that all scene/items points to something correctly
            SceneCount = cScenes.Count
            ' A missing item makes the result False, in the same way as a missing location.
            For I = 1 To SceneCount
                ChapterCount = SceneByIndex(I).ItemCount
                For J = ChapterCount To 1 Step -1
                    SceneID = SceneByIndex(I).ItemID(J)
                    If ItemByID(SceneID).ID = 0 Then
                        cLog.AddAction("Item ID " & SceneID & " is referenced by '" & SceneByIndex(I).Title & "', but doesn't exist in the project")
                        ProjectIsSane = False
                    End If
                Next J
            Next I
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Function
End Class
