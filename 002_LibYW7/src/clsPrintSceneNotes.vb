' Reports scene notes for the picked chapters. It walks each chapter's scenes by position and
' lists only scenes whose Notes text is non-empty. Each listed scene produces three rows: the
' chapter label (on the chapter's first listed scene only) with the scene number and viewpoint
' character, then the title, then the notes. Unused chapters and scenes are skipped unless
' cOpts.WithUnused is set. If nothing was listed, an exception is thrown instead of writing the
' file.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock
Imports LibSpacejock.Compat
Public Class clsPrintSceneNotes
    Implements IReport

    Private cProject As clsProject

Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Scene Notes from " & cProject.Title
    End Sub

#Region "Events"
    Public Event PrintProgress(Message As String) Implements IReport.PrintProgress
#End Region

#Region "Public Methods"
    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        Dim sReportFilename As String = cOpts.ReportFile
        Dim colChapters As clsCollection(Of Integer) = cOpts.colPickedChIDs
        Dim cReport As New clsReport(ReportName)

        ' An empty project returns before the cursor changes, producing nothing and raising no
        ' event.
        If cProject.ChapterCount = 0 Then Exit Sub

        cSubs.BusyMouse()
        cReport.AddTitle()
        cReport.AddBR(2)
        cReport.OpenTable("cellpadding=5")

        'First build list of chapters that contain needed scenes
        Dim cChapter As clsChapter
        Dim cScene As clsScene
        Dim I As Integer
        Dim J As Integer
        Dim bBreakCell As Boolean
        Dim bFirstChapter As Boolean
        Dim SceneCount As Integer
        Dim cCharacter As clsCharacter

        For Each I In colChapters
            cChapter = cProject.Chapters.ChapterByID(I)
            If cOpts.WithUnused = True Or cChapter.Unused = False Then
                bFirstChapter = False
                ' The chapter's scene count bounds the loop. For each J from 1 to that count,
                ' cChapter(J) is passed to SceneByID as a scene ID.
                SceneCount = cChapter.SceneCount()

                For J = 1 To SceneCount
                    cScene = cProject.SceneByID(cChapter(J))

                    'If there is somethig in the notes
                    If (cOpts.WithUnused = True Or cScene.Unused = False) And cScene.Notes <> "" Then
                        ' Scenes with empty Notes add nothing, so a chapter whose scenes all lack
                        ' notes produces no rows, not even its label.
                        cReport.OpenRow()
                        If bFirstChapter = False Then
                            'First scene in chapter
                            cReport.AddCell(cChapter.ShortTitle, "width=10%")
                            bFirstChapter = True
                        Else
                            'Not first scene
                            cReport.AddCell()
                        End If

                        'Scene number and Viewpoitn
                        cReport.OpenCell()
                        ' J is the scene's position in the chapter and counts skipped scenes too,
                        ' so numbers follow the chapter's own order even when some scenes are left
                        ' out.
                        cReport.AddText("Scene <B>" & J & "</B>, ", True)
                        ' The viewpoint character is looked up by ID for every listed scene, and
                        ' its Title is shown in bold.
                        cCharacter = cProject.CharByID(cScene.ViewPointID)
                        cReport.AddText("Viewpoint: <B>" & cCharacter.Title & "</B>", True)
                        cReport.CloseCell()
                        cReport.CloseRow()

                        'Title
                        cReport.OpenRow()
                        ' The empty leading cell keeps the title, and the notes below it, under
                        ' the scene column rather than the chapter-label column.
                        cReport.AddCell()
                        cReport.AddCell("Title: " & cScene.Title)
                        cReport.CloseRow()

                        'Notes
                        cReport.OpenRow()
                        cReport.AddCell()
                        cReport.AddCell("Notes: " & cText.StripCRLFFromEnd(cScene.Notes))
                        cReport.CloseRow()


                        bBreakCell = True
                    End If 'cScene.Unused = False Then
                Next 'J
            End If 'cChapter.Unused = False
        Next 'I
        cReport.CloseTable()
        cReport.AddFooter(App.Title)
        If bBreakCell Then
            cReport.CreateAndShow(sReportFilename)
            RaiseEvent PrintProgress("Printing Complete")
        Else
            ' This method has no Finally block, so the cursor has to be restored here before the
            ' exception leaves.
            cSubs.NormalMouse()
            Throw New Exception("There are no scene notes to print")
        End If
        ' Reached only on the success path, after PrintProgress has been raised.
        cSubs.NormalMouse()
    End Sub
#End Region
End Class
