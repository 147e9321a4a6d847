' Builds the printable project reports; each class implements IReport, takes the project in its
' constructor and does its work in Print from a clsPickOpts the caller fills in. clsPrintProject
' hands all of its work to clsPrintChapter and passes that object's progress messages on through
' its own PrintProgress event. The other classes fill a clsReport by opening a table, rows and
' cells in nesting order, closing them in reverse, then adding a footer with the application
' title. They then show the file and raise PrintProgress with "Printing Complete". clsPrintScene
' also offers single-scene and file-export entry points, and all of them share one routine that
' turns scene markup into HTML.
Option Strict On
Option Explicit On

Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Class clsPrintProject
    Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String Implements IReport.ReportName

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    ''' <summary>
    ''' ReportName ends up as the project's title and author, so the first assignment never reaches
    ''' a caller.
    ''' </summary>
    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        ReportName = cProject.Title & " by " & cProject.AuthorName
    End Sub

    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim ReportFile As String
        Dim colChIDs As clsCollection(Of Integer)

        'Note that cOpts.colPickedScIDs only has a value until chapters wanted have been selected
        ReportFile = cOpts.ReportFile
        colChIDs = cOpts.colPickedChIDs

        ' A project with no chapters produces no output and raises no progress event.
        If cProject.ChapterCount = 0 Then Exit Sub
        Dim cReport As New clsPrintChapter(cProject)
        ' Progress messages from the chapter printer are raised again as this object's own event,
        ' so a listener only has to subscribe here; the handler is removed once the chapter report
        ' returns.
        AddHandler cReport.PrintProgress, AddressOf Progress
        RaiseEvent PrintProgress("Printing project ...")

        ' Chapter selection, layout and the output file all come from clsPrintChapter, using the
        ' same options object.
        cReport.Print(cOpts)

        RemoveHandler cReport.PrintProgress, AddressOf Progress

    End Sub

    ''' <summary>
    ''' Relays a message from the inner chapter report unchanged.
    ''' </summary>
    Private Sub Progress(ByVal ProgressString As String)
        RaiseEvent PrintProgress(ProgressString)
    End Sub

End Class

Public Class clsPrintOneDayWorksheet
    Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String Implements IReport.ReportName

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        ReportName = "One day writing worksheet"
    End Sub

    ''' <summary>
    ''' Builds an hourly table with five columns, where only End Time and Progressive Target get
    ''' values and the other three cells of each row stay empty.
    ''' </summary>
    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim cReport As clsReport

        Dim ReportFile As String
        Dim colChIDs As clsCollection(Of Integer)

        Dim d As Integer

        ' The filename check comes before the start-time check, so an empty filename throws even
        ' when no worksheet would be produced.
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & _
                        System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & _
                                    System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        'Note that cOpts.colPickedScIDs only has a value until chapters wanted have been selected
        ReportFile = cOpts.ReportFile
        colChIDs = cOpts.colPickedChIDs
        d = 0

        ' A start time whose hour and minute are both zero produces nothing: the method returns
        ' without building a report or raising PrintProgress.
        If cOpts.StartTime.Hour = 0 And cOpts.StartTime.Minute = 0 Then
            Exit Sub
        End If

        ' The busy cursor is set before the Try, and the Finally block restores it whether the
        ' report succeeds or throws.
        cSubs.BusyMouse()

        Try
            Dim sTime As DateTime

            cReport = New clsReport(ReportName)

            cReport.AddTitle()

            cReport.AddBR(2)

            cReport.SetTableBorder(1)

            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")

            cReport.AddCell("End Time", "")
            cReport.AddCell("New words written", "")
            cReport.AddCell("Running Total", "")
            cReport.AddCell("Progressive Target", "")
            cReport.AddCell("Net +/-", "")

            cReport.CloseRow()

            ' The time is advanced before each row is written, so the first row shows one hour
            ' after the start.
            sTime = cOpts.StartTime

            ' Runs at least once and ends when the running target reaches TotalWords, or after one
            ' row when PerHour is not above zero. With a start of 09:00, PerHour 500 and TotalWords 1800,
            ' the rows are 10:00/500, 11:00/1000, 12:00/1500 and 13:00/2000, so the last row may
            ' pass the total.
            Do
                sTime = sTime.AddHours(1)

                cReport.OpenRow("")
                ' Only the hour is printed and the minutes are always ":00", so a start of 09:30
                ' gives rows 10:00, 11:00 and so on.
                cReport.AddCell(sTime.Hour.ToString("00") & ":00", "")
                cReport.AddCell("", "")
                cReport.AddCell("", "")
                ' d is the cumulative target, PerHour added once per row; TotalWords is converted
                ' with CInt for the comparison that ends the loop.
                d = d + cOpts.PerHour
                cReport.AddCell(CStr(d), "")
                cReport.AddCell("", "")
                cReport.CloseRow()
            Loop Until d >= CInt(cOpts.TotalWords) Or cOpts.PerHour <= 0

            cReport.CloseTable()

            cReport.AddFooter(LibSpacejock.Compat.App.Title())
            ' The finished worksheet is written to the filename from the options and shown.
            cReport.CreateAndShow(ReportFile)

            RaiseEvent PrintProgress("Printing Complete")

        Catch ex As Exception
            Throw (ex)
        Finally
            cSubs.NormalMouse()
        End Try
    End Sub

End Class

Public Class clsPrintLocationList
    Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String Implements IReport.ReportName

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        ReportName = "Location List"
    End Sub

    ''' <summary>
    ''' Lists every location in the project, in the collection's order, with one row each holding a
    ''' details cell and an image cell.
    ''' </summary>
    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim cReport As clsReport
        Dim cLoc As clsLocation
        Dim ReportFile As String
        Dim colLIDs As clsCollection(Of Integer)

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & _
                        System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & _
                                    System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        ReportFile = cOpts.ReportFile
        colLIDs = cOpts.colPickedChIDs

        Try
            cSubs.BusyMouse()

            cReport = New clsReport(ReportName)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            ' The two header cells use the report's header class.
            cReport.AddCell("<b>Details</b>", cReport.Class_Header)
            cReport.AddCell("<b>Image</b>", cReport.Class_Header)
            cReport.CloseRow()

            For Each cLoc In cProject.Locations
                cReport.OpenRow("")

                cReport.OpenCell("")
                ' The AKA text follows the bold title on the same line and carries its own break;
                ' without an AKA a plain break is added instead, so "Desc:" always starts on a new
                ' line.
                cReport.AddText(cReport.Bold(cLoc.Title), True)
                If cLoc.AKA <> "" Then
                    cReport.AddText(" (AKA: " & cLoc.AKA & ")<br />", True)
                Else
                    cReport.AddBR(1)
                End If
                ' Description, notes and tags each get a labelled line, even when empty.
                cReport.AddText("Desc: " & cLoc.DescText & "<br />", True)
                cReport.AddText("Notes: " & cLoc.Notes & "<br />", True)
                cReport.AddText("Tags: " & cLoc.Tags & "<br />", True)
                cReport.CloseCell()

                cReport.OpenCell("")
                cReport.AddText("", True)
                ' The image is looked up by the location's file name inside the project's images
                ' folder.
                cReport.AddImage(cProject.ImagesFolder, cLoc.ImageFile, False)
                cReport.CloseCell()

                cReport.CloseRow()
            Next
            cReport.CloseTable()

            cReport.AddFooter(LibSpacejock.Compat.App.Title())
            cReport.CreateAndShow(ReportFile)
            RaiseEvent PrintProgress("Printing Complete")

            cSubs.NormalMouse()
        Catch ex As Exception
            Throw (ex)
        Finally
            cSubs.NormalMouse()
        End Try
    End Sub
End Class

Public Class clsPrintLocPerTag
    Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String Implements IReport.ReportName

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        ReportName = "Locations per Tag"
    End Sub

    ''' <summary>
    ''' For each tag in cOpts.colTags, writes a bold heading row and then one row per location that
    ''' passes that tag's filter. A location matching several tags appears under each of them, a tag
    ''' with no matches gets only its heading, and an empty tag list gives an empty table.
    ''' </summary>
    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim cReport As clsReport
        Dim cLoc As clsLocation
        Dim ReportFile As String
        Dim colLIDs As clsCollection(Of Integer)
        Dim colTags As clsCollection(Of String)
        Dim sTag As String
        Dim k As Integer

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & _
                        System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & _
                                System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        ReportFile = cOpts.ReportFile
        colLIDs = cOpts.colPickedChIDs
        colTags = cOpts.colTags

        Try
            cSubs.BusyMouse()

            cReport = New clsReport(ReportName)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")

            For Each sTag In colTags
                k = 0
                cReport.OpenRow("")
                cReport.AddCell(cReport.Bold(sTag), "align=left")
                cReport.CloseRow()

                For Each cLoc In cProject.Locations
                    ' Membership is decided by the location's own PassesTagFilter, tested once per
                    ' tag for every location.
                    If cLoc.PassesTagFilter(sTag) Then
                        k = k + 1
                        cReport.OpenRow("")
                        cReport.AddCell(cLoc.Title, "")
                        cReport.CloseRow()
                    End If
                Next
            Next
            cReport.CloseTable()

            cReport.AddFooter(LibSpacejock.Compat.App.Title())
            cReport.CreateAndShow(ReportFile)
            RaiseEvent PrintProgress("Printing Complete")

            cSubs.NormalMouse()
        Catch ex As Exception
            Throw (ex)
        Finally
            cSubs.NormalMouse()
        End Try
    End Sub

