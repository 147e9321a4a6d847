' Produces a day-by-day schedule table for reaching the project's word target by its target end
' date. Print reads the wordcount, target, start and end dates and base wordcount from the
' project, and works out the words still needed. It spreads those words evenly across the days and
' writes one row per day. The Written and Cumulative cells in each row are left blank. The report
' is then written to the chosen file and shown, and PrintProgress is raised.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsPrintDailyWritingTarget : Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName


    Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Daily Writing Target"
    End Sub

    Public Event PrintProgress(txt As String) Implements IReport.PrintProgress

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        ' An empty file name is logged and rejected before the busy cursor is set, so this path
        ' needs no cursor reset.
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If

        Dim strFile As String = cOpts.ReportFile
        Dim colPickedChIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs


        Try
            Dim intProjectWordcount As Integer = cProject.Wordcount
            Dim dtmTargetEndDate As Date = cProject.WordTargetEndDate
            Dim dtmTargetStartDate As Date = cProject.WordTargetStartDate
            Dim intTarget As Integer = cProject.WordTarget
            Dim intBaseWordcount As Integer = cProject.WordCountStart

            Compat.cSubs.BusyMouse()

            Dim cReport As New clsReport(ReportName)
            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)
            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            cReport.AddCell("Date", "")
            cReport.AddCell("Daily target", "")
            cReport.AddCell("Cumulative Target", "")
            cReport.AddCell("Written", "")
            cReport.AddCell("Cumulative", "")
            cReport.CloseRow()

            Dim intDays As Integer
            ' Once the start date has passed, the schedule restarts today. Both ends count: an end
            ' date 10 days away gives intDays = 11.
            If Compat.CompatStd.Now.Date > dtmTargetStartDate Then
                intDays = (dtmTargetEndDate - Compat.CompatStd.Now.Date).Days + 1
                dtmTargetStartDate = Compat.CompatStd.Now.Date
            Else
                intDays = (dtmTargetEndDate - dtmTargetStartDate).Days + 1
            End If

            Dim intExtra As Integer = intProjectWordcount - intBaseWordcount  'The number of words already written
            Dim intRemainingTarget As Integer = intTarget
            Dim sngPercentage As Single = intExtra / (intRemainingTarget + 0.0001)
            ' The rows cover the target minus what has already been written. For example, a target
            ' of 50000 with 10000 already written over 11 days gives 40000 / 11 = 3636.36, which
            ' is rounded to 3636 on assignment to Integer. Math.Max keeps the divisor at 1 or more
            ' when intDays is zero or negative.
            Dim intEachDay As Integer = (intTarget - intExtra) / Math.Max(intDays, 1) 'Words required each day to meet target. Depends on how well you meet your targets

            Dim i As Integer
            Dim intTotalTarget As Integer


            ' One row a day, ending on the end date at the target. A negative intDays gives none.
            For i = 0 To intDays - 1

                ' The cumulative target grows in equal steps to the whole remaining amount on the
                ' last row. With the numbers above, row 1 is 40000 * 1 / 11, about 3636, and row
                ' 11 is 40000. intDays is at least 1 whenever this body runs, so the division is
                ' by a positive count.
                intTotalTarget = (intTarget - intExtra) * (i + 1) / intDays

                cReport.OpenRow("")
                ' Row i is dated i days after the start date, which may have been moved to today
                ' above.
                cReport.AddCell(dtmTargetStartDate.AddDays(i).Date, "")
                cReport.AddCell(intEachDay, "")
                cReport.AddCell(intTotalTarget, "")
                cReport.AddCell("", "")
                cReport.AddCell("", "")
                cReport.CloseRow()

            Next

            cReport.CloseTable()

            cReport.AddFooter(Compat.App.Title)

            cReport.CreateAndShow(strFile)

            RaiseEvent PrintProgress("Printing Complete")

            Compat.cSubs.NormalMouse()

        Catch ex As Exception
            ' The busy cursor is reset before the exception is passed back to the caller.
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try


    End Sub
End Class
