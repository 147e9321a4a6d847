' Represents one item record, serialized between ITEM tags by wrapping the base class's
' BaseDataAsXML and BaseCreateFromXML.
Imports LibSpacejock.Compat
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsItem
    Inherits LibSpacejock.XMLClasses.clsBase
    Public Const OpenTag As String = "<ITEM>"
    Public Const CloseTag As String = "</ITEM>"
    Private mvarSceneCount As Integer
    ''' <summary>
    ''' Kept in its own field outside the base storage; neither DataAsXML nor CreateFromXML reads or
    ''' writes it.
    ''' </summary>
    Public Property SceneCount() As Integer
        Get
            Return mvarSceneCount
        End Get
        Set(ByVal value As Integer)
            mvarSceneCount = value
        End Set
    End Property
    ''' <summary>
    ''' Set to True by clsItems.AddItem once the item has been accepted into the collection.
    ''' </summary>
    Public AddedToProject As Boolean
    Public Sub Clear()
        BaseClear()
    End Sub
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SBP As New System.Text.StringBuilder
            SBP.AppendLine(vbTab & OpenTag)

            SBP.Append((BaseDataAsXML))
            ' Uses Append, not AppendLine, so the text ends at the close tag; WriteXML and
            ' SelectedItemsAsXML add the line break.
            SBP.Append(vbTab & CloseTag)
            DataAsXML = SBP.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim result As Boolean = False
        Try
            Clear()

            result = BaseCreateFromXML(XMLData)
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return result
    End Function


End Class
