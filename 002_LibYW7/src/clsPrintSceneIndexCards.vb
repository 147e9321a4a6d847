' Builds a grid of scene cards for the picked chapters, two cards per row, and hands it to
' clsReport, which writes the report file and shows it. Print drops unused chapters and scenes
' unless cOpts.WithUnused is set. Tag filtering is applied through cProject.ScenesInChapter using
' cOpts.Tags. Two counters drive the layout: J tracks the column, and SceneCount tracks finished
' rows so that a page break goes in after every fifth row. PrintProgress is raised only after
' CreateAndShow has returned.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat

Public Class clsPrintSceneIndexCards
    Implements IReport

    Private cProject As clsProject

Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ' Replaces the default ReportName with a title built once from the project's title and
        ' author. Print passes this string to clsReport as the heading.
        ReportName = cProject.Title & " by " & cProject.AuthorName & " - Scene Cards."
    End Sub

#Region "Events"
    Public Event PrintProgress(Message As String) Implements IReport.PrintProgress
#End Region

#Region "Public Methods"
    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        ' An empty filename is logged and thrown before BusyMouse runs, so this path leaves the
        ' cursor unchanged.
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If
        Dim sReportFilename As String = cOpts.ReportFile
        Dim colChapters As clsCollection(Of Integer) = cOpts.colPickedChIDs

        cSubs.BusyMouse()
        Try
            Dim cReport As New clsReport(ReportName)
            Dim cChapter As clsChapter
            Dim cScene As clsScene
            Dim filteredScenes As clsCollection(Of clsScene)
            Dim I As Integer
            Dim J As Integer
            Dim bBreakCell As Boolean
            Dim SceneCount As Integer
            Dim sText As New System.Text.StringBuilder
            Dim nIter As Integer

            cReport.AddTitle()
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.SetTableBorder(0)
            cReport.OpenTable("cellpadding=5")

            J = 0
            SceneCount = 0
            nIter = 0

            For Each I In colChapters
                cChapter = cProject.Chapters.ChapterByID(I)
                ' Unused chapters are skipped unless the options ask for unused material. The
                ' scene check inside applies the same rule to each scene.
                If cOpts.WithUnused = True Or cChapter.Unused = False Then
                    ' cOpts.Tags is handed to ScenesInChapter, so tag filtering happens there
                    ' rather than in this loop.
                    filteredScenes = cProject.ScenesInChapter(I, False, cOpts.Tags)

                    With filteredScenes
                        For nIter = 1 To .Count
                            cScene = .Item(nIter)

                            If cOpts.WithUnused = True Or cScene.Unused = False Then
                                ' J is 0 for the left card and 1 for the right, so a row is opened
                                ' only before a left card.
                                If J = 0 Then cReport.OpenRow()
                                ' Setting Length to 0 empties the reused builder so each card
                                ' starts with fresh text.
                                sText.Length = 0
                                ' The card heading joins the chapter title and the scene's index
                                ' within that chapter. For example, chapter "Ch 3" with index 2
                                ' gives "Ch 3.2) ".
                                sText.Append(cChapter.Title & "." & cChapter.SceneIndex(cScene.ID) & ") ")
                                sText.Append(cScene.Title.Trim & " ")
                                sText.Append("(" & cScene.Wordcount & " words)<br>---<br>")
                                sText.Append(cScene.DescText.Trim)
                                ' Each card is a half-width, 150-high outer cell that wraps a
                                ' bordered inner table filling it, so two cards fill a row and
                                ' every card gets the same frame.
                                cReport.AddRawHTML("<td width='50%' height='150' valign='top'><table border='1' width='100%' cellpadding='5' height='100%'><tr height='100%'><td height='100%' valign='top'>" & cHTML.TextToHtmlConst(sText.ToString()) & "</td></tr></table></td>")

                                If J = 1 Then
                                    cReport.CloseRow()
                                    SceneCount = SceneCount + 1
                                    ' SceneCount counts completed rows. On the fifth row it
                                    ' reaches 5 and passes 4, so each page holds five rows (ten
                                    ' cards) before the table is closed, a page break is added and
                                    ' a new table is opened.
                                    If SceneCount > 4 Then
                                        SceneCount = 0
                                        cReport.CloseTable()
                                        cReport.PageBreak()
                                        cReport.OpenTable("cellpadding=5")
                                    End If
                                End If 'J = 1
                                ' J toggles 0, 1, 0. For example, cards 1, 2 and 3 get J values 0,
                                ' 1 and 0, so card 3 opens a new row.
                                J = J + 1
                                If J >= 2 Then J = 0
                            End If 'cOpts.WithUnused = True
                        Next 'nIter
                    End With 'filteredScenes
                End If 'cOpts.WithUnused = True
            Next 'I

            cReport.CloseTable()
            cReport.AddFooter(App.Title)
            cReport.CreateAndShow(sReportFilename)
            RaiseEvent PrintProgress("Printing Complete")
        Catch ex As Exception
            Throw ex
        Finally
            ' The cursor is restored whether the report completes or the exception is rethrown.
            cSubs.NormalMouse()
        End Try
    End Sub
#End Region
End Class
