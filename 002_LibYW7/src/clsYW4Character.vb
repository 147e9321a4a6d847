' Holds one character's fields, parsed from a YW4 CHARACTER XML fragment, behind plain get/set
' properties. ImportYW4 calls Clear and then overwrites every field from its tag through cXML,
' logging any parse error rather than rethrowing it. LoadBackwardCompatData pulls bio, description
' and goal text from separate files under the project's Data folder into fields that are still
' empty, and deletes any of those files that are empty.
Imports System
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Character
    Implements clsGenericYW4Iface

    ''' <summary>
    ''' The mvar fields back the properties one to one, and the string fields start as empty
    ''' strings, not Nothing.
    ''' </summary>
    Private mvarUnused As Boolean
    Private mvarID As Integer 'local copy
    Private mvarTITLE As String = "" 'local copy
    Private mvarAlternateNames As String = "" 'local copy
    Private mvarFullName As String = "" 'local copy
    Private mvarImageFile As String = "" 'local copy
    Private mvarMajor As Boolean 'local copy
    Private mvarSortOrder As Integer 'local copy
    Private mvarTags As String = "" 'local copy
    Private mvarBio As String = "" 'local copy
    Private mvarDesc As String = "" 'local copy
    Private mvarGoals As String = "" 'local copy
    Private mvarNotes As String = "" 'local copy
    ''' <summary>
    ''' Set by clsYW4Characters.AddChar once the collection has accepted this character.
    ''' </summary>
    Public AddedToProject As Boolean

    ''' <summary>
    ''' ID, Title and Clear are the members required by clsGenericYW4Iface. The rest are specific to
    ''' characters.
    ''' </summary>
    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            Return mvarID
        End Get
        Set(ByVal Value As Integer)
            mvarID = Value
        End Set
    End Property

    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Return mvarTITLE
        End Get
        Set(ByVal Value As String)
            mvarTITLE = Value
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

    Public Property Unused() As Boolean
        Get
            Return mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property

    Public Property Major() As Boolean
        Get
            Return mvarMajor
        End Get
        Set(ByVal Value As Boolean)
            mvarMajor = Value
        End Set
    End Property

    ''' <summary>
    ''' When this is 0 after import, clsYW4Characters replaces it with the fragment's 1-based
    ''' position.
    ''' </summary>
    Public Property SortOrder() As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(ByVal Value As Integer)
            mvarSortOrder = Value
        End Set
    End Property

    Public Property Bio() As String
        Get
            Return mvarBio
        End Get
        Set(ByVal Value As String)
            mvarBio = Value
        End Set
    End Property

    Public Property Goals() As String
        Get
            Return mvarGoals
        End Get
        Set(ByVal Value As String)
            mvarGoals = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mvarNotes
        End Get
        Set(ByVal Value As String)
            mvarNotes = Value
        End Set
    End Property

    Public Property Tags() As String
        Get
            Return mvarTags
        End Get
        Set(ByVal Value As String)
            mvarTags = Value
        End Set
    End Property

    Public Property AlternateNames() As String
        Get
            Return mvarAlternateNames
        End Get
        Set(ByVal Value As String)
            mvarAlternateNames = Value
        End Set
    End Property

    Public Property FullName() As String
        Get
            Return mvarFullName
        End Get
        Set(ByVal Value As String)
            mvarFullName = Value
        End Set
    End Property

    Public Property ImageFile() As String
        Get
            Return mvarImageFile
        End Get
        Set(ByVal Value As String)
            mvarImageFile = Value
        End Set
    End Property

    Public Sub ImportYW4(ByVal XMLData As String)
        Try
            ' Every backing field is reassigned below, so Clear only matters if an extract throws
            ' part way. In that case the six fields it resets are empty, and the others keep their
            ' old values until they are reached.
            Me.Clear() 'Get rid of any current data

            ' Each field is looked up by its own tag pair, so the order of the tags inside the
            ' fragment does not matter.
            mvarID = cXML.ExtractInt(XMLData, "<ID>", "</ID>")
            mvarUnused = cXML.ExtractBool(XMLData, "<Unused>", "</Unused>")
            mvarMajor = cXML.ExtractBool(XMLData, "<Major>", "</Major>")
            mvarSortOrder = cXML.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarTags = cXML.ExtractString(XMLData, "<Tags>", "</Tags>")
            mvarFullName = cXML.ExtractString(XMLData, "<FullName>", "</FullName>")
            mvarAlternateNames = cXML.ExtractString(XMLData, "<AlternateNames>", "</AlternateNames>")
            mvarImageFile = cXML.ExtractString(XMLData, "<ImageFile>", "</ImageFile>")
            mvarBio = cXML.ExtractString(XMLData, "<Bio>", "</Bio>")
            mvarGoals = cXML.ExtractString(XMLData, "<Goals>", "</Goals>")
            mvarNotes = cXML.ExtractString(XMLData, "<Notes>", "</Notes>")
            Return

        Catch e As Exception
            ' The exception is logged, not rethrown, so the collection still receives and adds a
            ' partly filled character.
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Only title, ID, bio, description, goals and notes are reset. The flags, sort order, tags,
    ''' names and image file keep their values.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW4Iface.Clear
        'Reset the title, ID and text values
        mvarTITLE = ""
        mvarID = 0
        mvarBio = ""
        mvarDesc = ""
        mvarGoals = ""
        mvarNotes = ""
    End Sub

    ''' <summary>
    ''' Reads legacy text files named in cData under the keys BioFile, DescFile and GoalFile. Each
    ''' name is joined as ProjectPath, then Data, then the name, so ProjectPath "Proj" and BioFile
    ''' "b1.txt" give Proj\Data\b1.txt. A key with no value skips that file entirely.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Dim FilePath As String
        'Check bio
        If cData.sGet("BioFile", "") <> "" Then
            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cData.sGet("BioFile", ""))
            ' Text already present, such as from the XML import, wins over the file, because the
            ' file is read only into an empty field.
            If mvarBio = "" Then
                cFile.LoadTextFile(FilePath, mvarBio, False)
            End If
            ' A zero-length file is deleted whether or not it was read, since it holds no text to
            ' keep.
            If cFile.Filesize(FilePath) = 0 Then
                cFile.EraseFile(FilePath)
            End If
        End If
        'Check description
        If cData.sGet("DescFile", "") <> "" Then
            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then
                cFile.LoadTextFile(FilePath, mvarDesc, False)
            End If
            If cFile.Filesize(FilePath) = 0 Then
                cFile.EraseFile(FilePath)
            End If
        End If
        'Check goal
        If cData.sGet("GoalFile", "") <> "" Then
            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cData.sGet("GoalFile", ""))
            ' Goals follow the same rule as bio and description: an empty field is filled from the
            ' file, and an empty file is then erased.
            If mvarGoals = "" Then
                cFile.LoadTextFile(FilePath, mvarGoals, False)
            End If
            If cFile.Filesize(FilePath) = 0 Then
                cFile.EraseFile(FilePath)
            End If
        End If
    End Sub

End Class
