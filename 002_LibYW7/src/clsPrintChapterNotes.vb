' Produces a report of chapter descriptions, showing each picked chapter's bold title above its
' description or a placeholder, all inside a single table cell. Print needs ReportFile set and
' returns silently when the project has no chapters. It throws when the picked list is empty,
' because nothing was written.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsPrintChapterNotes
    Implements IReport
    Private cProject As clsProject
    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName
    Public Event PrintProgress(msg As String) Implements IReport.PrintProgress

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Chapter Notes from " & cProject.Title
    End Sub

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        Dim Filename As String = cOpts.ReportFile
        Dim ListChapIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs
#Disable Warning BC42105 ' Function doesn't return a value on all code paths.
        Try
            Dim Desc As String
            Dim FoundSomethingToPrint As Boolean

            ' Returns before the busy cursor is set, so there is no cursor to reset.
            If cProject.ChapterCount = 0 Then Exit Sub
            Compat.cSubs.BusyMouse()
            Dim R As New clsReport(ReportName)
            R.AddTitle()

            R.AddBR(2)

            R.OpenTable("cellpadding=5")
            R.OpenRow()
            R.OpenCell()

            Dim cChap As clsChapter
            For Each ChapterID As Integer In ListChapIDs
                cChap = cProject.Chapters.ChapterByID(ChapterID)
                Desc = cChap.DescText.Trim
                ' Chapters without notes still appear with the placeholder. FoundSomethingToPrint
                ' therefore becomes True for any non-empty picked list, not only when some chapter
                ' has a description.
                If Desc = "" Then Desc = "No description"

                R.AddText("<B>" & cChap.Title.Trim & "</B>", True)
                R.AddBR(1)
                R.AddText(Desc, True)
                R.AddBR(2)
                FoundSomethingToPrint = True
            Next
            R.CloseCell()
            R.CloseRow()
            R.CloseTable()
            R.AddFooter(Compat.App.Title)
            ' The report is built before this test, but the file is created only when at least one
            ' chapter was listed. Otherwise the thrown exception passes through the Catch, which
            ' resets the cursor and rethrows.
            If FoundSomethingToPrint Then
                R.CreateAndShow(Filename)
                RaiseEvent PrintProgress("Printing Complete")
            Else
                Throw New Exception("There are no chapter notes to print")
            End If
            Compat.cSubs.NormalMouse()

            Exit Sub
        Catch ex As Exception
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try
#Enable Warning BC42105 ' Function doesn't return a value on all code paths.

    End Sub
End Class
