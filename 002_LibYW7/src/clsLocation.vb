' Represents one location record, serialized between LOCATION tags by wrapping the base class's
' XML routines; clsLocations sets AddedToProject once the location is in its collection.
Imports LibSpacejock.Compat
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsLocation
    Inherits LibSpacejock.XMLClasses.clsBase
    Public Const OpenTag As String = "<LOCATION>"
    Public Const CloseTag As String = "</LOCATION>"
    Public AddedToProject As Boolean

    Private mvarSceneCount As Integer
    Public Const ObjectName As String = "Location"
    ''' <summary>
    ''' Held in its own field outside the base storage, so neither DataAsXML nor CreateFromXML
    ''' carries it.
    ''' </summary>
    Public Property SceneCount() As Integer
        Get
            Return mvarSceneCount
        End Get
        Set(ByVal value As Integer)
            mvarSceneCount = value
        End Set
    End Property
    Public Sub Clear()
        BaseClear()
    End Sub

    ''' <summary>
    ''' An exception is logged and yields an empty string rather than a partly built tag.
    ''' </summary>
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SBP As New System.Text.StringBuilder
            SBP.AppendLine(vbTab & OpenTag)

            SBP.Append((BaseDataAsXML))
            SBP.AppendLine(vbTab & CloseTag)
            DataAsXML = SBP.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Clear runs first so parsing starts from BaseClear's state; an exception is logged and gives
    ''' False.
    ''' </summary>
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
