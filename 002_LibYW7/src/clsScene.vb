' Models one scene of a writing project: its content markup, planning text, timing, cast lists,
' export flags and cached word and letter counts, built on clsBase and its field store. Content
' changes go through Markup, whose setter stamps a strictly rising change time and raises flags.
' PlainText, Wordcount and SaveRTFV5 check those flags and redo their work only when needed.
' DataAsXML writes the scene as a SCENE element, and CreateFromXML clears the scene and reads it
' back through UpdateFromXML. For project version 5 the content lives in a separate RTF file
' handled by GenerateRTFFilename, SaveRTFV5 and LoadRTFV5 instead of inside the XML. Character,
' location and item lists are 1-based collections keyed by the ID as a string, and the first
' character is read as the viewpoint.
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.XMLClasses

Public Class clsScene
    Inherits clsBase

    ''' <summary>
    ''' Tag pair matching the outer element that DataAsXML writes around each scene.
    ''' </summary>
    Public Const OpenTag As String = "<SCENE>"
    Public Const CloseTag As String = "</SCENE>"
    ''' <summary>
    ''' Text helper used for word counting and for trimming the plain-text cache.
    ''' </summary>
    Private cText As clsText = New clsText()
    ''' <summary>
    ''' Scene content in the internal markup format; it is converted on demand to plain text, HTML
    ''' and RTF through cRTF, and for project version 5 it is mirrored to a separate RTF file.
    ''' </summary>
    Private strMarkup As String = ""
    Public Property TempRTFFile As String = ""
    Public AddedToProject As Boolean
    ''' <summary>
    ''' Dirty flag for mvarWordCount and mvarLetterCount; set when content changes or a recount is
    ''' forced, and cleared by the Wordcount and Lettercount getters after DoCount runs.
    ''' </summary>
    Private UpdateCount As Boolean
    ''' <summary>
    ''' Cached plain-text form of strMarkup, valid while LastConvertedToPlain equals
    ''' LastChangedContent.
    ''' </summary>
    Private mvarPlainText As String = ""
    ''' <summary>
    ''' Set when the markup differs from the version 5 RTF file on disk; SaveRTFV5 writes only when
    ''' this is set or no file name has been assigned.
    ''' </summary>
    Private RTFNeedsSaving As Boolean
    ''' <summary>
    ''' File name only, not a path; RTFFilePathV5 resolves it against the folder from RTFPathV5.
    ''' </summary>
    Private mvarRTFFile As String = ""
    ''' <summary>
    ''' Copy of the change stamp taken at the last plain-text conversion.
    ''' </summary>
    Private LastConvertedToPlain As Date
    Private NeedsSaving As Boolean
    ''' <summary>
    ''' Set through MarkUpdated; LoadRTFV5 fills it with the RTF file's modification time.
    ''' </summary>
    Private mvarLastUpdated As Date
    ''' <summary>
    ''' Change stamp compared with LastConvertedToPlain; MarkContentChanged keeps it strictly
    ''' increasing.
    ''' </summary>
    Private LastChangedContent As Date
    Private mvarEditingExternal As Boolean
    Private mvarBelongsToChID As Integer
    ''' <summary>
    ''' Per-format export switches; DataAsXML writes each one only when True and CreateFromXML reads
    ''' them back.
    ''' </summary>
    Public ExportWhen As clsExportWhen = New clsExportWhen()
    ''' <summary>
    ''' Declared with upper bound 5, so indices 0 through 5 exist; serialisation uses the indices
    ''' from 1 and stores 0 as 1.
    ''' </summary>
    Private mvarField(5) As Integer
    Private mvarReactionScene As Boolean
    Private mvarSubplot As Boolean
    ''' <summary>
    ''' Starts at 1, and Status is written to XML on every save, even when unchanged.
    ''' </summary>
    Private mvarStatus As Integer = 1
    Private mvarWordCount As Integer
    Private mvarLetterCount As Integer
    Private mvarLocked As Boolean
    ''' <summary>
    ''' When True, DataAsXML writes SpecificDateTime and UpdateFromXML reads it; when False the date
    ''' is neither written nor reloaded.
    ''' </summary>
    Public SpecificDateMode As Boolean
    Public SpecificDateTime As Date
    Private mvarConflict As String = ""
    Private mvarGoal As String = ""
    Private mvarOutcome As String = ""
    ''' <summary>
    ''' Start offset of the scene: Minute, Hour and Day feed StartDate, and each is written only
    ''' when non-zero.
    ''' </summary>
    Private mvarMinute As Integer
    Private mvarHour As Integer
    Private mvarDay As Integer
    ''' <summary>
    ''' Duration parts, each written to XML only when non-zero.
    ''' </summary>
    Private mvarLastsMinutes As Integer
    Private mvarLastsHours As Integer
    Private mvarLastsDays As Integer
    ''' <summary>
    ''' Character IDs in order, keyed by the ID as a string; entry 1 is the viewpoint character.
    ''' </summary>
    Private mvarCharIDs As New clsCollection(Of Integer)()
    Private mvarLocIDs As New clsCollection(Of Integer)()
    Private mvarItemIDs As New clsCollection(Of Integer)()
    Public Const ObjectName As String = "Scene"
    ''' <summary>
    ''' Persisted under the element name AppendToPrev, and written only when True.
    ''' </summary>
    Private _AppendToPrevious As Boolean
    Public Property AppendToPrevious As Boolean
        Get
            Return _AppendToPrevious
        End Get
        Set(value As Boolean)
            _AppendToPrevious = value
        End Set
    End Property
    Private _ExportCondSpecific As Boolean
    Public Property ExportCondSpecific As Boolean
        Get
            Return _ExportCondSpecific
        End Get
        Set(value As Boolean)
            _ExportCondSpecific = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment, even of identical text, stamps a new change time, flags the RTF file for
    ''' saving and marks the counts stale. PlainText, Wordcount and SaveRTFV5 then redo their work
    ''' on next use.
    ''' </summary>
    Public Property Markup() As String
        Get
            Return strMarkup
        End Get
        Set(ByVal Value As String)
            strMarkup = Value
            MarkContentChanged()
            RTFNeedsSaving = True
            UpdateCount = True
        End Set
    End Property
    ''' <summary>
    ''' Renders the current markup to HTML through cRTF, passing True as its second argument;
    ''' nothing is cached.
    ''' </summary>
    Public Function ContentAsHTMLExport() As String
        Return cRTF.MarkupToHTMLExport(strMarkup, True)
    End Function
    ''' <summary>
    ''' The scene kind is stored in the base field SceneType: 1 is a note, 2 a to-do and 0 a normal
    ''' scene. Any other value makes IsNote, IsTodo and IsNormal all False.
    ''' </summary>
    Public ReadOnly Property IsNote As Boolean
        Get
            If cFields.Int("SceneType") = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property IsTodo As Boolean
        Get
            If cFields.Int("SceneType") = 2 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property IsNormal As Boolean
        Get
            If cFields.Int("SceneType") = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property RegularScene As Boolean
        Get
            Return IsNormal
        End Get
    End Property

    ''' <summary>
    ''' The getter reports Unused only for a normal scene that carries the Unused flag, so a note or
    ''' to-do is still reported as its own kind even though those kinds also set Unused.
    ''' </summary>
    Public Property Type As ChapterOrSceneType
        Get
            Dim lngReturn As ChapterOrSceneType = cFields.Int("SceneType")
            If Unused And lngReturn = ChapterOrSceneType.Normal Then
                Return ChapterOrSceneType.Unused
            End If
            Return lngReturn
        End Get
        Set(value As ChapterOrSceneType)
            ' Unused is not stored as a SceneType value; it is kept as SceneType 0 plus the Unused
            ' flag. For other values, 0 clears Unused and anything else sets it, so setting a note
            ' (SceneType 1) also marks the scene unused.
            If value = ChapterOrSceneType.Unused Then
                cFields.Int("SceneType") = 0
                Unused = True
            Else
                If value = 0 Then
                    Unused = False
                Else
                    Unused = True
                End If
                cFields.Int("SceneType") = value
            End If
        End Set
    End Property

    Public Property ReactionScene As Boolean
        Get
            Return mvarReactionScene
        End Get
        Set(ByVal Value As Boolean)
            mvarReactionScene = Value
        End Set
    End Property
    Public Property SubPlot As Boolean
        Get
            Return mvarSubplot
        End Get
        Set(ByVal Value As Boolean)
            mvarSubplot = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by Lock and MarkExternalEditing; cleared by Unlock, MarkNotExternalEditing and Clear.
    ''' </summary>
    Public ReadOnly Property Locked As Boolean
        Get
            Return mvarLocked
        End Get
    End Property
    Public ReadOnly Property EditingExternal As Boolean
        Get
            Return mvarEditingExternal
        End Get
    End Property
    Public ReadOnly Property CharIDs() As clsCollection(Of Integer)
        Get
            Return mvarCharIDs
        End Get
    End Property
    Public ReadOnly Property ItemIDs() As clsCollection(Of Integer)
        Get
            Return mvarItemIDs
        End Get
    End Property
    Public ReadOnly Property LocIDs() As clsCollection(Of Integer)
        Get
            Return mvarLocIDs
        End Get
    End Property

    ''' <summary>
    ''' External editing always locks the scene, and ending it unlocks the scene even if Lock had
    ''' been called separately beforehand.
    ''' </summary>
    Public Sub MarkExternalEditing()
        mvarEditingExternal = True
        mvarLocked = True
    End Sub
    Public Sub MarkNotExternalEditing()
        mvarEditingExternal = False
        mvarLocked = False
    End Sub
    ''' <summary>
    ''' Builds a relative time from Date.MinValue. For example, Day 2, Hour 3 and Minute 15 give two
    ''' days, three hours and fifteen minutes after Date.MinValue. A total below zero would fall
    ''' before Date.MinValue and throw ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property StartDate() As Date
        Get
            Return Date.MinValue.AddDays(Day).AddHours(Hour).AddMinutes(Minute)
        End Get
    End Property
    ''' <summary>
    ''' These wrappers read and write the ExportWhen object directly, so they share state with
    ''' DataAsXML and CreateFromXML.
    ''' </summary>
    Public Property ExportWhenRTF As Boolean
        Get
            Return ExportWhen.WhenRTF
        End Get
        Set(value As Boolean)
            ExportWhen.WhenRTF = value
        End Set
    End Property
    Public Property ExportWhenRTFChapters As Boolean
        Get
            Return ExportWhen.WhenRTFChapters
        End Get
        Set(value As Boolean)
            ExportWhen.WhenRTFChapters = value
        End Set
    End Property
    Public Property ExportWhenHTML As Boolean
        Get
            Return ExportWhen.WhenHTML
        End Get
        Set(value As Boolean)
            ExportWhen.WhenHTML = value
        End Set
    End Property
    Public Property ExportWhenText As Boolean
        Get
            Return ExportWhen.WhenText
        End Get
        Set(value As Boolean)
            ExportWhen.WhenText = value
        End Set
    End Property
    Public Property ExportWhenLaTeX As Boolean
        Get
            Return ExportWhen.WhenLaTeX
        End Get
        Set(value As Boolean)
            ExportWhen.WhenLaTeX = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in the base field store rather than in a local field, as are the active exporter tags
    ''' below.
    ''' </summary>
    Public Property UseExporterTags As Boolean
        Get
            Return cFields.Bool("UseExporterTags")
        End Get
        Set(value As Boolean)
            cFields.Bool("UseExporterTags") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the collection held by cFields under ActiveExporterTags; the add and clear methods
    ''' below change it through cFields.
    ''' </summary>
    Public ReadOnly Property ActiveExporterTags() As clsCollection(Of String)
        Get
            Return cFields.Collection("ActiveExporterTags")
        End Get
    End Property

    Public Sub AddToActiveExporterTags(Tag As String)
        cFields.AddToCollection("ActiveExporterTags", Tag)
    End Sub
    Public Sub ClearActiveExporterTags()
        cFields.EraseAllFromCollection("ActiveExporterTags")
    End Sub
    Public Property Outcome() As String
        Get
            Return mvarOutcome
        End Get
        Set(ByVal Value As String)
            mvarOutcome = Value
        End Set
    End Property
    Public Property Conflict() As String
        Get
            Return mvarConflict
        End Get
        Set(ByVal Value As String)
            mvarConflict = Value
        End Set
    End Property
    Public Property Goal() As String
        Get
            Return mvarGoal
        End Get
        Set(ByVal Value As String)
            mvarGoal = Value
        End Set
    End Property
    ''' <summary>
    ''' Default indexer into mvarField; an index outside 0 to 5 throws IndexOutOfRangeException. A
    ''' value of 0 set here becomes 1 the next time DataAsXML runs.
    ''' </summary>
    Default Public Property Field(ByVal Index As Integer) As Integer
        Get
            Return mvarField(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarField(Index) = Value
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Return mvarStatus
        End Get
        Set(ByVal Value As Integer)
            mvarStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' ID of the owning chapter, written to XML on every save, even when 0.
    ''' </summary>
    Public Property BelongsToChID() As Integer
        Get
            Return mvarBelongsToChID
        End Get
        Set(ByVal Value As Integer)
            mvarBelongsToChID = Value
        End Set
    End Property
    Public Property Minute() As Integer
        Get
            Return mvarMinute
        End Get
        Set(ByVal Value As Integer)
            mvarMinute = Value
        End Set
    End Property
    Public Property Hour() As Integer
        Get
            Return mvarHour
        End Get
        Set(ByVal Value As Integer)
            mvarHour = Value
        End Set
    End Property
    Public Property Day() As Integer
        Get
            Return mvarDay
        End Get
        Set(ByVal Value As Integer)
            mvarDay = Value
        End Set
    End Property
    Public Property LastsMinutes() As Integer
        Get
            Return mvarLastsMinutes
        End Get
        Set(ByVal Value As Integer)
            mvarLastsMinutes = Value
        End Set
    End Property
    Public Property LastsHours() As Integer
        Get
            Return mvarLastsHours
        End Get
        Set(ByVal Value As Integer)
            mvarLastsHours = Value
        End Set
    End Property
    Public Property LastsDays() As Integer
        Get
            Return mvarLastsDays
        End Get
        Set(ByVal Value As Integer)
            mvarLastsDays = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazy count that recomputes only when UpdateCount is set. The changed event is raised only in
    ''' that case, so listeners are notified after a recount rather than on every read.
    ''' </summary>
    Public ReadOnly Property Wordcount As Integer
        Get
            If UpdateCount Then
                DoCount()
                UpdateCount = False
                TriggerChangedEvent()
            End If
            Return mvarWordCount
        End Get
    End Property
    ''' <summary>
    ''' Sets both the word count and the letter count to the same number. UpdateCount is left as it
    ''' is, so if a recount is pending, the next Wordcount or Lettercount read replaces this value.
    ''' LoadRTFV5 passes 0 here when a file is missing.
    ''' </summary>
    Public Sub OverrideWordcount(ByVal NewCount As Integer)
        mvarWordCount = NewCount
        mvarLetterCount = NewCount
    End Sub
    ''' <summary>
    ''' Same lazy recount as Wordcount, but the changed event is not raised.
    ''' </summary>
    Public Function Lettercount() As Integer
        If UpdateCount Then
            DoCount()
            UpdateCount = False
        End If
        Return mvarLetterCount
    End Function
    Public Function CharCount() As Integer
        Return mvarCharIDs.Count()
    End Function
    ''' <summary>
    ''' The viewpoint is the first entry of the character list; 0 means no characters are attached.
    ''' </summary>
    Public Function ViewPointID() As Integer
        If mvarCharIDs.Count() = 0 Then Return 0
        Return mvarCharIDs(1)
    End Function
    Public Sub MarkUpdated(ByVal UpdateTime As Date)
        mvarLastUpdated = UpdateTime
    End Sub
    Public Function Lastupdated() As Date
        Return mvarLastUpdated
    End Function
    ''' <summary>
    ''' Any failure in the lookup, such as an index past the end, yields -1 instead of an exception.
    ''' </summary>
    Public Function CharIDByIndex(ByVal Index As Integer) As Integer
        Try
            Return mvarCharIDs.Item(Index)
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Public Function LocationCount() As Integer
        Return mvarLocIDs.Count()
    End Function
    ''' <summary>
    ''' Only the upper bound is compared with Count, and -1 is returned for indexes above it. ItemID
    ''' and CharID follow the same pattern.
    ''' </summary>
    Public Function LocationID(ByVal Index As Integer) As Integer
        If Index <= mvarLocIDs.Count() Then
            Return mvarLocIDs(Index)
        Else
            Return -1
        End If
    End Function
    Public ReadOnly Property ItemID(ByVal Index As Integer) As Integer
        Get
            If Index <= mvarItemIDs.Count() Then
                Return mvarItemIDs.Item(Index)
            Else
                Return -1
            End If
        End Get
    End Property

    Public ReadOnly Property CharID(ByVal Index As Integer) As Integer
        Get
            If Index <= mvarCharIDs.Count() Then
                Return mvarCharIDs.Item(Index)
            Else
                Return -1
            End If
        End Get
    End Property

    Public ReadOnly Property LocationIDByIndex(ByVal Index As Integer) As Integer
        Get
            Return LocationID(Index)
        End Get
    End Property
    Public ReadOnly Property ItemCount() As Integer
        Get
            Return mvarItemIDs.Count()
        End Get
    End Property

    Public ReadOnly Property ItemIDByIndex(ByVal Index As Integer) As Integer
        Get
            Return ItemID(Index)
        End Get
    End Property
    ''' <summary>
    ''' Sets the dirty flag before reading Wordcount, so a recount and the changed event happen on
    ''' every call.
    ''' </summary>
    Public Function ForceWordcount() As Integer
        UpdateCount = True
        Return Wordcount
    End Function
    ''' <summary>
    ''' Stamps the change time, but never with a value equal to or earlier than the previous stamp.
    ''' If Date.Now has not moved on, for example with two Markup sets within one clock tick, the
    ''' stamp becomes the previous one plus one tick. ConvertToPlainIfNeeded therefore still sees a
    ''' difference.
    ''' </summary>
    Private Sub MarkContentChanged()
        Dim dtNow As Date = Date.Now()
        If dtNow <= LastChangedContent Then dtNow = LastChangedContent.AddTicks(1)
        LastChangedContent = dtNow
    End Sub
    ''' <summary>
    ''' Converts only when the change stamp differs from the stamp of the last conversion, then
    ''' copies the stamp so later calls reuse mvarPlainText. The test is for inequality, so any new
    ''' stamp triggers a conversion.
    ''' </summary>
    Private Sub ConvertToPlainIfNeeded()
        If LastChangedContent <> LastConvertedToPlain Then
            mvarPlainText = cRTF.StripMarkupFormatting(strMarkup)
            ' The stripped text goes through cText.EatFromEnd with vbLf before it is cached, so
            ' DoCount and PlainText see the same text.
            mvarPlainText = cText.EatFromEnd(mvarPlainText, vbLf)
            LastConvertedToPlain = LastChangedContent
        End If
    End Sub
    ''' <summary>
    ''' Returns the cached plain text, converting first only if the content has changed since the
    ''' last conversion.
    ''' </summary>
    Public Function PlainText() As String
        ConvertToPlainIfNeeded()
        Return mvarPlainText
    End Function
    ''' <summary>
    ''' Removal uses the ID as a string key, the form in which every Add in this class stores it.
    ''' </summary>
    Public Sub RemoveCharByID(ByVal ID As Integer)
        If mvarCharIDs.Contains(ID) Then
            mvarCharIDs.Remove(CStr(ID))
        End If
    End Sub
    ''' <summary>
    ''' Skipped when the ID is already present, so this method lists a character at most once; the
    ''' location and item adders below do the same.
    ''' </summary>
    Public Sub AddCharByID(ByVal ID As Integer)
        If Not mvarCharIDs.Contains(ID) Then
            mvarCharIDs.Add(ID, CStr(ID), Nothing, Nothing)
        End If
    End Sub
    Public Sub AddLocationByID(ByVal ID As Integer)
        If Not mvarLocIDs.Contains(ID.ToString()) Then
            mvarLocIDs.Add(ID, ID.ToString, Nothing, Nothing)
        End If
    End Sub
    Public Sub RemoveLocationByID(ByVal ID As Integer)
        If mvarLocIDs.Contains(CStr(ID)) Then
            mvarLocIDs.Remove(CStr(ID))
        End If
    End Sub
    Public Sub AddItemByID(ByVal ID As Integer)
        If Not mvarItemIDs.Contains(CStr(ID)) Then
            mvarItemIDs.Add(ID, CStr(ID), Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' An absent ID is only logged and not treated as an error.
    ''' </summary>
    Public Sub RemoveItemByID(ByVal ID As Integer)
        If mvarItemIDs.Contains(CStr(ID)) Then
            mvarItemIDs.Remove(CStr(ID))
        Else
            cLog.AddAction("Tried to remove item ID " & ID & " but it's not in the project.")
        End If
    End Sub
    ''' <summary>
    ''' Shadows the base Clear: resets the base data, then the lists, the lock and the RTF state.
    ''' MarkContentChanged runs after the plain-text cache is emptied, so the next PlainText call
    ''' converts strMarkup again. UpdateCount is set so the counts are recomputed on the next read.
    ''' CreateFromXML relies on this to start from empty lists.
    ''' </summary>
    Public Shadows Sub Clear()
        MyBase.BaseClear()
        mvarLocked = False
        mvarCharIDs.Clear()
        mvarLocIDs.Clear()
        mvarItemIDs.Clear()
        mvarPlainText = ""
        MarkContentChanged()
        mvarRTFFile = ""
        RTFNeedsSaving = False
        ExportWhen.Clear()
        UpdateCount = True
    End Sub
    ''' <summary>
    ''' Only forgets the name; the file on disk is not touched. CloneTo uses this so the copy gets a
    ''' new file of its own.
    ''' </summary>
    Public Sub ClearRTFFilename()
        mvarRTFFile = ""
    End Sub
    Public ReadOnly Property RTFFilename() As String
        Get
            Return mvarRTFFile
        End Get
    End Property
    Public Sub Unlock()
        mvarLocked = False
    End Sub
    Public Sub Lock()
        mvarLocked = True
    End Sub
    ''' <summary>
    ''' Moves NewViewpointID to the front while keeping the previous viewpoint in the list. It first
    ''' removes the ID from wherever it sits, then inserts it with position argument 1; for example,
    ''' [5,7,9] with 9 becomes [9,5,7]. IDs of 0 or below change nothing, and any exception is
    ''' swallowed. Unlike SetViewpointByID, it raises the save event.
    ''' </summary>
    Public Sub ChangeViewpointByID(ByVal NewViewpointID As Integer)
        Try
            If mvarCharIDs.Count() > 0 AndAlso NewViewpointID > 0 Then
                RemoveCharByID(NewViewpointID)
            End If
            If mvarCharIDs.Count() = 0 Then
                If NewViewpointID > 0 Then
                    mvarCharIDs.Add(NewViewpointID, CStr(NewViewpointID), Nothing, Nothing)
                End If
            ElseIf NewViewpointID > 0 Then
                mvarCharIDs.Add(NewViewpointID, CStr(NewViewpointID), 1, Nothing)
            End If
            TriggerSaveEvent()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the current viewpoint instead of keeping it: entry 1 is removed first, then any
    ''' other occurrence of the new ID, and then the ID is put at the front. For example, [5,7,9]
    ''' with 9: removing 5 gives [7,9], removing 9 gives [7], and the insert gives [9,7]. No save
    ''' event is raised, and exceptions are swallowed.
    ''' </summary>
    Public Sub SetViewpointByID(ByVal NewViewpointID As Integer)
        Try
            If NewViewpointID > 0 Then
                If CharCount() > 0 Then mvarCharIDs.Remove(1)
                If CharCount() > 0 Then RemoveCharByID(NewViewpointID)
                If CharCount() = 0 Then
                    If NewViewpointID > 0 Then mvarCharIDs.Add(NewViewpointID, CStr(NewViewpointID), Nothing, Nothing)
                Else
                    mvarCharIDs.Add(NewViewpointID, CStr(NewViewpointID), 1, Nothing)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The word count comes from cText.Wordcount on the cached plain text. The letter count is
    ''' simply the string length, so spaces and line breaks are counted too.
    ''' </summary>
    Public Sub DoCount()
        ConvertToPlainIfNeeded()
        mvarWordCount = cText.Wordcount(mvarPlainText, True)
        mvarLetterCount = mvarPlainText.Length
    End Sub

    ''' <summary>
    ''' Serialises the scene as a tab-indented SCENE element. Optional elements are left out when
    ''' empty, zero or False. The version matters: 6 adds a V6 marker, 5 writes an RTFFile reference
    ''' and omits the content, and any other value embeds the markup as SceneContent. Counts are
    ''' written as cached without a recount, so read Wordcount first if they may be stale. On any
    ''' exception the error is logged and an empty string is returned.
    ''' </summary>
    Public Function DataAsXML(ByVal YWProjectVer As Integer, ByVal ProjectPath As String) As String
        Dim i As Integer
        Dim strTempData As String

        Dim strReturn As String = ""
        Dim sb As New System.Text.StringBuilder()
        Try

            ' This changes the object itself, not just the output.
            If IsNote Or IsTodo Then Unused = True 'Shouldn't need this check but keep it for safety
            sb.AppendLine(vbTab & "<SCENE>")

            sb.Append(BaseDataAsXML)
            strTempData = vbTab + vbTab + cXML.EncloseInt(mvarBelongsToChID, "BelongsToChID")
            sb.AppendLine(strTempData)
            If mvarGoal.Length > 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseCData(mvarGoal, "Goal")
                sb.AppendLine(strTempData)
            End If
            If mvarConflict.Length > 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseCData(mvarConflict, "Conflict")
                sb.AppendLine(strTempData)
            End If
            If mvarOutcome.Length > 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseCData(mvarOutcome, "Outcome")
                sb.AppendLine(strTempData)
            End If
            If mvarMinute <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarMinute, "Minute")
                sb.AppendLine(strTempData)
            End If
            If mvarHour <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarHour, "Hour")
                sb.AppendLine(strTempData)
            End If
            If mvarDay <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarDay, "Day")
                sb.AppendLine(strTempData)
            End If

            If SpecificDateMode Then sb.AppendLine(vbTab + vbTab + cXML.EncloseBool(SpecificDateMode, "SpecificDateMode"))

            If YWProjectVer = 6 Then sb.AppendLine(vbTab + vbTab + cXML.EncloseBool(True, "V6"))

            If SpecificDateMode Then sb.AppendLine(vbTab + vbTab + cXML.EncloseDate(SpecificDateTime, "SpecificDateTime"))

            If mvarLastsMinutes <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarLastsMinutes, "LastsMinutes")
                sb.AppendLine(strTempData)
            End If
            If mvarLastsHours <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarLastsHours, "LastsHours")
                sb.AppendLine(strTempData)
            End If
            If mvarLastsDays <> 0 Then
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarLastsDays, "LastsDays")
                sb.AppendLine(strTempData)
            End If
            If _ExportCondSpecific Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportCondSpecific")
                sb.AppendLine(strTempData)
            End If
            If Me.ExportWhen.WhenRTF Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportWhenRTF")
                sb.AppendLine(strTempData)
            End If
            If Me.ExportWhen.WhenRTFChapters Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportWhenRTFChapters")
                sb.AppendLine(strTempData)
            End If
            If Me.ExportWhen.WhenHTML Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportWhenHTML")
                sb.AppendLine(strTempData)
            End If
            If Me.ExportWhen.WhenText Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportWhenText")
                sb.AppendLine(strTempData)
            End If
            If Me.ExportWhen.WhenLaTeX Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "ExportWhenLaTeX")
                sb.AppendLine(strTempData)
            End If
            ' For version 5, a scene without an RTF file gets a new name and is written to disk at
            ' once, so the reference written next points at an existing file. Serialising can
            ' therefore create files as a side effect.
            If YWProjectVer = 5 Then
                If mvarRTFFile.Length = 0 Then
                    mvarRTFFile = GenerateRTFFilename(ProjectPath)
                    RTFNeedsSaving = True
                    SaveRTFV5(ProjectPath)
                End If
                strTempData = vbTab + vbTab + cXML.EncloseCData(mvarRTFFile, "RTFFile")
                sb.AppendLine(strTempData)
            End If

            ' Zero fields are normalised to 1 in the object itself, not just in the output,
            ' matching the same rule in UpdateFromXML.
            For i = 1 To YW7Const.MAX_FIELD_COUNT
                If mvarField(i) = 0 Then mvarField(i) = 1
                strTempData = vbTab + vbTab + cXML.EncloseInt(mvarField(i), "Field" + CStr(i))
                sb.AppendLine(strTempData)
            Next
            If mvarReactionScene Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(mvarReactionScene, "ReactionScene")
                sb.AppendLine(strTempData)
            End If
            If mvarSubplot Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(mvarSubplot, "SubPlot")
                sb.AppendLine(strTempData)
            End If
            If _AppendToPrevious Then
                strTempData = vbTab + vbTab + cXML.EncloseBool(True, "AppendToPrev")
                sb.AppendLine(strTempData)
            End If

            ' Status, both counts and the three list elements are written on every save; an empty
            ' list gives an empty wrapper element.
            strTempData = vbTab + vbTab + cXML.EncloseInt(mvarStatus, "Status")
            sb.AppendLine(strTempData)
            strTempData = vbTab + vbTab + cXML.EncloseInt(mvarWordCount, "WordCount")
            sb.AppendLine(strTempData)
            strTempData = vbTab + vbTab + cXML.EncloseInt(mvarLetterCount, "LetterCount")
            sb.AppendLine(strTempData)

            strTempData = vbTab + vbTab + "<Characters>"
            sb.AppendLine(strTempData)
            For i = 1 To mvarCharIDs.Count()
                strTempData = vbTab & vbTab & vbTab & cXML.EncloseInt(mvarCharIDs(i), "CharID")
                sb.AppendLine(strTempData)
            Next
            strTempData = vbTab + vbTab + "</Characters>"
            sb.AppendLine(strTempData)

            strTempData = vbTab + vbTab + "<Locations>"
            sb.AppendLine(strTempData)
            For i = 1 To mvarLocIDs.Count()
                strTempData = vbTab & vbTab & vbTab & cXML.EncloseInt(mvarLocIDs.Item(i), "LocID")
                sb.AppendLine(strTempData)
            Next
            strTempData = vbTab + vbTab + "</Locations>"
            sb.AppendLine(strTempData)

            sb.AppendLine(vbTab + vbTab + "<Items>")
            For i = 1 To mvarItemIDs.Count()
                sb.Append(vbTab + vbTab + vbTab)
                sb.AppendLine(cXML.EncloseInt(mvarItemIDs.Item(i), "ItemID"))
            Next
            sb.AppendLine(vbTab + vbTab + "</Items>")

            ' Version 5 keeps the content only in the RTF file, so SceneContent is written for
            ' every other version.
            If Not YWProjectVer = 5 Then
                sb.Append(vbTab + vbTab)
                sb.AppendLine(cXML.EncloseCData(strMarkup, "SceneContent"))
            End If

            sb.AppendLine(vbTab & "</SCENE>")
            strReturn = sb.ToString()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Return strReturn
    End Function

    ''' <summary>
    ''' Clear must run first, because UpdateFromXML appends to the ID lists without emptying them.
    ''' The elements read here are ones UpdateFromXML does not read. The result is that of
    ''' UpdateFromXML; a failure in the first block is only logged.
    ''' </summary>
    Public Overloads Function CreateFromXML(ByVal XMLData As String, ByVal UsingYWVersion As Integer) As Boolean
        Clear()
        Try
            'From new XML vars
            _AppendToPrevious = cXML.ExtractBool(XMLData, "AppendToPrev")
            _ExportCondSpecific = cXML.ExtractBool(XMLData, "ExportCondSpecific")

            ExportWhen.WhenRTF = cXML.ExtractBool(XMLData, "ExportWhenRTF")
            ExportWhen.WhenRTFChapters = cXML.ExtractBool(XMLData, "ExportWhenRTFChapters")
            ExportWhen.WhenHTML = cXML.ExtractBool(XMLData, "ExportWhenHTML")
            ExportWhen.WhenText = cXML.ExtractBool(XMLData, "ExportWhenText")
            ExportWhen.WhenLaTeX = cXML.ExtractBool(XMLData, "ExportWhenLaTeX")

            'Put these in here otherwise it loads the file, so sets wordcount to -1, then everything gets re-counted. Very expensive operation over a network
            mvarWordCount = cXML.ExtractInt(XMLData, "WordCount")
            mvarLetterCount = cXML.ExtractInt(XMLData, "LetterCount")

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        CreateFromXML = UpdateFromXML(XMLData, False, False)

        If UsingYWVersion >= 6 Then
            'In YW6 or later the RTFFile should be empty, because the RTF is stored in the content element. If it's in YW5 format, we clear it
            'during create so if it's later saved as V6 it doesn't erroneously get left in as legacy data
            If mvarRTFFile.Length > 0 Then
                mvarRTFFile = ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills the scene from a SCENE element, starting with the base fields. If BaseCreateFromXML
    ''' fails, nothing else is read and False is returned. True comes back only after every step
    ''' succeeds; exceptions are logged and give False.
    ''' </summary>
    Friend Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, ByVal TriggerSaveEvent As Boolean) As Boolean
        Dim i As Integer
        Dim lngCharID As Integer
        Dim lngLocID As Integer
        Dim lngItemID As Integer
        Dim strItems(1) As String

        Dim blnReturn As Boolean = False
        Try
            If BaseCreateFromXML(XMLData) Then

                If IsNote Or IsTodo Then Unused = True 'Shouldn't need these checks, but kept just in case it somehow gets missing

                SpecificDateMode = cXML.ExtractBool(XMLData, "<SpecificDateMode>", "</SpecificDateMode>")
                If SpecificDateMode Then
                    SpecificDateTime = cXML.ExtractDate(XMLData, "<SpecificDateTime>", "</SpecificDateTime>")
                End If
                mvarBelongsToChID = cXML.ExtractInt(XMLData, "<BelongsToChID>", "</BelongsToChID>")
                mvarReactionScene = cXML.ExtractBool(XMLData, "<ReactionScene>", "</ReactionScene>")
                mvarSubplot = cXML.ExtractBool(XMLData, "<SubPlot>", "</SubPlot>")
                mvarStatus = cXML.ExtractInt(XMLData, "<Status>", "</Status>")
                mvarRTFFile = cXML.ExtractCData(XMLData, "<RTFFile>", "</RTFFile>")
                mvarMinute = cXML.ExtractInt(XMLData, "<Minute>", "</Minute>")
                mvarHour = cXML.ExtractInt(XMLData, "<Hour>", "</Hour>")
                mvarDay = cXML.ExtractInt(XMLData, "<Day>", "</Day>")
                mvarLastsMinutes = cXML.ExtractInt(XMLData, "<LastsMinutes>", "</LastsMinutes>")
                mvarLastsHours = cXML.ExtractInt(XMLData, "<LastsHours>", "</LastsHours>")
                mvarLastsDays = cXML.ExtractInt(XMLData, "<LastsDays>", "</LastsDays>")
                mvarGoal = cXML.ExtractCData(XMLData, "Goal")
                mvarConflict = cXML.ExtractCData(XMLData, "Conflict")
                mvarOutcome = cXML.ExtractCData(XMLData, "Outcome")
                ' A stored count of 0 is taken as unknown and triggers a recount on the next read;
                ' any other value is kept.
                If mvarWordCount = 0 Then
                    UpdateCount = True
                Else
                    UpdateCount = False
                End If
                ' Same 0-to-1 rule as DataAsXML, so a field read as 0 becomes 1.
                For i = 1 To YW7Const.MAX_FIELD_COUNT
                    mvarField(i) = cXML.ExtractInt(XMLData, "<Field" + CStr(i) + ">", "</Field" + CStr(i) + ">")
                    If mvarField(i) = 0 Then mvarField(i) = 1
                Next i

                ' Each list is split into pieces at its closing item tag, and only pieces that
                ' contain the opening tag are turned into IDs, in document order.
                cXML.ExtractXMLArray(XMLData, "<Characters>", "</Characters>", "</CharID>", strItems)
                For i = 0 To strItems.Length - 1
                    If Instr(1, strItems(i), "<CharID>", vbTextCompare) > 0 Then
                        lngCharID = cXML.ExtractInt(strItems(i), "<CharID>", "</CharID>")
                        mvarCharIDs.Add(lngCharID, CStr(lngCharID), Nothing, Nothing)
                    End If
                Next i

                cXML.ExtractXMLArray(XMLData, "<Locations>", "</Locations>", "</LocID>", strItems)
                For i = 0 To strItems.Length - 1
                    If Instr(1, strItems(i), "<LocID>", vbTextCompare) > 0 Then
                        lngLocID = cXML.ExtractInt(strItems(i), "<LocID>", "</LocID>")
                        mvarLocIDs.Add(lngLocID, CStr(lngLocID), Nothing, Nothing)
                    End If
                Next i

                cXML.ExtractXMLArray(XMLData, "<Items>", "</Items>", "</ItemID>", strItems)
                For i = 0 To strItems.Length - 1
                    If Instr(1, strItems(i), "<ItemID>", vbTextCompare) > 0 Then
                        lngItemID = cXML.ExtractInt(strItems(i), "<ItemID>", "</ItemID>")
                        mvarItemIDs.Add(lngItemID, CStr(lngItemID), Nothing, Nothing)
                    End If
                Next i


                ' Writes the field directly instead of through Markup, so RTFNeedsSaving and
                ' UpdateCount are not raised and the recount decision made above stands.
                ' MarkContentChanged still invalidates the plain-text cache.
                strMarkup = cXML.ExtractCData(XMLData, "SceneContent")
                MarkContentChanged()

                Return True
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

        Return blnReturn
    End Function

    Public Function ContainsCharID(ByVal ID As Integer) As Boolean
        Return mvarCharIDs.Contains(ID)
    End Function
    Public Function ContainsItemID(ByVal ID As Integer) As Boolean
        Return mvarItemIDs.Contains(ID)
    End Function
    Public Function ContainsLocID(ByVal ID As Integer) As Boolean
        Return mvarLocIDs.Contains(ID)
    End Function
    ''' <summary>
    ''' Each of these empties one list without touching the other lists or the content.
    ''' </summary>
    Public Sub RemoveAllChar()
        mvarCharIDs.Clear()
    End Sub
    Public Sub RemoveAllLoc()
        mvarLocIDs.Clear()
    End Sub
    Public Sub RemoveAllItems()
        mvarItemIDs.Clear()
    End Sub

    ''' <summary>
    ''' Copies by round-tripping through XML: DataAsXML serialises this scene, and the target
    ''' rebuilds itself with CreateFromXML. Version 5 XML carries no content, so the markup is
    ''' copied directly. The copy then gets ID 0, no RTF file name and the save flag, so a later
    ''' SaveRTFV5 on it creates its own file. For version 5, DataAsXML may first create this scene's
    ''' own RTF file.
    ''' </summary>
    Public Function CloneTo(ByVal NewScene As clsScene, ByVal ProjectVer As Integer, ByVal ProjectPath As String) As Boolean
        Dim strData As String

        Try
            strData = DataAsXML(ProjectVer, ProjectPath)
            NewScene.CreateFromXML(strData, ProjectVer)
            If ProjectVer = 5 Then NewScene.Markup = strMarkup
            NewScene.ID = 0
            NewScene.ClearRTFFilename()
            NewScene.RTFNeedsSaving = True
            Return True
        Catch ex As Exception
            CloneTo = False
            NewScene = Nothing
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function
    ''' <summary>
    ''' Picks a name of the form RTF_ plus a five-digit number plus .rtf inside RTFPathV5. The
    ''' search starts at one more than the number of .rtf files there and steps up until a free name
    ''' is found. For example, with three files it tries RTF_00004.rtf, then RTF_00005.rtf if that
    ''' exists. The name is only chosen, not created, so nothing holds it until SaveRTFV5 writes the
    ''' file.
    ''' </summary>
    Public Function GenerateRTFFilename(ByVal ProjectPath As String) As String
        Dim strTest As String
        Dim lngNum As Integer
        Dim blnExists As Boolean
        Dim RTFPath As String
        Dim cFiles As clsCollection(Of String)

        RTFPath = RTFPathV5(ProjectPath)
        cFiles = New clsCollection(Of String)()
        Dim strAttempt As String

        GenerateRTFFilename = ""
        Try
            lngNum = 0
            cFile.FillFiles(RTFPath, "*.rtf", cFiles)
            lngNum = cFiles.Count + 1
            Do
                blnExists = False
                strAttempt = "RTF_" + Format$(lngNum, "00000") + ".rtf"
                If cFile.FileExists(IO.Path.Combine(RTFPath, strAttempt)) Then
                    blnExists = True
                    lngNum = lngNum + 1
                End If
            Loop While blnExists
            GenerateRTFFilename = strAttempt
            Exit Function

        Catch gErr As Exception
            cLog.AddAction(gErr, System.Reflection.MethodBase.GetCurrentMethod())
            Try
                Do
                    lngNum = New Random(DateTime.Now.Millisecond).Next()
                    strTest = "RTF_" + Format$(lngNum, "00000") + ".rtf"
                Loop While cFile.FileExists(IO.Path.Combine(RTFPath, strTest))
                GenerateRTFFilename = strTest
                Exit Function
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Loads the version 5 RTF file into Markup. A missing file name or file is an error, and a
    ''' missing file also zeroes both counts. Every failure is logged and rethrown, so the caller
    ''' must handle it.
    ''' </summary>
    Public Function LoadRTFV5(ByVal Projectpath As String) As Boolean
        Dim strRTFFile As String

        Dim blnReturn As Boolean = False
        Dim fileRTF As String = ""
        strRTFFile = ""
        Try
            If mvarRTFFile = "" Then
                Throw New Exception("No RTF filename in scene " + Title)
            Else
                strRTFFile = RTFFilePathV5(Projectpath)
                If Not cFile.FileExists(strRTFFile) Then
                    OverrideWordcount(0)
                    cLog.AddAction("Scene file " + strRTFFile + " is missing.")
                    Throw New Exception("Scene file " + strRTFFile + " is missing. Project load cancelled")
                End If
            End If

            If cFile.ReadAsciiForced(strRTFFile, fileRTF) Then
                blnReturn = True
                Try
                    ' The rich text box pass is optional: on any error, the raw file text is used.
                    fileRTF = RTF_Handler.PassThroughRichTextBox(fileRTF)
                Catch ex As Exception
                End Try
                MarkUpdated(cFile.FileModifiedDate(strRTFFile))
                ' Assigning Markup marks the content changed, sets RTFNeedsSaving and flags a
                ' recount, so the file is rewritten on the next SaveRTFV5.
                Markup = cRTF.RTFToMarkup(fileRTF)
                ' A stored count of 0 is recounted at once; otherwise the count loaded from the
                ' project XML stays until Wordcount is next read.
                If mvarWordCount = 0 Then DoCount()
            Else
                Throw New Exception("An error occurred while trying to load " & strRTFFile)
            End If
        Catch ex As Exception
            cLog.AddAction("An error occurred while trying to load " + strRTFFile)
            Throw ex
        End Try

        Return blnReturn
    End Function
    ''' <summary>
    ''' Writes the markup as RTF only when it has changed or no file name exists yet, generating a
    ''' name if needed. A failed write of content that is empty after trimming is logged and still
    ''' counts as success. Any other failure leaves RTFNeedsSaving set and throws after logging.
    ''' </summary>
    Public Function SaveRTFV5(ByVal ProjectPath As String) As Boolean
        Dim RTFFile As String

        Dim blnReturn As Boolean = True
        ' Static local: in an instance method it persists per scene object between calls and
        ' blocks re-entry, so a nested call only logs and returns True. It is reset on every exit
        ' path. Inside this method the name hides the Locked property.
        Static Locked As Boolean
        If Locked Then
            cLog.AddAction("Already saving", System.Reflection.MethodBase.GetCurrentMethod())
        Else
            Locked = True
            Try
                If RTFNeedsSaving Or mvarRTFFile = "" Then
                    If mvarRTFFile = "" Then mvarRTFFile = GenerateRTFFilename(ProjectPath)
                    RTFFile = RTFFilePathV5(ProjectPath)
                    If cFile.WriteAsciiForced(RTFFile, cRTF.MarkupToRTF(Markup)) Then
                        RTFNeedsSaving = False
                    Else
                        cLog.AddAction("Could not save " + RTFFile)
                        If Markup.Trim() = "" Then
                            cLog.AddAction("Not a critical problem - the scene has no content")
                        Else
                            blnReturn = False
                            RTFNeedsSaving = True
                            Locked = False
                            Throw New Exception("Could not save scene file " & RTFFile)
                        End If
                    End If
                End If
                Locked = False
            Catch ex As Exception
                Locked = False
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Throw ex
            End Try
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' Combines the folder with mvarRTFFile and checks that the resolved full path stays under the
    ''' folder. A separator is appended to the base first, so a sibling such as RTF2 does not pass
    ''' for RTF. For example, with folder C:\p\RTF, the name ..\x.rtf resolves to C:\p\x.rtf, which
    ''' does not start with C:\p\RTF\, so an exception is thrown. An empty folder resolves against
    ''' the current directory. The unresolved combined path is what is returned.
    ''' </summary>
    Private Function RTFFilePathV5(ByVal ProjectPath As String) As String
        Dim strFolder As String = RTFPathV5(ProjectPath)
        Dim strCombined As String = IO.Path.Combine(strFolder, mvarRTFFile)
        Dim strBase As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(strFolder), ".", strFolder))
        If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            strBase = strBase & IO.Path.DirectorySeparatorChar
        End If
        Dim strFull As String = IO.Path.GetFullPath(strCombined)
        If Not strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New Exception("Scene file " + mvarRTFFile + " is not inside the RTF folder")
        End If
        Return strCombined
    End Function

    ''' <summary>
    ''' Counts straight double quote characters in the markup text, including any inside markup
    ''' tags, and returns True when the count is odd. For example, 3 quotes give True. Errors give
    ''' False.
    ''' </summary>
    Public Function OddNumberOfQuotes() As Boolean
        Dim cMath As New clsMath()
        Dim strQuote As String
        Dim lngNum As Integer

        Try
            strQuote = ChrW(34)
            lngNum = cText.CountStringInString(Markup, strQuote, vbTextCompare)
            Return cMath.IsOdd(lngNum)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists, by reflection, the names of public properties whose type is String, Integer or
    ''' Boolean, including inherited ones, with an empty key on each. For example, Goal, Status and
    ''' Locked are listed, while CharIDs and StartDate are not. The indexed Field property is
    ''' included as well, since its type is Integer.
    ''' </summary>
    Public Function AllProperties() As clsCollection(Of String)
        Dim cCol As New clsCollection(Of String)()

        For Each P In Me.GetType().GetProperties()
            If P.PropertyType.IsPublic Then
                If P.PropertyType.FullName.ToString() = GetType(String).FullName.ToString() Then
                    cCol.Add(P.Name, "", Nothing, Nothing)
                ElseIf P.PropertyType.FullName.ToString() = GetType(Int32).FullName.ToString() Then
                    cCol.Add(P.Name, "", Nothing, Nothing)
                ElseIf P.PropertyType.FullName.ToString() = GetType(Boolean).FullName.ToString() Then
                    cCol.Add(P.Name, "", Nothing, Nothing)
                End If
            End If
        Next

        Return cCol
    End Function

End Class
