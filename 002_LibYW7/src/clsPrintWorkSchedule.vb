' Builds a day-by-day work schedule saying which scenes must be raised to each status level and by
' which date. Print first counts the used scenes at each status and turns the counts into running
' totals, so a level's count is the number of scenes still below it. It then works out each
' level's scenes per day from the days NumberDaysLeft finds between the level's start and
' completion dates. Next it lists the scenes level by level, closing each day with a dated line
' from CreateStatusString. Each level's start is pushed to the previous level's completion date,
' and the counting and listing passes advance their start dates the same way.
Option Strict On
Option Explicit On

Imports LibSpacejock.Compat
Imports LibSpacejock.Globals
Public Class clsPrintWorkSchedule
    Implements IReport

    Dim cProject As LibYW7.clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName


    Public Event PrintProgress(ByVal Text As String) Implements IReport.PrintProgress

    Public Sub New(ByVal ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Work Schedule"
    End Sub

    Public Sub Print(ByVal cOpts As clsPickOpts) Implements IReport.Print
        Dim strFilename As String = cOpts.ReportFile
        Dim intFromStatus As Integer
        Dim intToStatus As Integer

        ' Get to and from status
        Dim intNow As Integer = cOpts.OnlyThisStatus
        ' An OnlyThisStatus of 0 lists every level from index 2 to the last entry of StatusNames;
        ' any other value lists just that one level.
        If intNow = 0 Then
            intFromStatus = 2
            intToStatus = StatusNames.Length - 1
        Else
            intFromStatus = intNow
            intToStatus = intNow
        End If


        Try
            ' Initialise report
            BusyMouse()
            Dim cReport As New clsReport(ReportName)

            cReport.AddTitle()

            cReport.AddBR(1)

            cReport.OpenTable("")
            cReport.OpenRow("")
            cReport.OpenCell("")

            ' From 22:00 onward the schedule starts tomorrow; .Date drops the time so that day
            ' arithmetic works on whole days.
            Dim dteStart As Date = Now.AddDays(If(Now.Hour >= 22, 1, 0)).Date
            Dim strHeader As String = "Project work schedule. "
            If Now.Hour >= 22 Then
                strHeader &= " (Starting date set to " & CStr(dteStart) & " because it's after 10pm)"
            Else
                strHeader &= " (Starting date " & CStr(dteStart) & ")"
            End If

            cReport.AddCentered(strHeader)
            cReport.AddCentered("Days left until project completion date: " & CStr(cProject.CompletionDate(5).Subtract(dteStart).Days))

            cReport.AddBR(1)

            ' Initialise variables
            Dim intStatus(7) As Integer
            Dim intDailyWordCount(7) As Integer
            Dim intExtraWordCount(7) As Integer

            Dim cChapter As LibYW7.clsChapter
            Dim cScene As LibYW7.clsScene
            Dim cCharacter As LibYW7.clsCharacter
            Dim intChapIndex As Integer
            Dim intSceneIndex As Integer
            Dim blnStatusDone As Boolean

            For Each cChapter In AllChaptersUsedNoInfoType(cProject)
                For intSceneIndex = 1 To cChapter.SceneCount
                    cScene = cProject.SceneByID(cChapter.ScID(intSceneIndex))
                    ' Only count in if not unused
                    If Not cScene.Unused Then
                        ' A scene at status s is counted in slot s + 1.
                        intChapIndex = cScene.Status + 1
                        intStatus(intChapIndex) += 1
                    End If
                Next
            Next

            ' Total number of scenes at each level
            For intChapIndex = 2 To intStatus.Length - 1
                ' After this running total, slot k holds the scenes whose status is below k, which
                ' matches the listing test Status <= k - 1; e.g. 4 scenes at status 0 and 3 at
                ' status 1 give slot 1 = 4 and slot 2 = 7.
                intStatus(intChapIndex) = intStatus(intChapIndex - 1) + intStatus(intChapIndex)
            Next

            Dim strInfo As String = "To complete at each level: "
            ' Follows the running start date that the listing loop uses for each level.
            Dim dteRunStart As Date = dteStart

            For intCount As Integer = 1 To YW7Const.MAXSTATUSNAMES
                Dim intDaysTo As Integer

                ' Days are counted from the later of the level's deadline start and the running
                ' start; dteRunStart then moves to this level's completion date only for listed
                ' levels, mirroring what the listing loop does with dteStart.
                intDaysTo = NumberDaysLeft(cProject, intCount, dteRunStart)
                If intCount >= intFromStatus AndAlso cProject.CompletionDate(intCount) >= dteRunStart Then dteRunStart = cProject.CompletionDate(intCount)

                intExtraWordCount(intCount) = 0
                If intStatus(intCount) > 0 Then
                    If intDaysTo > 0 Then
                        ' These arrays hold scenes per day and leftover scenes, not words: e.g. 10
                        ' scenes over 3 days give 3 per day with 1 left over.
                        intDailyWordCount(intCount) = intStatus(intCount) \ intDaysTo
                        If intStatus(intCount) Mod intDaysTo > 0 Then intExtraWordCount(intCount) = intStatus(intCount) - (intDaysTo * intDailyWordCount(intCount))
                    Else
                        intDailyWordCount(intCount) = intStatus(intCount)
                    End If
                    ' Fewer scenes than days (e.g. 2 scenes over 5 days) would give 0 per day, so
                    ' the count is raised to 1 and the remainder dropped.
                    If intDailyWordCount(intCount) = 0 Then
                        intDailyWordCount(intCount) = 1
                        intExtraWordCount(intCount) = 0
                    End If
                Else
                    intDailyWordCount(intCount) = 0
                End If

                If intCount > 1 Then strInfo &= "  " & cLang.GetTranslation(StatusNames(intCount)) & " (" & intStatus(intCount) & ") "
            Next

            cReport.AddCentered(Trim(strInfo))

            cReport.AddBR(1)

            cReport.OpenTable("")

            For intCount As Integer = intFromStatus To intToStatus

                RaiseEvent PrintProgress(cLang.GetTranslation("Printing") & " " & cLang.GetTranslation(StatusNames(intCount)))

                Dim dteStartDate As Date

                Dim blnNoPrint As Boolean = False
                Dim intWordCount As Integer = 0
                Dim intDayCount As Integer = 0
                Dim blnExtraDone As Boolean = False

                If cProject.DeadlineStartDate(intCount) < dteStart Then
                    dteStartDate = dteStart
                Else
                    dteStartDate = cProject.DeadlineStartDate(intCount)
                End If
                ' dteStart moves to this level's completion date only after the start date has
                ' been taken, so the heading shows this level's deadline and the next level cannot
                ' start earlier.
                If cProject.CompletionDate(intCount) >= dteStart Then dteStart = cProject.CompletionDate(intCount)
                For Each cChapter In AllChaptersUsedNoInfoType(cProject)
                    For intSceneIndex = 1 To cChapter.SceneCount
                        cScene = cProject.SceneByID(cChapter.ScID(intSceneIndex))
                        ' Only count in if not unused and scene is less than status level being done
                        cCharacter = cProject.CharByID(cScene.ViewPointID)
                        ' Each used scene still below this level is listed and counted against the
                        ' level's running total; the heading is printed only once, before the
                        ' first such scene.
                        If (Not cScene.Unused) AndAlso (cScene.Status <= (intCount - 1)) Then
                            intWordCount = intWordCount + cScene.Wordcount
                            If Not blnNoPrint Then
                                cReport.OpenRow("")
                                cReport.AddCell(cReport.Center(cReport.H2("You need to turn the following scenes into '" & StatusNames(intCount) & "' by " & CStr(dteStart))), "colspan=2")
                                cReport.CloseRow()
                                blnNoPrint = True
                            End If
                            cReport.OpenRow("")
                            cReport.AddCell(cChapter.Title & "." & intSceneIndex.ToString, "")
                            cReport.AddCell(cScene.Title & " (" & cScene.Wordcount & "w, " & cCharacter.Title & ", <b>" & StatusNames(intCount) & "</b>)", "")
                            cReport.CloseRow()
                            intStatus(intCount) -= 1
                            intDayCount += 1
                            ' Once the level's total is used up, the current chapter's scene loop
                            ' ends without closing the day; the closing line after the loops
                            ' prints it instead.
                            If intStatus(intCount) <= 0 Then Exit For
                            ' When a day's quota is reached and leftover scenes remain, one more
                            ' scene joins that day before it closes; with 3 per day and 1
                            ' leftover, the first day takes 4 scenes and later days take 3.
                            If intDayCount >= intDailyWordCount(intCount) Then
                                If intExtraWordCount(intCount) > 0 And Not blnExtraDone Then
                                    blnExtraDone = True
                                    intExtraWordCount(intCount) = intExtraWordCount(intCount) - 1
                                Else
                                    blnExtraDone = False
                                    intDayCount = 0
                                    ' Closing a day prints its date and the words of the scenes
                                    ' listed that day, then moves to the next calendar day and
                                    ' resets the word total.
                                    strInfo = CreateStatusString(dteStartDate.Date, intWordCount)
                                    cReport.OpenRow("")
                                    cReport.AddCell(strInfo, "colspan=2, align='center'")
                                    cReport.CloseRow()
                                    blnStatusDone = False
                                    dteStartDate = dteStartDate.Date.AddDays(1)
                                    intWordCount = 0
                                End If
                            Else
                                blnExtraDone = False
                            End If
                        End If
                    Next
                Next

                ' Prints the closing date line for the last, possibly partial, day of any level
                ' that listed at least one scene.
                If intCount > 0 And blnNoPrint And Not blnStatusDone Then
                    strInfo = CreateStatusString(dteStartDate, intWordCount)
                    cReport.OpenRow("")
                    cReport.AddCell(strInfo, "colspan=2, align='center'")
                    cReport.CloseRow()
                    cReport.AddBR(1)
                End If
            Next

            cReport.CloseTable()
            cReport.CloseCell()
            cReport.CloseRow()
            cReport.CloseTable()
            cReport.AddFooter(App.Title)

            cReport.CreateAndShow(strFilename)

            RaiseEvent PrintProgress("Printing Complete")

            NormalMouse()


        Catch ex As Exception
            NormalMouse()
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Throw
        End Try
    End Sub

    Private Function CreateStatusString(ByVal PrintDate As Date, ByVal WordCount As Integer) As String
        Try
            ' The "ddd" format gives the abbreviated weekday name; if formatting fails, a fixed
            ' error line is returned instead of an exception.
            Return "--- <font color=red>Complete by " & Format(PrintDate, "ddd") & " " & CStr(PrintDate.Date) & "</font>" & New String("-"c, 30) & "(Current total " & CStr(WordCount) & " words)" & New String("-"c, 10)
        Catch ex As Exception
            Return "--- <font color=red>Complete by ERROR CALCULATING DATE</font>"
        End Try
    End Function


    ''' <summary>
    ''' Returns the inclusive number of days from the later of the level's deadline start and
    ''' StartDate to its completion date, e.g. Monday to Wednesday gives 3; a negative result
    ''' becomes 0, and on any error it logs the error and returns 0.
    ''' </summary>
    Private Function NumberDaysLeft(ByVal cProject As LibYW7.clsProject, ByVal Index As Integer, ByVal StartDate As Date) As Integer
        Dim intDaysLeft As Integer = 0
        Try
            Dim dteStart As Date = cProject.DeadlineStartDate(Index)
            If dteStart < StartDate Then dteStart = StartDate
            intDaysLeft = cProject.CompletionDate(Index).Subtract(dteStart).Days + 1
            If intDaysLeft < 0 Then intDaysLeft = 0
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return intDaysLeft
    End Function
End Class
