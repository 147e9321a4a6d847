' Holds one chapter of an imported project: its ID, title, description, flags and the ordered list
' of scene IDs it contains. ImportYW3 reads these from a per-chapter settings file under the
' project's Data folder. LoadBackwardCompatData then fills the description from a separate text
' file when the settings carry none. The scene list is a keyed collection, so each scene ID can be
' looked up, appended, inserted at a position or located by index. Clear is what the generic base
' collection calls on each chapter when it is emptied.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW3Chapter
    Implements clsGenericYW3Iface

#Region "Members"

    ''' <summary>
    ''' Ordered scene IDs, each stored with its own ID as the key; positions are 1-based.
    ''' </summary>
    Private SceneIDs As New clsCollection(Of Integer)
    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarDesc As String = ""
    Private mvarTags As String = ""
    Private mvarType As Integer
    Private mvarSortOrder As Integer
    ''' <summary>
    ''' Set by clsYW3Chapters.AddChapter once the chapter is stored.
    ''' </summary>
    Public AddedToProject As Boolean

#End Region

#Region "Accessors"

    Public Property ID() As Integer Implements clsGenericYW3Iface.ID
        Get
            Return mvarID
        End Get
        Set(Value As Integer)
            mvarID = Value
        End Set
    End Property

    Public Property Title As String Implements clsGenericYW3Iface.Title
        Get
            Return mvarTITLE
        End Get
        Set(Value As String)
            mvarTITLE = Value
        End Set
    End Property

    Public Property Unused As Boolean
        Get
            Return mvarUnused
        End Get
        Set(Value As Boolean)
            mvarUnused = Value
        End Set
    End Property

    Public Property Tags As String
        Get
            Return mvarTags
        End Get
        Set(Value As String)
            mvarTags = Value
        End Set
    End Property

    Public ReadOnly Property SceneCount As Integer
        Get
            Return SceneIDs.Count()
        End Get
    End Property

    Public Property SortOrder As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(Value As Integer)
            mvarSortOrder = Value
        End Set
    End Property

    Public Property DescText As String
        Get
            Return mvarDesc
        End Get
        Set(Value As String)
            mvarDesc = Value
        End Set
    End Property

    Public Function SceneIDByIndex(Index As Integer) As Integer
        Try
            Return SceneIDs.Item(Index)
        Catch ex As Exception
            Return -1
        End Try
    End Function


#End Region

#Region "Public Methods"

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean
        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim ChapterIniPath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), FileName)

            Dim cData As New clsSettings

            cData.LoadSettings(ChapterIniPath)

            SceneIDs.Clear()

            ' Fields not read here keep their previous values; only SceneIDs is reset first.
            mvarID = cData.sGet("ID", 0)
            mvarTITLE = cData.sGet("Title", "Chapter")
            mvarUnused = cData.sGet("Unused", False)

            Dim X As Integer


            ' Scenes are listed as Scenes_1 to Scenes_N. Entries of 0 or below are skipped,
            ' including missing ones that fall back to 0.
            For X = 1 To cData.SetCount("Scenes")
                Dim ID As Integer = cData.sGet("Scenes_" & X, 0)
                If ID > 0 Then
                    SceneIDs.Add(ID, ID.ToString)
                End If

            Next

            mvarDesc = cHTML.HtmlDecode(cData.sGet("Desc", ""))

            ' Must run after Desc is decoded, since the legacy file is used only when Desc came
            ' out empty.
            LoadBackwardCompatData(ProjectPath, cData)

            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            ImportYW3 = False
            ' Failures are logged and rethrown wrapped, so callers get an exception rather than
            ' False.
            Throw New Exception("Error importing yW3", ex)
        End Try
    End Function
    Public Sub AddSceneID(ScID As Integer)
        ' Removing first keeps each scene ID in the list only once.
        If SceneIDs.Contains(ScID.ToString) Then
            SceneIDs.Remove(ScID.ToString)
        End If
        SceneIDs.Add(ScID, ScID.ToString)
    End Sub

    Public Sub ClearScenes()
        SceneIDs.Clear()
    End Sub

    Public Sub InsertSceneID(ScID As Integer, BeforeSceneIndex As Integer)
        ' An empty list or a BeforeSceneIndex of 0 appends. For example, with 3 scenes, 2 puts
        ' ScID before the current second scene and 5 appends. Unlike AddSceneID, no existing entry
        ' with the same ID is removed first.
        If (SceneCount = 0) Or (BeforeSceneIndex = 0) Then
            SceneIDs.Add(ScID, ScID.ToString)
        ElseIf BeforeSceneIndex <= SceneCount Then
            SceneIDs.Add(ScID, ScID.ToString, BeforeSceneIndex)
        Else
            SceneIDs.Add(ScID, ScID.ToString)
        End If
    End Sub


    ''' <summary>
    ''' Only scenes, title and ID are reset; description, tags, flags and sort order stay as they
    ''' were.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW3Iface.Clear
        SceneIDs.Clear()
        mvarTITLE = ""
        mvarID = 0
    End Sub

    Public Function SceneIndex(ScID As Integer) As Integer
        For x = 1 To SceneCount
            If SceneIDs.Item(x) = ScID Then
                Return x
            End If
        Next
        Return -1
    End Function

#End Region

#Region "Private Methods"

    Private Sub LoadBackwardCompatData(ProjectPath As String, cData As clsSettings)
        If cData.sGet("DescFile", "") <> "" Then

            Dim FilePath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), cFile.FileOnly(cData.sGet("DescFile", "")))

            ' The inline Desc wins: the file is read only when Desc is empty, and a file of size 0
            ' is then erased.
            If mvarDesc = "" Then
                cFile.LoadTextFile(FilePath, mvarDesc)
            End If
            If cFile.Filesize(FilePath) = 0 Then cFile.EraseFile(FilePath)
        End If


    End Sub


#End Region

End Class
