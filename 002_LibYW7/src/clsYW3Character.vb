' Holds one character of an imported project: ID, names, image file, flags and four text fields
' (bio, description, goals, notes). ImportYW3 reads them from the character's settings file in the
' project's Data folder and HTML-decodes the text fields. LoadBackwardCompatData then fills bio,
' description and goals from separate text files when the settings left them empty. Unlike
' clsYW3Chapter.ImportYW3, failures are logged and reported as False rather than thrown. Clear is
' called by the generic base collection when it is emptied.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW3Character
    Implements clsGenericYW3Iface

#Region "Members"

    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarAlternateNames As String = ""
    Private mvarFullName As String = ""
    Private mvarImageFile As String = ""
    Private mvarMajor As Boolean
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarBio As String = ""
    Private mvarDesc As String = ""
    Private mvarGoals As String = ""
    Private mvarNotes As String = ""
    ''' <summary>
    ''' Set by clsYW3Characters.AddChar once the character is stored.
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
    Public Property DescText() As String
        Get
            Return mvarDesc
        End Get
        Set(Value As String)
            mvarDesc = Value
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

    Public Property Major As Boolean
        Get
            Return mvarMajor
        End Get
        Set(Value As Boolean)
            mvarMajor = Value
        End Set
    End Property

    Public Property SortOrder As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(Value As Integer)
            mvarSortOrder = Value
        End Set
    End Property

    Public Property Bio As String
        Get
            Return mvarBio
        End Get
        Set(Value As String)
            mvarBio = Value
        End Set
    End Property

    Public Property Goals As String
        Get
            Return mvarGoals
        End Get
        Set(Value As String)
            mvarGoals = Value
        End Set
    End Property

    Public Property Notes As String
        Get
            Return mvarNotes
        End Get
        Set(Value As String)
            mvarNotes = Value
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

    Public Property AlternateNames As String
        Get
            Return mvarAlternateNames
        End Get
        Set(Value As String)
            mvarAlternateNames = Value
        End Set
    End Property

    Public Property FullName As String
        Get
            Return mvarFullName
        End Get
        Set(Value As String)
            mvarFullName = Value
        End Set
    End Property

    Public Property ImageFile As String
        Get
            Return mvarImageFile
        End Get
        Set(Value As String)
            mvarImageFile = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean

        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim PersonIniPath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), FileName)

            Dim cData As New clsSettings

            cData.LoadSettings(PersonIniPath)

            ' ID falls back to 0, which the base collection's Added treats as unset and replaces
            ' with a generated ID.
            mvarID = cData.sGet("ID", 0)
            mvarUnused = cData.sGet("Unused", False)
            ' Title defaults to empty here, whereas chapters and items default to a word.
            mvarTITLE = cData.sGet("Title", "")
            mvarFullName = cData.sGet("FullName", "")
            mvarImageFile = cData.sGet("ImageFile", "")
            mvarAlternateNames = cData.sGet("AlternateNames", "")

            ' The four text fields are stored HTML-encoded in the settings and decoded on load.
            mvarBio = cHTML.HtmlDecode(cData.sGet("Bio", ""))
            mvarDesc = cHTML.HtmlDecode(cData.sGet("Desc", ""))
            mvarGoals = cHTML.HtmlDecode(cData.sGet("Goals", ""))
            mvarNotes = cHTML.HtmlDecode(cData.sGet("Notes", ""))

            ' Runs after decoding so that inline text wins over the legacy files.
            LoadBackwardCompatData(ProjectPath, cData)

            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            ' Fields read before the failure keep their new values.
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Resets title, ID and the four text fields; names, image file, flags, tags and sort order
    ''' stay as they were.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW3Iface.Clear
        mvarTITLE = ""
        mvarID = 0

        mvarBio = ""
        mvarDesc = ""
        mvarGoals = ""
        mvarNotes = ""

    End Sub


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Each legacy key names a text file in Data. The file is read only when the matching field is
    ''' empty, and it is erased if its size is 0. Notes has no legacy file.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ProjectPath As String, cData As clsSettings)

        Dim FilePath As String

        If cData.sGet("BioFile", "") <> "" Then

            ' The stored value goes through cFile.FileOnly before being joined under the Data
            ' folder, the same way ImportYW3 builds the settings path.
            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cFile.FileOnly(cData.sGet("BioFile", "")))

            If mvarBio = "" Then
                cFile.LoadTextFile(FilePath, mvarBio)
            End If
            If cFile.Filesize(FilePath) = 0 Then cFile.EraseFile(FilePath)
        End If

        If cData.sGet("DescFile", "") <> "" Then

            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cFile.FileOnly(cData.sGet("DescFile", "")))

            If mvarDesc = "" Then
                cFile.LoadTextFile(FilePath, mvarDesc)
            End If
            If cFile.Filesize(FilePath) = 0 Then cFile.EraseFile(FilePath)
        End If

        ' The key is GoalFile, singular, while the field it fills is Goals.
        If cData.sGet("GoalFile", "") <> "" Then

            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cFile.FileOnly(cData.sGet("GoalFile", "")))

            If mvarGoals = "" Then
                cFile.LoadTextFile(FilePath, mvarGoals)
            End If
            If cFile.Filesize(FilePath) = 0 Then cFile.EraseFile(FilePath)

        End If

    End Sub

#End Region

End Class
