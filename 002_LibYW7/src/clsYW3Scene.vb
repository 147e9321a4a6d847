' Holds one scene read from the YW3 file layout and exposes it through properties that match the
' YW4 scene interface. ImportYW3 drives the load in a fixed order. It reads the scene's settings
' file from the project's Data folder and pulls the scene text from the RTF folder through
' ImportYW3RTF. It then fills the scalar fields, rebuilds the character, location and item ID
' lists, and ends with LoadBackwardCompatData, which depends on the description already having
' been read. Paths taken from the settings pass through IsInsideFolder before any file is read or
' erased.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.Globals

Imports LibYW7.YW3Const

''' <summary>
''' Data interface for Scenes
''' </summary>
''' <remarks>This class is used for reading V3 projects
''' but wraps the internal data in such a way that the interface
''' is compatible with V4</remarks>
Public Class clsYW3Scene
    Implements clsGenericYW3Iface

    ''' <summary>
    ''' Set by clsYW3Scenes.AddScene, and only after the collection has accepted this scene.
    ''' </summary>
    Friend AddedToProject As Boolean

    ''' <summary>
    ''' True when the word count has to be recomputed. Clear, a changed TextRTF, and an import whose
    ''' stored WordCount is 0 all set it.
    ''' </summary>
    Private UpdateCount As Boolean
    Private mvarBodyText As String = ""
    ''' <summary>
    ''' Only the TextRTF setter raises RTFNeedsSaving, and Clear lowers it. LastChangedRTF is
    ''' stamped whenever the RTF text is loaded or changed.
    ''' </summary>
    Private LastChangedRTF As Date
    Private LastConvertedToPlain As Date
    Private RTFNeedsSaving As Boolean

    Private mvarLastUpdated As DateTime
    Private mvarEditingScene As Boolean
    Private mvarUnused As Boolean
    Private mvarBelongsToChID As Integer
    Private mvarCONFLICT As String = ""     'Scene.Conflict
    Private mvarGoal As String = ""         'Scene.Goal
    Private mvarOUTCOME As String = ""      'Scene.Outcome
    Private mvarMinute As Integer
    Private mvarHour As Integer
    Private mvarDay As Integer
    Private mvarLastsMinutes As Integer
    Private mvarLastsHours As Integer
    Private mvarLastsDays As Integer

    ''' <summary>
    ''' Declares slots 0 to 5, but ImportYW3 fills only 1 to MAX_FIELD_COUNT (4), so slots 0 and 5
    ''' stay 0 unless set through Field.
    ''' </summary>
    Private mvarField(5) As Integer
    Private mvarREACTIONSCENE As Boolean
    Private mvarSUBPLOT As Boolean
    ''' <summary>
    ''' Starts at 1, the same value ImportYW3 falls back to when Status is missing.
    ''' </summary>
    Private mvarSTATUS As Integer = 1
    Private mvarWordCount As Integer
    Private mvarLetterCount As Integer
    Private mvarRTFFile As String = ""       'yWriter's Scene RTFs are stored as separate files

    Private mvarTextRTF As String = "" 'Text of individual scene section from RTF
    'Description
    Private mvarDesc As String = "" 'Contains manuscript text or other descriptive material
    Private mvarNotes As String = "" 'Contains writer's notes
    Private mvarTags As String = ""

    Private mvarLocked As Boolean
    Private mvarImageFile As String = ""
    '--------------------
    Private CharIDs As New clsCollection(Of Integer)
    ''' <summary>
    ''' Like CharIDs, these lists store IDs keyed by their text. In CharIDs the viewpoint character,
    ''' when present, is entry 1.
    ''' </summary>
    Private LocIDs As New clsCollection(Of Integer)
    Private ItemIDs As New clsCollection(Of Integer)
    Private mvarTITLE As String = ""
    Private mvarID As Integer
    Public Property ID() As Integer Implements clsGenericYW3Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property
    Public Property Title() As String Implements clsGenericYW3Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal value As String)
            mvarTITLE = value
        End Set
    End Property
    ''' <summary>
    ''' Notes made only of whitespace count as no note.
    ''' </summary>
    Public Function HasNote() As Boolean
        If mvarNotes.Trim = "" Then
            HasNote = False
        Else
            HasNote = True
        End If
    End Function

    Public Property EditingScene() As Boolean
        Get
            EditingScene = mvarEditingScene
        End Get
        Set(ByVal value As Boolean)
            mvarEditingScene = value
        End Set
    End Property
    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property
    Public Property ReactionScene() As Boolean
        Get
            ReactionScene = mvarREACTIONSCENE
        End Get
        Set(ByVal value As Boolean)
            mvarREACTIONSCENE = value
        End Set
    End Property
    Public Property SubPlot() As Boolean
        Get
            SubPlot = mvarSUBPLOT
        End Get
        Set(ByVal value As Boolean)
            mvarSUBPLOT = value
        End Set
    End Property
    Public ReadOnly Property RTFFilename() As String
        Get
            RTFFilename = mvarRTFFile
        End Get
    End Property
    Public ReadOnly Property Locked() As Boolean
        Get
            Locked = mvarLocked
        End Get
    End Property
    Public ReadOnly Property StartDate() As Date
        Get
            ' Counts forward from Date.MinValue. Day=2, Hour=3, Minute=15 gives a moment two days,
            ' three hours and fifteen minutes after it. Negative totals would fall below MinValue
            ' and raise an exception.
            StartDate = Date.MinValue.AddDays(Day).AddHours(Hour).AddMinutes(Minute)
        End Get
    End Property
    Public Property Minute() As Integer
        Get
            Minute = mvarMinute
        End Get
        Set(ByVal value As Integer)
            mvarMinute = value
        End Set
    End Property
    Public Property Hour() As Integer
        Get
            Hour = mvarHour
        End Get
        Set(ByVal value As Integer)
            mvarHour = value
        End Set
    End Property
    Public Property Day() As Integer
        Get
            Day = mvarDay
        End Get
        Set(ByVal value As Integer)
            mvarDay = value
        End Set
    End Property
    Public Property LastsMinutes() As Integer
        Get
            LastsMinutes = mvarLastsMinutes
        End Get
        Set(ByVal value As Integer)
            mvarLastsMinutes = value
        End Set
    End Property
    Public Property LastsHours() As Integer
        Get
            LastsHours = mvarLastsHours
        End Get
        Set(ByVal value As Integer)
            mvarLastsHours = value
        End Set
    End Property
    Public Property LastsDays() As Integer
        Get
            LastsDays = mvarLastsDays
        End Get
        Set(ByVal value As Integer)
            mvarLastsDays = value
        End Set
    End Property
    Public Property Outcome() As String
        Get
            Outcome = mvarOUTCOME
        End Get
        Set(ByVal value As String)
            mvarOUTCOME = value
        End Set
    End Property

    Public Property Conflict() As String
        Get
            Conflict = mvarCONFLICT
        End Get
        Set(ByVal value As String)
            mvarCONFLICT = value
        End Set
    End Property

    Public Property Goal() As String
        Get
            Goal = mvarGoal
        End Get
        Set(ByVal value As String)
            mvarGoal = value
        End Set
    End Property
    Default Public Property Field(ByVal Index As Integer) As Integer
        Get
            ' The index goes straight to the array, so anything outside 0 to 5 raises
            ' IndexOutOfRangeException.
            Field = mvarField(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarField(Index) = Value
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Status = mvarSTATUS
        End Get
        Set(ByVal value As Integer)
            mvarSTATUS = value
        End Set
    End Property
    Public Property BelongsToChID() As Integer
        Get
            BelongsToChID = mvarBelongsToChID
        End Get
        Set(ByVal value As Integer)
            mvarBelongsToChID = value
        End Set
    End Property

    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property

    Public ReadOnly Property ViewPointID() As Integer
        Get
            ' Relies on ReadCharacterIDs adding the viewpoint first. When no ViewpointID was
            ' stored, the first listed character is returned instead.
            If CharIDs.Count = 0 Then
                ViewPointID = 0
            Else
                ViewPointID = CharIDs.Item(1)
            End If
        End Get
    End Property
    Public Sub MarkUpdated(ByVal UpdateTime As DateTime)
        mvarLastUpdated = UpdateTime
    End Sub
    Public ReadOnly Property Lastupdated() As DateTime
        Get
            Lastupdated = mvarLastUpdated
        End Get
    End Property

    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property

    Public Function CharIDByIndex(ByVal Index As Integer) As Integer
        ' Has no bounds check, unlike CharID, which returns -1 for an index past the end.
        CharIDByIndex = CharIDs.Item(Index)
    End Function

    Public Function LocationCount() As Integer
        LocationCount = LocIDs.Count
    End Function

    Public Function LocationID(ByVal Index As Integer) As Integer
        ' The index is 1-based, and an index past the last location gives -1 rather than an error.
        If Index <= LocIDs.Count Then
            LocationID = LocIDs.Item(Index)
        Else
            LocationID = -1
        End If
    End Function

    Public Function ItemID(ByVal Index As Integer) As Integer
        If Index <= ItemIDs.Count Then
            ItemID = ItemIDs.Item(Index)
        Else
            ItemID = -1
        End If
    End Function

    Public Function CharID(ByVal Index As Integer) As Integer
        If Index <= CharIDs.Count Then
            CharID = CharIDs.Item(Index)
        Else
            CharID = -1
        End If
    End Function

    Public Function LocationIDByIndex(ByVal Index As Integer) As Integer
        LocationIDByIndex = LocationID(Index)
    End Function

    Public ReadOnly Property CharCount() As Integer
        Get
            CharCount = CharIDs.Count
        End Get
    End Property
    Public ReadOnly Property ItemCount() As Integer
        Get
            ItemCount = ItemIDs.Count
        End Get
    End Property
    Public Function ItemIDByIndex(ByVal Index As Integer) As Integer
        ItemIDByIndex = ItemID(Index)
    End Function

    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get

        Set(ByVal Value As String)
            mvarDesc = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Notes = mvarNotes
        End Get
        Set(ByVal value As String)
            mvarNotes = value
        End Set
    End Property

    Public Property TextRTF() As String
        Get
            TextRTF = mvarTextRTF
        End Get
        Set(ByVal value As String)
            ' Only a real change updates the text and raises the recount and save flags, so
            ' assigning the same text leaves RTFNeedsSaving alone.
            If Not mvarTextRTF = value Then
                mvarTextRTF = value
                UpdateCount = True
                LastChangedRTF = Date.Now
                RTFNeedsSaving = True
            End If
        End Set
    End Property
    Public Function ImportYW3(ByVal ProjectPath As String, ByVal IniFilename As String) As Boolean
        Try
            ' FileOnly drops any folder part of the name, so the settings file is always looked up
            ' directly in ProjectPath\Data.
            Dim fName As String = cFile.FileOnly(IniFilename)
            Dim FullFN As String = Path.Combine(Path.Combine(ProjectPath, "Data"), fName)
            Dim sData As New clsSettings
            sData.LoadSettings(FullFN)

            mvarTITLE = sData.sGet("Title", "Unnamed Scene")
            mvarID = CInt(sData.sGet("ID", 0))
            mvarRTFFile = sData.sGet("RTFFile", "")

            ' Must follow the read of RTFFile, which it uses to find the file. Its result is
            ' ignored, so a missing RTF leaves TextRTF empty and the import carries on.
            ImportYW3RTF(ProjectPath)

            ' The description is stored HTML-encoded, so it is decoded on load.
            mvarDesc = cHTML.HtmlDecode(sData.sGet("Desc", ""))

            mvarUnused = sData.sGet("Unused", False)
            mvarBelongsToChID = CInt(sData.sGet("BelongsToChapter", 0))

            mvarOUTCOME = sData.sGet("Outcome", "")
            mvarCONFLICT = sData.sGet("Conflict", "")
            mvarGoal = sData.sGet("Goal", "")

            mvarLastsDays = CInt(sData.sGet("Lastsdays", 0))
            mvarLastsHours = CInt(sData.sGet("LastsHours", 0))
            mvarLastsMinutes = CInt(sData.sGet("LastsMinutes", 0))
            mvarMinute = CInt(sData.sGet("Minute", 0))
            mvarHour = CInt(sData.sGet("Hour", 0))
            mvarDay = CInt(sData.sGet("Day", 0))

            Dim i As Integer
            ' Keys Field1 to Field4 each default to 1 when absent.
            For i = 1 To MAX_FIELD_COUNT
                mvarField(i) = CInt(sData.sGet("Field" & i, 1))
            Next
            mvarREACTIONSCENE = sData.sGet("ReactionScene", False)
            mvarSUBPLOT = sData.sGet("SubPlot", False)
            ' Status is read with RetrieveWithDefault instead of sGet, but with the same default
            ' of 1.
            mvarSTATUS = CInt(sData.RetrieveWithDefault("Status", 1))

            mvarLetterCount = CInt(sData.sGet("LetterCount", 0))
            mvarWordCount = CInt(sData.sGet("WordCount", 0))
            ' A stored count of 0 is treated as never counted, so a recount is requested.
            If mvarWordCount = 0 Then
                UpdateCount = True
            Else
                UpdateCount = False
            End If

            ReadCharacterIDs(sData)
            ReadLocationIDs(sData)
            ReadItemIDs(sData)

            ' Must run after Desc is read, because it loads the old description file only when
            ' Desc is still empty.
            LoadBackwardCompatData(ProjectPath, sData)

            Return True
        Catch ex As Exception
            ' The error is logged and rethrown wrapped. clsYW3Scenes.ImportYW3 catches it there,
            ' so one bad scene ends the whole scene import.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Throw New Exception("Error importing yW3", ex)
        End Try

    End Function
    ''' <summary>
    ''' Resets only the ID lists and the text and change state. Title, ID, times and fields keep
    ''' their values until ImportYW3 overwrites them.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW3Iface.Clear
        Try
            mvarLocked = False

            CharIDs.Clear()
            LocIDs.Clear()
            ItemIDs.Clear()

            mvarTextRTF = ""
            mvarRTFFile = ""
            RTFNeedsSaving = False
            mvarBodyText = ""
            UpdateCount = True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub ReadCharacterIDs(ByVal sData As clsSettings)
        Try
            CharIDs.Clear()
            'First read Viewpoint - viewpoint is always the first character
            Dim chId As Integer

            ' The viewpoint goes in first so that it stays entry 1 for ViewPointID. A value of 0
            ' means none.
            chId = CInt(sData.sGet("ViewpointID", 0))
            If chId > 0 Then CharIDs.Add(chId, chId.ToString, Nothing, Nothing)
            Dim idx As Integer

            For idx = 1 To sData.SetCount("Characters")
                ' the file may be malformed and cause an error
                chId = CInt(sData.sGet("Characters" & "_" & idx, 0))
                If chId > 0 Then
                    If CharIDs.Count = 0 Then
                        CharIDs.Add(chId, chId.ToString, Nothing, Nothing)
                    Else
                        ' Skips a listed character equal to the viewpoint, so the viewpoint is not
                        ' stored twice. Other repeats are not filtered here.
                        If Not chId = CharIDs.Item(1) Then
                            CharIDs.Add(chId, chId.ToString, Nothing, Nothing)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Rethrown so that ImportYW3's handler logs it and wraps it.
            Throw ex
        End Try
    End Sub

    Private Sub ReadLocationIDs(ByVal sData As clsSettings)
        LocIDs.Clear()
        Dim idx As Integer, locId As Integer

        ' SetCount gives the number of Locations_n keys. Zero or negative IDs are skipped, the
        ' same as for items below.
        For idx = 1 To sData.SetCount("Locations")
            locId = CInt(sData.sGet("Locations" & "_" & idx, 0))
            If locId > 0 Then
                LocIDs.Add(locId, locId.ToString, Nothing, Nothing)
            End If
        Next
    End Sub

    Private Sub ReadItemIDs(ByVal sData As clsSettings)
        ItemIDs.Clear()
        Dim idx As Integer, itemId As Integer

        For idx = 1 To sData.SetCount("Items")
            itemId = CInt(sData.sGet("Items" & "_" & idx, 0))
            If itemId > 0 Then
                ItemIDs.Add(itemId, itemId.ToString, Nothing, Nothing)
            End If
        Next
    End Sub
