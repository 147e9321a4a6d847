' Collection of clsYW4Note on the generic YW4 base, with note-named lookup, add and removal
' wrappers. ImportYW4 splits a PROJECTNOTES block on clsYW4Note.CloseTag, builds a note from each
' fragment containing clsYW4Note.OpenTag, fills in a zero sort order and adds it. It stops with
' False at the first add the collection refuses.
Imports System
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Notes
    Inherits clsGenericYW4Base(Of clsYW4Note)

    Public Const OpenTag As String = "<PROJECTNOTES>"
    Public Const CloseTag As String = "</PROJECTNOTES>"

    Public Function NoteByID(ByVal ID As Integer) As clsYW4Note
        Return ByID(ID)
    End Function

    Public Function NoteByIndex(ByVal Index As Integer) As clsYW4Note
        Return ByIndex(Index)
    End Function

    Public Function AddNote(ByVal Note As clsYW4Note) As Boolean
        If Added(Note) Then
            Note.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub RemoveNoteByID(ByVal ID As Integer)
        ' IDUsed guards the removal, so RemoveByID is called only for an ID the collection holds,
        ' and an unknown ID is ignored.
        If IDUsed(ID) Then
            RemoveByID(ID)
        End If
    End Sub

    Public Sub RemoveNoteByIndex(ByVal Index As Integer)
        ' This has no such guard and no error handling, so the handling of an out-of-range index
        ' rests with RemoveByIndex.
        RemoveByIndex(Index)
    End Sub

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        Dim CData(1) As String
        Dim cNote As clsYW4Note
        Dim I As Integer
        Try
            ImportYW4 = True
            Me.Clear()
            ' The outer block is delimited by this class's constants and each fragment ends at
            ' clsYW4Note.CloseTag, so both tag pairs stay defined on the type they describe.
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsYW4Note.CloseTag, CData)
            For I = 0 To (CData.Length - 1)
                If CompatStd.Instr(1, CData(I), clsYW4Note.OpenTag, CompatStd.CompareMethod.Text) > 0 Then
                    cNote = New clsYW4Note
                    cNote.ImportYW4(CData(I))
                    ' The 1-based fragment index is used as the fallback. For example, fragment I
                    ' = 3 gets 4.
                    If (cNote.SortOrder = 0) Then cNote.SortOrder = I + 1
                    If Not AddNote(cNote) Then
                        ' Setting the result to False and then using Exit Function returns False,
                        ' and the notes added before this one stay in the collection.
                        ImportYW4 = False
                        cLog.AddAction("Unable to add note " & cNote.Title & " to project.")
                        Exit Function
                    End If
                End If
            Next
            Return True
        Catch e As Exception
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
