' Builds a four-column summary table of the chosen chapters and their scenes, writes it to the
' report file and shows it. The columns are chapter, scene number with viewpoint character, title,
' and word count with status. Print filters in layers: unused chapters and scenes are dropped
' unless WithUnused is set, then scenes are kept only if they match the viewpoint character and
' the tag filter, where those are given. A centered line above the table describes each active
' filter. Rows follow the order of the picked chapter IDs and, within a chapter, the scene index.
Option Strict On
Option Explicit On

Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Class clsPrintSummary
    Implements IReport

    Dim cProject As LibYW7.clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName


    Public Event PrintProgress(ByVal Text As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        cProject = ProjectClass
        ' The title is read once here, so the report name keeps the title the project had when
        ' this object was made.
        ReportName = "Summary of " & cProject.Title
    End Sub

    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim strFilename As String = cOpts.ReportFile
        Dim colChapterIDs As LibSpacejock.clsCollection(Of Integer) = cOpts.colPickedChIDs

        Try
            ' Starts at 1, so a Day separator row appears only for scenes whose Day is above 1; it
            ' only ever rises, so a scene with a lower day than an earlier one gets no new
            ' separator.
            Dim intLastDay As Integer = 1
            ' With no chapters at all, nothing is built or shown and no completion event is
            ' raised.
            If cProject.ChapterCount = 0 Then Exit Sub
            Dim cReport As New clsReport(ReportName)
            Dim cChapter As LibYW7.clsChapter
            Dim cScene As LibYW7.clsScene
            Dim intSceneIndex As Integer
            Dim cCharacter As LibYW7.clsCharacter
            Dim strLastChapter As String = ""

            BusyMouse()


            cReport.AddTitle()
            If Not cOpts.WithUnused Then cReport.AddCentered("Does not include any scenes or chapters marked as 'Unused'")

            If cOpts.VPID > 0 Then
                cReport.AddCentered("Only includes scenes with '" & cProject.CharByID(cOpts.VPID).Title & "' as viewpoint character")
            End If

            If cOpts.Tags.Trim <> "" Then
                cReport.AddCentered("Only includes scenes tagged with '" & cOpts.Tags & "'")
            End If


            cReport.AddBR(2)
            cReport.OpenTable("cellpadding=2")

            cReport.OpenRow("")
            cReport.AddCell(cReport.Bold(cLang.GetTranslation("Chapter")), "valign=top")
            cReport.AddCell(cReport.Bold(cLang.GetTranslation("Viewpoint")), "valign=top")
            cReport.AddCell(cReport.Bold(cLang.GetTranslation("Title")), "valign=top")
            cReport.AddCell(cReport.Bold(cLang.GetTranslation("Wordcount")), "valign=top")
            cReport.CloseRow()

            For Each intID As Integer In colChapterIDs

                cChapter = cProject.ChapterByID(intID)

                If cOpts.WithUnused Or (Not cChapter.Unused) Then

                    ' An empty chapter still gets a row so that it is not silently missing from
                    ' the table.
                    If cChapter.SceneCount = 0 Then
                        cReport.OpenRow("")
                        cReport.AddCell(cChapter.ShortTitle, "maxwidth=20%")
                        cReport.AddCell("(No scenes)", "colspan=3")
                        cReport.CloseRow()
                    End If

                    For intSceneIndex = 1 To cChapter.SceneCount
                        cScene = cProject.SceneByChIDAndIndex(cChapter.ID, intSceneIndex)

                        If cOpts.WithUnused Or (Not cScene.Unused) Then


                            ' A VPID of zero or less means no viewpoint filter; an empty or blank
                            ' Tags string likewise means no tag filter.
                            If (cOpts.VPID <= 0) Or (cOpts.VPID = cScene.ViewPointID) Then

                                If cOpts.Tags.Trim = "" Or cScene.PassesTagFilter(cOpts.Tags) Then

                                    If cScene.Day > intLastDay Then
                                        cReport.OpenRow("")
                                        cReport.AddCell(cReport.Bold("Day " & cScene.Day), "")
                                        cReport.AddCell("<hr><br />&nbsp;", "colspan=3")
                                        cReport.CloseRow()
                                        intLastDay = cScene.Day
                                    End If

                                    cReport.OpenRow("")
                                    cCharacter = cProject.CharByID(cScene.ViewPointID)
                                    ' The chapter cell is filled only on the first printed row of
                                    ' a chapter, matched by chapter title; later rows of that
                                    ' chapter get a blank cell.
                                    If strLastChapter = cChapter.Title Then
                                        cReport.AddCell("&nbsp;", "")
                                    Else
                                        cReport.AddCell(cChapter.ShortTitle, "maxwidth=20% valign='top'")
                                        strLastChapter = cChapter.Title
                                    End If
                                    ' intSceneIndex is the scene's position within its chapter, so
                                    ' numbers skip when scenes are filtered out, e.g. Sc 1 then Sc
                                    ' 3 when scene 2 is unused.
                                    cReport.AddCell("Sc " & intSceneIndex & "<br /><I>" & cCharacter.Title & "</i>", "valign='top'")
                                    cReport.AddCell(cScene.Title & "<br />&nbsp;", "")
                                    cReport.AddCell(cScene.Wordcount & "<br /><i>" & StatusNames(cScene.Status) & "</i>", "align=right valign='top'")
                                    cReport.CloseRow()

                                End If
                            End If
                        End If
                    Next

                    ' A blank spacer row follows every chapter that has scenes, even if the
                    ' filters left none of them printed.
                    If cChapter.SceneCount > 0 Then
                        cReport.OpenRow("")
                        cReport.AddCell("&nbsp;", "colspan=4")
                        cReport.CloseRow()
                    End If

                End If
            Next

            NormalMouse()

            cReport.CloseTable()
            cReport.AddFooter(App.Title)


            cReport.CreateAndShow(strFilename)

            RaiseEvent PrintProgress("Printing Complete")
        Catch ex As Exception
            ' Errors are logged, the cursor is restored and the error is passed to the caller.
            NormalMouse()
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Throw
        End Try
    End Sub

End Class
