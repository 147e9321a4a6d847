' Models one chapter of a project. The fields shared with other records come from clsBase, and
' this class adds an ordered list of scene IDs, a chapter type, a section-start flag and several
' flags kept in cFields. The type lives in mvarType together with the base Unused flag. The Type
' property, DataAsXML and CreateFromXML all apply the same mapping between the two, so a chapter
' marked Unused is held as Normal plus the Unused flag. DataAsXML and CreateFromXML form a round
' trip through a CHAPTER element. Changes to SectionStart or the scene list raise DidSomething,
' which clsChapters forwards to the project.
Imports System
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat


Public Class clsChapter
    Inherits clsBase

    Public Const OpenTag = "<CHAPTER>"
    Public Const CloseTag = "</CHAPTER>"
    Public Const MyType As Integer = 0
    ''' <summary>
    ''' Scene IDs in chapter order. The loops here read them from index 1 to Count. CreateFromXML
    ''' keys each entry by the ID's string form, and ContainsSceneID relies on that key.
    ''' </summary>
    Public SceneIDs As New clsCollection(Of Integer)
    ''' <summary>
    ''' Once a value has passed through the Type setter, CreateFromXML or DataAsXML, this never
    ''' holds Unused; that state is carried by the base Unused flag instead.
    ''' </summary>
    Private mvarType As ChapterOrSceneType
    Private mvarSectionStart As Boolean
    ''' <summary>
    ''' Set to True by clsChapters when the chapter is added to, or inserted into, its collection.
    ''' </summary>
    Public AddedToProject As Boolean
    Public ProgressiveCount As Integer
    ''' <summary>
    ''' Raised when SectionStart is set and by RemoveAllScenes; clsChapters re-raises it as its own
    ''' DidSomething.
    ''' </summary>
    Public Event DidSomething(ByVal Update As IProjectUpdate)
    Public Const ObjectName As String = "Chapter"

    ''' <summary>
    ''' Unused is checked first, so an unused chapter is never regular, even when its Type reads 0.
    ''' </summary>
    Public Function RegularChapter() As Boolean
        If Unused = True Then Return False
        If Type = 0 Then Return True
        Return False
    End Function

    Public Property IsTrash() As Boolean
        Get
            Return cFields.Bool("IsTrash")
        End Get
        Set(ByVal value As Boolean)
            cFields.Bool("IsTrash") = value
        End Set
    End Property

    Public Property SuppressChapterBreak() As Boolean
        Get
            Return cFields.Bool("SuppressChapterBreak")
        End Get
        Set(ByVal value As Boolean)
            cFields.Bool("SuppressChapterBreak") = value
        End Set
    End Property

    Public Property SuppressChapterTitle() As Boolean
        Get
            Return cFields.Bool("SuppressChapterTitle")
        End Get
        Set(ByVal value As Boolean)
            cFields.Bool("SuppressChapterTitle") = value
        End Set
    End Property


    Public Property Type() As ChapterOrSceneType
        'Note that this and Unused are mutually exclusive fields

        Get
            If Unused = True And mvarType = ChapterOrSceneType.Normal Then Return ChapterOrSceneType.Unused

            Return mvarType

        End Get

        Set(ByVal value As ChapterOrSceneType)

            ' Example: setting Unused stores Normal and sets the flag, and the getter then returns
            ' Unused again.
            If value = ChapterOrSceneType.Unused Then
                'Setting the type as unused
                mvarType = ChapterOrSceneType.Normal
                Unused = True
                Exit Property
            End If

            ' Type 0 clears the Unused flag and any other type sets it, which keeps RegularChapter
            ' true only for type 0 chapters.
            If value = 0 Then
                Unused = False
            Else
                Unused = True
            End If

            mvarType = value

        End Set

    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            Return SceneIDs.Count
        End Get
    End Property

    Public Property SectionStart() As Boolean

        Get
            Return mvarSectionStart
        End Get

        Set(ByVal value As Boolean)

            mvarSectionStart = value
            ' Raised on every assignment, even when the value does not change.
            RaiseEvent DidSomething(New ProjectUpdateChangedChapter(mvarID))

        End Set

    End Property

    Default Public ReadOnly Property SceneIDByIndex(ByVal Index As Integer) As Integer
        'Returns the scene with the ID at the specified index within the chapter

        Get

            ' Any failure, including an index outside 1 to Count, gives -1, the same sentinel
            ' SceneIndex uses for a missing ID.
            Try

                Return SceneIDs.Item(Index)

            Catch ex As Exception

                Return -1

            End Try

        End Get

    End Property

    ''' <summary>
    ''' Other names the callers use for SceneIDByIndex.
    ''' </summary>
    Public ReadOnly Property SceneID(ByVal Index As Integer) As Integer
        Get
            Return SceneIDByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property ScID(ByVal Index As Integer) As Integer
        Get
            Return SceneIDByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property Scene(ByVal Index As Integer) As Integer
        Get
            Return SceneIDByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property SceneIDBySortOrder(ByVal Index As Integer) As Integer
        Get
            Return SceneIDByIndex(Index)
        End Get
    End Property

    Public Function ShortTitle() As String
        ' String.Replace matches case-sensitively, so "Chapter 12" becomes "Ch 12" while "chapter
        ' 12" is left as is.
        Return Title.Replace(ObjectName, "Ch")
    End Function

    Public Property UseLatexChapterTitle() As Boolean
        Get
            Return cFields.Bool("UseLatexChapterTitle")
        End Get
        Set(ByVal value As Boolean)
            cFields.Bool("UseLatexChapterTitle") = value
        End Set
    End Property

    Public Property LatexChapterTitle() As String
        Get
            Return cFields.Str("LatexChapterTitle")
        End Get
        Set(ByVal value As String)
            cFields.Str("LatexChapterTitle") = value
        End Set
    End Property

    Public Sub ClearScenes()
        ' Unlike RemoveAllScenes, this raises no DidSomething.
        SceneIDs.Clear()
    End Sub

    Public Function ContainsSceneID(ByVal ScID As Integer) As Boolean
        ' Looks up by the string key under which CreateFromXML adds each ID.
        Return SceneIDs.Contains(ScID.ToString)
    End Function

    ''' <summary>
    ''' Shadows rather than overrides, so a call made through a clsBase reference runs the base
    ''' Clear only. AddedToProject and ProgressiveCount are left as they were.
    ''' </summary>
    Public Shadows Sub Clear()

        BaseClear()
        mvarType = ChapterOrSceneType.Normal
        mvarSectionStart = False
        SceneIDs.Clear()

    End Sub

    Public Function SceneIndex(ByVal ScID As Integer) As Integer
        'Returns the index of the scene with a specific ID

        For ctr As Integer = 1 To SceneCount
            ' Returns a position counted from 1, or -1 when the ID is absent.
            If SceneIDs.Item(ctr) = ScID Then Return ctr
        Next

        Return -1

    End Function

    Public Function DataAsXML() As String

        DataAsXML = ""
        Try

            Dim SBS As New StringBuilder
            Dim XML As String
            Dim Scene As Integer

            ' These normalizations change the chapter itself, not only the output. They run first
            ' so the adjusted Unused flag is in place before the base data is appended.
            If mvarType = ChapterOrSceneType.Unused Then
                mvarType = ChapterOrSceneType.Normal
                Unused = True
            End If

            If mvarType = ChapterOrSceneType.Note Or mvarType = ChapterOrSceneType.Todo Then
                Unused = True
            End If

            SBS.AppendLine(vbTab & OpenTag)

            SBS.Append(BaseDataAsXML)

            If mvarSectionStart = True Then
                ' Written only when True; CreateFromXML reads it back with ExtractBool.
                XML = vbTab & vbTab & cXML.EncloseBool(mvarSectionStart, "<SectionStart>", "</SectionStart>")
                SBS.AppendLine(XML)
            End If

            ' The Type element holds mvarType when Type reads 0 or Note, and 1 for any other type,
            ' while ChapterType below always holds mvarType. CreateFromXML prefers ChapterType
            ' when present, so the full type survives a round trip.
            If Type <> 0 And Not (Type = ChapterOrSceneType.Note) Then
                XML = vbTab & vbTab & cXML.EncloseInt(1, "Type")
                SBS.AppendLine(XML)
            Else
                XML = vbTab & vbTab & cXML.EncloseInt(mvarType, "Type")
                SBS.AppendLine(XML)
            End If

            XML = vbTab & vbTab & cXML.EncloseInt(mvarType, "ChapterType")
            SBS.AppendLine(XML)

            ' A chapter without scenes writes no Scenes element at all.
            If SceneIDs.Count() > 0 Then
                XML = vbTab & vbTab & "<Scenes>"
                SBS.AppendLine(XML)

                For ctr As Integer = 1 To SceneIDs.Count
                    Scene = SceneIDs.Item(ctr)
                    ' These tags are mixed-case; CreateFromXML matches them case-insensitively.
                    XML = vbTab & vbTab & vbTab & cXML.EncloseInt(Scene, "<ScID>", "</ScID>")
                    SBS.AppendLine(XML)
                Next

                XML = vbTab & vbTab & "</Scenes>"
                SBS.AppendLine(XML)
            End If

            SBS.AppendLine(vbTab & CloseTag)

            ' Set only after the whole string is built, so an exception leaves the empty string
            ' from the start and logs the error.
            DataAsXML = SBS.ToString

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function

    ''' <summary>
    ''' Clears first, so nothing from earlier content survives. Gives False, leaving the chapter
    ''' cleared, when the base data does not parse. An error partway is logged and gives False,
    ''' keeping what was read before it, since the caller adds the chapter either way.
    ''' </summary>
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        Try
            CreateFromXML = False
            Dim XMLArray(1) As String
            Dim ctr As Integer
            Dim ScID As Integer

            Clear()

            If BaseCreateFromXML(XMLData) = False Then

            Else

                ' Data may carry only Type. When ChapterType exists it overrides Type, since Type
                ' may have been flattened to 1 on write.
                mvarType = cXML.ExtractInt(XMLData, "Type")

                If XMLData.IndexOf("<ChapterType>") >= 0 Then
                    mvarType = cXML.ExtractInt(XMLData, "ChapterType")
                End If

                ' Same mapping as the Type setter and DataAsXML use.
                If mvarType = ChapterOrSceneType.Unused Then
                    mvarType = ChapterOrSceneType.Normal
                    Unused = True
                End If

                If mvarType = ChapterOrSceneType.Note Or mvarType = ChapterOrSceneType.Todo Then
                    Unused = True
                End If

                mvarSectionStart = cXML.ExtractBool(XMLData, "SectionStart")

                ' XMLArray is passed to ExtractXMLArray, and the loop below reads the resulting
                ' fragments one by one.
                If cXML.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCID>", XMLArray) Then
                    For ctr = 0 To XMLArray.Length - 1
                        ' The case-insensitive check matches the "<ScID>" tags that DataAsXML
                        ' writes.
                        If XMLArray(ctr).IndexOf("<SCID>", 0, IgnoreCase) >= 0 Then
                            ScID = cXML.ExtractInt(XMLArray(ctr), "<SCID>", "</SCID>")
                            ' IDs of 0 or below are skipped.
                            If ScID > 0 Then SceneIDs.Add(ScID, ScID.ToString, Nothing, Nothing)
                        End If
                    Next
                End If

                CreateFromXML = True

            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Function

    ''' <summary>
    ''' Empties the scene list like ClearScenes, but also notifies listeners through DidSomething.
    ''' </summary>
    Public Sub RemoveAllScenes()

        SceneIDs.Clear()
        RaiseEvent DidSomething(New ProjectUpdateChangedChapter(mvarID))

    End Sub

End Class
