' Exports a project's characters, items or locations to a Unicode XML file and imports them back.
' Each export writes the header and lets the collection serialize itself, returning False when
' that step or the file write fails. Each import counts the records first and merges the file's
' XML into the collection. It then raises an Added event on the project for every record beyond
' the old count, so listeners learn of the new entries.
Imports LibSpacejock.Globals

Public Module modImportExportCharLocItems
    Public Function ExportCharacters(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(cXML.XMLHeaderV6)
            ' A failed serialization stops before any file is written.
            If Not P.cChars.WriteXML(sb) Then
                Return False
            End If
            Return cFile.WriteUnicodeForced(Filename, sb.ToString)
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function ExportItems(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(cXML.XMLHeaderV6)
            If Not P.cItems.WriteXML(sb) Then
                Return False
            End If
            Return cFile.WriteUnicodeForced(Filename, sb.ToString)
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function ExportLocations(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(cXML.XMLHeaderV6)
            If Not P.cLocations.WriteXML(sb) Then
                Return False
            End If
            Return cFile.WriteUnicodeForced(Filename, sb.ToString)
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function ImportCharacters(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Dim blnOK As Boolean = False
        Try
            ' The count before the merge marks where new records begin: with 5 characters before
            ' and 8 after, Added is raised for indexes 6, 7 and 8.
            Dim IDOrig As Integer = P.cChars.Count()
            Dim s As String = cFile.ReadUnicodeForcedF(Filename)

            P.cChars.UpdateFromXML(s, True, True)

            ' Records at indexes up to the old count are treated as existing, so only positions
            ' past it count as additions.
            For i As Integer = IDOrig + 1 To P.cChars.Count
                P.RaiseAdded(eRecord.eCharacter, P.cChars.IDFromIndex(i))
            Next
            blnOK = True

        Catch excp As Exception
            ' Any failure here is swallowed and reported as False, whereas the location and item
            ' imports pass the exception on to the caller.
            blnOK = False

        End Try
        Return blnOK
    End Function
    Public Function ImportLocations(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Dim blnOK As Boolean = False
        Try
            Dim IDOrig As Integer = P.cLocations.Count()
            Dim s As String = cFile.ReadUnicodeForcedF(Filename)

            P.cLocations.UpdateFromXML(s, True, True)

            For i As Integer = IDOrig + 1 To P.cLocations.Count
                P.RaiseAdded(eRecord.eLocation, P.cLocations.IDFromIndex(i))
            Next
            blnOK = True

        Catch excp As Exception
            ' Because the exception is passed on, this function either returns True or throws.
            Throw excp
        End Try
        Return blnOK
    End Function
    Public Function ImportItems(ByVal P As clsProject, ByVal Filename As String) As Boolean
        Dim blnOK As Boolean = False
        Try
            Dim IDOrig As Integer = P.cItems.Count()
            Dim s As String = cFile.ReadUnicodeForcedF(Filename)

            P.cItems.UpdateFromXML(s, True, True)

            For i As Integer = IDOrig + 1 To P.cItems.Count
                P.RaiseAdded(eRecord.eItem, P.cItems.IDFromIndex(i))
            Next
            blnOK = True

        Catch excp As Exception
            Throw excp
        End Try
        Return blnOK
    End Function
End Module
