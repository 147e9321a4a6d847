' Holds one chapter loaded from a YW4 XML fragment: its ID, title, flags, sort order, description,
' tags and an ordered list of the IDs of its scenes. ImportYW4 clears the object and then fills
' every field from the fragment. AddSceneID, InsertSceneID and ClearScenes then edit the scene
' list, and SceneIndex and SceneIDByIndex read positions in it. The scene list keys each ID by its
' text, with positions counted from 1.
Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsYW4Chapter
    Implements clsGenericYW4Iface
    ''' <summary>
    ''' Stores scene IDs in chapter order, each keyed by its own text.
    ''' </summary>
    Private SceneIDs As New clsCollection(Of Integer)
    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarDesc As String = ""
    Private mvarTags As String = ""
    Private mvarType As Integer
    Private mvarSortOrder As Integer

    Friend AddedToProject As Boolean

    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property

    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal value As String)
            mvarTITLE = value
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

    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property

    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = SceneIDs.Count
        End Get
    End Property
    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Integer)
            mvarSortOrder = value
        End Set
    End Property
    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property
    Public Function SceneIDByIndex(ByVal Index As Integer) As Integer
        Try
            ' Any failure reading the position, for example past the end, gives -1.
            SceneIDByIndex = SceneIDs.Item(Index)
        Catch ex As Exception
            SceneIDByIndex = -1
        End Try
    End Function
    Public Sub ImportYW4(ByVal XMLData As String)
        Try
            ' Clearing first keeps scene IDs from an earlier import from mixing with the new list.
            Clear()
            Dim ChIDs(1) As String
            LibSpacejock.Globals.cXML.ExtractInt(XMLData, "<Ver>", "</Ver>")
            mvarID = cXML.ExtractInt(XMLData, "<ID>", "</ID>")
            mvarUnused = cXML.ExtractBool(XMLData, "<Unused>", "</Unused>")
            mvarType = cXML.ExtractInt(XMLData, "<Type>", "</Type>")
            mvarSortOrder = cXML.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarTags = cXML.ExtractString(XMLData, "<Tags>", "</Tags>")
            ' Fills ChIDs with pieces of the SCENES block. The loop below keeps only pieces that
            ' contain an <SCID> tag, in their original order.
            cXML.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCID>", ChIDs)
            Dim i As Integer, scnid As Integer
            For i = 0 To ChIDs.Length - 1
                If Compat.CompatStd.Instr(1, ChIDs(i), "<SCID>", Compat.CompatStd.CompareMethod.Text) > 0 Then
                    scnid = cXML.ExtractInt(ChIDs(i), "<SCID>", "</SCID>")
                    SceneIDs.Add(scnid, scnid.ToString, Nothing, Nothing)
                End If
            Next
        Catch ex As Exception
            ' Errors are logged and swallowed, so a bad fragment can leave the chapter partly
            ' filled.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub AddSceneID(ByVal ScID As Integer)
        ' Removing first moves a repeated ID to the end. With [3,5,7], adding 5 gives [3,7,5].
        If SceneIDs.Contains(ScID.ToString) Then SceneIDs.Remove(ScID.ToString)
        SceneIDs.Add(ScID, ScID.ToString, Nothing, Nothing)
    End Sub

    Public Sub ClearScenes()
        SceneIDs.Clear()
    End Sub

    Public Sub InsertSceneID(ByVal ScID As Integer, ByVal BeforeSceneIndex As Integer)
        Try
            ' An empty list or an index of 0 appends. An index up to SceneCount inserts before
            ' that 1-based position, and a larger one also appends. Unlike AddSceneID, an existing
            ' entry for the same ID is not removed first, and any exception is logged only.
            If SceneCount = 0 Or BeforeSceneIndex = 0 Then
                SceneIDs.Add(ScID, ScID.ToString, Nothing, Nothing)
            ElseIf BeforeSceneIndex <= SceneCount Then
                SceneIDs.Add(ScID, ScID.ToString, BeforeSceneIndex, Nothing)
            Else
                SceneIDs.Add(ScID, ScID.ToString, Nothing, Nothing)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Resets only the scene list, title and ID. ImportYW4 sets the remaining fields itself after
    ''' calling this.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW4Iface.Clear
        Try
            SceneIDs.Clear()
            mvarTITLE = ""
            mvarID = 0
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first match by scanning the list, or -1 when the ID is
    ''' absent.
    ''' </summary>
    Public Function SceneIndex(ByVal ScID As Integer) As Integer
        Dim i As Integer
        For i = 1 To SceneCount
            If SceneIDs.Item(i) = ScID Then
                SceneIndex = i
                Exit Function
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Works like the scene version but has no Try, so errors reach the caller. Zero-size files are
    ''' erased after the load attempt.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Dim filename As String
        If cData.sGet("DescFile", "") <> "" Then
            Dim DataFolder As String = Path.Combine(ProjectPath, "Data")
            filename = Path.Combine(DataFolder, cData.sGet("DescFile", ""))
            ' A DescFile name that resolves outside the Data folder is logged and then ignored.
            If Not IsInsideFolder(DataFolder, filename) Then
                cLog.AddAction("Description file outside project data folder in chapter " & Title)
                Exit Sub
            End If
            'if new txt field is blank but a file exists, try to import it
            If mvarDesc = "" Then LibSpacejock.Globals.cFile.LoadTextFile(filename, mvarDesc, False)
            'delete empty files which are a result of a bug in v3.0
            If LibSpacejock.Globals.cFile.Filesize(filename) = 0 Then
                LibSpacejock.Globals.cFile.EraseFile(filename)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A name resolved from BaseFolder passes only if its full path starts with the folder's path
    ''' plus a separator, ignoring case. Paths GetFullPath rejects return False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal BaseFolder As String, ByVal FileName As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(BaseFolder)
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                root = root & Path.DirectorySeparatorChar.ToString
            End If
            Dim full As String = Path.GetFullPath(FileName)
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
