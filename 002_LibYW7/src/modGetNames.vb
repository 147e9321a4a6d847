' Gathers the distinct names used for a project's characters, locations and items, each kind in
' its own collection. Every candidate name (title, AKAs and, for characters, full name) goes
' through AddWord, which filters and deduplicates it.
Imports LibSpacejock.Globals

Public Module modGetNames

    Public Function AllCharNames(ByVal P As clsProject) As LibSpacejock.clsCollection(Of String)
        Try
            Dim colNames As New LibSpacejock.clsCollection(Of String)
            For Each c As clsCharacter In P.Chars
                AddWord(colNames, c.Title)
                AddWord(colNames, c.FullName)
                For Each s As String In c.AKAArray
                    AddWord(colNames, s)
                Next
            Next
            Return colNames
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function AllLocationNames(ByVal P As clsProject) As LibSpacejock.clsCollection(Of String)
        Try
            Dim colNames As New LibSpacejock.clsCollection(Of String)
            For Each l As clsLocation In P.Locations
                AddWord(colNames, l.Title)
                For Each s As String In l.AKAArray
                    AddWord(colNames, s)
                Next
            Next
            Return colNames
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function AllItemNames(ByVal P As clsProject) As LibSpacejock.clsCollection(Of String)
        Try
            Dim colNames As New LibSpacejock.clsCollection(Of String)
            For Each l As clsItem In P.Items

                AddWord(colNames, l.Title)

                For Each s As String In l.AKAArray
                    AddWord(colNames, s)
                Next
            Next
            Return colNames
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Private Sub AddWord(ByVal colWords As LibSpacejock.clsCollection(Of String), ByVal Word As String)
        ' Names are trimmed before testing, so " J " becomes "J" and, at one character, is dropped
        ' along with empty or null names.
        If Not String.IsNullOrEmpty(Word) Then
            Try
                Word = Word.Trim
                If Word.Length > 1 Then
                    ' Contains is checked first, so a name shared by two records is stored once,
                    ' keyed by itself.
                    If Not colWords.Contains(Word) Then
                        colWords.Add(Word, Word)
                    End If
                End If
            Catch excpIgnore As Exception

            End Try
        End If
    End Sub
End Module
