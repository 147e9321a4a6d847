' Holds the project's chapters on the generic YW4 collection base, with chapter-named wrappers for
' removal, lookup by ID or position, and adding. ImportYW4 cuts a CHAPTERS XML block into
' fragments, has a new clsYW4Chapter parse each fragment that holds a chapter open tag, fills in a
' missing sort order and adds it through AddChapter, which marks it as part of the project.
Imports System
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Chapters
    Inherits clsGenericYW4Base(Of clsYW4Chapter)

    Public Sub RemoveChapterByIndex(ByVal Index As Integer)
        Try
            Me.RemoveByIndex(Index)
            Return
        Catch e As Exception
            ' Any exception from the removal is logged and swallowed, so the caller gets no sign
            ' that nothing was removed.
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Function ChapterID(ByVal Index As Integer) As Integer
        Return Me.IDFromIndex(Index)
    End Function

    Public Function ChapterByID(ByVal ID As Integer) As clsYW4Chapter
        Return Me.ByID(ID)
    End Function

    Public Function ChapterByIndex(ByVal Index As Integer) As clsYW4Chapter
        Return Me.ByIndex(Index)
    End Function

    Public Function AddChapter(ByVal Chapter As clsYW4Chapter) As Boolean
        If Me.Added(Chapter) Then
            ' AddedToProject is set only after the base collection has accepted the chapter.
            Chapter.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        Dim cChapter As clsYW4Chapter
        Dim Data(1) As String
        Dim I As Integer
        Try
            ' This value is what the function returns when the loop finishes, so it stays True
            ' unless some add fails.
            ImportYW4 = True
            Me.Clear()
            cXML.ExtractXMLArray(XMLData, "<CHAPTERS>", "</CHAPTERS>", "</CHAPTER>", Data)
            For I = 0 To (Data.Length - 1)
                If CompatStd.Instr(1, Data(I), "<CHAPTER>", CompatStd.CompareMethod.Text) > 0 Then
                    cChapter = New clsYW4Chapter
                    cChapter.ImportYW4(Data(I))
                    ' A sort order of zero or below becomes the 1-based fragment index. For
                    ' example, fragment I = 2 gets 3. Skipped fragments still count, so the
                    ' numbers can have gaps.
                    If (cChapter.SortOrder <= 0) Then cChapter.SortOrder = I + 1
                    If Not AddChapter(cChapter) Then
                        cLog.AddAction("Unable to add chapter " & cChapter.Title & " to project.")
                        ' A failed add makes the result False, but the loop goes on with the
                        ' remaining chapters.
                        ImportYW4 = False
                    End If
                End If
            Next
        Catch e As Exception
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Function ChapterIndex(ByVal ChID As Integer) As Integer
        Return Me.IndexFromID(ChID)

    End Function

End Class
