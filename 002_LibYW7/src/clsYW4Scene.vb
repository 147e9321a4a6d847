' Holds one scene read from a YW4 project: title, timing, status fields, notes, the IDs of linked
' characters, locations and items, and the scene's RTF text. ImportYW4 first calls Clear, then
' pulls each value out of the scene's XML fragment. The RTF either comes embedded in that fragment
' or is loaded later from the project's RTF folder by ImportV4RTF or ImportYW4RTF. Changes made
' through TextRTF set UpdateCount, LastChangedRTF and RTFNeedsSaving, and the file-loading paths
' set some of these by hand. Each path built from a stored file name must pass IsInsideFolder
' before anything is read or erased. The first character ID also serves as the viewpoint
' character.
Option Strict Off
Option Explicit On

Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.Compat

Public Class clsYW4Scene
    Implements clsGenericYW4Iface
    ''' <summary>
    ''' Set to True by clsYW4Scenes.AddScene once the base collection accepts this scene.
    ''' </summary>
    Public AddedToProject As Boolean
    ''' <summary>
    ''' Set by Clear, by any real change through TextRTF, and by ImportYW4 when the stored word
    ''' count is 0.
    ''' </summary>
    Private UpdateCount As Boolean
    Private mvarBodyText As String = ""
    ''' <summary>
    ''' Stamped with Date.Now whenever the RTF is replaced through TextRTF or loaded by ImportV4RTF
    ''' or ImportYW4RTF.
    ''' </summary>
    Private LastChangedRTF As Date
    Private LastConvertedToPlain As Date
    ''' <summary>
    ''' Raised by TextRTF changes and by ImportV4RTF, and lowered only by Clear.
    ''' </summary>
    Private RTFNeedsSaving As Boolean
    Private mvarLastUpdated As Date
    Private mvarEditingScene As Boolean
    Private mvarVersion As Integer
    Private mvarUnused As Boolean
    Private mvarBelongsToChID As Integer
    Private mvarCONFLICT As String = ""
    Private mvarGoal As String = ""
    Private mvarOUTCOME As String = ""
    Private mvarMinute As Integer
    Private mvarHour As Integer
    Private mvarDay As Integer
    Private mvarLastsMinutes As Integer
    Private mvarLastsHours As Integer
    Private mvarLastsDays As Integer
    ''' <summary>
    ''' Holds indexes 0 to 5; ImportYW4 fills it from index 1, and the Field property passes its
    ''' index straight through.
    ''' </summary>
    Private mvarField(5) As Integer
    Private mvarREACTIONSCENE As Boolean
    Private mvarSUBPLOT As Boolean
    ''' <summary>
    ''' Starts at 1, but ImportYW4 overwrites it with the stored Status.
    ''' </summary>
    Private mvarSTATUS As Integer = 1
    Private mvarWordCount As Integer
    Private mvarLetterCount As Integer
    Private mvarRTFFile As String = ""
    Private mvarTextRTF As String = ""
    Private mvarDesc As String = ""
    Private mvarNotes As String = ""
    Private mvarTags As String = ""
    Private mvarLocked As Boolean
    Private mvarImageFile As String = ""
    ''' <summary>
    ''' The first entry is the viewpoint character (see ViewPointID and ReadCharacterIDs); each ID
    ''' is added with its own text as the key.
    ''' </summary>
    Private CharIDs As New clsCollection(Of Integer)
    Private LocIDs As New clsCollection(Of Integer)
    Private ItemIDs As New clsCollection(Of Integer)
    Private mvarTITLE As String
    Private mvarID As Integer

    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Integer)
            mvarID = Value
        End Set
    End Property

    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal Value As String)
            mvarTITLE = Value
        End Set
    End Property

    Public Function HasNote() As Boolean
        If mvarNotes.Trim() = "" Then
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
        Set(ByVal Value As Boolean)
            mvarUnused = Value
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
            ' Counts forward from Date.MinValue, so Day=2, Hour=3, Minute=15 gives a Date two
            ' days, three hours and fifteen minutes past MinValue; the result is an offset rather
            ' than a calendar day, and a total that lands before MinValue throws
            ' ArgumentOutOfRangeException.
            StartDate = Date.MinValue.AddDays(Day).AddHours(Hour).AddMinutes(Minute)
        End Get
    End Property

    Public Property Minute() As Integer
        Get
            Minute = mvarMinute
        End Get
        Set(ByVal Value As Integer)
            mvarMinute = Value
        End Set
    End Property

    Public Property Hour() As Integer
        Get
            Hour = mvarHour
        End Get
        Set(ByVal Value As Integer)
            mvarHour = Value
        End Set
    End Property

    Public Property Day() As Integer
        Get
            Day = mvarDay
        End Get
        Set(ByVal Value As Integer)
            mvarDay = Value
        End Set
    End Property

    Public Property LastsMinutes() As Integer
        Get
            LastsMinutes = mvarLastsMinutes
        End Get
        Set(ByVal Value As Integer)
            mvarLastsMinutes = Value
        End Set
    End Property

    Public Property LastsHours() As Integer
        Get
            LastsHours = mvarLastsHours
        End Get
        Set(ByVal Value As Integer)
            mvarLastsHours = Value
        End Set
    End Property

    Public Property LastsDays() As Integer
        Get
            LastsDays = mvarLastsDays
        End Get
        Set(ByVal Value As Integer)
            mvarLastsDays = Value
        End Set
    End Property

    Public Property Outcome() As String
        Get
            Outcome = mvarOUTCOME
        End Get
        Set(ByVal Value As String)
            mvarOUTCOME = Value
        End Set
    End Property

    Public Property Conflict() As String
        Get
            Conflict = mvarCONFLICT
        End Get
        Set(ByVal Value As String)
            mvarCONFLICT = Value
        End Set
    End Property

    Public Property Goal() As String
        Get
            Goal = mvarGoal
        End Get
        Set(ByVal Value As String)
            mvarGoal = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so scene(2) reads mvarField(2); any index outside 0 to 5 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Field(ByVal Index As Integer) As Integer
        Get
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
        Set(ByVal Value As Integer)
            mvarSTATUS = Value
        End Set
    End Property

    Public Property BelongsToChID() As Integer
        Get
            BelongsToChID = mvarBelongsToChID
        End Get
        Set(ByVal Value As Integer)
            mvarBelongsToChID = Value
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
            ' An empty list yields 0, so 0 stands for no viewpoint character.
            If CharIDs.Count() = 0 Then
                ViewPointID = 0
            Else
                ViewPointID = CharIDs.Item(1)
            End If
        End Get
    End Property

    Public Sub MarkUpdated(ByVal UpdateTime As Date)
        Me.mvarLastUpdated = UpdateTime
    End Sub

    Public ReadOnly Property Lastupdated() As Date
        Get
            Return mvarLastUpdated
        End Get
    End Property

    Public Property ImageFile() As String
        Get
            Return mvarImageFile

        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property

    Public Function CharIDByIndex(ByVal Index As Integer) As Integer
        ' Unlike CharID, this passes Index straight to the collection without comparing it to the
        ' count.
        CharIDByIndex = CharIDs.Item(Index)
    End Function

    Public Function LocationCount() As Integer
        LocationCount = LocIDs.Count()
    End Function

    Public Function LocationID(ByVal Index As Integer) As Integer
        ' An Index above the count returns -1; with two locations, LocationID(3) gives -1.
        If Index <= LocIDs.Count() Then
            LocationID = LocIDs.Item(Index)
        Else
            LocationID = -1
        End If
    End Function

    Public Function ItemID(ByVal Index As Integer) As Integer
        If (Index <= ItemIDs.Count()) Then
            ItemID = ItemIDs.Item(Index)
        Else
            ItemID = -1
        End If
    End Function

    Public Function CharID(ByVal Index As Integer) As Integer
        If Index <= CharIDs.Count() Then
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
            CharCount = CharIDs.Count()
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            ItemCount = ItemIDs.Count()
        End Get
    End Property

    Public Function ItemIDByIndex(ByVal Index As Integer) As Integer
        ItemIDByIndex = ItemID(Index)
    End Function

    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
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
            ' Only a real change touches the flags, so assigning the same text again leaves
            ' UpdateCount, LastChangedRTF and RTFNeedsSaving as they were.
            If mvarTextRTF <> value Then
                mvarTextRTF = value
                UpdateCount = True
                LastChangedRTF = Date.Now
                RTFNeedsSaving = True
            End If
        End Set
    End Property

    Public Sub ImportYW4(ByVal XMLData As String)
        Try
            ' Empties the RTF, the file name and the ID lists first, so the lists below start
            ' empty and TextRTF later sees a change from empty text.
            Clear()

            Dim TempArray(1) As String
            mvarVersion = cXML.ExtractInt(XMLData, "<Ver>", "</Ver>")
            mvarID = cXML.ExtractInt(XMLData, "<ID>", "</ID>")
            mvarUnused = cXML.ExtractBool(XMLData, "<Unused>", "</Unused>")
            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarTags = cXML.ExtractString(XMLData, "<Tags>", "</Tags>")
            mvarNotes = cXML.ExtractString(XMLData, "<Notes>", "</Notes>")
            mvarOUTCOME = cXML.ExtractString(XMLData, "<Outcome>", "</Outcome>")
            mvarGoal = cXML.ExtractString(XMLData, "<Goal>", "</Goal>")
            mvarCONFLICT = cXML.ExtractString(XMLData, "<Conflict>", "</Conflict>")
            mvarRTFFile = cXML.ExtractString(XMLData, "<RTFFile>", "</RTFFile>")
            mvarBelongsToChID = cXML.ExtractInt(XMLData, "<BelongsToChID>", "</BelongsToChID>")
            mvarMinute = cXML.ExtractInt(XMLData, "<Minute>", "</Minute>")
            mvarHour = cXML.ExtractInt(XMLData, "<Hour>", "</Hour>")
            mvarDay = cXML.ExtractInt(XMLData, "<Day>", "</Day>")
            mvarLastsMinutes = cXML.ExtractInt(XMLData, "<LastsMinutes>", "</LastsMinutes>")
            mvarLastsHours = cXML.ExtractInt(XMLData, "<LastsHours>", "</LastsHours>")
            mvarLastsDays = cXML.ExtractInt(XMLData, "<LastsDays>", "</LastsDays>")
            mvarREACTIONSCENE = cXML.ExtractBool(XMLData, "<ReactionScene>", "</ReactionScene>")
            mvarSUBPLOT = cXML.ExtractBool(XMLData, "<SubPlot>", "</SubPlot>")
            mvarSTATUS = cXML.ExtractInt(XMLData, "<Status>", "</Status>")

            mvarWordCount = cXML.ExtractInt(XMLData, "<WordCount>", "</WordCount>")
            mvarLetterCount = cXML.ExtractInt(XMLData, "<LetterCount>", "</LetterCount>")
            ' A stored WordCount of 0 flags the counts for update; any other value keeps the
            ' stored WordCount and LetterCount.
            If mvarWordCount = 0 Then
                UpdateCount = True
            Else
                UpdateCount = False
            End If

            Dim Q As Integer
            ' Reads Field1 onward, and each value read as 0 is stored as 1.
            For Q = 1 To YW4Const.MAX_FIELD_COUNT
                mvarField(Q) = cXML.ExtractInt(XMLData, "<Field" & Q & ">", "</Field" & Q & ">")
                If mvarField(Q) = 0 Then
                    mvarField(Q) = 1
                End If

            Next Q

            ' The CHARACTERS block is cut at each closing CHARID tag, and only pieces that contain
            ' an opening tag are parsed; CompareMethod.Text makes the InStr test ignore case.
            cXML.ExtractXMLArray(XMLData, "<CHARACTERS>", "</CHARACTERS>", "</CHARID>", TempArray)
            Dim z As Integer
            Dim chid As Integer
            For z = 0 To TempArray.Length - 1
                If Instr(1, TempArray(z), "<CHARID>", CompatStd.CompareMethod.Text) > 0 Then
                    chid = cXML.ExtractInt(TempArray(z), "<CHARID>", "</CHARID>")
                    ' ViewPointID reads Item(1), so the order of adding here decides the viewpoint
                    ' character.
                    CharIDs.Add(chid, CStr(chid), Nothing, Nothing)
                End If
            Next

            cXML.ExtractXMLArray(XMLData, "<LOCATIONS>", "</LOCATIONS>", "</LocID>", TempArray)
            Dim locid As Integer
            For z = 0 To TempArray.Length - 1
                If Instr(1, TempArray(z), "<LocID>", CompatStd.CompareMethod.Text) > 0 Then
                    locid = cXML.ExtractInt(TempArray(z), "<LocID>", "</LocID>")
                    LocIDs.Add(locid, CStr(locid), Nothing, Nothing)
                End If
            Next

            cXML.ExtractXMLArray(XMLData, "<ITEMS>", "</ITEMS>", "</ITEMID>", TempArray)
            Dim itemid As Integer
            For z = 0 To TempArray.Length - 1
                If Instr(1, TempArray(z), "<ITEMID>", CompatStd.CompareMethod.Text) > 0 Then
                    itemid = cXML.ExtractInt(TempArray(z), "<ITEMID>", "</ITEMID>")
                    ItemIDs.Add(itemid, CStr(itemid), Nothing, Nothing)
                End If
            Next

            Dim RTFText As String
            Dim TheseBytes() As Byte

            ' Embedded RTF sits in a CDATA section inside SCENERTF and is decoded by
            ' DecodeMime64String; an empty result leaves TextRTF empty, so the RTF can come from a
            ' file instead.
            RTFText = cXML.ExtractBetweenTags(XMLData, "<SCENERTF>", "</SCENERTF>")
            If RTFText <> "" Then
                RTFText = cXML.ExtractBetweenTags(RTFText, "<![CDATA[", "]]>")
                TheseBytes = cXML.DecodeMime64String(RTFText)
                ' Goes through the property rather than the field: since Clear emptied
                ' mvarTextRTF, any non-empty result sets UpdateCount and RTFNeedsSaving, whatever
                ' the WordCount check above decided.
                TextRTF = System.Text.Encoding.ASCII.GetString(TheseBytes)
            End If

        Catch ex As Exception
            ' The error is logged and not rethrown; fields read before the failure stay set.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Loads the RTF file named by RTFFile from RTFPathV4(Projectpath) straight into mvarTextRTF,
    ''' bypassing the TextRTF setter, so the change flags are set by hand; it logs and returns False
    ''' when no name is stored, or when the file lies outside that folder or fails to load.
    ''' </summary>
    Public Function ImportV4RTF(ByVal Projectpath As String) As Boolean

        If mvarRTFFile = "" Then
            cLog.AddAction("No RTF filename in scene " & Title)
            ImportV4RTF = False
            Exit Function
        End If
        ' Path.Combine returns a rooted RTFFile unchanged and keeps any .. segments, so
        ' IsInsideFolder must pass before LoadTextFile runs; AndAlso skips the load otherwise.
        Dim RTFFullName As String = Path.Combine(RTFPathV4(Projectpath), mvarRTFFile)
        If IsInsideFolder(RTFPathV4(Projectpath), RTFFullName) AndAlso cFile.LoadTextFile(RTFFullName, mvarTextRTF, False) Then
            ImportV4RTF = True
            LastChangedRTF = Date.Now
            RTFNeedsSaving = True
        Else
            cLog.AddAction("Could not find or load " & Path.Combine(RTFPathV4(Projectpath), mvarRTFFile))
            ImportV4RTF = False
        End If

    End Function

    ''' <summary>
    ''' Resets only the lock, the RTF, the file name, the body text and the ID lists; title, ID,
    ''' timing and status keep their values until ImportYW4 overwrites them.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW4Iface.Clear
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
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds CharIDs from settings with the viewpoint first. For example, ViewpointID=7 and
    ''' Characters_1 to 3 = 3, 7, 9 give 7, 3, 9, because an entry equal to the first one is
    ''' skipped. With no positive viewpoint, the first positive Characters entry becomes the first
    ''' instead.
    ''' </summary>
    Private Sub ReadCharacterIDs(ByVal sData As clsSettings)
        Try

            Dim Q As Integer
            Dim tempid As Integer
            CharIDs.Clear()

            'bodge in first as viewpoint
            tempid = sData.sGet("ViewpointID", 0)
            If tempid > 0 Then
                CharIDs.Add(tempid, CStr(tempid), Nothing, Nothing)
            End If


            ' Values of 0 or below are skipped, and only repeats of the first entry are filtered
            ' here.
            For Q = 1 To sData.SetCount("Characters")
                tempid = sData.sGet("Characters_" & Q, 0)
                If tempid > 0 Then
                    If CharIDs.Count() = 0 Then
                        CharIDs.Add(tempid, CStr(tempid), Nothing, Nothing)
                    ElseIf tempid <> CharIDs.Item(1) Then
                        CharIDs.Add(tempid, CStr(tempid), Nothing, Nothing)
                    End If
                End If

            Next Q

        Catch ex As Exception
            ' Passes the error to the caller instead of logging it, unlike ImportYW4 and Clear.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as ReadCharacterIDs without the viewpoint step: positive Locations_N values are
    ''' added in order.
    ''' </summary>
    Private Sub ReadLocationIDs(ByVal sData As clsSettings)
        Try
            Dim Q As Integer
            Dim tempid As Integer
            LocIDs.Clear()

            For Q = 1 To sData.SetCount("Locations")
                tempid = sData.sGet("Locations_" & Q, 0)
                If tempid > 0 Then
                    LocIDs.Add(tempid, CStr(tempid), Nothing, Nothing)
                End If
            Next Q

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Positive Items_N values are added in order, after the list is emptied.
    ''' </summary>
    Private Sub ReadItemIDs(ByVal sData As clsSettings)
        Try
            Dim Q As Integer
            Dim tempid As Integer
            ItemIDs.Clear()

            For Q = 1 To sData.SetCount("Items")
                tempid = sData.sGet("Items_" & Q, 0)
                If tempid > 0 Then
                    ItemIDs.Add(tempid, CStr(tempid), Nothing, Nothing)
                End If
            Next Q

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the description from a separate file under ProjectPath\Data, named by the DescFile
    ''' setting, but only when no description is already set.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Try
            Dim TempS As String

            ' Read in old stuff
            If cData.sGet("DescFile", "") <> "" Then
                TempS = cData.sGet("DescFile", "")
                If TempS <> "" Then
                    TempS = Path.Combine(Path.Combine(ProjectPath, "Data"), TempS)
                    ' Names that resolve outside the Data folder are passed over before anything
                    ' is read or erased.
                    If IsInsideFolder(Path.Combine(ProjectPath, "Data"), TempS) Then
                        If mvarDesc = "" Then
                            cFile.LoadTextFile(TempS, mvarDesc, False)
                        End If
                        'when desc saved as seperate file it was initially created even when empty
                        If cFile.Filesize(TempS) = 0 Then
                            cFile.EraseFile(TempS)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Works like ImportV4RTF but resolves against RTFPathV3, which gives the same ProjectPath\RTF
    ''' folder, and stamps LastChangedRTF without raising RTFNeedsSaving.
    ''' </summary>
    Public Function ImportYW4RTF(ByVal Projectpath As String) As Boolean

        If mvarRTFFile = "" Then
            cLog.AddAction("No RTF filename in scene " & Title)
            ImportYW4RTF = False
            Exit Function
        End If
        Dim RTFFullName As String = Path.Combine(RTFPathV3(Projectpath), mvarRTFFile)
        If IsInsideFolder(RTFPathV3(Projectpath), RTFFullName) AndAlso cFile.LoadTextFile(RTFFullName, mvarTextRTF, False) Then
            ImportYW4RTF = True
            LastChangedRTF = Date.Now
        Else
            cLog.AddAction("Could not find or load " & Path.Combine(RTFPathV3(Projectpath), mvarRTFFile))
            ImportYW4RTF = False
        End If

    End Function

    Public Function RTFPathV3(ByVal ProjectPath As String) As String
        RTFPathV3 = Path.Combine(ProjectPath, "RTF")
    End Function

    ''' <summary>
    ''' Turns Folder into a full path with exactly one trailing separator, so proj\RTF accepts
    ''' proj\RTF\a.rtf but rejects proj\RTF2\a.rtf, proj\RTF itself and proj\RTF\..\a.rtf, which
    ''' GetFullPath resolves to proj\a.rtf; the comparison ignores case.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal Folder As String, ByVal FullName As String) As Boolean
        Dim Root As String = Path.GetFullPath(Folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(FullName).StartsWith(Root, System.StringComparison.OrdinalIgnoreCase)
    End Function

End Class
