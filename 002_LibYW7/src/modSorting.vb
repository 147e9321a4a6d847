''' <summary>
''' Keeps chapter sort order numbered and re-sorts each project collection by its stored sort order.
''' Each re-sort raises a change event covering that whole record kind.
''' </summary>
Public Module modSorting

    Public Sub UpdateChapterSortOrder(P As clsProject)

        Try

            Dim i As Integer = 0
            For Each ch As clsChapter In P.Chapters
                'Only increment sort order if not trashed
                If ch.IsTrash = True Then
                    ' Trashed chapters get 10000 so they sort after the numbered ones without
                    ' using up a number. For example, A, Trash, B become 1, 10000, 2.
                    ch.SortOrder = 10000
                Else
                    i += 1
                    ch.SortOrder = i
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub ResortCharacters(P As clsProject)

        ' The change event is raised after the re-sort, so listeners see the new order.
        P.Chars.ResortUsingSortOrder()
        P.RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllChars))

    End Sub

    Public Sub ResortLocations(P As clsProject)

        P.Locations.ResortUsingSortOrder()
        P.RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllLocations))

    End Sub

    Public Sub ResortItems(P As clsProject)

        P.Items.ResortUsingSortOrder()
        P.RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllItems))

    End Sub

    Public Sub ResortNotes(P As clsProject)

        P.Notes.ResortUsingSortOrder()
        P.RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllNotes))

    End Sub

    Public Sub ResortChapters(P As clsProject)

        P.Chapters.ResortUsingSortOrder()
        P.RaiseDidSomething(New ProjectUpdateChangedAll(eRecord.AllChapters))

    End Sub
End Module
