' Builds a synopsis report as one table, listing the scenes of each chapter ID picked in the
' options. Each scene row shows its position in the chapter, its viewpoint character and its
' title, with the description in a second row. Print reads ReportFile, colPickedChIDs, WithUnused,
' VPID and the tags from clsPickOpts, and writes rows through clsReport. It then hands the file
' name to CreateAndShow and raises PrintProgress. The busy cursor is reset both on success and in
' the Catch before the error is rethrown.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsPrintBriefSynopsis
    Implements IReport
    Private cProject As clsProject
    Public Event PrintProgress(msg As String) Implements IReport.PrintProgress
    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Synopsis of " & cProject.Title
    End Sub

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        ' An empty ReportFile is logged and rejected before any report work, so callers must set
        ' ReportFile first.
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        Dim Filename As String = cOpts.ReportFile

        Dim ListChapIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs
#Disable Warning BC42105 ' Function doesn't return a value on all code paths.
        Try
            Dim Desc As String
            Dim ChapterCount As Integer
            Dim SceneCount As Integer
            ' A project with no chapters returns before the busy cursor is set, so no file is
            ' created and no progress event fires.
            If cProject.ChapterCount = 0 Then Exit Sub

            Dim R As New clsReport(ReportName)
            ' ActiveCh holds the title of the chapter whose grey cell was written last. Later
            ' scenes of the same chapter get a blank first cell, so each chapter's title appears
            ' once. The match is by title, so two adjacent chapters with the same title share one
            ' label.
            Dim ActiveCh As String = "" 'Used to stagger the chapters
            Compat.cSubs.BusyMouse()

            R.AddTitle()

            R.AddCentered("Does not include any scenes or chapters marked as 'Unused'")
            If cOpts.VPID > 0 Then
                R.AddCentered("Only includes scenes with '" & cProject.CharByID(cOpts.VPID).Title & "' as viewpoint character")
            End If
            If cOpts.Tags <> "" Then
                R.AddCentered("Only includes scenes tagged with '" & cOpts.Tags & "'")
            End If
            R.AddBR(2)

            R.OpenTable(" cellpadding=5")

            R.OpenRow()
            R.AddCell(R.Bold(cLang.GetTranslation("Chapter")))
            R.AddCell(R.Bold(cLang.GetTranslation("Scene")))
            R.AddCell(R.Bold(cLang.GetTranslation("Desc")))
            R.CloseRow()

            ' ChapterCount is reused as the loop variable and holds a chapter ID here, not a
            ' count. Chapters print in the order of colPickedChIDs.
            For Each ChapterCount In ListChapIDs
                Dim cChap As clsChapter = cProject.Chapters.ChapterByID(ChapterCount)
                ' Empty chapters still get a row with a dash and a note. This row does not set
                ' ActiveCh.
                If cChap.SceneCount = 0 Then
                    R.OpenRow()
                    R.AddGreyCell(cChap.Title)
                    R.AddCell("-")
                    R.AddCell(R.Italic("No scenes in this chapter"))
                    R.CloseRow()
                End If
                For SceneCount = 1 To cChap.SceneCount
                    Dim CScene As clsScene = cProject.SceneByID(cChap(SceneCount))
                    ' A scene is shown only when all three tests pass. Unused scenes need
                    ' WithUnused, a VPID of zero or less turns off the viewpoint test, and an
                    ' empty colTags turns off the tag test. Example: with VPID 3 and tags "a b", a
                    ' used scene is kept only if its ViewPointID is 3 and PassesTagFilter("a b")
                    ' is true.
                    If (cOpts.WithUnused Or CScene.Unused = False) _
                   And (cOpts.VPID <= 0 Or (cOpts.VPID = CScene.ViewPointID)) _
                   And (cOpts.colTags.Count = 0 Or CScene.PassesTagFilter(cOpts.Tags)) Then
                        R.OpenRow()
                        If ActiveCh = cChap.Title Then
                            R.AddCell("&nbsp;")
                        Else
                            R.AddGreyCell(cChap.Title)
                            ActiveCh = cChap.Title
                        End If

                        ' This column shows the scene's position within the chapter, not its ID,
                        ' followed by the viewpoint character's title in brackets. For example,
                        ' the second scene prints as "2 (" plus that title plus ")".
                        R.AddCell(SceneCount & " (" & cProject.CharByID(CScene.ViewPointID).Title & ")")
                        If CScene.Title = "" Then
                            R.AddCell(R.Italic("No title"))
                        Else
                            R.AddCell(R.Italic(CScene.Title))
                        End If

                        R.CloseRow()

                        ' Each kept scene takes a second row, with an empty first cell and a
                        ' description cell spanning the other two columns.
                        R.OpenRow()
                        R.AddCell("&nbsp;")
                        R.OpenCell("colspan=2 valign=top")
                        Desc = CScene.DescText
                        ' Trailing line breaks are stripped so they add no blank space before the
                        ' next row. A description that is empty or only whitespace becomes an
                        ' italic placeholder.
                        Desc = cText.RemoveCRLFFromEndF(Desc)

                        If Desc.Trim = "" Then
                            R.AddText(R.Italic("No description"), True)
                        Else
                            R.AddText(Desc, True)
                            R.AddBR(1)
                        End If

                        R.CloseCell()
                        R.CloseRow()
                    End If
                Next SceneCount
            Next ChapterCount
            R.CloseTable()
            R.AddFooter(Compat.App.Title)
            R.CreateAndShow(Filename)

            RaiseEvent PrintProgress("Printing Complete")
            Compat.cSubs.NormalMouse()
            Exit Sub
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try

#Enable Warning BC42105 ' Function doesn't return a value on all code paths.
    End Sub

End Class
