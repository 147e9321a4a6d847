' For every character in the project, lists the scenes that include that character, in the order
' SceneIDsInOrder returns across all chapters. The ordered scene IDs are computed once, then
' scanned again for each character, so the work grows with characters times scenes. Each character
' gets a bold heading row, numbered scene rows prefixed with the chapter title, and a total row.
' Of cOpts, only ReportFile is read.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat
Public Class clsPrintScenesPerCharacter : Implements IReport

    Private cProject As clsProject
Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ' The title leaves out the project name, which Print adds as a centred line under it.
        ReportName = "Scenes per Character"
    End Sub

    Public Event PrintProgress(Message As String) Implements IReport.PrintProgress

    'Prints all Scenes only, not chapters.
    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        Dim sReportFilename As String = cOpts.ReportFile
        Try
            cSubs.BusyMouse()
            Dim cReport As New clsReport(ReportName)
            Dim cScene As clsScene
            Dim cChapter As clsChapter
            ' The counter numbers scenes within the current character and is reset at the start of
            ' each one.
            Dim sceneCounter As Short
            Dim colSceneIDs As clsCollection(Of Integer)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")

            ' Built once before the character loop and reused by every character's pass.
            colSceneIDs = SceneIDsInOrder(cProject, AllChapters(cProject), False)

            Dim [cChar] As clsCharacter
            For Each [cChar] In cProject.Chars
                sceneCounter = 0

                cReport.OpenRow()
                ' colspan=2 lets the heading run across both the number column and the scene
                ' column.
                cReport.AddCell(cReport.Bold([cChar].Title), "colspan=2 align=left")
                cReport.CloseRow()

                For Each sceneID As Integer In colSceneIDs
                    cScene = cProject.SceneByID(sceneID)
                    ' ContainsCharID decides whether a scene is listed. The chapter lookup happens
                    ' only for matching scenes.
                    If cScene.ContainsCharID([cChar].ID) Then
                        cChapter = cProject.ChapterByID(cScene.BelongsToChID)

                        sceneCounter = sceneCounter + 1

                        cReport.OpenRow()
                        cReport.AddCell(sceneCounter)
                        ' When the character is also the scene's viewpoint, a bold VP marker goes
                        ' before the title, for example "(Chapter 1) VP Arrival".
                        If cScene.ViewPointID = [cChar].ID Then
                            cReport.AddCell("(" & cChapter.Title & ") " & cReport.Bold("VP") & " " & cScene.Title)
                        Else
                            cReport.AddCell("(" & cChapter.Title & ") " & cScene.Title)
                        End If
                        cReport.CloseRow()
                    End If
                Next
                cReport.OpenRow()
                ' A character in no scene still gets its heading and the line "Appears in 0
                ' scene(s)".
                cReport.AddCell("Appears in " & sceneCounter & " scene(s)", "colspan=2 align=left")
                cReport.CloseRow()
            Next
            cReport.CloseTable()
            cReport.AddFooter(App.Title)

            cReport.CreateAndShow(sReportFilename)

            RaiseEvent PrintProgress("Printing Complete")
            cSubs.NormalMouse()
        Catch ex As Exception
            ' Failures are logged and passed to the caller, and PrintProgress is not raised.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            cSubs.NormalMouse()
            Throw
        End Try
    End Sub
End Class
