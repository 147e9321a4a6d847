' Produces a table listing the scenes of the picked chapters, one row per scene, with the
' chapter's short title shown only beside the first row written for that chapter. Chapters and
' scenes are dropped when unused unless cOpts.WithUnused is set. Tag filtering comes from
' cProject.ScenesInChapter using cOpts.Tags. When cOpts.PrintSceneListWithTags is on, three things
' change: the heading gains a suffix, each scene shows its tags, and a second cell carries the
' scene description. bBreakCell records whether any row was written; if none was, an exception is
' thrown instead of creating the file.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat
Public Class clsPrintSceneList
    Implements IReport

    Private cProject As clsProject
Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ' This is the base title. Print may append a tags suffix to a local copy without changing
        ' ReportName.
        ReportName = "Scene List from " & cProject.Title
    End Sub

#Region "Events"
    Public Event PrintProgress(Message As String) Implements IReport.PrintProgress
#End Region

#Region "Public Methods"
    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        ' An empty filename is logged and thrown before the busy cursor is set.
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If

        Dim sReportFilename As String = cOpts.ReportFile
        Dim colChapters As clsCollection(Of Integer) = cOpts.colPickedChIDs
        ' A project with no chapters returns quietly: no file is written and PrintProgress is not
        ' raised.
        If cProject.ChapterCount = 0 Then Exit Sub

        cSubs.BusyMouse()
        Try
        Dim cChapter As clsChapter
        Dim sChapterTitle As String
        Dim cScene As clsScene
        Dim filteredScenes As clsCollection(Of clsScene)
        Dim cReport As New clsReport(ReportName)
        Dim I As Integer
        Dim J As Integer
        Dim bBreakCell As Boolean
        Dim bFirstChapter As Boolean
        Dim SceneCount As Integer
        Dim cCharacter As clsCharacter
        Dim ReportTitle As String
        
        ReportTitle = ReportName
        If cOpts.PrintSceneListWithTags Then ReportTitle = ReportTitle & " (with tags)"
        ' The report is built with ReportTitle so that the tags suffix appears in its heading.
        cReport = New clsReport(ReportTitle)

        cReport.AddTitle()
        cReport.AddBR(2)
        cReport.OpenTable("cellpadding=5")

        For Each I In colChapters
            cChapter = cProject.Chapters.ChapterByID(I)
            If cOpts.WithUnused = True Or cChapter.Unused = False Then
                filteredScenes = cProject.ScenesInChapter(I, False, cOpts.Tags)

                ' This flag is reset for each chapter so the chapter's short title is written
                ' once, in the first row that chapter produces.
                bFirstChapter = False

                With filteredScenes
                    For J = 1 To .Count()
                        cScene = .Item(J)
                        If cOpts.WithUnused = True Or cScene.Unused = False Then
                            cReport.OpenRow()
                            ' Later rows get an empty first cell so their scene text stays aligned
                            ' under the chapter-label column.
                            If bFirstChapter = False Then
                                'First scene in chapter
                                cReport.AddCell(cChapter.ShortTitle, "width=10%")
                                bFirstChapter = True
                            Else
                                'Not first scene
                                cReport.AddCell()
                            End If

                            'Scene title and description
                            cReport.OpenCell()
                            ' J is the position in the filtered list, and unused scenes that are
                            ' skipped still use up a number. For example, if scene 2 of three is
                            ' unused, the printed rows read 1) and 3).
                            cReport.AddText("<B>" & J & ")</B> ", True)
                            cReport.AddText(cScene.Title & "<br />", True)
                            If cOpts.PrintSceneListWithTags Then
                                cReport.AddText("Tags: <B>" & cScene.Tags & "</B>")
                            End If
                            cReport.CloseCell()

                            'Description
                            If cOpts.PrintSceneListWithTags Then
                                cReport.OpenCell()
                                cReport.AddText(cScene.DescText, True)
                                cReport.CloseCell()
                            End If

                            cReport.CloseRow()
                            ' Records that at least one row exists. The check after the loop uses
                            ' it to choose between writing the file and throwing.
                            bBreakCell = True
                        End If 'cScene.Unused = False Then
                    Next
                End With 'filteredScenes
            End If 'cChapter.Unused = False
        Next 'I
        cReport.CloseTable()
        cReport.AddFooter(App.Title)
        ' The table and footer are added before this test, but the file is created only when a row
        ' was written.
        If bBreakCell Then
            cReport.CreateAndShow(sReportFilename)
            RaiseEvent PrintProgress("Printing Complete")
        Else
            Throw New Exception("There are no scenes to print")
        End If
        Finally
            ' Runs on the no-scenes exception as well as on success, so the busy cursor is
            ' restored either way.
            cSubs.NormalMouse()
        End Try
    End Sub
#End Region
End Class
