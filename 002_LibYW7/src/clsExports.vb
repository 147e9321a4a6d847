' Keeps the project's export entries in a typed collection and serializes them between PROJECTEXPS
' tags. WriteXML appends each entry's DataAsXML to a builder the caller owns. CreateFromXML
' empties the collection, splits the text into per-entry strings with cXML.ExtractXMLArray, and
' rebuilds a clsExport from each string that holds an entry tag.
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsExports
    Inherits LibSpacejock.XMLClasses.clsGenericBase(Of clsExport)

    Public Const OpenTag As String = "<PROJECTEXPS>"
    Public Const CloseTag As String = "</PROJECTEXPS>"

    Public Function WriteXML(ByVal SBP As System.Text.StringBuilder) As Boolean
        ' Returns False after logging if anything throws; any text appended before the failure
        ' stays in SBP.
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & OpenTag)
            For Each CurExport As clsExport In colObjects
                SBP.AppendLine(CurExport.DataAsXML)
            Next
            SBP.AppendLine(vbTab & CloseTag)
        Catch ex As Exception
            WriteXML = False
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Try
            CreateFromXML = True
            Clear()

            Dim ExportStrings(1) As String
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsExport.CloseTag, ExportStrings)
            For F As Integer = 0 To ExportStrings.Length - 1
                ' Only pieces that contain the PROJECTEXP open tag, matched case-insensitively,
                ' are parsed; other strings in the array are skipped.
                If ExportStrings(F).IndexOf(clsExport.OpenTag, 0, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Dim NewExport As New clsExport
                    NewExport.CreateFromXML(ExportStrings(F))
                    ' A failed add is logged and sets the result to False, but the loop goes on
                    ' with the remaining entries.
                    If Not Added(NewExport) Then
                        MyGlobals.cLog.AddAction("Unable to add Export " & NewExport.Title & " to project.")
                        CreateFromXML = False
                    End If
                End If
            Next

            ExportStrings = Nothing
        Catch ex As Exception
            CreateFromXML = False
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public ReadOnly Property colExports() As clsCollection(Of clsExport)
        Get
            Return colObjects
        End Get
    End Property

End Class
