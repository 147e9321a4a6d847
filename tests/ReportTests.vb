Imports System.Text.RegularExpressions
Imports LibSpacejock.Globals

''' <summary>
''' A small project, built through clsProject, that the report tests print from. Run hands the
''' options on as frmMain.DoReport does (and frmPickChapters with its defaults, when chapters are
''' asked for). The report files are opened through a stand-in xdg-open that only records its
''' argument.
''' </summary>
Public Class ReportProject
    Implements IDisposable
    Public P As New clsProject
    Public Folder As String
    Private ReadOnly Record As String = StandInOpener()
    Public Ch1, Ch2, Sc1, Sc2, Sc3, Anna, Ben, LocID, ItemID, Note1, Note2 As Integer

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "reporttests_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)

        Assert.True(P.CreateEmptyProject(Path.Combine(Folder, "Harbour.yw7")))
        P.StopAutoSaveTimer()
        P.Title = "Harbour Lights"
        P.AuthorName = "Ann Author"
        Anna = P.AddNewChar() : P.CharByID(Anna).Title = "Anna Quill"
        P.CharByID(Anna).Bio = "Harbour pilot." : P.CharByID(Anna).Tags = "crew"
        Ben = P.AddNewChar() : P.CharByID(Ben).Title = "Ben Rook" : P.CharByID(Ben).Tags = "shore"
        LocID = P.AddNewLocation(False) : P.LocationByID(LocID).Title = "Quay Street"
        P.LocationByID(LocID).DescText = "A wet cobbled lane." : P.LocationByID(LocID).Tags = "town"
        ItemID = P.AddNewItem(False) : P.ItemByID(ItemID).Title = "Brass Lantern"
        P.ItemByID(ItemID).DescText = "Dented and green." : P.ItemByID(ItemID).Tags = "light"
        Dim N As New clsNote With {.Title = "Research", .DescText = "Tide tables for March."}
        P.AddNote(N) : Note1 = N.ID
        N = New clsNote With {.Title = "Names", .DescText = "Boats are named after saints."}
        P.AddNote(N) : Note2 = N.ID

        Ch1 = P.AddNewChapter() : P.ChapterByID(Ch1).Title = "Chapter One"
        P.ChapterByID(Ch1).DescText = "Mara comes home."
        Ch2 = P.AddNewChapter() : P.ChapterByID(Ch2).Title = "Chapter Two"
        Sc1 = AddScene(Ch1, "Arrival", "The [b]boat[/b] came in at dusk.", "Anna lands.", 1)
        Sc2 = AddScene(Ch1, "Storm", "Rain fell on Quay Street all night.", "The storm breaks.", 2)
        Sc3 = AddScene(Ch2, "Departure", "She left early with the lantern.", "Ben leaves the café.", 1)
        With P.SceneByID(Sc1)
            .SetViewpointByID(Anna) : .AddCharByID(Ben)
            .AddLocationByID(LocID) : .AddItemByID(ItemID)
            .Notes = "Check the tide." : .Tags = "storm" : .Goal = "Reach the quay"
        End With
        P.SceneByID(Sc2).SetViewpointByID(Anna) : P.SceneByID(Sc2).Day = 2
        P.SceneByID(Sc3).SetViewpointByID(Ben) : P.SceneByID(Sc3).Tags = "calm"
    End Sub

    Private Function AddScene(ChID As Integer, Title As String, Markup As String, Desc As String, Status As Integer) As Integer
        Dim Sc As New clsScene With {.Title = Title, .DescText = Desc, .Status = Status}
        Sc.Markup = Markup
        Assert.True(P.AddSceneToProjectAndChapter(Sc, ChID))
        Return Sc.ID
    End Function

    ''' <summary>
    ''' As frmMain.DoReport: the file is named from ReportName in the export folder; with
    ''' RequestChapters, frmPickChapters left at its defaults (all used chapters, no tag, "All"
    ''' viewpoints) fills the options. Returns the HTML written, after checking it was opened.
    ''' </summary>
    Public Function Run(Report As IReport, Opts As clsPickOpts, Optional RequestChapters As Boolean = False) As String
        Opts.ReportFile = Path.Combine(P.ExportFolder, cFile.CleanStringF(Report.ReportName) & ".html")
        Opts.ShowSecondTabFirst = True
        If RequestChapters Then
            Opts.colPickedChIDs.Clear()
            For Each C As clsChapter In P.Chapters
                If Not C.Unused Then Opts.colPickedChIDs.Add(C.ID)
            Next
            Opts.colTags = New clsCollection(Of String)
            Opts.colTags.Add("")
            Opts.VPID = -1
        End If
        If File.Exists(Opts.ReportFile) Then File.Delete(Opts.ReportFile)
        Report.Print(Opts)
        Return Shown(Opts.ReportFile)
    End Function

    ''' <summary>The HTML in File, once the stand-in opener has been asked to open it.</summary>
    Public Function Shown(Target As String) As String
        Assert.True(File.Exists(Target), "not written: " & Target)
        For I As Integer = 1 To 50
            If File.Exists(Record) AndAlso File.ReadAllLines(Record).Contains(Target) Then
                File.Delete(Record) ' so a second report to the same file waits for its own opening
                Return File.ReadAllText(Target)
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New Exception("not opened: " & Target)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>Each report run as its menu item runs it; the HTML must hold the project's data.</summary>
Public Class ReportTests

    ''' <summary>Whole project, selected chapters, chapter notes, with the report width setting.</summary>
    <Fact>
    Public Sub ProjectAndChapterReports()
        Using R As New ReportProject
            cSettings.sSet("ReportWidth", 1000)
            Try
                Dim H As String = R.Run(New clsPrintProject(R.P), New clsPickOpts With {.EnableTagFilter = True, .EnableVPFilter = True, .SceneTextOnly = True}, True)
                Assert.Contains("Harbour Lights by Ann Author", H)
                Assert.Contains("width=1000", H)
                Assert.Contains("Chapter One", H) : Assert.Contains("came in at dusk", H)
                Assert.Contains("Chapter Two", H) : Assert.Contains("She left early", H)

                ' frmChapterPrintSetup with "include all" ticked: headers and text of the picked chapter.
                Dim O As New clsPickOpts With {.SceneTextOnly = False, .PrintSceneTitles = True}
                O.colPickedChIDs.Add(R.Ch2)
                H = R.Run(New clsPrintChapter(R.P), O)
                Assert.Contains("Departure", H) : Assert.Contains("She left early", H) : Assert.Contains("Ben Rook", H)
                Assert.DoesNotContain("came in at dusk", H)

                H = R.Run(New clsPrintChapterNotes(R.P), New clsPickOpts, True)
                Assert.Contains("Mara comes home.", H) : Assert.Contains("Chapter Two", H)
            Finally
                cSettings.DeleteSettingByName("ReportWidth")
            End Try
        End Using
    End Sub

    ''' <summary>Scene, scene notes, index cards, scene list (plain and with tags), scenes per tag, editor print and yBook.</summary>
    <Fact>
    Public Sub SceneReports()
        Using R As New ReportProject
            Dim O As New clsPickOpts
            O.colPickedScIDs.Add(R.Sc1)
            Dim H As String = R.Run(New clsPrintScene(R.P), O)
            For Each S As String In {"Arrival", "Chapter One", "Anna Quill", "Ben Rook", "Quay Street", "Brass Lantern", "Reach the quay", "came in at dusk"}
                Assert.Contains(S, H)
            Next

            H = R.Run(New clsPrintSceneNotes(R.P), New clsPickOpts, True)
            Assert.Contains("Check the tide.", H) : Assert.Contains("Anna Quill", H)
            Assert.Equal(Regex.Matches(H, "<tr").Count, Regex.Matches(H, "</tr>").Count)
            Assert.Equal(Regex.Matches(H, "<td").Count, Regex.Matches(H, "</td>").Count)
            O = New clsPickOpts With {.ReportFile = Path.Combine(R.Folder, "none.html")}
            O.colPickedChIDs.Add(R.Ch2)
            Assert.Equal("There are no scene notes to print", Assert.Throws(Of Exception)(Sub() Call New clsPrintSceneNotes(R.P).Print(O)).Message)

            H = R.Run(New clsPrintSceneIndexCards(R.P), New clsPickOpts, True)
            For Each S As String In {"Arrival", "Storm", "Departure", "Anna lands.", "Ben leaves the caf&#233;."}
                Assert.Contains(S, H)
            Next

            ' frmMain.19: every chapter, written to a temporary file.
            O = New clsPickOpts With {.ReportFile = Path.GetTempFileName & ".html"}
            For Each C As clsChapter In R.P.Chapters
                O.colPickedChIDs.Add(C.ID, "")
            Next
            Dim L As New clsPrintSceneList(R.P)
            L.Print(O)
            H = R.Shown(O.ReportFile)
            Assert.Contains("Arrival", H) : Assert.Contains("Storm", H) : Assert.Contains("Departure", H)
            Assert.Equal(Regex.Matches(H, "<tr").Count, Regex.Matches(H, "</tr>").Count)
            Assert.Equal(Regex.Matches(H, "<td").Count, Regex.Matches(H, "</td>").Count)
            File.Delete(O.ReportFile)

            ' frmMain.22: the same with the tag picked in frmPickTags.
            O.PrintSceneListWithTags = True
            O.colTags.Add("storm")
            O.ReportFile = Path.GetTempFileName & ".html"
            L.Print(O)
            H = R.Shown(O.ReportFile)
            Assert.Contains("Arrival", H) : Assert.Contains("storm", H) : Assert.Contains("Anna lands.", H)
            Assert.DoesNotContain("Departure", H)
            File.Delete(O.ReportFile)

            H = R.Run(New clsPrintScenesPerTag(R.P), New clsPickOpts With {.colTags = modTags.SceneTags(R.P, False)})
            Assert.Matches("(?s)storm.*Arrival.*calm.*Departure", H)

            ' The editor's File > Print and yBook.
            Dim PS As New clsPrintScene(R.P)
            PS.PrintScene(New clsPickOpts With {.SceneTextOnly = False}, R.Sc3)
            H = R.Shown(Path.Combine(R.P.ExportFolder, "Departure.html"))
            Assert.Contains("Ben Rook", H) : Assert.Contains("She left early", H)
            Dim YBook As String = Path.Combine(R.P.ProjectPath(), "ybook_temp_" & R.Sc2 & ".ybhtm")
            Assert.True(PS.PrintSceneToFile(YBook, R.Sc2))
            Assert.Contains("Rain fell on Quay Street", File.ReadAllText(YBook))
            ' A file that can't be written (here a folder stands in its place) gives False, and the editor its error.
            Directory.CreateDirectory(YBook & "x")
            Assert.False(PS.PrintSceneToFile(YBook & "x", R.Sc2))
        End Using
    End Sub

    ''' <summary>Summary, brief synopsis, full synopsis, selected highlights.</summary>
    <Fact>
    Public Sub SynopsisReports()
        Using R As New ReportProject
            Dim Filters As Func(Of clsPickOpts) = Function() New clsPickOpts With {.EnableTagFilter = True, .EnableVPFilter = True}
            Dim H As String = R.Run(New clsPrintSummary(R.P), Filters(), True)
            For Each S As String In {"Ch One", "Arrival", "Anna Quill", "Outline", "Draft", "Day 2", "Departure", "Ben Rook"}
                Assert.Contains(S, H)
            Next
            For Each Rep As IReport In {New clsPrintBriefSynopsis(R.P), New clsPrintFullSynopsis(R.P)}
                H = R.Run(Rep, Filters(), True)
                For Each S As String In {"One", "Arrival", "Anna lands.", "The storm breaks.", "Departure", "Ben leaves the caf&#233;.", "Ben Rook"}
                    Assert.Contains(S, H)
                Next
                Assert.DoesNotContain("tagged with", H) ' no tag typed in frmPickChapters
            Next
            Dim O As New clsPickOpts
            O.colPickedHighlights.Add(0)
            H = R.Run(New clsPrintSelectedHighlights(R.P), O, True)
            Assert.Contains("Arrival", H) : Assert.Contains("Anna lands.", H)
            Assert.Equal(Regex.Matches(H, "<font").Count, Regex.Matches(H, "</font>").Count)

            ' Two chapters with the same title: each still gets its own heading.
            R.P.ChapterByID(R.Ch2).Title = "Chapter One"
            H = R.Run(New clsPrintFullSynopsis(R.P), Filters(), True)
            Assert.Equal(2, Regex.Matches(H, " words<br />").Count)
            O = New clsPickOpts
            O.colPickedHighlights.Add(0)
            H = R.Run(New clsPrintSelectedHighlights(R.P), O, True)
            Assert.Equal(2, Regex.Matches(H, "<font color=gray>Chapter One").Count)
        End Using
    End Sub

    ''' <summary>Work schedule for one status and for all, daily writing target, one-day worksheet.</summary>
    <Fact>
    Public Sub PlanningReports()
        Using R As New ReportProject
            For I As Integer = 1 To 5
                R.P.DeadlineStartDate(I) = Date.Today
                R.P.DeadlineDate(I) = Date.Today.AddDays(10 * I)
            Next
            ' "Draft only": the two outlined scenes are to become drafts.
            Dim H As String = R.Run(New clsPrintWorkSchedule(R.P), New clsPickOpts With {.OnlyThisStatus = 2})
            Assert.Contains("into 'Draft'", H) : Assert.Contains("Arrival", H) : Assert.Contains("Departure", H)
            Assert.DoesNotContain("Storm", H)
            H = R.Run(New clsPrintWorkSchedule(R.P), New clsPickOpts With {.OnlyThisStatus = 0})
            Assert.Contains("into 'Done'", H) : Assert.Contains("Storm", H)

            ' Draft is due a day after the start, 1st Edit (three scenes) a day later: 1st Edit
            ' starts when Draft is due and must end on its own date, not a day past it.
            Dim B As Date = Date.Today.AddDays(If(Now.Hour >= 22, 1, 0))
            For I As Integer = 1 To 5
                R.P.DeadlineStartDate(I) = B
            Next
            R.P.DeadlineDate(2) = B.AddDays(1) : R.P.DeadlineDate(3) = B.AddDays(2)
            H = R.Run(New clsPrintWorkSchedule(R.P), New clsPickOpts With {.OnlyThisStatus = 0})
            Dim Edit1 As String = Regex.Match(H, "(?s)into '1st Edit'.*into '2nd Edit'").Value
            Assert.Contains("Complete by " & Format(B.AddDays(2), "ddd") & " " & CStr(B.AddDays(2)), Edit1)
            Assert.DoesNotContain("Complete by " & Format(B.AddDays(3), "ddd") & " " & CStr(B.AddDays(3)), Edit1)

            ' The schedule ends on the end date at the target, whether its start date has passed or not.
            R.P.WordTarget = 1000
            R.P.WordCountStart = R.P.Wordcount
            R.P.WordTargetEndDate = Date.Today.AddDays(9)
            For Each Start As Date In {Date.Today, Date.Today.AddDays(-5)}
                R.P.WordTargetStartDate = Start
                H = R.Run(New clsPrintDailyWritingTarget(R.P), New clsPickOpts)
                Assert.Contains("Harbour Lights by Ann Author", H)
                Assert.Matches("<td>" & CStr(Date.Today.AddDays(9)) & "\s*</td>\s*<td>100\s*</td>\s*<td>1000\s*</td>", H)
                Assert.DoesNotContain(CStr(Date.Today.AddDays(10)), H)
            Next

            H = R.Run(New clsPrintOneDayWorksheet(R.P), New clsPickOpts With {.TotalWords = 1500, .PerHour = 500, .StartTime = New Date(1, 1, 1, 9, 0, 0)})
            Assert.Matches("(?s)10:00.*500.*11:00.*1000.*12:00.*1500", H)
            Assert.DoesNotContain("13:00", H)
        End Using
    End Sub

    ''' <summary>
    ''' The character, item and location lists as their menu items ask for them (PrintList),
    ''' the lists per tag, scenes per character, location and item, and notes (selected and all).
    ''' </summary>
    <Fact>
    Public Sub CharacterLocationItemAndNotesReports()
        Using R As New ReportProject
            Dim Export As String = R.P.ExportFolder
            PrintList(R.P, eRecord.Character)
            Dim H As String = R.Shown(Path.Combine(Export, "Character List.html"))
            Assert.Contains("Anna Quill", H) : Assert.Contains("Harbour pilot.", H) : Assert.Contains("Ben Rook", H)
            PrintList(R.P, eRecord.item)
            H = R.Shown(Path.Combine(Export, "Item List for Harbour Lights.html"))
            Assert.Contains("Brass Lantern", H) : Assert.Contains("Dented and green.", H)
            PrintList(R.P, eRecord.location)
            H = R.Shown(Path.Combine(Export, "Location List.html"))
            Assert.Contains("Quay Street", H) : Assert.Contains("A wet cobbled lane.", H)

            ' frmPickTags with every tag ticked.
            H = R.Run(New clsPrintCharPerTag(R.P), New clsPickOpts With {.colTags = modTags.CharTags(R.P)})
            Assert.Matches("(?s)crew.*Anna Quill.*shore.*Ben Rook", H)
            H = R.Run(New clsPrintLocPerTag(R.P), New clsPickOpts With {.colTags = modTags.LocationTags(R.P)})
            Assert.Matches("(?s)town.*Quay Street", H)
            H = R.Run(New clsPrintItemPerTag(R.P), New clsPickOpts With {.colTags = modTags.ItemTags(R.P)})
            Assert.Matches("(?s)light.*Brass Lantern", H)

            H = R.Run(New clsPrintScenesPerCharacter(R.P), New clsPickOpts)
            Assert.Matches("(?s)Anna Quill.*Arrival.*Storm.*Appears in 2 scene.*Ben Rook.*Arrival.*Departure.*Appears in 2 scene", H)
            H = R.Run(New clsPrintScenesPerLocation(R.P), New clsPickOpts)
            Assert.Matches("(?s)Quay Street.*Arrival.*Appears in 1 scene", H)
            H = R.Run(New clsPrintScenesPerItem(R.P), New clsPickOpts)
            Assert.Matches("(?s)Brass Lantern.*Arrival.*Appears in 1 scene", H)

            ' A report that cannot be written (the file name is a folder) reaches DoReport as an error.
            For Each Rep As IReport In {New clsPrintScenesPerCharacter(R.P), New clsPrintScenesPerLocation(R.P), New clsPrintScenesPerItem(R.P), New clsPrintSummary(R.P), New clsPrintWorkSchedule(R.P), New clsPrintNotes(R.P)}
                Dim Opts As New clsPickOpts With {.ReportFile = R.Folder}
                Opts.colPickedChIDs.Add(R.Ch1)
                Assert.ThrowsAny(Of Exception)(Sub() Rep.Print(Opts))
            Next

            H = R.Run(New clsPrintNotes(R.P), New clsPickOpts)
            Assert.Contains("Tide tables for March.", H) : Assert.Contains("Boats are named after saints.", H)
            ' frmMain.13: the selected notes go in colPickedScIDs.
            Dim O As New clsPickOpts
            O.colPickedScIDs.Add(R.Note2)
            H = R.Run(New clsPrintNotes(R.P), O)
            Assert.Contains("Boats are named after saints.", H) : Assert.DoesNotContain("Tide tables", H)
        End Using
    End Sub

End Class