End Class

Public Class clsPrintNotes
    Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String Implements IReport.ReportName

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        ReportName = "Project Notes"
    End Sub

    ''' <summary>
    ''' Prints every note in the project unless the options carry a picked list, then hands the ID
    ''' list to PrintNotes.
    ''' </summary>
    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim cNote As clsNote
        Dim colNIDs As clsCollection(Of Integer)

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & _
                        System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & _
                                System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        ' The default list holds the ID of every note, in the order the project holds them.
        colNIDs = New clsCollection(Of Integer)

        For Each cNote In cProject.Notes
            colNIDs.Add(cNote.ID)
        Next
        ' Notes the caller picked (the selected-notes print passes them in colPickedScIDs) print alone.
        If cOpts.colPickedScIDs.Count > 0 Then colNIDs = cOpts.colPickedScIDs

        ' PrintNotes checks the filename again because it is public and can be called with any
        ' file.
        PrintNotes(colNIDs, cOpts.ReportFile)

    End Sub

    ''' <summary>
    ''' Failures here are logged and rethrown, like the other reports. IDs for
    ''' which NoteByID returns Nothing are skipped without any message.
    ''' </summary>
    Public Sub PrintNotes(ByVal NoteIDs As clsCollection(Of Integer), _
                            ByVal Tempfile As String)
        Dim cReport As clsReport
        Dim cNote As clsNote
        Dim nID As Integer
        If Tempfile.Length = 0 Then
            cLog.Add("Report filename not specified in " & _
                        System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & _
                                System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        Try
            cSubs.BusyMouse()

            cReport = New clsReport(ReportName)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            cReport.AddCell("<b>Title</b>", cReport.Class_Header)
            cReport.AddCell("<b>Description</b>", cReport.Class_Header)
            cReport.CloseRow()

            ' Rows follow the order of NoteIDs, so an ID given twice prints twice.
            For Each nID In NoteIDs
                cNote = cProject.NoteByID(nID)  'Put object ref in CNote
                If Not cNote Is Nothing Then
                    cReport.OpenRow("")
                    cReport.AddCell(cNote.Title, "")
                    cReport.AddCell(cNote.DescText, "")
                    cReport.CloseRow()
                End If
            Next
            cReport.CloseTable()

            cReport.AddFooter(LibSpacejock.Compat.App.Title())
            cReport.CreateAndShow(Tempfile)
            RaiseEvent PrintProgress("Printing Complete")

            cSubs.NormalMouse()
        Catch ex As Exception
            ' The error is logged with the current method, and the cursor is restored before the
            ' exception goes on; Throw without an argument keeps the original stack trace.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            cSubs.NormalMouse()
            Throw
        End Try
    End Sub
End Class

Public Class clsPrintScene
    Implements IReport

    Public Event PrintProgress(ByVal ProgressString As String) Implements IReport.PrintProgress

    Public Property ReportName As String Implements IReport.ReportName

    Private cProject As clsProject
    ''' <summary>
    ''' Parser built once from the same project and reused for every scene's text.
    ''' </summary>
    Private cParse As clsParseScene

    ''' <summary>
    ''' ReportName is left as the generic name here.
    ''' </summary>
    Public Sub New(ByVal ProjectClass As clsProject)
        ReportName = "yWriter Report"
        cProject = ProjectClass
        cParse = New clsParseScene(cProject)
    End Sub

    ''' <summary>
    ''' Writes only the converted scene text, with no header or footer, straight to a file. It
    ''' returns True only when the write succeeds; any exception is logged and turned into False
    ''' instead of being thrown.
    ''' </summary>
    Public Function PrintSceneToFile(ByVal ExportFilename As String, ByVal ScID As Integer) _
                                        As Boolean

        Dim cSc As clsScene
        Dim cReport As clsReport

        PrintSceneToFile = False

        Try
            cSc = cProject.SceneByID(ScID)

            ' The report is only a buffer here: its ReportContent is written out and it is never
            ' shown.
            cReport = New clsReport("")

            LocalPrintSceneText(cSc, cReport)
            ' A failed write leaves the Try early, so the result stays False.
            If Not cFile.WriteAsciiForced(ExportFilename, cReport.ReportContent) Then Exit Try

            PrintSceneToFile = True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Puts every scene in colPickedScIDs into one report, in list order, either as full scene
    ''' sheets or as text only.
    ''' </summary>
    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim cSc As clsScene
        Dim cReport As clsReport
        Dim ReportFile As String
        Dim colSIDs As clsCollection(Of Integer)
        Dim Sid As Integer
        Dim i As Integer

        'Note that cOpts.colPickedScIDs only has a value until chapters wanted have been selected
        'See clsPickOpts
        ReportFile = cOpts.ReportFile
        colSIDs = cOpts.colPickedScIDs
        i = 0

        cReport = New clsReport("Selected Scenes in " & cProject.Title)

        ' i counts the scenes so that, in full mode, a page break goes between scenes but not
        ' after the last; text-only mode adds no breaks, so the texts follow one another directly.
        For Each Sid In colSIDs
            i = i + 1
            If cOpts.SceneTextOnly Then
                cSc = cProject.SceneByID(Sid)
                LocalPrintSceneText(cSc, cReport)
            Else
                LocalPrintScene(Sid, cReport)
                If i < colSIDs.Count Then
                    cReport.AddText(cReport.PageBreakCode, True)
                End If
            End If
        Next

        cReport.AddFooter(LibSpacejock.Compat.App.Title())
        cReport.CreateAndShow(ReportFile)

        RaiseEvent PrintProgress("Printing Complete")

    End Sub

    Public Sub PrintScene(ByVal cOpts As clsPickOpts, ByVal ScID As Integer)

        Dim cReport As clsReport

        Try
            Dim ReportFile As String

            ' The report is titled with the scene's own title; any failure, including an unknown
            ' ID, reaches the caller.
            cReport = New clsReport(cProject.SceneByID(ScID).Title)

            ReportFile = cOpts.ReportFile
            WriteSceneToReport(cOpts, ScID, cReport)
            cReport.AddFooter(LibSpacejock.Compat.App.Title())
            ' The output name is generated inside the project's export folder, not taken from the
            ' options.
            cReport.GenFilenameCreateAndShow(cProject.ExportFolder)

            RaiseEvent PrintProgress("Printing Complete")
        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one scene in the same mode Print uses, with no footer and without showing anything, so
    ''' the caller finishes the report.
    ''' </summary>
    Public Sub WriteSceneToReport(ByVal cOpts As clsPickOpts, ByVal ScID As Integer, ByVal Report As clsReport)

        If cOpts.SceneTextOnly Then
            Dim cSc As clsScene
            cSc = cProject.SceneByID(ScID)
            LocalPrintSceneText(cSc, Report)
        Else
            LocalPrintScene(ScID, Report)
        End If

    End Sub

    ''' <summary>
    ''' Writes a gray italic header block and then the scene text, all inside a one-cell table. An
    ''' exception anywhere, such as an ID with no matching scene, is logged and not rethrown, so the
    ''' report keeps whatever was added before it.
    ''' </summary>
    Private Sub LocalPrintScene(ByVal ScID As Integer, ByVal Report As clsReport)
        Dim cChapter As clsChapter
        Dim cSc As clsScene
        Dim c As Integer

        Try
            cSc = cProject.SceneByID(ScID)
            cChapter = cProject.ChapterByID(cSc.BelongsToChID)
            RaiseEvent PrintProgress("Printing Scene ID " & CStr(ScID))

            Report.OpenTable("")
            Report.OpenRow("")
            Report.OpenCell("")
            Report.AddBR(1)
            Report.AddText("<i><font color='gray'>", True)
            Report.AddText("<hr>", True)
            ' The scene is marked UNUSED when either the scene itself or the chapter it belongs to
            ' is unused.
            If cSc.Unused Or cProject.ChapterByID(cSc.BelongsToChID).Unused Then
                Report.AddText("UNUSED Scene: " & Report.Bold(cSc.Title), True)
            Else
                Report.AddText("Title: " & Report.Bold(cSc.Title), True)
            End If
            Report.AddBR(1)
            ' The scene number is the scene's position in its chapter as returned by SceneIndex.
            Report.AddText("Chapter: " & Report.Bold(cChapter.Title) & _
                            ", Scene # " & Report.Bold(CStr(cChapter.SceneIndex(cSc.ID))), True)
            Report.AddBR(1)
            Report.AddText("Viewpoint: " & Report.Bold(cProject.CharByID(cSc.ViewPointID).Title), True)
            ' The list starts at the second character and leaves the first one out; with CharCount
            ' 3 it prints characters 2 and 3 separated by a comma.
            If cSc.CharCount > 1 Then
                Report.AddText(".  Also Present: ", True)
                For c = 2 To cSc.CharCount
                    Report.AddText(cProject.CharByID(cSc.CharID(c)).Title, True)
                    If c < cSc.CharCount Then
                        Report.AddText(", ", True)
                    End If
                Next
            End If
            ' The character line always ends with a break, while the location and item lines
            ' appear, with their breaks, only when their counts are above zero.
            Report.AddBR(1)
            If cSc.LocationCount > 0 Then
                Report.AddText("Location(s): ", True)
                For c = 1 To cSc.LocationCount
                    Report.AddText(cProject.LocationByID(cSc.LocationID(c)).Title, True)
                    If c < cSc.LocationCount Then
                        Report.AddText(", ", True)
                    End If
                Next
                Report.AddBR(1)
            End If
            If cSc.ItemCount > 0 Then
                Report.AddText("Item(s): ", True)
                For c = 1 To cSc.ItemCount
                    Report.AddText(cProject.ItemByID(cSc.ItemID(c)).Title, True)
                    If c < cSc.ItemCount Then
                        Report.AddText(", ", True)
                    End If
                Next
                Report.AddBR(1)
            End If
            ' Every custom field from 1 to MAX_FIELD_COUNT is printed on one comma-separated line,
            ' titled from the project and valued from the scene.
            For c = 1 To YW7Const.MAX_FIELD_COUNT
                Report.AddText(cProject.FieldTitle(c) & ": " & cSc.Field(c).ToString, True)
                If c < YW7Const.MAX_FIELD_COUNT Then
                    Report.AddText(", ", True)
                End If
            Next
            Report.AddBR(1)
            ' Reaction scenes show the same three fields under the labels Reaction, Dilemma and
            ' Decision; each label goes through translation, and an empty field is left out with
            ' its break.
            If cSc.ReactionScene Then
                If cSc.Goal <> "" Then
                    Report.AddText(cLang.GetTranslation("Reaction: ") & Report.Bold(cSc.Goal), True)
                    Report.AddBR(1)
                End If
                If cSc.Conflict <> "" Then
                    Report.AddText(cLang.GetTranslation("Dilemma: ") & Report.Bold(cSc.Conflict), True)
                    Report.AddBR(1)
                End If
                If cSc.Outcome <> "" Then
                    Report.AddText(cLang.GetTranslation("Decision: ") & Report.Bold(cSc.Outcome), True)
                    Report.AddBR(1)
                End If
            Else
                If cSc.Goal <> "" Then
                    Report.AddText(cLang.GetTranslation("Goal: ") & Report.Bold(cSc.Goal), True)
                    Report.AddBR(1)
                End If
                If cSc.Conflict <> "" Then
                    Report.AddText(cLang.GetTranslation("Conflict: ") & Report.Bold(cSc.Conflict), True)
                    Report.AddBR(1)
                End If
                If cSc.Outcome <> "" Then
                    Report.AddText(cLang.GetTranslation("Outcome: ") & Report.Bold(cSc.Outcome), True)
                    Report.AddBR(1)
                End If
            End If
            ' The description is shown only when it holds more than whitespace.
            If cSc.DescText.Trim <> "" Then
                Report.AddBR(1)
                Report.AddText("Desc: " & cSc.DescText, True)
                Report.AddBR(2)
            End If
            ' Ends the gray italic markup opened before the header, then a rule separates it from
            ' the scene text.
            Report.AddText("</i></font>", True)

            Report.AddText("<hr><br />", True)

            LocalPrintSceneText(cSc, Report)

            Report.AddBR(2)
            Report.CloseCell()
            Report.CloseRow()
            Report.CloseTable()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' The parser first expands the scene's markup for HTML export with an empty string collection;
    ''' the result is converted to HTML, trailing line breaks are removed and the text is trimmed.
    ''' It is then added with False, unlike every other AddText call here.
    ''' </summary>
    Private Sub LocalPrintSceneText(ByVal Scene As clsScene, ByVal Report As clsReport)
        Dim sSceneText As String

        sSceneText = cParse.MarkupWithParsedVars(Scene, New clsCollection(Of String), _
                            eFinalExportType.Html, "")
        sSceneText = cRTF.MarkupToHTMLExport(sSceneText, True)
        sSceneText = cText.RemoveCRLFFromEndF(sSceneText)
        sSceneText = sSceneText.Trim
        Report.AddText(sSceneText, False)
    End Sub
End Class
