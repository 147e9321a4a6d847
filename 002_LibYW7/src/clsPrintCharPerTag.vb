' Builds a report that groups the project's characters under each tag picked in the options, then
' writes it to the chosen file and shows it. The constructor keeps the project and sets the report
' name. Print takes the file name and tag list from the options and writes one bold header row per
' tag, followed by one row per matching character. It raises PrintProgress when the file has been
' shown.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsPrintCharPerTag : Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName

    Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Characters per tag"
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
        Dim colTags As clsCollection(Of String) = cOpts.colTags

        Try
            Compat.cSubs.BusyMouse()

            Dim cReport As New clsReport(ReportName)
            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)
            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")

            ' Tags appear in the order the options list them. An empty tag list gives a table with
            ' no rows.
            For Each strTag As String In colTags

                Dim oChar As clsCharacter
                Dim intCount As Integer = 0

                cReport.OpenRow("")
                cReport.AddCell(cReport.Bold(strTag), "align=left")
                cReport.CloseRow()

                For Each oChar In cProject.Chars
                    ' A character that matches several picked tags is listed once under each of
                    ' them.
                    If oChar.PassesTagFilter(strTag) Then
                        intCount += 1

                        cReport.OpenRow("")
                        cReport.AddCell(oChar.Title, "")
                        cReport.CloseRow()
                    End If

                Next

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
