' Holds one item of an imported project: ID, title, description, image file, tags and flags.
' ImportYW3 reads the item's settings file from the project's Data folder and decodes the
' description. LoadBackwardCompatData then reads the description from a legacy text file when the
' settings have none. Failures are logged and returned as False. Clear is called by the generic
' base collection when it is emptied.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW3Item
    Implements clsGenericYW3Iface

#Region "Members"

    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarDesc As String = ""
    Private mvarImageFile As String = ""

    ''' <summary>
    ''' Set by clsYW3Items.AddItem once the item is stored.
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

    Public Property SortOrder As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(Value As Integer)
            mvarSortOrder = Value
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

    Public Property DescText As String
        Get
            Return mvarDesc
        End Get
        Set(Value As String)
            mvarDesc = Value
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

    Public Function ImportYW3(Projectpath As String, IniFilename As String) As Boolean
        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim ItemIniPath As String = Path.Combine(Path.Combine(Projectpath, "Data"), FileName)

            Dim cData As New clsSettings

            cData.LoadSettings(ItemIniPath)


            ' An ID of 0 from a missing key is later replaced by the base collection's Added with
            ' the highest held ID plus one.
            mvarID = cData.sGet("ID", 0)
            ' Fields not read here, such as Tags and ImageFile, keep their previous values.
            mvarTITLE = cData.sGet("Title", "Item")
            mvarUnused = cData.sGet("Unused", False)

            mvarDesc = cHTML.HtmlDecode(cData.sGet("Desc", ""))

            LoadBackwardCompatData(Projectpath, cData)

            Return True


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Resets description, title and ID only.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW3Iface.Clear
        mvarDesc = ""
        mvarTITLE = ""
        mvarID = 0
    End Sub


#End Region

#Region "Private Methods"

    Private Sub LoadBackwardCompatData(ProjectPath As String, cData As clsSettings)


        If cData.sGet("DescFile", "") <> "" Then

            Dim FilePath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), cFile.FileOnly(cData.sGet("DescFile", "")))

            ' The inline description wins; a legacy file of size 0 is erased after the check.
            If mvarDesc = "" Then
                cFile.LoadTextFile(FilePath, mvarDesc)
            End If
            If cFile.Filesize(FilePath) = 0 Then cFile.EraseFile(FilePath)
        End If


    End Sub

#End Region
End Class
