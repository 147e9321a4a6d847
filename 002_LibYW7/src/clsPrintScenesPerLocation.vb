' For every location in the project, lists each scene set there, with a bold location heading,
' numbered scene rows showing the chapter title, and a total row. The scene order is whatever
' SceneIDsInOrder returns when it is called without a chapter list. That list is computed once and
' scanned again for each location. Of cOpts, only ReportFile is read.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat
Public Class clsPrintScenesPerLocation
    Implements IReport

    Private cProject As clsProject
Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ' The title is fixed; the project title and author are added as a centred line in Print.
        ReportName = "Scenes per Location"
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
            ' The counter is reset for each location, so scene numbers restart under every
            ' heading.
            Dim SceneCounter As Integer
            Dim colSceneIDs As clsCollection(Of Integer)

            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)

            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")

            ' Unlike the character and item reports, this call passes no chapter collection, only
            ' the project and False.
            colSceneIDs = SceneIDsInOrder(cProject, False)

            For Each cLocation As clsLocation In cProject.Locations
                SceneCounter = 0

                cReport.OpenRow()
                cReport.AddCell(cReport.Bold(cLocation.Title), "colspan=2 align=left")
                cReport.CloseRow()

                For Each sceneID As Integer In colSceneIDs
                    cScene = cProject.SceneByID(sceneID)
                    ' ContainsLocID decides whether a scene is listed, and the owning chapter is
                    ' looked up only for listed scenes.
                    If cScene.ContainsLocID(cLocation.ID) Then
                        cChapter = cProject.ChapterByID(cScene.BelongsToChID)

                        SceneCounter = SceneCounter + 1

                        cReport.OpenRow()
                        cReport.AddCell(SceneCounter)
                        cReport.AddCell("(" & cChapter.Title & ") " & cScene.Title)
                        cReport.CloseRow()
                    End If
                Next
                cReport.OpenRow()
                ' A location with no scenes still gets its heading and a total of 0.
                cReport.AddCell("Appears in " & SceneCounter & " scene(s)", "colspan=2 align=left")
                cReport.CloseRow()
            Next
            cReport.CloseTable()
            cReport.AddFooter(App.Title)

            cReport.CreateAndShow(sReportFilename)

            RaiseEvent PrintProgress("Printing Complete")
            cSubs.NormalMouse()
        Catch ex As Exception
            ' Errors are logged and passed to the caller, and PrintProgress is not raised.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            cSubs.NormalMouse()
            ' Rethrowing without an operand keeps the original exception and its stack trace for
            ' the caller.
            Throw
        End Try
    End Sub

#End Region
End Class
