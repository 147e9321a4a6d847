''' <summary>
''' Manages a project's saved custom exports, each found by title through P.cExports, where an ID
''' above zero means the title matched. ReadCustomExport maps an export's AKA entries onto the
''' project's chapter IDs, and ReadCustomExportFilename returns its exporter filename. Both fall
''' back to an empty result for an unknown title. AddExport calls DeleteCustomExport first, so a new
''' export replaces any with the same title before the project is saved.
''' </summary>
Public Module modExp

    Public Function ReadCustomExport(ByVal P As clsProject, ByVal ExportTitle As String) As LibSpacejock.clsCollection(Of Integer)
        Try
            '.export files always contain a number of AKAs
            'use these AKAs to find the IDs for the given export

            Dim ID As Integer = P.cExports.IDByTitle(ExportTitle, False)
            If ID > 0 Then
                Dim cExp As clsExport = P.cExports.ByID(ID)

                Dim colCh As New LibSpacejock.clsCollection(Of String)
                Dim colChIDs As New LibSpacejock.clsCollection(Of Integer)

                ' Blank AKA entries are skipped, and each kept entry is stored as its own key.
                For Each s As String In cExp.AKAArray
                    If s.Length > 0 Then
                        colCh.Add(s, s)
                    End If
                Next

                ' Walking P.Chapters rather than the AKA list keeps the result in project chapter
                ' order and drops entries that name no chapter.
                For Each cCh As clsChapter In P.Chapters
                    If colCh.Contains(cCh.ID) Then
                        colChIDs.Add(cCh.ID, cCh.ID)
                    End If
                Next

                Return colChIDs

            Else
                Return New LibSpacejock.clsCollection(Of Integer)
            End If
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function ReadCustomExportFilename(ByVal P As clsProject, ByVal ExportTitle As String) As String
        Try
            Dim ID As Integer = P.cExports.IDByTitle(ExportTitle, False)
            If ID > 0 Then
                Return P.cExports.ByID(ID).ExporterFilename
            Else
                Return ""
            End If

        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Sub AddExport(ByVal P As clsProject, ByVal cExp As clsExport)
        Try
            DeleteCustomExport(P, cExp.Title)
            P.cExports.Added(cExp)
            P.QuickSave()
        Catch excp As Exception
            Throw excp
        End Try

    End Sub
    ''' <summary>
    ''' Returns True whether or not a match was removed, so the result cannot tell the two cases
    ''' apart.
    ''' </summary>
    Public Function DeleteCustomExport(ByVal P As clsProject, ByVal ExportTitle As String) As Boolean
        Try
            Dim ID As Integer = P.cExports.IDByTitle(ExportTitle, False)
            If ID > 0 Then
                P.cExports.RemoveByID(ID)
                Return True
            Else
                Return True
            End If
        Catch excp As Exception
            Throw excp
        End Try
    End Function

End Module
