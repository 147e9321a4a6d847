' Loads a yWriter2 project from a line-based file into project settings, chapters and actors.
' LoadProject takes the title from the first line, then walks key/value line pairs. Known keys
' fill the public settings and deadline arrays. Any other key is a chapter title whose value names
' the chapter's text file, parsed by clsYW2Text. The actor of every scene, then each name in
' Characters\Charlist.dat, becomes a clsYW2Actor, added only if the collection does not already
' contain that name. The read-only properties and ActorNum expose these collections by index, so
' they hold data only after LoadProject has run.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.ConstPublic
Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejock.Compat.modCompatGlobals

Namespace yWriter2
''' <summary>
''' Represents a yWriter2 project data
''' </summary>
Public Class clsYW2Project
    ' Scenes/texts
    Dim Chapters As New clsCollection(Of clsYW2Text)
    ''' <summary>
    ''' Keyed by actor name when added, which is what LoadProject's Contains checks rely on to skip
    ''' repeats.
    ''' </summary>
    Dim Actors As New clsCollection(Of clsYW2Actor)
    Public ProjectTitle As String
    Public AuthorName As String
    Public Field1Title As String
    Public Field2Title As String
    Public Field3Title As String
    Public Field4Title As String
    ''' <summary>
    ''' Slots 1 to 5 are filled by the DEADLINE1 to DEADLINE5 keys; the other slots keep the default
    ''' Date value.
    ''' </summary>
    Private mvarDeadlineDate(6) As Date
    Private mvarDeadlineStartDate(6) As Date
    Public WordTargetEndDate As Date
    Public WordTargetStartDate As Date
    Public WordTarget As Integer
    Public WordCountStart As Integer
    ''' <summary>
    ''' Scans actors from index 1 to ActorCount and returns the first index whose name matches by
    ''' cText.StringsEqual. It returns -1 when nothing matches, when no actors are loaded, or when
    ''' the scan fails, since the exception is only logged.
    ''' </summary>
    Public Function ActorNum(ByVal ActorToFind As String) As Integer

        ' Retrieve actor number for the given actor name

        ActorNum = -1

        Try

            For I = 1 To Actors.Count

                If cText.StringsEqual(Actor(I).ActorName, ActorToFind) Then
                    ActorNum = I
                    Exit For
                End If

            Next I

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ReadOnly Property DeadlineStartDate(Index As Integer) As Date
        Get
            DeadlineStartDate = mvarDeadlineStartDate(Index)
        End Get
    End Property
    ''' <summary>
    ''' Default property, so project(3) returns mvarDeadlineDate(3); an index outside 0 to 6 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default ReadOnly Property DeadlineDate(Index As Integer) As Date
        Get

            DeadlineDate = mvarDeadlineDate(Index)

        End Get
    End Property
    Public ReadOnly Property ChapterCount() As Integer
        Get
            ChapterCount = Chapters.Count
        End Get
    End Property

    Public ReadOnly Property Chapter(Index As Integer) As clsYW2Text
        Get
            Chapter = Chapters.Item(Index)
        End Get
    End Property

    Public ReadOnly Property ActorCount() As Integer
        Get
            ActorCount = Actors.Count
        End Get
    End Property
    Public ReadOnly Property Actor(Index As Integer) As clsYW2Actor
        Get
            Actor = Actors.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' Clears both collections first, so a second call replaces rather than appends. Settings
    ''' fields are not reset and keep values from an earlier load when the new file lacks their
    ''' keys.
    ''' </summary>
    Public Sub LoadProject(ByVal Filename As String)

        Chapters.Clear()
        Actors.Clear()
        Dim ChapText As clsYW2Text
        Dim Creator As clsYW2Actor
        Dim Action As String = ""

        Try
            ' Double quotes are removed so a quoted path still resolves.
            Filename = Replace(Filename, ascii_DblQuote, "")
            cLog.AddAction("Attempting to load " & Filename)

            If Not cFile.FileExists(Filename) Then
                Throw New Exception("'" & Filename & "' not found.  Load cancelled.")
            End If

            cLog.AddAction("Filename: " & Filename)
            ' Load yWriter2 project file
            Dim buf As String = ""
            cFile.LoadTextFile(Filename, buf, False)
            Dim aLines() As String = Split(buf, vbCrLf, False)

            ProjectTitle = aLines(0)
            ' Lines after the title are read as key/value pairs, and stopping at Length - 2
            ' ensures every key has a value line. With 5 lines (title, K1, V1, K2, V2) the loop
            ' visits 1 and 3; a trailing key with no value line is ignored.
            For AFicheCount = 1 To aLines.Length - 2 Step 2

                Action = aLines(AFicheCount)

                Select Case Action
                    Case "ACTOR"
                        Action = aLines(AFicheCount + 1)

                    Case "AUTHOR"
                        AuthorName = aLines(AFicheCount + 1)

                    Case "FIELD1"
                        Field1Title = aLines(AFicheCount + 1)

                    Case "FIELD2"
                        Field2Title = aLines(AFicheCount + 1)

                    Case "FIELD3"
                        Field3Title = aLines(AFicheCount + 1)

                    Case "FIELD4"
                        Field4Title = aLines(AFicheCount + 1)

                    Case "DEADLINE1"
                        ' Strings are converted implicitly to Date or Integer here and below. Text
                        ' that cannot convert throws, which is logged and rethrown, leaving the
                        ' load half done.
                        mvarDeadlineDate(1) = aLines(AFicheCount + 1)

                    Case "DEADLINE2"
                        mvarDeadlineDate(2) = aLines(AFicheCount + 1)

                    Case "DEADLINE3"
                        mvarDeadlineDate(3) = aLines(AFicheCount + 1)

                    Case "DEADLINE4"
                        mvarDeadlineDate(4) = aLines(AFicheCount + 1)

                    Case "DEADLINE5"
                        mvarDeadlineDate(5) = aLines(AFicheCount + 1)


                    Case "DEADLINESTART1"
                        mvarDeadlineStartDate(1) = aLines(AFicheCount + 1)

                    Case "DEADLINESTART2"
                        mvarDeadlineStartDate(2) = aLines(AFicheCount + 1)

                    Case "DEADLINESTART3"
                        mvarDeadlineStartDate(3) = aLines(AFicheCount + 1)

                    Case "DEADLINESTART4"
                        mvarDeadlineStartDate(4) = aLines(AFicheCount + 1)

                    Case "DEADLINESTART5"
                        mvarDeadlineStartDate(5) = aLines(AFicheCount + 1)


                    Case "WORDTARGETENDDATE"
                        WordTargetEndDate = aLines(AFicheCount + 1)

                    Case "WORDTARGETSTARTDATE"
                        WordTargetStartDate = aLines(AFicheCount + 1)

                    Case "WORDTARGET"
                        WordTarget = aLines(AFicheCount + 1)

                    Case "WORDCOUNTSTART"
                        WordCountStart = aLines(AFicheCount + 1)

                    ' Any key not listed above is a chapter: the key line is its title and the
                    ' value line its text file.
                    Case Else
                        ' Chapter name
                        ChapText = New clsYW2Text
                        ChapText.ChapterTitle = cText.RemoveQuotes(Action)
                        ' Chapter text file spec
                        Action = aLines(AFicheCount + 1)

                        ' Only the file name of the stored path is used, joined to the project
                        ' file's folder. Word counting is off, so each scene's Wordcount stays 0.
                        ChapText.LoadText(cFile.PathOnly(Filename) & cFile.FileOnly(Action), False)

                        Chapters.Add(ChapText, "", Nothing, Nothing)

                        ' Add characters to Charlist
                        For J = 1 To ChapText.SceneCount
                            Creator = New clsYW2Actor
                            ' Scene actor names arrive trimmed and upper-cased from the [ACTOR:]
                            ' tag, or as "NONE" for a chapter with no scene markers.
                            Creator.ActorName = ChapText.Scene(J).Actor
                            Creator.LoadActorDetails(cFile.PathOnly(Filename))
                            ' Each actor name is added once, scenes' actors before any Charlist entries.
                            If Not Actors.Contains(Creator.ActorName) Then Actors.Add(Creator, Creator.ActorName, Nothing, Nothing)
                        Next J

                End Select

            Next AFicheCount
            cLog.AddAction("Finished loading yW2 project")

            ' Add everyone in the Charlist
            Dim ActorBuf As String
            ActorBuf = ""
            ' Charlist.dat holds one name per line and is optional. Names are trimmed but keep
            ' their case, and blank lines are skipped.
            If cFile.FileExists(cFile.PathOnly(Filename) & "Characters\Charlist.dat") Then
                cFile.LoadTextFile(cFile.PathOnly(Filename) & "Characters\Charlist.dat", ActorBuf, False)

                Dim aActors() As String = Split(ActorBuf, vbCrLf, False)

                For P = 0 To aActors.Length - 1

                    If Not aActors(P).Trim = "" Then
                        Creator = New clsYW2Actor
                        Creator.ActorName = aActors(P).Trim
                        Creator.LoadActorDetails(cFile.PathOnly(Filename))
                        If Not Actors.Contains(Creator.ActorName) Then Actors.Add(Creator, Creator.ActorName, Nothing, Nothing)
                    End If

                Next P
            End If

        Catch ex As Exception
            ' Logged then rethrown, so the caller sees the failure, and the collections hold
            ' whatever loaded before it.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try

    End Sub

End Class
End Namespace
