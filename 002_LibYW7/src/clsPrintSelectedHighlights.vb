' Builds a highlights table for the chapters picked in the options. Each scene that passes the
' unused, viewpoint and tag filters gets a row with the chapter title (shown once per chapter),
' the scene number with its viewpoint character, and the scene title. A second row holds its
' description across two columns. Column headings are translated through cLang. Errors are logged
' with cLog, and the cursor is reset before the exception is passed back to the caller.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsPrintSelectedHighlights : Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Selected highlights of " & cProject.Title
    End Sub


    Public Event PrintProgress(txt As String) Implements IReport.PrintProgress

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If

        Dim strFile As String = cOpts.ReportFile
        Dim colPickedChIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs

        Dim strDescText As String = ""
        Dim i As Integer
        Dim strChID As Integer

        Try

            ' A project with no chapters gives no file, and the method returns before the cursor
            ' changes.
            If cProject.ChapterCount = 0 Then
                'must have at least one chapter
                Exit Sub
            End If

            Dim r As New clsReport(ReportName)
            ' currentChapter starts empty, so the first shown scene always prints its chapter
            ' title.
            Dim currentChapter As String = ""

            Dim cChapter As clsChapter
            Dim cScene As clsScene

            Compat.cSubs.BusyMouse()

            r.AddTitle()
            r.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
            r.AddBR(2)

            r.OpenTable("cellpadding=5")

            'Column headers
            r.OpenRow("")
            r.AddCell(r.Bold(cLang.GetTranslation("Chapter")), "")
            r.AddCell(r.Bold(cLang.GetTranslation("Scene")), "")
            r.AddCell(r.Bold(cLang.GetTranslation("Desc")), "")
            r.CloseRow()


            For Each strChID In colPickedChIDs

                cChapter = cProject.Chapters.ChapterByID(strChID)

                ' Unlike the scene test below, this skips the whole chapter, filler row included,
                ' when unused chapters are left out.
                If cOpts.WithUnused = False And cChapter.Unused = True Then
                    Continue For
                End If

                '-- No scenes yet, put a filler row
                If cChapter.SceneCount = 0 Then
                    ' After the filler row, the scene loop runs zero times, since 1 To 0 is an
                    ' empty range.
                    r.OpenRow("")
                    r.AddGreyCell(cChapter.Title, "")
                    r.AddCell("-", "")
                    r.AddCell(r.Italic("No scenes in this chapter"), "")
                    r.CloseRow()

                End If


                '-- Yes there are scenes, work through them
                For i = 1 To cChapter.SceneCount
                    cScene = cProject.SceneByID(cChapter.SceneID(i))

                    If (cOpts.WithUnused = True Or cScene.Unused = False) Then

                        If (cOpts.VPID <= 0 Or cOpts.VPID = cScene.ViewPointID) Then

                            ' No tag filter applies when colTags is empty. Otherwise the scene
                            ' must pass the filter given by the Tags string.
                            If (cOpts.colTags.Count = 0 Or cScene.PassesTagFilter(cOpts.Tags) = True) Then

                                r.OpenRow("")

                                ' Chapters are tracked by ID. The chapter cell is blanked for
                                ' every scene after the first shown one.
                                If currentChapter = CStr(cChapter.ID) Then
                                    '-- chapter repeats, blank out
                                    r.AddCell("&nbsp;", "")
                                Else
                                    '-- Show chapter title
                                    r.AddGreyCell(cChapter.Title, "")
                                    currentChapter = CStr(cChapter.ID)
                                End If

                                ' i is the scene's position in its chapter, so the numbers keep
                                ' gaps where scenes were filtered out. The third scene, for
                                ' example, shows "3" followed by its viewpoint character's title
                                ' in brackets.
                                r.AddCell(i & " (" & cProject.CharByID(cScene.ViewPointID).Title & ")", "")

                                If cScene.Title = "" Then
                                    r.AddCell(r.Italic("No title"), "")
                                Else
                                    r.AddCell(r.Italic(cScene.Title), "")
                                End If

                                r.CloseRow()

                                r.OpenRow("")
                                r.AddCell("&nbsp;", "")
                                ' The description cell spans the scene and description columns,
                                ' and the chapter column holds a blank spacer.
                                r.OpenCell("colspan=2 valign=top")

                                strDescText = cScene.DescText

                                strDescText = cText.RemoveCRLFFromEndF(strDescText)
                                ' The trimmed test treats a description made only of whitespace as
                                ' empty, so it gets the placeholder.
                                If strDescText.Trim = "" Then
                                    r.AddText(r.Italic("No description"), True)
                                Else
                                    'We have something to add
                                    r.AddText(strDescText, True)
                                    r.AddBR(1)
                                End If


                                r.CloseCell()
                                r.CloseRow()

                            End If

                        End If

                    End If

                Next 'i

            Next

            r.CloseTable()

            r.AddFooter(Compat.App.Title)

            r.CreateAndShow(strFile)

            RaiseEvent PrintProgress("Complete")

            Compat.cSubs.NormalMouse()

            Exit Sub

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try
    End Sub

End Class
