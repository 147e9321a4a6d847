' Produces an expanded synopsis of the chapters picked in the options. Each chapter gets a row
' with its wordcount and notes. Each scene that passes the unused, viewpoint and tag filters then
' gets a row with its number, status, title, viewpoint character and wordcount, plus a row with
' its description. The active filters are stated under the title. Print writes the table to the
' chosen file, shows it and raises PrintProgress.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsPrintFullSynopsis : Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ' The project title is joined in at construction, so the name is fixed when the object is
        ' created.
        ReportName = "Expanded Synopsis of " & cProject.Title
    End Sub

    Public Event PrintProgress(txt As String) Implements IReport.PrintProgress

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If

        Dim strFile As String = cOpts.ReportFile
        Dim colPickedChIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs

        Dim i As Integer

        Dim strChID As Integer

        Try
            ' A project with no chapters gives no file at all, and the method returns before the
            ' cursor changes.
            If cProject.ChapterCount = 0 Then
                'must have at least one chapter
                Exit Sub
            End If

            Compat.cSubs.BusyMouse()

            Dim cReport As New clsReport(ReportName)

            Dim currentChapter As String = "" ' Keep track of what chapter we are in


            Dim cChapter As clsChapter
            Dim cScene As clsScene
            Dim cVP As clsCharacter

            cReport.AddTitle()

            If cOpts.WithUnused = False Then cReport.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
            ' A VPID of zero or less means no viewpoint filter, and CharByID is called only when
            ' one is set.
            If cOpts.VPID > 0 Then cReport.AddCentered("Only includes scenes with '" & cProject.CharByID(cOpts.VPID).Title & "' as viewpoint character")
            If cOpts.Tags.Trim <> "" Then cReport.AddCentered("Only includes scenes tagged with '" & cOpts.Tags & "'")

            cReport.AddBR(2)

            cReport.OpenTable("cellpadding=5")


            ' Chapters follow the order of the picked ID list.
            For Each strChID In colPickedChIDs

                cChapter = cProject.Chapters.ChapterByID(strChID)

                '-- No Scenes yet, put a filler row
                If cChapter.SceneCount = 0 Then
                    cReport.OpenRow("")
                    cReport.AddCell(cChapter.ShortTitle, "")
                    cReport.AddCell("", "")
                    cReport.AddGreyCell(cReport.Italic("No scenes in this chapter"), "")
                    cReport.CloseRow()

                Else
                    '-- Yes there are scenes, work through them

                    For i = 1 To cChapter.SceneCount

                        ' Scene indexes run from 1 to SceneCount. The same i is printed as "Sc"
                        ' below, so numbers keep the scene's position even when earlier scenes are
                        ' filtered out.
                        cScene = cProject.SceneByID(cChapter.SceneID(i))

                        ' These three tests are the filters announced under the title. Unused
                        ' scenes pass only with WithUnused set, the viewpoint is checked only for
                        ' a positive VPID, and the tags only when the trimmed Tags string is not
                        ' empty.
                        If (cOpts.WithUnused = True Or cScene.Unused = False) Then

                            If (cOpts.VPID <= 0 Or cOpts.VPID = cScene.ViewPointID) Then

                                If (cOpts.Tags.Trim = "" Or cScene.PassesTagFilter(cOpts.Tags) = True) Then

                                    cVP = cProject.CharByID(cScene.ViewPointID)
                                    ' The heading is written only before the first passing scene,
                                    ' so a chapter whose scenes are all filtered out has no
                                    ' heading. Chapters are compared by ID, so consecutive
                                    ' chapters with equal titles each get a heading.
                                    If currentChapter <> CStr(cChapter.ID) Then ' New chapter
                                        cReport.OpenRow("")
                                        cReport.AddCell(cChapter.ShortTitle, "")
                                        cReport.AddCell(ChapterWordcount(cProject, cChapter.ID, False) & " words<br />" & cChapter.Notes, "")
                                        cReport.AddCell("", "")
                                        currentChapter = CStr(cChapter.ID)
                                        cReport.CloseRow()
                                    End If

                                    cReport.OpenRow("")
                                    cReport.AddCell("", "")
                                    cReport.AddCell("" & cReport.Bold("Sc" & i) & "<br />" & StatusNames(cScene.Status), "")
                                    cReport.AddCell(cScene.Title & "<br />" & cReport.Bold(cVP.Title) & " (" & cScene.Wordcount & " words)", "")
                                    cReport.CloseRow()

                                    cReport.OpenRow("")
                                    cReport.AddCell("", "")
                                    cReport.AddCell("", "")
                                    ' An empty description gets a grey italic placeholder, so
                                    ' every shown scene keeps its description row.
                                    If cScene.DescText <> "" Then
                                        cReport.AddCell(cScene.DescText, "")
                                    Else
                                        cReport.AddGreyCell(cReport.Italic("No Description"), "")
                                    End If
                                    cReport.CloseRow()

                                End If

                            End If

                        End If

                    Next
                End If

            Next

            cReport.CloseTable()

            cReport.AddFooter(Compat.App.Title)

            cReport.CreateAndShow(strFile)

            RaiseEvent PrintProgress("Complete")

            Compat.cSubs.NormalMouse()

        Catch ex As Exception
            ' The busy cursor is reset before the exception is passed back to the caller.
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try

    End Sub
End Class
