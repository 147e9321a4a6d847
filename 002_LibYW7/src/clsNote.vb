' Represents one project note, serialized between PROJECTNOTE tags by wrapping the base class's
' XML routines and tagged with the record kind eRecord.eNote.
Imports LibSpacejock.Compat
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsNote
    Inherits LibSpacejock.XMLClasses.clsBase
    Public Const OpenTag As String = "<PROJECTNOTE>"
    Public Const CloseTag As String = "</PROJECTNOTE>"
    Public Const MyType As eRecord = eRecord.eNote
    ''' <summary>
    ''' A public flag that nothing in this class sets or reads.
    ''' </summary>
    Public AddedToProject As Boolean
    Public Const ObjectName As String = "Note"
    Public Sub Clear()
        BaseClear()
    End Sub

    ''' <summary>
    ''' Builds into a local result, so an exception returns an empty string after logging.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim result As String = ""
        Try
            Dim SBP As New System.Text.StringBuilder
            SBP.AppendLine(vbTab & OpenTag)

            SBP.Append((BaseDataAsXML))
            SBP.AppendLine(vbTab & CloseTag)
            result = SBP.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return result
    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim result As Boolean = False
        Try
            ' Clear runs before parsing so the note starts from BaseClear's state; an exception
            ' yields False.
            Clear()
            result = BaseCreateFromXML(XMLData)
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return result
    End Function

End Class
