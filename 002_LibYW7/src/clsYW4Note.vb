' Holds one project note, parsed from a PROJECTNOTE XML fragment, behind get/set properties.
' OpenTag and CloseTag name that fragment for clsYW4Notes, which splits on the close tag and keeps
' only fragments that contain the open tag. ImportYW4 clears the note and reads ID, sort order,
' title, description and tags through cXML, logging any error.
Imports System
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Note
    Implements clsGenericYW4Iface

    Public Const OpenTag As String = "<PROJECTNOTE>"
    Public Const CloseTag As String = "</PROJECTNOTE>"
    Public AddedToProject As Boolean
    Private mvarID As Integer 'local copy
    ''' <summary>
    ''' These fields have no initializer, so the strings are Nothing until Clear or ImportYW4 sets
    ''' them. Clear never touches mvarTags.
    ''' </summary>
    Private mvarTITLE As String 'local copy
    Private mvarTags As String 'local copy
    Private mvarDesc As String 'local copy
    Private mvarSortOrder As Integer 'local copy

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

    Public Property SortOrder() As Integer
        Get
            Return mvarSortOrder
        End Get
        Set(ByVal Value As Integer)
            mvarSortOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other YW4 classes in this group, Clear here also resets SortOrder.
    ''' </summary>
    Public Sub Clear() Implements clsGenericYW4Iface.Clear
        mvarSortOrder = 0
        mvarDesc = ""
        mvarTITLE = ""
        mvarID = 0
    End Sub

    Public Sub ImportYW4(ByVal XMLData As String)
        Try
            Me.Clear() 'Get rid of any current data
            mvarID = cXML.ExtractInt(XMLData, "<ID>", "</ID>")
            ' Notes read their own SortOrder, so the collection's fallback applies only when this
            ' reads 0.
            mvarSortOrder = cXML.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
            cXML.ExtractInt(XMLData, "<Ver>", "</Ver>")
            mvarTITLE = cXML.ExtractString(XMLData, "<Title>", "</Title>")
            mvarDesc = cXML.ExtractString(XMLData, "<Desc>", "</Desc>")
            mvarTags = cXML.ExtractString(XMLData, "<Tags>", "</Tags>")
            Return

        Catch e As Exception
            ' The exception is logged and swallowed, so the note may be only partly filled.
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return
        End Try
    End Sub

End Class
