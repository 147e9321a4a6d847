' Holds one item's fields, parsed from a YW4 ITEM XML fragment, behind plain get/set properties.
' ImportYW4 calls Clear and then fills the unused flag, ID, title, description and tags from their
' tags through cXML, logging any error instead of rethrowing it. LoadBackwardCompatData reads a
' legacy description file from the project's Data folder into an empty description and deletes the
' file when it is empty.
Imports System
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Item
    Implements clsGenericYW4Iface

    Private mvarUnused As Boolean
    Private mvarID As Integer 'local copy
    Private mvarTITLE As String = "" 'local copy
    Private mvarSortOrder As Integer 'local copy
    Private mvarTags As String = "" 'local copy
    Private mvarDesc As String = "" 'local copy
    Private mvarImageFile As String = "" 'local copy
    ''' <summary>
    ''' Set by clsYW4Items.AddItem once the collection has accepted the item.
    ''' </summary>
    Public AddedToProject As Boolean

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

    Public Property Unused() As Boolean
        Get
            Return mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(ByVal Value As Integer)
            mvarSortOrder = Value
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

    Public Property DescText() As String
        Get
            Return mvarDesc
        End Get
        Set(ByVal Value As String)
            mvarDesc = Value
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
            Me.Clear() 'Get rid of any current data

            ' SortOrder and ImageFile are not read here. A new item therefore keeps SortOrder 0,
            ' which clsYW4Items.ImportYW4 replaces with the fragment position.
            mvarUnused = cXML.ExtractBool(XMLData, "<Unused>", "</Unused>")
            mvarID = cXML.ExtractInt(XMLData, "<ID>", "</ID>")
            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarTags = cXML.ExtractString(XMLData, "<Tags>", "</Tags>")
            Return

        Catch e As Exception
            ' The exception is only logged, so the fields set before it keep their new values and
            ' the rest stay as Clear left them.
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Tags, Unused, SortOrder and ImageFile are not reset.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW4Iface.Clear
        'Reset the description, title and ID
        mvarDesc = ""
        mvarTITLE = ""
        mvarID = 0
    End Sub

    ''' <summary>
    ''' The file name comes from the DescFile setting in cData and is joined as ProjectPath, Data,
    ''' name. When DescFile has no value, nothing happens.
    ''' </summary>
    Private Sub LoadBackwardCompatData(ByVal ProjectPath As String, ByVal cData As clsSettings)
        Dim FilePath As String
        'Check description
        If cData.sGet("DescFile", "") <> "" Then
            FilePath = Path.Combine(Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            ' Description text already set takes priority, because the file fills only an empty
            ' description.
            If mvarDesc = "" Then
                cFile.LoadTextFile(FilePath, mvarDesc, False)
            End If
            ' A zero-length file is removed whether or not it was read.
            If cFile.Filesize(FilePath) = 0 Then
                cFile.EraseFile(FilePath)
            End If
        End If
    End Sub

End Class
