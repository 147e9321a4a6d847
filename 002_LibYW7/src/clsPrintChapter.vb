' Prints the full text of the picked chapters into one report, handing each scene's body to a
' clsPrintScene built in the constructor from the same project. Print writes the title and an
' optional tag notice, then calls LocalPrintChapter for each ID in colPickedChIDs.
' LocalPrintChapter wraps each chapter in a one-cell table and filters its scenes by tag and
' viewpoint. PrintChapter replaces the caller's colPickedChIDs with a single ID before calling
' Print, so the options object passed in is changed.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsPrintChapter
    Implements IReport
    Public Event PrintProgress(msg As String) Implements IReport.PrintProgress
    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName
    ''' <summary>
    ''' Created once per instance and reused for every scene this report writes.
    ''' </summary>
    Private cPC As clsPrintScene 'This is shared with clsPrintScene
    Private cProject As clsProject

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = cProject.Title & " by " & cProject.AuthorName
        cPC = New clsPrintScene(cProject)
    End Sub

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        Dim Filename As String = cOpts.ReportFile
        Dim ListChapIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs
        Dim R As New clsReport(ReportName)
        Try
            R.AddTitle()

            If cOpts.Tags <> "" Then
                R.AddCentered("Only scenes with the following tag: " & cOpts.Tags)
            End If

            R.AddBR(1)

            ' Chapters print in the order of colPickedChIDs. An error inside one chapter is logged
            ' by LocalPrintChapter and does not stop the rest.
            For Each ChapterCount As Integer In cOpts.colPickedChIDs
                LocalPrintChapter(R, ChapterCount, cOpts)
            Next

            R.AddFooter(Compat.App.Title)
            R.CreateAndShow(cOpts.ReportFile)
            RaiseEvent PrintProgress("Printing Complete")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub PrintChapter(ChID As Integer, cOpts As clsPickOpts) 'Run Print with just a single chapter
        ' Clears the caller's list, so any earlier chapter selection in cOpts is lost after this
        ' call.
        cOpts.colPickedChIDs.Clear()
        cOpts.colPickedChIDs.Add(ChID)
        Print(cOpts)
    End Sub

    Private Sub LocalPrintChapter(Report As clsReport, ChID As Integer, cOpts As clsPickOpts)
        'This adds a chapter to the
        Dim TableOpen As Boolean = False
        Try
            Dim cChap = cProject.ChapterByID(ChID)

            RaiseEvent PrintProgress("Printing " & cChap.Title)
            Report.AddCentered(Compat.modCompatGlobals.vbCrLf & Compat.modCompatGlobals.vbCrLf & "<h1>" & cChap.Title & "</h1>" & Compat.modCompatGlobals.vbCrLf)
            ' Unused chapters are still printed, only marked with a subheading. No WithUnused test
            ' applies in this report.
            If cChap.Unused Then Report.AddCentered("<h2>(Unused Chapter)</h2>" & Compat.modCompatGlobals.vbCrLf)

            Report.OpenTable()
            Report.OpenRow()
            Report.OpenCell("")
            TableOpen = True

            'Now the scenes
            Dim First As Boolean
            Dim SceneCount, cSceneID As Integer
            Dim CScene As clsScene
            ' First starts False and becomes True after the first scene that passes the filters.
            ' Separators therefore go only between printed scenes, never before the first one.
            For SceneCount = 1 To cChap.SceneCount
                cSceneID = cChap(SceneCount)
                CScene = cProject.SceneByID(cSceneID)
                ' PassesTagFilter is called whether or not any tags are set, so its handling of an
                ' empty tag string decides whether every scene passes. A VPID of zero or less
                ' turns off the viewpoint test.
                If CScene.PassesTagFilter(cOpts.Tags) _
                   And (cOpts.VPID <= 0 Or (CScene.ViewPointID = cOpts.VPID)) Then
                    If First Then 'Print a page break between scenes
                        ' In text-only mode, scenes are divided by a centred "* * *" unless the
                        ' scene appends to the previous one. Otherwise each scene starts on a new
                        ' page.
                        If cOpts.SceneTextOnly Then
                            If Not CScene.AppendToPrevious Then
                                Report.AddCentered(Compat.modCompatGlobals.vbCrLf & "* * *" & Compat.modCompatGlobals.vbCrLf & Compat.modCompatGlobals.vbCrLf)
                            End If
                        Else
                            Report.PageBreak()
                        End If
                    End If

                    Dim Txt As String = CScene.PlainText.Trim

                    If cOpts.PrintSceneTitles And cOpts.SceneTextOnly Then
                        Report.AddText(Compat.modCompatGlobals.vbCrLf & "<i>" & CScene.Title & "</i>" & Compat.modCompatGlobals.vbCrLf & Compat.modCompatGlobals.vbCrLf, True)
                    End If
                    ' A blank scene in text-only mode gets only the placeholder. In other modes
                    ' WriteSceneToReport still runs, and the placeholder follows whatever it
                    ' wrote.
                    If Txt = "" And cOpts.SceneTextOnly Then
                        Report.AddCentered("No scene content")
                    Else
                        cPC.WriteSceneToReport(cOpts, cSceneID, Report)
                        If Txt = "" Then Report.AddCentered("No scene content")
                    End If
                    First = True
                End If
            Next
            Report.CloseCell()
            Report.CloseRow()
            TableOpen = False
            Report.CloseTable()
        Catch ex As Exception
            ' The error is logged and not rethrown, so Print carries on with the next chapter.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            If TableOpen Then
                Report.CloseCell()
                Report.CloseRow()
                Report.CloseTable()
            End If
        End Try

    End Sub
End Class
