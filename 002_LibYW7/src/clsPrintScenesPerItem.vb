' For every item in the project, lists each scene that includes it, in the order SceneIDsInOrder
' returns across all chapters. Each item gets a bold heading, numbered scene rows and a total row.
' The ordered scene IDs are taken once from SceneIDsInOrder over AllChapters and scanned again for
' each item. The scenes drawn on therefore come from every chapter, whatever chapters are picked
' in cOpts.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat
Public Class clsPrintScenesPerItem
    Implements IReport

    Private cProject As clsProject
Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Scenes per Item"
    End Sub

#Region "Events"
    Public Event PrintProgress(Message As String) Implements IReport.PrintProgress
#End Region

#Region "Public Methods"
    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        Dim sReportFilename As String = cOpts.ReportFile
        Dim colChapters As clsCollection(Of Integer) = cOpts.colPickedChIDs
        Try
            cSubs.BusyMouse()
            Dim cReport As New clsReport(ReportName)
            Dim cScene As clsScene
            Dim cChapter As clsChapter
            ' SceneCounter restarts at zero for each item, so the numbering runs per item.
            Dim SceneCounter As Integer
            Dim colSceneIDs As clsCollection(Of Integer)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")

            ' Computed once, so each item's pass only walks this ordered ID list.
            colSceneIDs = SceneIDsInOrder(cProject, AllChapters(cProject), False)

            Dim cItem As clsItem
            For Each cItem In cProject.Items
                SceneCounter = 0

                cReport.OpenRow()
                cReport.AddCell(cReport.Bold(cItem.Title), "colspan=2 align=left")
                cReport.CloseRow()

                For Each sceneID As Integer In colSceneIDs
                    cScene = cProject.SceneByID(sceneID)
                    ' ContainsItemID decides whether a scene is listed, and ChapterByID supplies
                    ' the title shown in parentheses.
                    If cScene.ContainsItemID(cItem.ID) Then
                        cChapter = cProject.ChapterByID(cScene.BelongsToChID)

                        SceneCounter = SceneCounter + 1

                        cReport.OpenRow()
                        cReport.AddCell(SceneCounter)
                        ' For example, chapter "Part 2" and scene "The Key" give "(Part 2) The
                        ' Key".
                        cReport.AddCell("(" & cChapter.Title & ") " & cScene.Title)
                        cReport.CloseRow()
                    End If
                Next
                cReport.OpenRow()
                ' An item that appears in no scene is still printed, with a total of 0.
                cReport.AddCell("Appears in " & SceneCounter & " scene(s)", "colspan=2 align=left")
                cReport.CloseRow()
            Next
            cReport.CloseTable()
            cReport.AddFooter(App.Title)

            cReport.CreateAndShow(sReportFilename)

            RaiseEvent PrintProgress("Printing Complete")
            cSubs.NormalMouse()
        Catch ex As Exception
            ' Failures are logged here and passed to the caller, and PrintProgress is not raised.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            cSubs.NormalMouse()
            ' Throw without an operand rethrows the caught exception and keeps its original stack
            ' trace.
            Throw
        End Try
    End Sub
#End Region
End Class