#Region "Backward Compatible Code"
    '============= IMPORTED V3.0 COMPATIBILITY CODE ===============
    'The following procedures are still present for backward
    'compatibility with v3.0
    '=============================================================

    Private Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Try
            ' An old DescFile entry, if any, is checked and loaded here.
            If cData.sGet("DescFile", "") <> "" Then
                Dim filename As String
                Dim DescFn As String = cData.sGet("DescFile", "")

                If DescFn <> "" Then
                    Dim DataFolder As String = Path.Combine(ProjectPath, "Data")
                    filename = Path.Combine(DataFolder, DescFn)
                    ' A name such as "..\x.txt" resolves outside Data, so the scene is logged and
                    ' the file is neither read nor erased.
                    If Not IsInsideFolder(DataFolder, filename) Then
                        cLog.AddAction("Description file outside project data folder in scene " & Title)
                        Exit Sub
                    End If
                    'if new txt field is blank but a file exists, try to import it
                    If mvarDesc = "" Then cFile.LoadTextFile(filename, mvarDesc, False)
                    'delete empty files which are a result of a bug in v3.0
                    If cFile.Filesize(filename) = 0 Then
                        ' Zero-length description files are removed after the load attempt.
                        cFile.EraseFile(filename)
                    End If

                End If
            End If
        Catch ex As Exception
            ' Errors are logged only, so a failure here does not stop the scene import.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Function ImportYW3RTF(ByVal Projectpath As String) As Boolean
        ' A scene with no RTF name is logged and reports False. ImportYW3 still continues.
        If mvarRTFFile = "" Then    'yWriter V2 projects will not have RTFFile
            cLog.AddAction("No RTF filename in scene " & Title)
            Return False
        End If
        Dim RTFFolder As String = RTFPathV3(Projectpath)
        Dim RTFName As String = Path.Combine(RTFFolder, mvarRTFFile)
        ' AndAlso ensures the file is loaded only when it resolves inside the RTF folder. Success
        ' stamps LastChangedRTF.
        If IsInsideFolder(RTFFolder, RTFName) AndAlso cFile.LoadTextFile(RTFName, mvarTextRTF, False) Then
            LastChangedRTF = Date.Now
            Return True
        Else
            cLog.AddAction("Could not find or load " & Path.Combine(RTFPathV3(Projectpath), mvarRTFFile))
            Return False
        End If
    End Function
    Public Function RTFPathV3(ByVal ProjectPath As String) As String
        RTFPathV3 = Path.Combine(ProjectPath, "RTF")
    End Function

    ''' <summary>
    ''' Used by ImportYW3RTF and LoadBackwardCompatData. Any path that GetFullPath rejects counts as
    ''' outside the folder.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal BaseFolder As String, ByVal FileName As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(BaseFolder)
            ' The trailing separator keeps a sibling folder from matching on a shared prefix. With
            ' root "C:\P\Data\", the path "C:\P\Data2\x.txt" fails, while "C:\P\Data\x.txt"
            ' passes.
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                root = root & Path.DirectorySeparatorChar.ToString
            End If
            Dim full As String = Path.GetFullPath(FileName)
            ' The comparison ignores case, so "c:\p\data\x" matches a root of "C:\P\Data\".
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
