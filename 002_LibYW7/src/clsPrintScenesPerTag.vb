' Builds a table report listing, for each tag picked in the options, every scene in the project
' that passes that tag's filter, then writes it to the chosen report file and shows it. The
' constructor keeps the project and sets the report name. Print walks the tags in their given
' order and, for each tag, the scenes in the order SceneIDsInOrder returns. The busy cursor is
' shown while the report is built and restored on success and on failure; on failure the exception
' is rethrown.
Option Strict On
Option Explicit On

Imports LibSpacejock.Compat
Imports LibSpacejock.Globals
Public Class clsPrintScenesPerTag
    Implements IReport

    Dim cProject As LibYW7.clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName


    Public Event PrintProgress(ByVal Text As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Scenes per Tag"
    End Sub

    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim strFilename As String = cOpts.ReportFile
        Dim colTags As LibSpacejock.clsCollection(Of String) = cOpts.colTags
        Dim colSceneIDs As LibSpacejock.clsCollection(Of Integer)

        Try

            BusyMouse()

            Dim cReport As New clsReport(ReportName)
            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)
            cReport.SetTableBorder(1)

            cReport.OpenTable("cellpadding=5")

            Dim cScene As LibYW7.clsScene
            Dim cChapter As LibYW7.clsChapter

            Dim intCount As Integer

            colSceneIDs = SceneIDsInOrder(cProject, False)

            ' Each tag gets a bold heading row spanning both columns, followed by one row per
            ' matching scene showing the chapter's short title in brackets and the scene title.
            For Each strTag As String In colTags
                intCount = 0

                cReport.OpenRow("")
                cReport.AddCell(cReport.Bold(strTag), "colspan=2 align=left")
                cReport.CloseRow()

                colSceneIDs = SceneIDsInOrder(cProject, False)
                For Each intSID As Integer In colSceneIDs
                    cScene = cProject.SceneByID(intSID)
                    cChapter = cProject.ChapterByID(cScene.BelongsToChID)
                    If cScene.PassesTagFilter(strTag) Then
                        intCount += 1
                        cReport.OpenRow("")
                        cReport.AddCell("(" & cChapter.ShortTitle & ")", "")
                        cReport.AddCell(cScene.Title, "")
                        cReport.CloseRow()
                    End If
                Next


                ' A tag that no scene passes still appears in the report with a row saying so, and
                ' its chapter cell is left blank.
                If intCount = 0 Then
                    cReport.OpenRow("")
                    cReport.AddCell("", "")
                    cReport.AddCell("No scenes with this tag", "")
                    cReport.CloseRow()
                End If

            Next

            cReport.CloseTable()
            cReport.AddFooter(App.Title)

            cReport.CreateAndShow(strFilename)

            RaiseEvent PrintProgress("Printing Complete")

            NormalMouse()
        Catch ex As Exception
            NormalMouse()
            Throw ex
        End Try
    End Sub

End Class
