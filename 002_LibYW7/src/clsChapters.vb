' Holds the project's chapters in a clsGenericBase collection and relays their events. Each add or
' insert path attaches the chapter's Saved and DidSomething events to private handlers and marks
' it AddedToProject, and each remove path detaches them before removing. The handlers re-raise
' everything as this collection's DidSomething, turning a saved ID into a ProjectUpdateSaved for a
' chapter. WriteXML and SelectedChaptersAsXML wrap chapter DataAsXML output in a CHAPTERS element.
' CreateFromXML detaches and clears first, then UpdateFromXML parses each CHAPTER fragment back
' into a chapter.
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Class clsChapters
    Inherits clsGenericBase(Of clsChapter)

    Public Const OpenTag As String = "<CHAPTERS>"
    Public Const CloseTag As String = "</CHAPTERS>"
    Public Event DidSomething(ByVal Update As IProjectUpdate)

    Public Sub RemoveChapterByIndex(ByVal Index As Integer)

        Try

            ' Indexes run from 1. An out-of-range index does nothing, and any exception is
            ' swallowed without logging.
            If Index > 0 And Index <= colObjects.Count Then

                ' Handlers are detached first so the removed chapter no longer reaches this
                ' collection's DidSomething.
                With ChapterByIndex(Index)

                    RemoveHandler .DidSomething, AddressOf Handle_DidSomething
                    RemoveHandler .Saved, AddressOf Handle_Saved

                End With

                RemoveByIndex(Index)

            End If

        Catch ex As Exception

        End Try

    End Sub

    Public Function ChapterID(ByVal Index As Integer) As Integer
        'Returns the ID for the chapter at the specified index

        Return IDFromIndex(Index)

    End Function

    Public Function ChapterByID(ByVal ID As Integer) As clsChapter
        'Returns the chapter with the specified ID
        Return MyBase.ByID(ID)
    End Function

    Public Shadows Function ChapterByIndex(ByVal Index As Integer) As clsChapter
        'Returns the chapter at the specified index
        Return MyBase.ByIndex(Index)
    End Function

    Public Function AddChapter(ByVal Chapter As clsChapter) As Boolean
        'Adds a chapter to the project
        'Triggers the appropriate events

        Try

            ' Only a chapter the base accepts gets handlers and AddedToProject, so a rejected one
            ' stays detached.
            If Added(Chapter) = True Then

                AddHandler Chapter.Saved, AddressOf Handle_Saved
                AddHandler Chapter.DidSomething, AddressOf Handle_DidSomething
                Chapter.AddedToProject = True
                Return True

            Else

                Return False

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Shadows Function SelectedChaptersAsXML(ByVal colIDS As clsCollection(Of Integer)) As String

        SelectedChaptersAsXML = ""
        Dim SBS As New StringBuilder

        Try

            SBS.AppendLine(vbTab & OpenTag)

            ' Output follows the collection's order, not the order of colIDS, and IDs not in the
            ' project are ignored. An empty colIDS gives just the open and close tags, and any
            ' error returns an empty string without logging.
            For Each Chapter As clsChapter In colObjects

                If colIDS.Contains(Chapter.ID) = True Then

                    SBS.AppendLine(Chapter.DataAsXML)

                End If

            Next

            SBS.AppendLine(vbTab & CloseTag)

            SelectedChaptersAsXML = SBS.ToString

        Catch ex As Exception

        End Try

    End Function

    Public Function WriteXML(ByVal SBP As StringBuilder) As Boolean

        Try

            WriteXML = True

            ' Appends into the caller's builder. On an exception the catch rethrows, leaving
            ' whatever was appended so far in SBP.
            SBP.AppendLine(vbTab & OpenTag)

            For Each Chapter As clsChapter In colObjects

                SBP.AppendLine(Chapter.DataAsXML)

            Next

            SBP.AppendLine(vbTab & CloseTag)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        Try

            ' Detaching before Clear stops the chapters being dropped from still raising events
            ' through this collection.
            For Each Chapter As clsChapter In colObjects
                RemoveHandler Chapter.Saved, AddressOf Handle_Saved
                RemoveHandler Chapter.DidSomething, AddressOf Handle_DidSomething
            Next

            Clear()
            Return UpdateFromXML(XMLData)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function UpdateFromXML(ByVal XMLData As String) As Boolean

        Dim Boolx As Boolean = True

        Try

            Dim XMLArray(1) As String
            Dim X As Integer

            ' Appends to the existing chapters; only CreateFromXML clears first.
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, "</CHAPTER>", XMLArray)

            For X = 0 To XMLArray.Length - 1

                ' Fragments without an opening CHAPTER tag, such as text after the last closing
                ' tag, are skipped.
                If XMLArray(X).IndexOf("<CHAPTER>", 0, IgnoreCase) >= 0 Then

                    Dim Chapter As New clsChapter
                    Chapter.CreateFromXML(XMLArray(X))

                    ' A missing or non-positive SortOrder takes the fragment's position, so the
                    ' third fragment (X = 2) gets 3.
                    If Chapter.SortOrder <= 0 Then Chapter.SortOrder = X + 1

                    If AddChapter(Chapter) = False Then
                        ' The catch below rethrows this, so callers get an exception rather than
                        ' False. Chapters added before it stay in the collection.
                        Throw New Exception("Unable to add chapter " & Chapter.Title & " to project.")

                    End If

                End If

            Next

            XMLArray = Nothing

        Catch ex As Exception

            Boolx = False
            Throw ex

        End Try

        Return Boolx

    End Function

    Public Shadows Sub RemoveChapterByID(ByVal ID As Integer)

        ' An unknown ID is logged and nothing else changes.
        If IDUsed(ID) = True Then

            RemoveHandler ChapterByID(ID).Saved, AddressOf Handle_Saved
            RemoveHandler ChapterByID(ID).DidSomething, AddressOf Handle_DidSomething

            Me.RemoveByID(ID)

        Else

            cLog.AddAction("Tried to remove chapter ID " & ID & " but it's not in the project.")

        End If

    End Sub

    Public Function ChapterIndex(ByVal ChID As Integer) As Integer
        'Returns the index of the chapter with a specified ID

        Return IndexFromID(ChID)

    End Function

    Public Function InsertChapterBefore(ByVal Chapter As clsChapter, ByVal BeforeIndex As Integer) As Boolean

        ' Same wiring as AddChapter, applied only when the base insert succeeds.
        If Inserted(Chapter, BeforeIndex) Then

            AddHandler Chapter.Saved, AddressOf Handle_Saved
            AddHandler Chapter.DidSomething, AddressOf Handle_DidSomething
            Chapter.AddedToProject = True
            Return True

        Else

            Return False

        End If

    End Function

    Public Function InsertChapterAfter(ByVal Chapter As clsChapter, ByVal AfterIndex As Integer) As Boolean

        If InsertedAfter(Chapter, AfterIndex) Then

            AddHandler Chapter.Saved, AddressOf Handle_Saved
            AddHandler Chapter.DidSomething, AddressOf Handle_DidSomething
            Chapter.AddedToProject = True
            Return True

        Else

            Return False

        End If

    End Function

    Private Sub Handle_Saved(ByVal ID As Integer)
        ' Tags the saved ID as a chapter record so listeners can tell which kind of record was
        ' saved.
        RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eChapter, ID))
    End Sub

    Private Sub Handle_DidSomething(ByVal Update As IProjectUpdate)
        ' Passes chapter updates through unchanged.
        RaiseEvent DidSomething(Update)
    End Sub

End Class
