' Holds one location record and loads it from a settings file in the project's Data folder.
' ImportYW3 reads the ID, title, unused flag and an HTML-decoded description.
' LoadBackwardCompatData may then fill an empty description from a separate text file named by the
' DescFile key. IsInsideFolder checks that second file first, so a file outside Data is neither
' read nor erased. The ID and Title properties serve the shared collection interface used by
' clsYW3Locations.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW3Location
    Implements clsGenericYW3Iface

    ''' <summary>
    ''' Set by clsYW3Locations.AddLocation only after the collection accepts this location. Nothing
    ''' in this class reads or resets it.
    ''' </summary>
    Public AddedToProject As Boolean
    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarImageFile As String = ""
    ''' <summary>
    ''' Unlike the other string fields, this one starts as Nothing. VB string comparison treats
    ''' Nothing as equal to "", so the empty check in LoadBackwardCompatData still works.
    ''' </summary>
    Private mvarDesc As String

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

    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Integer)
            mvarSortOrder = value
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
    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property


    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean
        Try
            Dim strFilename As String
            Dim strDataPath As String
            Dim cData As clsSettings

            'Must be in Locations Folder, but may have subfolders
            strFilename = cFile.FileOnly(IniFilename)

            ' Whatever cFile.FileOnly returns is combined directly under ProjectPath\Data, so the
            ' settings file is always read from that folder.
            strDataPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), strFilename)

            cData = New clsSettings
            cData.LoadSettings(strDataPath)
            mvarID = cData.sGet("ID", 0)
            mvarTITLE = cData.sGet("Title", "Location")

            mvarUnused = cData.sGet("Unused", False)

            'Try to import from the settings file
            mvarDesc = cHTML.HtmlDecode(cData.sGet("Desc", ""))

            ' Runs after Desc is decoded, so a description stored in the settings file itself wins
            ' over one kept in a separate DescFile.
            LoadBackwardCompatData(ProjectPath, cData)

            ' Stays True even when LoadBackwardCompatData refused or skipped the description file.
            ' Only an exception gives False, and that exception is logged.
            ImportYW3 = True

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            ImportYW3 = False
        End Try
    End Function

    ''' <summary>
    ''' Resets only the title, description and ID. Unused, SortOrder, Tags, ImageFile and
    ''' AddedToProject keep their values.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW3Iface.Clear
        mvarTITLE = ""
        mvarDesc = ""
        mvarID = 0
    End Sub

    ''' <summary>
    ''' Compares full paths case-insensitively after giving the base a trailing separator. With base
    ''' C:\P\Data, the file C:\P\Data\a.txt counts as inside, while C:\P\Data2\a.txt and
    ''' C:\P\Data\..\x.txt do not.
    ''' </summary>
    Private Function IsInsideFolder(BaseFolder As String, FilePath As String) As Boolean
        Dim strBase As String = IO.Path.GetFullPath(BaseFolder)
        If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            strBase &= IO.Path.DirectorySeparatorChar
        End If
        Return IO.Path.GetFullPath(FilePath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub LoadBackwardCompatData(ProjectPath As String, cData As clsSettings)
        Dim strDescFile As String
        Dim strDataFolder As String = IO.Path.Combine(ProjectPath, "Data")
        If cData.sGet("DescFile", "") <> "" Then
            strDescFile = IO.Path.Combine(strDataFolder,
                cData.sGet("DescFile", ""))
            If Not IsInsideFolder(strDataFolder, strDescFile) Then
                cLog.Add("Unable to import " & strDescFile)
                Exit Sub
            End If
            If mvarDesc = "" Then
                cFile.LoadTextFile(strDescFile, mvarDesc, False)
            End If
            ' Checked after the load attempt, so an empty description file is erased even when the
            ' inline Desc already held text.
            If cFile.Filesize(strDescFile) = 0 Then
                cFile.EraseFile(strDescFile)
            End If
        End If

    End Sub
End Class
